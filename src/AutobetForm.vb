' Runs automatic betting for each race listed on the main form, one race at a time. On Shown, a
' loop reads each race's date and post time from fixed columns of its list item. It arms a timer
' to fire a set time before post and keeps the message queue running until the tick handler clears
' the wait flag. The tick handler reads the odds twice with a pause between, extrapolates them,
' and combines them with mining data to estimate probabilities and expected values per bet type.
' It writes every qualifying bet as a CSV line, and the shared fields raceindex, waitflag and
' exitflag pass control between the loop, the tick handler and the cancel button.
Imports System.Threading
Public Class AutobetForm
    Dim lDownloadCount As Long
    Dim JVOpenFlg As Boolean
    Dim objCodeConv As Object               ' コードコンバータオブジェクト

    Public strBameibuff(2000) As String

    ''' <summary>
    ''' Copied once when the form is created, so later edits to the main form's text box are not
    ''' seen here.
    ''' </summary>
    Public oFilename As String = frmMain.filenameTextBox.Text
    Dim lReadCount As Long                  'ダウンロードレコード数読込用
    ''' <summary>
    ''' Indices 0 to 20000, so each table holds 20001 entries.
    ''' </summary>
    Dim cdf() As Single = New Single(20000) {}    '標準正規分布累積分布関数
    Dim pdf() As Single = New Single(20000) {}    '標準正規分布確率密度関数
    Dim exp As Single = 2.71828 'ネイピア数：自然対数の底
    Dim pi As Single = 3.14159 'π
    Dim invstep As Integer = 100
    Dim prnString(28, 15) As String
    ''' <summary>
    ''' The tick handler declares a local of the same name, which hides this field inside that
    ''' method.
    ''' </summary>
    Public clcExpectationsum As Single = 0
    Const lBuffSize As Long = 110000         'ファイルをすべて取得する場合のバッファサイズ　110000バイトに設定しておけばたいていは取得できる
    Const lNameSize As Integer = 256        'ファイル名用バッファ
    Dim strBuff As String                   ' ファイル取得用変数
    Dim strFileName As String               ' ファイル名
    Dim RaceInfo As JVLink_Stluct.JV_RA_RACE ' レース詳細構造体
    Dim Bameiinfo As JVLink_Stluct.JV_SE_RACE_UMA

    Dim exitflag As Integer
    Dim waitflag As Integer
    ''' <summary>
    ''' Index into frmMain.lstRace. The Shown loop advances it for races too close to post, and the
    ''' tick handler advances it after each analysis.
    ''' </summary>
    Dim raceindex As Integer = 0
    ''' <summary>
    ''' The label text is converted to Integer when the form is created, so text that is not a whole
    ''' number throws at construction.
    ''' </summary>
    Dim racecount As Integer = frmMain.labelRacecount.Text
    ''' <summary>
    ''' Running count of bets written across all races. The tick handler compares it with a snapshot
    ''' to decide whether this race produced any bets.
    ''' </summary>
    Dim tohyokaisu As Integer = 0

    ''' <summary>
    ''' Milliseconds. The timer fires 300000 ms (5 minutes) before post, and the tick handler reads
    ''' the odds for the first time at that point.
    ''' </summary>
    Dim timetoBeginGetOdds As Integer = 300000
    ''' <summary>
    ''' The second odds reading comes this many milliseconds before post. The pause between readings
    ''' is 300000 - 160000 = 140000 ms, or 140 seconds.
    ''' </summary>
    Dim timetoVote As Integer = 160000

    ''' <summary>
    ''' Sets the defaults: only place and wide are bought. The expectation bound is 1.04, the odds
    ''' range is 1 to 100, and stakes are 400 for win and place and 100 for the rest. Numbers go
    ''' into Text as strings and are read back with Val.
    ''' </summary>
    Private Sub Autobet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        chkBuyTan.Checked = False
        chkBuyFuku.Checked = True
        chkBuyWakuren.Checked = False
        chkBuyUmaren.Checked = False
        chkBuyWide.Checked = True
        chkBuyUmatan.Checked = False
        chkBuySanrenpuku.Checked = False
        chkBuySanrentan.Checked = False

        ExpectationBoundTan.Text = 1.04
        ExpectationBoundFuku.Text = 1.04
        ExpectationBoundWakuren.Text = 1.04
        ExpectationBoundUmaren.Text = 1.04
        ExpectationBoundWide.Text = 1.04
        ExpectationBoundUmatan.Text = 1.04
        ExpectationBoundSanrenpuku.Text = 1.04
        ExpectationBoundSanrentan.Text = 1.04

        BetAmountTan.Text = 400
        BetAmountFuku.Text = 400
        BetAmountWakuren.Text = 100
        BetAmountUmaren.Text = 100
        BetAmountWide.Text = 100
        BetAmountUmatan.Text = 100
        BetAmountSanrenpuku.Text = 100
        BetAmountSanrentan.Text = 100

        LowerBoundTan.Text = 1.0
        LowerBoundFuku.Text = 1.0
        LowerBoundWakuren.Text = 1.0
        LowerBoundUmaren.Text = 1.0
        LowerBoundWide.Text = 1.0
        LowerBoundUmatan.Text = 1.0
        LowerBoundSanrenpuku.Text = 1.0
        LowerBoundSanrentan.Text = 1.0

        HigherBoundTan.Text = 100
        HigherBoundFuku.Text = 100
        HigherBoundWakuren.Text = 100
        HigherBoundUmaren.Text = 100
        HigherBoundWide.Text = 100
        HigherBoundUmatan.Text = 100
        HigherBoundSanrenpuku.Text = 100
        HigherBoundsanrentan.Text = 100

    End Sub
    ''' <summary>
    ''' Runs the whole schedule inside the Shown event on the UI thread. DoEvents lets timer ticks
    ''' and the cancel button run while it waits.
    ''' </summary>
    Private Sub Autobet_shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        exitflag = 0
        ' Ends when every listed race has been handled, or when the exception handler or the
        ' cancel button sets exitflag.
        Do Until (raceindex = racecount Or exitflag = 1)
            Dim TargetDateTime As DateTime
            Dim Mins, Hours, Day, Months, Years As Integer
            ' The list item has a fixed layout: characters 1-4 are the year, 5-6 the month, 7-8
            ' the day, 42-43 the hour and 45-46 the minute of post time.
            Years = Val(Mid(frmMain.lstRace.Items(raceindex), 1, 4))
            Months = Val(Mid(frmMain.lstRace.Items(raceindex), 5, 2))
            Day = Val(Mid(frmMain.lstRace.Items(raceindex), 7, 2))
            Hours = Val(Mid(frmMain.lstRace.Items(raceindex), 42, 2))
            Mins = Val(Mid(frmMain.lstRace.Items(raceindex), 45, 2))

            TargetDateTime = New DateTime(Years, Months, Day, Hours, Mins, 0)
            ' Milliseconds until post, rounded to Integer. The value is negative once post time
            ' has passed.
            Dim TargetTime As Integer = TargetDateTime.Subtract(DateTime.Now).TotalMilliseconds
            waitflag = 1
            ' A race less than 5 minutes away, or already past, is skipped without analysis. For
            ' example, 240000 ms is below 300000, so raceindex just moves on.
            If TargetTime >= timetoBeginGetOdds Then

                ' For example, a race 20 minutes away gives 1200000 - 300000 = 900000 ms, so the
                ' tick comes 5 minutes before post.
                tmrAutobet.Interval = TargetTime - timetoBeginGetOdds
                tmrAutobet.Enabled = True

                ' Characters 3-8, 10-11 and 25-26 of the item identify the race here, and the same
                ' pieces name the output CSV.
                prgtextAutobet.Text = Mid(frmMain.lstRace.Items(raceindex), 3, 6) + Mid(frmMain.lstRace.Items(raceindex), 10, 2) + Mid(frmMain.lstRace.Items(raceindex), 25, 2) + _
                "Rへの投票を待っています" + vbCrLf + prgtextAutobet.Text

                ' Stops in an attached debugger when exactly 60 bets have been written so far.
                If tohyokaisu = 60 Then

                    Debugger.Break()

                End If
                ' Waits until the tick handler or the cancel button sets waitflag to 0. raceindex
                ' is not changed here, because the tick handler advances it.
                Do While waitflag = 1
                    My.Application.DoEvents()

                Loop
            Else
                raceindex = raceindex + 1
            End If

        Loop
        MsgBox("finished")
    End Sub
    ''' <summary>
    ''' Analyzes the race at raceindex and writes its bets. It runs once per arming of the timer and
    ''' is where this race's wait ends.
    ''' </summary>
    Private Sub Autobet_main(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAutobet.Tick

        ' Hides the public field of the same name for the rest of this method.
        Dim clcExpectationsum As Single
        Dim intWakunum As Integer
        Dim kaime As Object
        Dim torikesitosu, wakukesisu As Integer
        Dim filename As String

        ' Horse arrays are used from index 1. The trio arrays only reach index 19, so the clearing
        ' loop below requires HorseCount to be at most 19.
        Dim clcExpectationFuku(28) As Single
        Dim clcsanrenpuku(19, 19, 19) As Single
        Dim clcsanrentan(19, 19, 19) As Single
        Dim clctan(28) As Single
        Dim clcuma(28, 28) As Single
        Dim clcumatan(28, 28) As Single
        Dim clcwaku(8, 8) As Single
        Dim clcwide(28, 28) As Single
        Dim kakurituFuku(28) As Single
        Dim san(28, 28, 28) As Single
        Dim kakurituSanrentan(28, 28, 28) As Single
        Dim kakurituTan(28) As Single
        Dim kakurituByTan(28) As Single
        Dim kakurituByUmatan(28) As Single
        Dim clcTanshop3(28) As Single
        Dim kakurituByMining(28) As Single
        Dim miningSpeed(28) As Single
        Dim uma(28, 28) As Single
        Dim umatan(28, 28) As Single
        ' Frame-indexed arrays use indices 1 to 8.
        Dim waku(9, 9) As Single
        Dim wide(28, 28) As Single
        Dim miningData(28) As Single
        Dim errflg As Integer
        Dim i As Integer = 1
        Dim j, k As Integer
        Dim kyori As Integer
        Dim sortIndex(29) As Integer
        Dim odbfuku(28) As Single
        Dim odbfukubefore(28) As Single
        Dim odbfukulow(28) As Single
        Dim odbfukulowbefore(28) As Single
        Dim odsMesgskip As Integer = 1
        Dim odbsanrenpuku(19, 19, 19) As Single
        Dim odbsanrenpukubefore(19, 19, 19) As Single
        Dim odbsanrentan(19, 19, 19) As Single
        Dim odbsanrentanbefore(19, 19, 19) As Single
        Dim odsSanrentansum As Single = 0
        Dim odbtan(28) As Single
        Dim odbtanbefore(28) As Single
        Dim odsTansum As Single = 0
        Dim odsTansumbefore As Single = 0
        Dim odbwakuren(28, 28) As Single
        Dim odbumaren(28, 28) As Single
        Dim odbumatan(28, 28) As Single
        Dim odbwidehigh(28, 28) As Single
        Dim odbwide(28, 28) As Single
        Dim odbwakurenbefore(28, 28) As Single
        Dim odbumarenbefore(28, 28) As Single
        Dim odbumatanbefore(28, 28) As Single
        Dim odbwidehighbefore(28, 28) As Single
        Dim odbwidebefore(28, 28) As Single
        Dim sijirituFuku(28) As Single
        Dim sijirituTan(28) As Single
        Dim sijirituUmatan(28) As Single
        Dim souhaSpeed(28) As Single
        Dim souhaTime(28) As Single
        Dim tohyokaisunow As Integer
        Dim torikesiflag(28) As Integer
        Dim wakukesiflag(9) As Integer

        prgtextAutobet.Text = Mid(frmMain.lstRace.Items(raceindex), 3, 6) + Mid(frmMain.lstRace.Items(raceindex), 10, 2) + Mid(frmMain.lstRace.Items(raceindex), 25, 2) + _
        "Rの解析を開始します" + vbCrLf + prgtextAutobet.Text
        ' Disabled first so the timer cannot tick again during the long analysis. The Shown loop
        ' re-arms it for the next race.
        tmrAutobet.Enabled = False
        ' The file name comes from the same item characters as the progress text. FileMode.Create
        ' below replaces a file of the same name.
        filename = "C:\Program Files\Simplepat2\kaime\" + _
        Mid(frmMain.lstRace.Items(raceindex), 3, 6) + _
        Mid(frmMain.lstRace.Items(raceindex), 10, 2) + _
        Mid(frmMain.lstRace.Items(raceindex), 25, 2) + _
        "R.csv"
        ' errflg is 0 at this point, so the Else branch always runs. Only DMget can set it to 1.
        errflg = 0
        prgbarShukei.Value = 0

        Try
            If errflg = 1 Then

                Exit Try
            Else

                prgbarShukei.Value = prgbarShukei.Value + 1

                labelAutobet.Text = "全自動投票を行っています (" & (raceindex + 1) & "/" & racecount & ")"

                Dim strRaceday As String = Mid(frmMain.lstRace.Items(raceindex), 1, 8)
                ' This 12-character key is characters 1-8, 13-14 and 25-26 of the item. Key
                ' characters 9-10 become the venue number and 11-12 the race number.
                Dim strRacekey As String = Mid(frmMain.lstRace.Items(raceindex), 1, 8) + Mid(frmMain.lstRace.Items(raceindex), 13, 2) + Mid(frmMain.lstRace.Items(raceindex), 25, 2)
                Dim intRace, intJyo As Integer
                intJyo = Mid(strRacekey, 9, 2)
                intRace = Mid(strRacekey, 11, 2)
                ' Characters 30-33 give the distance, and characters 37-38 below give the runner
                ' count shared through standardModule.
                kyori = Val(Mid(frmMain.lstRace.Items(raceindex), 30, 4))
                standardModule.HorseCount = Val(Mid(frmMain.lstRace.Items(raceindex), 37, 2))
                ' Clears the expectation tables only for the runners in this race.
                For k = 1 To HorseCount
                    clcExpectationFuku(k) = 0

                    For j = 1 To HorseCount

                        clcuma(k, j) = 0
                        clcwide(k, j) = 0
                        clcumatan(k, j) = 0
                        For i = 1 To HorseCount
                            clcsanrenpuku(j, i, k) = 0
                            clcsanrentan(k, j, i) = 0
                        Next
                    Next
                Next

                For k = 1 To 18 '全配列を０クリア
                    odbtan(k) = 0
                    odbfuku(k) = 0
                    odbfukulow(k) = 0
                    odbtanbefore(k) = 0
                    odbfukubefore(k) = 0
                    odbfukulowbefore(k) = 0
                    kakurituByTan(k) = 0
                    clcExpectationFuku(k) = 0
                Next
                ' The first reading fills the "before" arrays, 300 seconds before post.
                frmMain.odsget(strRacekey, strRaceday, odbtanbefore, odbfukubefore, odbfukulowbefore, odbwakurenbefore, odbumarenbefore, odbwidehighbefore, odbwidebefore, odbumatanbefore, odbsanrenpukubefore, odbsanrentanbefore, odsTansumbefore, odsMesgskip)
                ' Blocks the UI thread for 140 seconds. Nothing repaints and the cancel button is
                ' not handled until it ends.
                Thread.Sleep(timetoBeginGetOdds - timetoVote)

                ' The second reading, 160 seconds before post, fills the arrays that everything
                ' after this uses.
                frmMain.odsget(strRacekey, strRaceday, odbtan, odbfuku, odbfukulow, odbwakuren, odbumaren, odbwidehigh, odbwide, odbumatan, odbsanrenpuku, odbsanrentan, odsTansum, odsMesgskip)

                ' Runs over a fixed 18 horses whatever the field size.
                For k = 1 To 18
                    ' Linear extrapolation past the second reading by 0.4 of the change. Example:
                    ' before 5.0, after 4.5 gives 4.5 + 0.4 * (4.5 - 5.0) = 4.3. Only odbtan,
                    ' odbfuku, odbfukulow, odbwidehigh, odbwide and odbsanrenpuku are extrapolated;
                    ' the other bet types use the second reading as read.
                    odbtan(k) = odbtan(k) + 0.4 * (odbtan(k) - odbtanbefore(k))
                    odbfuku(k) = odbfuku(k) + 0.4 * (odbfuku(k) - odbfukubefore(k))
                    odbfukulow(k) = odbfukulow(k) + 0.4 * (odbfukulow(k) - odbfukulowbefore(k))

                    For j = 1 To 18
                        odbwidehigh(k, j) = odbwidehigh(k, j) + 0.4 * (odbwidehigh(k, j) - odbwidehighbefore(k, j))
                        odbwide(k, j) = odbwide(k, j) + 0.4 * (odbwide(k, j) - odbwidebefore(k, j))
                        For i = 1 To 18
                            odbsanrenpuku(i, j, k) = odbsanrenpuku(i, j, k) + 0.4 * (odbsanrenpuku(i, j, k) - odbsanrenpukubefore(i, j, k))
                        Next
                    Next
                Next

                ' Fills miningData for this race by day, venue number and race number.
                frmMain.DMget(strRaceday, intJyo, intRace, miningData, errflg)

                ' An errflg of 1 from DMget means the data could not be read; the race is skipped.
                If errflg = 1 Then
                    MsgBox("データが取得できませんでした")
                    Exit Try
                End If

                frmMain.SouhaTimeget(strRaceday, intJyo, intRace, souhaTime, souhaSpeed, kyori)

                ' Takes the extrapolated odds and mining data before any support rates or
                ' probabilities are computed. module_torikesiKohan later receives all the results
                ' as well.
                standardModule.module_torikesiZenhan(intWakunum, torikesitosu, torikesiflag, wakukesisu, wakukesiflag, odsTansum, odbtan, odbfukulow, odbfuku, odbwakuren, odbumaren, odbwidehigh, odbwide, odbumatan, odbsanrenpuku, odbsanrentan, miningData)
                ' Support rates are derived from the second odds reading. Win and exacta pass the
                ' same odds array in both argument positions.
                sijirituFuku = standardModule.module_calcSijirituFuku(HorseCount, odbfuku)
                sijirituTan = standardModule.module_calcSijirituTanFine(odbtan, odbtan, sijirituTan)
                sijirituUmatan = standardModule.module_calcUmatanSijirituFine(odbumatan, odbumatan, sijirituUmatan)

                frmMain.Tanshop1calc(HorseCount, sijirituTan, kakurituByTan)
                frmMain.Tanshop2calc(HorseCount, sijirituUmatan, kakurituByUmatan)
                ' The sortingback calls below reuse the sortIndex filled here, so this call must
                ' come first.
                frmMain.sorting(HorseCount, miningData, sortIndex)
                frmMain.TanshopMining(HorseCount, miningData, kyori, miningSpeed, kakurituByMining)
                frmMain.sortingback(HorseCount, kakurituByMining, sortIndex)
                frmMain.sortingback(HorseCount, miningData, sortIndex)
                frmMain.sortingback(HorseCount, miningSpeed, sortIndex)

                ' Combines the win-odds, exacta-odds and mining estimates into one set of win
                ' probabilities.
                kakurituTan = standardModule.module_clcTanshop(odsTansum, odsSanrentansum, kakurituByTan, kakurituByUmatan, clcTanshop3, kakurituByMining)

                ' Quinella, frame and exacta probabilities are built from kakurituTan. Wide and
                ' trio are built from kakurituSanrentan.
                kakurituFuku = standardModule.module_simplecalcFuku(HorseCount, kakurituTan, kakurituFuku, kakurituSanrentan)
                waku = standardModule.module_simplecalcWakuren(HorseCount, torikesitosu, torikesiflag, kakurituTan, waku)
                uma = standardModule.module_simplecalcUmaren(HorseCount, kakurituTan, uma)
                wide = standardModule.module_simplecalcWide(HorseCount, kakurituSanrentan, wide)
                umatan = standardModule.module_simplecalcUmatan(HorseCount, kakurituTan, umatan)
                san = standardModule.module_simplecalcSanrenpuku(HorseCount, kakurituSanrentan, san)

                '期待値の計算
                If odsTansum > 0.01 Then
                    clctan = standardModule.module_clcExpectationTan(kakurituTan, odbtan, clctan)

                    ' With fewer than 8 runners, place uses both place-odds bounds. With 8 or
                    ' more, it uses the place support rate and the trifecta probabilities.
                    If HorseCount < 8 Then
                        clcExpectationFuku = standardModule.module_clcExpectationFukuSimple(kakurituFuku, odbfuku, odbfukulow, clcExpectationFuku)
                    Else
                        clcExpectationFuku = standardModule.module_clcExpectationFukuFine(HorseCount, sijirituFuku, kakurituSanrentan, clcExpectationFuku)
                    End If

                    clcwaku = standardModule.module_clcExpectationWakuren(waku, odbwakuren, clcwaku)
                    clcuma = standardModule.module_clcExpectationUmaren(uma, odbumaren, clcuma)
                    clcwide = standardModule.module_clcExpectationWide(wide, odbwide, odbwidehigh, clcwide)
                    clcumatan = standardModule.module_clcExpectationUmatan(umatan, odbumatan, clcumatan)
                    clcsanrenpuku = standardModule.module_clcExpectationSanrenpuku(san, odbsanrenpuku, clcsanrenpuku)
                    clcsanrentan = standardModule.module_clcExpectationSanrentan(kakurituSanrentan, odbsanrentan, clcsanrentan)

                End If

                standardModule.module_torikesiKohan(intWakunum, torikesitosu, torikesiflag, wakukesisu, wakukesiflag, odsTansum, odbtan, odbfukulow, odbfuku, odbwakuren, odbumaren, odbwidehigh, odbwide, odbumatan, odbsanrenpuku, odbsanrentan, miningData, kakurituByTan, kakurituByUmatan, kakurituTan, kakurituFuku, clcExpectationFuku, clcwaku, clcuma, clcwide, clcumatan, clcsanrenpuku, clcsanrentan)

                ' Each table is reassigned from an Improve call that also receives the earlier
                ' array. clctan is not reassigned here.
                If odsTansum > 0.01 Then
                    clcExpectationFuku = standardModule.module_clcExpectationFukuImprove(kakurituByTan, kakurituByUmatan, kakurituByMining, odbtan, kakurituFuku, clcExpectationFuku)
                    clcwaku = standardModule.module_clcExpectation_2A_Improve(HorseCount, kakurituByTan, kakurituByUmatan, kakurituByMining, odbwakuren, clcwaku)
                    clcuma = standardModule.module_clcExpectation_2B_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odbumaren, clcuma)
                    ' The same pair routine serves quinella, wide and exacta, with only the odds
                    ' table changing.
                    clcwide = standardModule.module_clcExpectation_2B_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odbwide, clcwide)
                    clcumatan = standardModule.module_clcExpectation_2B_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odbumatan, clcumatan)
                    clcsanrenpuku = standardModule.module_clcExpectation_3_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odbsanrenpuku, clcsanrenpuku)
                    clcsanrentan = standardModule.module_clcExpectation_3_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odbsanrentan, clcsanrentan)
                    ' Adds up place expectation for horses 1 to 18.
                    For k = 1 To 18
                        clcExpectationsum += clcExpectationFuku(k)
                    Next
                End If

                ' Snapshot used to tell whether this race added any bets.
                tohyokaisunow = tohyokaisu
                If chkBuyTan.Checked = True Then
                    For k = 1 To HorseCount
                        ' A bet needs its expectation strictly above the bound and its odds
                        ' strictly between the lower and higher bounds. For example, expectation
                        ' 1.10 at odds 3.5 passes the defaults 1.04, 1 and 100.
                        If clctan(k) > Val(ExpectationBoundTan.Text) And odbtan(k) < Val(HigherBoundTan.Text) And odbtan(k) > Val(LowerBoundTan.Text) Then
                            ' Each CSV line is yyyy/mm/dd, venue, race, a two-digit type code,
                            ' horse numbers padded to two digits with 00 in unused places, and the
                            ' stake. Horse 7 on win gives 01,07-00-00,400. kaime starts as
                            ' Nothing, which & treats as empty.
                            kaime = kaime & Mid(frmMain.lstRace.Items(raceindex), 1, 4) & "/" & Mid(frmMain.lstRace.Items(raceindex), 5, 2) & "/" & Mid(frmMain.lstRace.Items(raceindex), 7, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 13, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 25, 2) & "," & "01," & k.ToString("00") & "-00-00," & BetAmountTan.Text & vbCrLf
                            tohyokaisu += 1
                        End If
                    Next
                End If

                If chkBuyFuku.Checked = True Then
                    For k = 1 To HorseCount
                        ' Place checks the odds range against the lower place odds.
                        If clcExpectationFuku(k) > Val(ExpectationBoundFuku.Text) And odbfukulow(k) < Val(HigherBoundFuku.Text) And odbfukulow(k) > Val(LowerBoundFuku.Text) Then
                            kaime = kaime & Mid(frmMain.lstRace.Items(raceindex), 1, 4) & "/" & Mid(frmMain.lstRace.Items(raceindex), 5, 2) & "/" & Mid(frmMain.lstRace.Items(raceindex), 7, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 13, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 25, 2) & "," & "02," & k.ToString("00") & "-00-00," & BetAmountFuku.Text & vbCrLf
                            tohyokaisu += 1
                        End If
                    Next
                End If

                ' Covers frames 1 to 8 whatever the field size. k starts at i, so each unordered
                ' pair is seen once, including a frame paired with itself.
                If chkBuyWakuren.Checked = True Then
                    For i = 1 To 8
                        For k = i To 8
                            If clcwaku(i, k) > Val(ExpectationBoundWakuren.Text) And odbwakuren(i, k) < Val(HigherBoundWakuren.Text) And odbwakuren(i, k) > Val(LowerBoundWakuren.Text) Then
                                kaime = kaime & Mid(frmMain.lstRace.Items(raceindex), 1, 4) & "/" & Mid(frmMain.lstRace.Items(raceindex), 5, 2) & "/" & Mid(frmMain.lstRace.Items(raceindex), 7, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 13, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 25, 2) & "," & "03," & i.ToString("00") & "-" & k.ToString("00") & "-00," & BetAmountWakuren.Text & vbCrLf
                                tohyokaisu += 1
                            End If
                        Next
                    Next
                End If

                If chkBuyUmaren.Checked = True Then
                    ' Unordered pairs are visited once with the first number no larger than the
                    ' second.
                    For i = 1 To HorseCount
                        For k = i To HorseCount
                            If clcuma(i, k) > Val(ExpectationBoundUmaren.Text) And odbumaren(i, k) < Val(HigherBoundUmaren.Text) And odbumaren(i, k) > Val(LowerBoundUmaren.Text) Then
                                kaime = kaime & Mid(frmMain.lstRace.Items(raceindex), 1, 4) & "/" & Mid(frmMain.lstRace.Items(raceindex), 5, 2) & "/" & Mid(frmMain.lstRace.Items(raceindex), 7, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 13, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 25, 2) & "," & "04," & i.ToString("00") & "-" & k.ToString("00") & "-00," & BetAmountUmaren.Text & vbCrLf
                                tohyokaisu += 1
                            End If
                        Next
                    Next
                End If
                If chkBuyWide.Checked = True Then
                    For i = 1 To HorseCount
                        For k = i To HorseCount
                            If clcwide(i, k) > Val(ExpectationBoundWide.Text) And odbwide(i, k) < Val(HigherBoundWide.Text) And odbwide(i, k) > Val(LowerBoundWide.Text) Then
                                kaime = kaime & Mid(frmMain.lstRace.Items(raceindex), 1, 4) & "/" & Mid(frmMain.lstRace.Items(raceindex), 5, 2) & "/" & Mid(frmMain.lstRace.Items(raceindex), 7, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 13, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 25, 2) & "," & "05," & i.ToString("00") & "-" & k.ToString("00") & "-00," & BetAmountWide.Text & vbCrLf
                                tohyokaisu += 1
                            End If
                        Next
                    Next
                End If

                If chkBuyUmatan.Checked = True Then
                    ' Exacta is ordered, so both positions run over all horses.
                    For i = 1 To HorseCount
                        For k = 1 To HorseCount
                            If clcumatan(i, k) > Val(ExpectationBoundUmatan.Text) And odbumatan(i, k) < Val(HigherBoundUmatan.Text) And odbumatan(i, k) > Val(LowerBoundUmatan.Text) Then
                                kaime = kaime & Mid(frmMain.lstRace.Items(raceindex), 1, 4) & "/" & Mid(frmMain.lstRace.Items(raceindex), 5, 2) & "/" & Mid(frmMain.lstRace.Items(raceindex), 7, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 13, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 25, 2) & "," & "06," & i.ToString("00") & "-" & k.ToString("00") & "-00," & BetAmountUmatan.Text & vbCrLf
                                tohyokaisu += 1
                            End If
                        Next
                    Next
                End If

                If chkBuySanrenpuku.Checked = True Then
                    ' Visits each trio once in strictly increasing order, i < j < k.
                    For i = 1 To HorseCount
                        For j = i + 1 To HorseCount
                            For k = j + 1 To HorseCount
                                If clcsanrenpuku(i, j, k) > Val(ExpectationBoundSanrenpuku.Text) And odbsanrenpuku(i, j, k) < Val(HigherBoundSanrenpuku.Text) And odbsanrenpuku(i, j, k) > Val(LowerBoundSanrenpuku.Text) Then
                                    kaime = kaime & Mid(frmMain.lstRace.Items(raceindex), 1, 4) & "/" & Mid(frmMain.lstRace.Items(raceindex), 5, 2) & "/" & Mid(frmMain.lstRace.Items(raceindex), 7, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 13, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 25, 2) & "," & "07," & i.ToString("00") & "-" & j.ToString("00") & "-" & k.ToString("00") & "," & BetAmountSanrenpuku.Text & vbCrLf
                                    tohyokaisu += 1
                                End If
                            Next
                        Next
                    Next
                End If
                If chkBuySanrentan.Checked = True Then
                    ' Trifecta is ordered, so all three positions run over every horse.
                    For i = 1 To HorseCount
                        For j = 1 To HorseCount

                            For k = 1 To HorseCount
                                If clcsanrentan(i, j, k) > Val(ExpectationBoundSanrentan.Text) And odbsanrentan(i, j, k) < Val(HigherBoundsanrentan.Text) And odbsanrentan(i, j, k) > Val(LowerBoundSanrentan.Text) Then
                                    kaime = kaime & Mid(frmMain.lstRace.Items(raceindex), 1, 4) & "/" & Mid(frmMain.lstRace.Items(raceindex), 5, 2) & "/" & Mid(frmMain.lstRace.Items(raceindex), 7, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 13, 2) & "," & Mid(frmMain.lstRace.Items(raceindex), 25, 2) & "," & "08," & i.ToString("00") & "-" & j.ToString("00") & "-" & k.ToString("00") & "," & BetAmountSanrentan.Text & vbCrLf
                                    tohyokaisu += 1
                                End If
                            Next
                        Next
                    Next
                End If


                ' Writes a file only when this race added at least one bet. The whole kaime string
                ' goes out in Shift_JIS, and Close flushes it.
                If tohyokaisu > tohyokaisunow Then

                    Dim filestream As New IO.StreamWriter(New IO.FileStream(filename, IO.FileMode.Create), System.Text.Encoding.GetEncoding("Shift_jis")) '書き込む
                    filestream.Write(kaime)
                    filestream.Close()
                    prgtextAutobet.Text = filename + "に書き込みました。" + vbCrLf + prgtextAutobet.Text

                End If
            End If

        Catch ex As Exception
            ' Any exception stops in an attached debugger, shows a message and sets exitflag, so
            ' no further races are analyzed.
            Debugger.Break()
            MsgBox("例外が発生しました。強制終了します")
            exitflag = 1
        End Try
        ' Runs after both success and exception, so the race is counted as handled; after an
        ' exception exitflag ends the Shown loop.
        raceindex += 1
        ' Releases the Shown loop's wait so it can schedule the next race.
        waitflag = 0

    End Sub

    ''' <summary>
    ''' Clears waitflag and sets exitflag, so the Shown loop leaves once control returns to its
    ''' DoEvents call, and it still shows its finished message.
    ''' </summary>
    Private Sub cancel_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_button.Click
        MsgBox("全自動投票は中断されました")
        waitflag = 0
        exitflag = 1
        Me.Close()
    End Sub
End Class
