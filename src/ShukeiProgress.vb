''' <summary>
''' Runs a tally over the races listed in frmMain when the dialog is shown. For each race it fetches
''' odds, mining data and payouts through frmMain, and turns them into per-horse, pair and triple
''' probabilities and expected values. It appends one CSV row per horse to oFilename and sorts every
''' bet's expected value into bands, which build up hit counts and payout sums across the run. After
''' the last race it can build an HTML table of the band returns and put it on the clipboard. The
''' cancel button and the race loop share quitflag, and the odds and expectation fields are reused
''' race by race.
''' </summary>
Public Class ShukeiProgress
    Dim lDownloadCount As Long ' ダウンロードしたレコード数カウント用
    Dim JVOpenFlg As Boolean   ' JVOpen実行の判定用：開いてたら TRUE
    Dim objCodeConv ' comobject

    Dim strBuff As String
    Dim strFileName As String ' 読み込み元ファイル名
    Public strBameibuff(2000) As String
    ''' <summary>
    ''' This is read once, when the form instance is created. A file name typed into frmMain after
    ''' that is not seen by this dialog; each tally gets a new instance, made after its file is chosen.
    ''' </summary>
    Public oFilename As String = frmMain.filenameTextBox.Text
    Dim RaceInfo As JVLink_Stluct.JV_RA_RACE
    Dim Bameiinfo As JVLink_Stluct.JV_SE_RACE_UMA
    Dim lReadCount As Long ' 取得結果用
    Dim cdf(0 To 20000) As Single
    Dim pdf(0 To 20000) As Single
    Dim exp As Single = 2.71828
    Dim pi As Single = 3.14159
    Dim invstep As Integer = 100 ' 計算用の分割数
    Dim prnString(0 To 28, 0 To 15) As String ' output用配列

    ''' <summary>
    ''' This is public and never reset in this class, so it keeps adding up across the races of a
    ''' tally (each tally runs on a new instance).
    ''' </summary>
    Public clcExpectationFukusum As Single = 0
    Const lBuffSize As Long = 110000
    Const lNameSize As Int32 = 256

    ''' <summary>
    ''' Cancel flag: 0 while running, and set to 1 by the cancel button. The race loop reads it only
    ''' before it starts each race, so the flag does not interrupt a race that has already begun.
    ''' </summary>
    Dim quitflag As Integer = 0

    Private Sub ShukeiProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Odds buffers that frmMain.odsget fills for each race. The pair tables run from 0 to 28 in
    ''' each dimension. The triple tables run only from 0 to 19, so triple data fits at most 19
    ''' horses.
    ''' </summary>
    Dim odsWakurenbuff(28, 28) As Single
    Dim odsUmarenbuff(28, 28) As Single
    Dim odsUmatanbuff(28, 28) As Single
    Dim odsWidehighbuff(28, 28) As Single
    Dim odsWidelowbuff(28, 28) As Single
    Dim odsSanrenpukubuff(19, 19, 19) As Single
    Dim odsSanrentanbuff(19, 19, 19) As Single

    ''' <summary>
    ''' Expected values for the current race, indexed by horse number from 1. They are zeroed at the
    ''' start of each race, filled by the expectation functions and tallied by the HRNumCount
    ''' routines. Only the one-dimensional array also goes into the CSV.
    ''' </summary>
    Dim clcExpectationFuku(28) As Single
    Dim clcExpectationWakuren(28, 28) As Single
    Dim clcExpectationUmaren(28, 28) As Single
    Dim clcExpectationWide(28, 28) As Single
    Dim clcExpectationUmatan(28, 28) As Single
    Dim clcExpectationSanrenpuku(19, 19, 19) As Single
    Dim clcExpectationSanrentan(19, 19, 19) As Single


    ''' <summary>
    ''' Runs the whole tally when the dialog is first shown, then closes the dialog. Within each
    ''' race the order matters. Odds, mining data and payouts must be fetched before
    ''' module_torikesiZenhan. Support rates must come before probabilities. module_torikesiKohan
    ''' runs after the first expectations and before the Improve functions, whose results replace
    ''' those expectations.
    ''' </summary>
    Private Sub ShukeiProgress_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim prgcount As Integer = 1
        Dim intWakunum As Integer
        Dim i As Integer
        Dim kyori As Integer
        Dim errflg As Integer = 0
        Dim odsMesgskip As Integer = 1

        Dim odsSanrentansum As Single = 0
        Dim odsTansum As Single = 0
        Dim oddsTan(28) As Single
        Dim odsUmatan(28, 28) As Single
        Dim oddslowFuku(28) As Single
        Dim oddshighFuku(28) As Single
        Dim miningData(28) As Single
        Dim miningSpeed(28) As Single

        Dim resulthtml As String
        Dim torikesitosu As Integer
        Dim torikesiflag(28) As Integer
        Dim wakukesisu As Integer
        Dim wakukesiflag(9) As Integer

        Dim sijirituTan(28) As Single
        Dim sijirituFuku(28) As Single
        Dim sijirituUmatan(28) As Single
        Dim sijirituSanrentan(28) As Single

        Dim kakurituByTan(28) As Single
        Dim kakurituByUmatan(28) As Single
        Dim kakurituBySanrentan(28) As Single
        Dim kakurituByMining(28) As Single
        Dim kakurituTan(28) As Single
        Dim kakurituFuku(28) As Single
        Dim kakurituWakuren(28, 28) As Single
        Dim kakurituUmaren(28, 28) As Single
        Dim kakurituWide(28, 28) As Single
        Dim kakurituUmatan(28, 28) As Single
        Dim kakurituSanrenpuku(28, 28, 28) As Single
        Dim kakurituSanrentan(28, 28, 28) As Single
        Dim sortIndex(29) As Integer

        ' Per-band tallies for each bet type. NumHR* counts the bets whose expected value falls in
        ' bands 0 to 5, and ZennumHR* sums their payouts. Both keep growing across every race of
        ' the run and are read only after the loop.
        Dim NumHRFuku(0 To 6) As Integer
        Dim NumHRWakuren(0 To 6) As Integer
        Dim NumHRUmaren(0 To 6) As Integer
        Dim NumHRWide(0 To 6) As Integer
        Dim NumHRUmatan(0 To 6) As Integer
        Dim NumHRSanrenpuku(0 To 6) As Integer
        Dim NumHRSanrentan(0 To 6) As Integer

        Dim ZennumHRFuku(0 To 6) As Integer
        Dim ZennumHRWakuren(0 To 6) As Integer
        Dim ZennumHRUmaren(0 To 6) As Integer
        Dim ZennumHRWide(0 To 6) As Integer
        Dim ZennumHRUmatan(0 To 6) As Integer
        Dim ZennumHRSanrenpuku(0 To 6) As Integer
        Dim ZennumHRSanrentan(0 To 6) As Integer

        Dim umabanTan(28) As Integer
        Dim umabanFuku(28) As Integer
        Dim umabanWakuren(28) As Integer
        Dim umabanUmaren(28) As Integer
        Dim umabanWide(28) As Integer
        Dim umabanUmatan(28) As Integer
        Dim umabanSanrenpuku(28) As Integer
        Dim umabanSanrentan(28) As Integer

        ' Payouts are held as strings and only converted to numbers with CDbl when they are
        ' tallied.
        Dim haraiTan(28) As String
        Dim haraiFuku(28) As String
        Dim haraiWakuren(28, 28) As String
        Dim haraiUmaren(28, 28) As String
        Dim haraiWide(28, 28) As String
        Dim haraiUmatan(28, 28) As String
        Dim haraiSanrenpuku(28, 28, 28) As String
        Dim haraiSanrentan(28, 28, 28) As String

        ' CInt throws if the label text is not numeric. A negative count is clamped to 0 for the
        ' progress bar, and the race loop then runs no race at all.
        Dim racecount As Integer = CInt(frmMain.labelRacecount.Text)
        Dim color(6) As String

        quitflag = 0
        prgbarShukei.Value = 0
        prgbarShukei.Maximum = Math.Max(racecount, 0)

        ' FileMode.Create truncates any existing file, so each run starts with just this header
        ' line. Rows are added later by reopening the file in Append mode.
        Dim filestream As New IO.StreamWriter( _
            New IO.FileStream(oFilename, IO.FileMode.Create), _
            System.Text.Encoding.GetEncoding("Shift_jis"))
        filestream.Write("日時, 場所, R, 距離, 頭数, 馬番, 単勝オッズ, 最高複勝オッズ, 最低複勝オッズ, マイニング予想速度,単勝確率（単勝）,単勝確率（馬単）,単勝確率（三連単）,単勝確率（マイニング）, 単勝確率, 単勝払戻, 複勝確率, 複勝払戻, 期待値," & vbCrLf)
        filestream.Close()

        ' prgcount indexes frmMain.lstRace.Items. After a normal finish it equals racecount, which
        ' the completion check after the loop depends on.
        For prgcount = 0 To racecount - 1
            ' Exit For leaves prgcount below racecount, so no completion message appears after a
            ' cancel.
            If quitflag = 1 Then Exit For
            ' Maximum equals racecount, so one step per race fills the bar exactly at the last
            ' race.
            prgbarShukei.Value += 1
            labelShukei.Text = "データの集計を行っています (" & prgcount + 1 & "/" & racecount & ")"

            ' The list item is read by fixed columns. strRaceday is characters 1–8. strRacekey is
            ' those eight plus characters 13–14 and 25–26. So intJyo is item characters 13–14
            ' and intRace is 25–26.
            Dim strRaceday As String = Mid(frmMain.lstRace.Items(prgcount), 1, 8)
            Dim strRacekey As String = Mid(frmMain.lstRace.Items(prgcount), 1, 8) & Mid(frmMain.lstRace.Items(prgcount), 13, 2) & Mid(frmMain.lstRace.Items(prgcount), 25, 2)
            ' These implicit string-to-Integer conversions throw on non-digit text, unlike the Val
            ' calls below, which return 0 instead.
            Dim intJyo As Integer = Mid(strRacekey, 9, 2)
            Dim intRace As Integer = Mid(strRacekey, 11, 2)

            ' Val reads leading digits and gives 0 for text without any. For example, characters
            ' 37–38 holding "16" give a HorseCount of 16, and " 9" gives 9. A HorseCount of 0
            ' makes every per-horse loop below skip.
            kyori = Val(Mid(frmMain.lstRace.Items(prgcount), 30, 4))
            HorseCount = Val(Mid(frmMain.lstRace.Items(prgcount), 37, 2))

            ' Only the first HorseCount entries of each expectation array are cleared. The triple
            ' arrays end at index 19, so HorseCount must not exceed 19 here.
            For i = 1 To HorseCount
                clcExpectationFuku(i) = 0
                For j = 1 To HorseCount
                    clcExpectationWakuren(i, j) = 0
                    clcExpectationUmaren(i, j) = 0
                    clcExpectationWide(i, j) = 0
                    clcExpectationUmatan(i, j) = 0
                    For k = 1 To HorseCount
                        clcExpectationSanrenpuku(j, k, i) = 0
                        clcExpectationSanrentan(i, j, k) = 0
                    Next
                Next
            Next

            ' This reset is fixed at 18 horses whatever HorseCount is. Assigning 0 to the String
            ' payout arrays stores "0", so any payout entry HRget leaves unfilled converts to 0
            ' when tallied.
            For i = 1 To 18
                oddsTan(i) = 0
                oddshighFuku(i) = 0
                oddslowFuku(i) = 0
                kakurituByTan(i) = 0
                kakurituByUmatan(i) = 0
                kakurituBySanrentan(i) = 0
                kakurituByMining(i) = 0
                haraiTan(i) = 0
                haraiFuku(i) = 0
                clcExpectationFuku(i) = 0
                For j = 1 To 18
                    kakurituWakuren(j, i) = 0
                    kakurituUmaren(j, i) = 0
                    kakurituWide(j, i) = 0
                    kakurituUmatan(j, i) = 0
                    haraiWakuren(j, i) = 0
                    haraiUmaren(j, i) = 0
                    haraiWide(j, i) = 0
                    haraiUmatan(j, i) = 0
                    For k = 1 To 18
                        kakurituSanrenpuku(j, i, k) = 0
                        kakurituSanrentan(j, i, k) = 0
                        haraiSanrenpuku(j, i, k) = 0
                        haraiSanrentan(j, i, k) = 0
                    Next
                Next
            Next

            ' odsget fills this race's odds arrays and buffers as well as odsTansum. The later
            ' checks use odsTansum to decide whether expectations are computed.
            frmMain.odsget(strRacekey, strRaceday, oddsTan, oddshighFuku, oddslowFuku, odsWakurenbuff, odsUmarenbuff, odsWidehighbuff, odsWidelowbuff, odsUmatan, odsSanrenpukubuff, odsSanrentanbuff, odsTansum, odsMesgskip)

            ' When DMget reports failure with errflg = 1, Exit Sub ends the whole tally. No HTML
            ' is produced, no completion message is shown and Me.Close is not called, but the rows
            ' already appended stay in the CSV.
            frmMain.DMget(strRaceday, intJyo, intRace, miningData, errflg)
            If errflg = 1 Then
                MsgBox("データが取得できませんでした")
                Exit Sub
            End If
            ' HRget fills the horse numbers and payout tables. The payouts feed the CSV's two
            ' payout columns and the band tallies.
            frmMain.HRget(strRaceday, intJyo, intRace, umabanTan, umabanFuku, umabanWakuren, umabanUmaren, umabanWide, umabanUmatan, umabanSanrenpuku, umabanSanrentan, _
                          haraiTan, haraiFuku, haraiWakuren, haraiUmaren, haraiWide, haraiUmatan, haraiSanrenpuku, haraiSanrentan)


            ' module_torikesiZenhan gets every odds array, the mining data and the counters
            ' intWakunum, torikesitosu, torikesiflag, wakukesisu and wakukesiflag before any
            ' probability is computed. module_torikesiKohan later gets the same counters back.
            Call module_torikesiZenhan(intWakunum, torikesitosu, torikesiflag, wakukesisu, wakukesiflag, odsTansum, oddsTan, oddslowFuku, oddshighFuku, odsWakurenbuff, odsUmarenbuff, odsWidehighbuff, odsWidelowbuff, odsUmatan, odsSanrenpukubuff, odsSanrentanbuff, miningData)
            sijirituTan = module_calcSijirituTan(oddsTan, sijirituTan)
            ' The one-dimensional version of the support rate uses the highest odds per horse
            ' together with HorseCount.
            sijirituFuku = module_calcSijirituFuku(HorseCount, oddshighFuku)
            sijirituUmatan = module_calcSijirituUmatan(odsUmatan, sijirituUmatan)
            sijirituSanrentan = module_calcSijirituSanrentan(odsSanrentanbuff, sijirituSanrentan)

            ' These produce three separate per-horse estimates. One comes from oddsTan, and
            ' Tanshop2calc derives the other two from the Umatan and Sanrentan support rates.
            frmMain.Tanshop1calc(HorseCount, sijirituTan, kakurituByTan)
            frmMain.Tanshop2calc(HorseCount, sijirituUmatan, kakurituByUmatan)
            frmMain.Tanshop2calc(HorseCount, sijirituSanrentan, kakurituBySanrentan)
            ' The mining probability is computed in the order given by sortIndex.
            ' kakurituByMining, miningSpeed and miningData are then put back through sortIndex, so
            ' each index is again the horse number used by the CSV rows and the tallies.
            frmMain.sorting(HorseCount, miningData, sortIndex)
            frmMain.TanshopMining(HorseCount, miningData, kyori, miningSpeed, kakurituByMining)
            frmMain.sortingback(HorseCount, kakurituByMining, sortIndex)
            frmMain.sortingback(HorseCount, miningSpeed, sortIndex)
            frmMain.sortingback(HorseCount, miningData, sortIndex)

            ' The four per-horse estimates are combined into kakurituTan. The Fuku, Wakuren,
            ' Umaren and Umatan estimates build on kakurituTan. Wide and Sanrenpuku instead read
            ' kakurituSanrentan, which is first passed into module_simplecalcFuku, so this call
            ' order should be kept.
            kakurituTan = module_clcTanshop(odsTansum, odsSanrentansum, kakurituByTan, kakurituByUmatan, kakurituBySanrentan, kakurituByMining)
            kakurituFuku = module_simplecalcFuku(HorseCount, kakurituTan, kakurituFuku, kakurituSanrentan)
            kakurituWakuren = module_simplecalcWakuren(HorseCount, torikesitosu, torikesiflag, kakurituTan, kakurituWakuren)
            kakurituUmaren = module_simplecalcUmaren(HorseCount, kakurituTan, kakurituUmaren)
            kakurituWide = module_simplecalcWide(HorseCount, kakurituSanrentan, kakurituWide)
            kakurituUmatan = module_simplecalcUmatan(HorseCount, kakurituTan, kakurituUmatan)
            kakurituSanrenpuku = module_simplecalcSanrenpuku(HorseCount, kakurituSanrentan, kakurituSanrenpuku)
            ' Expectations are computed only when odsTansum exceeds 0.01. Otherwise the arrays keep
            ' their earlier contents, and zero entries fall into band 0 of the tally.
            If odsTansum > 0.01 Then
                ' Races with fewer than 8 horses use the simple formula, based on the high and low
                ' odds range. Races with 8 or more use the finer one, based on support rates and
                ' the triple table.
                If HorseCount < 8 Then
                    clcExpectationFuku = module_clcExpectationFukuSimple(kakurituFuku, oddshighFuku, oddslowFuku, clcExpectationFuku)
                Else
                    clcExpectationFuku = module_clcExpectationFukuFine(HorseCount, sijirituFuku, kakurituSanrentan, clcExpectationFuku)
                End If
                clcExpectationWakuren = module_clcExpectationWakuren(kakurituWakuren, odsWakurenbuff, clcExpectationWakuren)
                clcExpectationUmaren = module_clcExpectationUmaren(kakurituUmaren, odsUmarenbuff, clcExpectationUmaren)
                ' In this first pass Wide reads both the low and the high odds buffers.
                clcExpectationWide = module_clcExpectationWide(kakurituWide, odsWidelowbuff, odsWidehighbuff, clcExpectationWide)
                clcExpectationUmatan = module_clcExpectationUmatan(kakurituUmatan, odsUmatan, clcExpectationUmatan)
                clcExpectationSanrenpuku = module_clcExpectationSanrenpuku(kakurituSanrenpuku, odsSanrenpukubuff, clcExpectationSanrenpuku)
                clcExpectationSanrentan = module_clcExpectationSanrentan(kakurituSanrentan, odsSanrentanbuff, clcExpectationSanrentan)
            End If
            ' This call runs whether or not odsTansum passed the check, and it receives every
            ' probability and expectation array computed so far.
            Call module_torikesiKohan(intWakunum, torikesitosu, torikesiflag, wakukesisu, wakukesiflag, odsTansum, oddsTan, oddslowFuku, oddshighFuku, odsWakurenbuff, odsUmarenbuff, _
                                    odsWidehighbuff, odsWidelowbuff, odsUmatan, odsSanrenpukubuff, odsSanrentanbuff, miningData, kakurituByTan, kakurituByUmatan, kakurituTan, kakurituFuku, _
                                    clcExpectationFuku, clcExpectationWakuren, clcExpectationUmaren, clcExpectationWide, clcExpectationUmatan, clcExpectationSanrenpuku, clcExpectationSanrentan)
            ' Each Improve function takes the first-pass expectations as input and its result
            ' replaces them. In this pass Wide reads only odsWidelowbuff.
            If odsTansum > 0.01 Then
                clcExpectationFuku = module_clcExpectationFukuImprove(kakurituByTan, kakurituByUmatan, kakurituByMining, oddsTan, kakurituFuku, clcExpectationFuku)
                clcExpectationWakuren = module_clcExpectation_2A_Improve(HorseCount, kakurituByTan, kakurituByUmatan, kakurituByMining, odsWakurenbuff, clcExpectationWakuren)
                clcExpectationUmaren = module_clcExpectation_2B_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odsUmarenbuff, clcExpectationUmaren)
                clcExpectationWide = module_clcExpectation_2B_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odsWidelowbuff, clcExpectationWide)

                clcExpectationUmatan = module_clcExpectation_2B_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odsUmatan, clcExpectationUmatan)
                clcExpectationSanrenpuku = module_clcExpectation_3_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odsSanrenpukubuff, clcExpectationSanrenpuku)
                clcExpectationSanrentan = module_clcExpectation_3_Improve(kakurituByTan, kakurituByUmatan, kakurituByMining, odsSanrentanbuff, clcExpectationSanrentan)
                ' Entries 1 to 18 are added to the public running total whatever HorseCount is, so
                ' entries past HorseCount count too.
                For i = 1 To 18
                    clcExpectationFukusum += clcExpectationFuku(i)
                Next
            End If
            ' Each row reopens the file in Append mode and closes it again. Closing flushes the
            ' writer, so the rows written so far are on disk even if a later race stops the run.
            For i = 1 To HorseCount
                filestream = New IO.StreamWriter( _
                            New IO.FileStream(oFilename, IO.FileMode.Append), _
                            System.Text.Encoding.GetEncoding("Shift_jis"))
                ' The leading fields are characters 1–8, 9–11, 25–27, 30–35 and 37–38 of the list
                ' item, followed by the horse number and the per-horse values. Separators
                ' alternate between "," and ", ", so some fields start with a space.
                filestream.Write(Mid(frmMain.lstRace.Items(prgcount), 1, 8) & "," & Mid(frmMain.lstRace.Items(prgcount), 9, 3) & ", " & Mid(frmMain.lstRace.Items(prgcount), 25, 3) & ", " & Mid(frmMain.lstRace.Items(prgcount), 30, 6) & "," & Mid(frmMain.lstRace.Items(prgcount), 37, 2) & ", " & i & ", " & oddsTan(i) & ", " & oddshighFuku(i) & ", " & oddslowFuku(i) & "," & _
                    miningSpeed(i) & "," & kakurituByTan(i) & ", " & kakurituByUmatan(i) & ", " & kakurituBySanrentan(i) & ", " & kakurituByMining(i) & ", " & kakurituTan(i) & ", " & haraiTan(i) & ", " & kakurituFuku(i) & ", " & haraiFuku(i) & ", " & clcExpectationFuku(i) & vbCrLf)

                filestream.Close()
            Next

            ' The tallies run after the CSV rows for this race. The band counts and payout sums
            ' keep growing over the whole run.
            HRNumCount_1D(clcExpectationFuku, haraiFuku, NumHRFuku, ZennumHRFuku)
            HRNumCount_2D(clcExpectationWakuren, haraiWakuren, NumHRWakuren, ZennumHRWakuren)
            HRNumCount_2D(clcExpectationUmaren, haraiUmaren, NumHRUmaren, ZennumHRUmaren)
            HRNumCount_2D(clcExpectationWide, haraiWide, NumHRWide, ZennumHRWide)
            HRNumCount_2D(clcExpectationUmatan, haraiUmatan, NumHRUmatan, ZennumHRUmatan)
            HRNumCount_3D(clcExpectationSanrenpuku, haraiSanrenpuku, NumHRSanrenpuku, ZennumHRSanrenpuku)
            HRNumCount_3D(clcExpectationSanrentan, haraiSanrentan, NumHRSanrentan, ZennumHRSanrentan)

        Next

        ' RunMode 1 skips the HTML summary. Each block below marks a band blue when its return is
        ' above 100, red when below 65 and black otherwise. It then adds one table row: bands 5
        ' down to 1 as return plus count, then band 0 as a count only.
        If frmMain.RunMode <> 1 Then
            For i = 1 To 5
                color(i) = "#000000"
                ' ZennumHR/NumHR is a Double quotient. For example, 50 bets paying 4200 in total
                ' give 84.0, which stays black. An empty band gives 0/0, which is NaN: it fails
                ' both tests and stays black. A nonzero sum over 0 gives Infinity, which turns
                ' blue.
                If ZennumHRFuku(i) / NumHRFuku(i) > 100 Then
                    color(i) = "#0000FF"
                End If
                If ZennumHRFuku(i) / NumHRFuku(i) < 65 Then
                    color(i) = "#FF0000"
                End If
            Next
            ' The "###.0" format keeps one decimal and drops a leading zero, so 84 prints as
            ' "84.0" and 0.5 prints as ".5". Every row uses the same first-cell label.
            resulthtml = vbTab & "<tr>" & vbCrLf & vbTab & "<td bordercolor=""#99FF33"" bgcolor=""#FFFF99"">1/5,6</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(5) & """>" & (ZennumHRFuku(5) / NumHRFuku(5)).ToString("###.0") & "%</font></span>/" & NumHRFuku(5).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(4) & """>" & (ZennumHRFuku(4) / NumHRFuku(4)).ToString("###.0") & "%</font></span>/" & NumHRFuku(4).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(3) & """>" & (ZennumHRFuku(3) / NumHRFuku(3)).ToString("###.0") & "%</font></span>/" & NumHRFuku(3).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(2) & """>" & (ZennumHRFuku(2) / NumHRFuku(2)).ToString("###.0") & "%</font></span>/" & NumHRFuku(2).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(1) & """>" & (ZennumHRFuku(1) / NumHRFuku(1)).ToString("###.0") & "%</font></span>/" & NumHRFuku(1).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td width=""65"">" & NumHRFuku(0).ToString & "頭</td>" & vbCrLf & vbTab & "</tr>"

            For i = 1 To 5
                color(i) = "#000000"
                If ZennumHRWakuren(i) / NumHRWakuren(i) > 100 Then
                    color(i) = "#0000FF"
                End If
                If ZennumHRWakuren(i) / NumHRWakuren(i) < 65 Then
                    color(i) = "#FF0000"
                End If
            Next
            ' The Wakuren row is appended to resulthtml using the same colours and column order as
            ' the first row.
            resulthtml = resulthtml & vbTab & "<tr>" & vbCrLf & vbTab & "<td bordercolor=""#99FF33"" bgcolor=""#FFFF99"">1/5,6</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(5) & """>" & (ZennumHRWakuren(5) / NumHRWakuren(5)).ToString("###.0") & "%</font></span>/" & NumHRWakuren(5).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(4) & """>" & (ZennumHRWakuren(4) / NumHRWakuren(4)).ToString("###.0") & "%</font></span>/" & NumHRWakuren(4).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(3) & """>" & (ZennumHRWakuren(3) / NumHRWakuren(3)).ToString("###.0") & "%</font></span>/" & NumHRWakuren(3).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(2) & """>" & (ZennumHRWakuren(2) / NumHRWakuren(2)).ToString("###.0") & "%</font></span>/" & NumHRWakuren(2).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(1) & """>" & (ZennumHRWakuren(1) / NumHRWakuren(1)).ToString("###.0") & "%</font></span>/" & NumHRWakuren(1).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td width=""65"">" & NumHRWakuren(0).ToString & "頭</td>" & vbCrLf & vbTab & "</tr>"

            For i = 1 To 5
                color(i) = "#000000"
                If ZennumHRUmaren(i) / NumHRUmaren(i) > 100 Then
                    color(i) = "#0000FF"
                End If
                If ZennumHRUmaren(i) / NumHRUmaren(i) < 65 Then
                    color(i) = "#FF0000"
                End If
            Next
            ' The Umaren row uses the same layout and colour thresholds.
            resulthtml = resulthtml & vbTab & "<tr>" & vbCrLf & vbTab & "<td bordercolor=""#99FF33"" bgcolor=""#FFFF99"">1/5,6</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(5) & """>" & (ZennumHRUmaren(5) / NumHRUmaren(5)).ToString("###.0") & "%</font></span>/" & NumHRUmaren(5).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(4) & """>" & (ZennumHRUmaren(4) / NumHRUmaren(4)).ToString("###.0") & "%</font></span>/" & NumHRUmaren(4).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(3) & """>" & (ZennumHRUmaren(3) / NumHRUmaren(3)).ToString("###.0") & "%</font></span>/" & NumHRUmaren(3).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(2) & """>" & (ZennumHRUmaren(2) / NumHRUmaren(2)).ToString("###.0") & "%</font></span>/" & NumHRUmaren(2).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(1) & """>" & (ZennumHRUmaren(1) / NumHRUmaren(1)).ToString("###.0") & "%</font></span>/" & NumHRUmaren(1).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td width=""65"">" & NumHRUmaren(0).ToString & "頭</td>" & vbCrLf & vbTab & "</tr>"

            For i = 1 To 5
                color(i) = "#000000"
                If ZennumHRWide(i) / NumHRWide(i) > 100 Then
                    color(i) = "#0000FF"
                End If
                If ZennumHRWide(i) / NumHRWide(i) < 65 Then
                    color(i) = "#FF0000"
                End If
            Next
            ' The Wide row uses the same layout and colour thresholds.
            resulthtml = resulthtml & vbTab & "<tr>" & vbCrLf & vbTab & "<td bordercolor=""#99FF33"" bgcolor=""#FFFF99"">1/5,6</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(5) & """>" & (ZennumHRWide(5) / NumHRWide(5)).ToString("###.0") & "%</font></span>/" & NumHRWide(5).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(4) & """>" & (ZennumHRWide(4) / NumHRWide(4)).ToString("###.0") & "%</font></span>/" & NumHRWide(4).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(3) & """>" & (ZennumHRWide(3) / NumHRWide(3)).ToString("###.0") & "%</font></span>/" & NumHRWide(3).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(2) & """>" & (ZennumHRWide(2) / NumHRWide(2)).ToString("###.0") & "%</font></span>/" & NumHRWide(2).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(1) & """>" & (ZennumHRWide(1) / NumHRWide(1)).ToString("###.0") & "%</font></span>/" & NumHRWide(1).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td width=""65"">" & NumHRWide(0).ToString & "頭</td>" & vbCrLf & vbTab & "</tr>"

            For i = 1 To 5
                color(i) = "#000000"
                If ZennumHRUmatan(i) / NumHRUmatan(i) > 100 Then
                    color(i) = "#0000FF"
                End If
                If ZennumHRUmatan(i) / NumHRUmatan(i) < 65 Then
                    color(i) = "#FF0000"
                End If
            Next
            ' The Umatan row uses the same layout and colour thresholds.
            resulthtml = resulthtml & vbTab & "<tr>" & vbCrLf & vbTab & "<td bordercolor=""#99FF33"" bgcolor=""#FFFF99"">1/5,6</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(5) & """>" & (ZennumHRUmatan(5) / NumHRUmatan(5)).ToString("###.0") & "%</font></span>/" & NumHRUmatan(5).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(4) & """>" & (ZennumHRUmatan(4) / NumHRUmatan(4)).ToString("###.0") & "%</font></span>/" & NumHRUmatan(4).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(3) & """>" & (ZennumHRUmatan(3) / NumHRUmatan(3)).ToString("###.0") & "%</font></span>/" & NumHRUmatan(3).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(2) & """>" & (ZennumHRUmatan(2) / NumHRUmatan(2)).ToString("###.0") & "%</font></span>/" & NumHRUmatan(2).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(1) & """>" & (ZennumHRUmatan(1) / NumHRUmatan(1)).ToString("###.0") & "%</font></span>/" & NumHRUmatan(1).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td width=""65"">" & NumHRUmatan(0).ToString & "頭</td>" & vbCrLf & vbTab & "</tr>"

            For i = 1 To 5
                color(i) = "#000000"
                If ZennumHRSanrenpuku(i) / NumHRSanrenpuku(i) > 100 Then
                    color(i) = "#0000FF"
                End If
                If ZennumHRSanrenpuku(i) / NumHRSanrenpuku(i) < 65 Then
                    color(i) = "#FF0000"
                End If
            Next
            ' The Sanrenpuku row uses the same layout and colour thresholds.
            resulthtml = resulthtml & vbTab & "<tr>" & vbCrLf & vbTab & "<td bordercolor=""#99FF33"" bgcolor=""#FFFF99"">1/5,6</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(5) & """>" & (ZennumHRSanrenpuku(5) / NumHRSanrenpuku(5)).ToString("###.0") & "%</font></span>/" & NumHRSanrenpuku(5).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(4) & """>" & (ZennumHRSanrenpuku(4) / NumHRSanrenpuku(4)).ToString("###.0") & "%</font></span>/" & NumHRSanrenpuku(4).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(3) & """>" & (ZennumHRSanrenpuku(3) / NumHRSanrenpuku(3)).ToString("###.0") & "%</font></span>/" & NumHRSanrenpuku(3).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(2) & """>" & (ZennumHRSanrenpuku(2) / NumHRSanrenpuku(2)).ToString("###.0") & "%</font></span>/" & NumHRSanrenpuku(2).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(1) & """>" & (ZennumHRSanrenpuku(1) / NumHRSanrenpuku(1)).ToString("###.0") & "%</font></span>/" & NumHRSanrenpuku(1).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td width=""65"">" & NumHRSanrenpuku(0).ToString & "頭</td>" & vbCrLf & vbTab & "</tr>"

            For i = 1 To 5
                color(i) = "#000000"
                If ZennumHRSanrentan(i) / NumHRSanrentan(i) > 100 Then
                    color(i) = "#0000FF"
                End If
                If ZennumHRSanrentan(i) / NumHRSanrentan(i) < 65 Then
                    color(i) = "#FF0000"
                End If
            Next
            ' The Sanrentan row is the seventh and last, so resulthtml ends after it.
            resulthtml = resulthtml & vbTab & "<tr>" & vbCrLf & vbTab & "<td bordercolor=""#99FF33"" bgcolor=""#FFFF99"">1/5,6</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(5) & """>" & (ZennumHRSanrentan(5) / NumHRSanrentan(5)).ToString("###.0") & "%</font></span>/" & NumHRSanrentan(5).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(4) & """>" & (ZennumHRSanrentan(4) / NumHRSanrentan(4)).ToString("###.0") & "%</font></span>/" & NumHRSanrentan(4).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(3) & """>" & (ZennumHRSanrentan(3) / NumHRSanrentan(3)).ToString("###.0") & "%</font></span>/" & NumHRSanrentan(3).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(2) & """>" & (ZennumHRSanrentan(2) / NumHRSanrentan(2)).ToString("###.0") & "%</font></span>/" & NumHRSanrentan(2).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td><span class=""style7""><font color=""" & color(1) & """>" & (ZennumHRSanrentan(1) / NumHRSanrentan(1)).ToString("###.0") & "%</font></span>/" & NumHRSanrentan(1).ToString & "頭</td>" & vbCrLf & _
             vbTab & "<td width=""65"">" & NumHRSanrentan(0).ToString & "頭</td>" & vbCrLf & vbTab & "</tr>"

            ' Passing True to SetDataObject keeps the text on the clipboard after the application
            ' exits. The text is stored as plain text, not in the clipboard's HTML format.
            Clipboard.SetDataObject(resulthtml, True)
            MsgBox("クリップボードにHTML出力を書き出しました")
        End If

        ' This is true after a normal finish, including when racecount is 0: the loop never runs
        ' and prgcount stays 0. It is false after a cancel.
        If prgcount = racecount Then
            MsgBox("データの書き出しは完了しました")
        End If

        ' The dialog closes itself once the summary step is done, whether or not the run was
        ' cancelled.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The message box appears before quitflag is set. The flag only takes effect when the race
    ''' loop next checks it, before the following race.
    ''' </summary>
    Private Sub cancel_button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        MsgBox("データの書き出しは中断されました")
        quitflag = 1
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sorts each horse's expected value into bands. Above 1 goes to band 5, above 0.8 to 4, above
    ''' 0.6 to 3 and above 0.4 to 2. Exactly 0 goes to band 0, and anything else, including negative
    ''' values, goes to band 1. For example, 0.85 fails the first test and passes the second, so it
    ''' lands in band 4. Each band counts the bet and adds its payout.
    ''' </summary>
    Private Sub HRNumCount_1D(ByRef clcExpectation() As Single, ByRef HRpay() As String, ByRef NumResult() As Integer, ByRef HRResult() As Integer)
        For i = 1 To HorseCount
            If clcExpectation(i) > 1 Then
                NumResult(5) = NumResult(5) + 1
                ' The Integer element plus the Double payout gives a Double, which is rounded when
                ' stored back into the Integer array.
                HRResult(5) = HRResult(5) + CDbl(HRpay(i))
            ElseIf clcExpectation(i) > 0.8 Then
                NumResult(4) = NumResult(4) + 1
                HRResult(4) = HRResult(4) + CDbl(HRpay(i))
            ElseIf clcExpectation(i) > 0.6 Then
                NumResult(3) = NumResult(3) + 1
                HRResult(3) = HRResult(3) + CDbl(HRpay(i))
            ElseIf clcExpectation(i) > 0.4 Then
                NumResult(2) = NumResult(2) + 1
                HRResult(2) = HRResult(2) + CDbl(HRpay(i))
            Else
                ' Only an exact 0 reaches band 0. Values that were never set in this race stay 0
                ' after the reset and land here.
                If clcExpectation(i) = 0 Then
                    NumResult(0) = NumResult(0) + 1
                    HRResult(0) = HRResult(0) + CDbl(HRpay(i))
                Else
                    NumResult(1) = NumResult(1) + 1
                    HRResult(1) = HRResult(1) + CDbl(HRpay(i))
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Visits every ordered pair i, j from 1 to HorseCount, including the diagonal where i = j,
    ''' using the same bands as HRNumCount_1D. Both arrays must allow indices up to HorseCount.
    ''' </summary>
    Private Sub HRNumCount_2D(ByRef clcExpectation(,) As Single, ByRef HRpay(,) As String, ByRef NumResult() As Integer, ByRef HRResult() As Integer)
        For i = 1 To HorseCount
            For j = 1 To HorseCount
                If clcExpectation(i, j) > 1 Then
                    NumResult(5) = NumResult(5) + 1
                    HRResult(5) = HRResult(5) + CDbl(HRpay(i, j))
                ElseIf clcExpectation(i, j) > 0.8 Then
                    NumResult(4) = NumResult(4) + 1
                    HRResult(4) = HRResult(4) + CDbl(HRpay(i, j))
                ElseIf clcExpectation(i, j) > 0.6 Then
                    NumResult(3) = NumResult(3) + 1
                    HRResult(3) = HRResult(3) + CDbl(HRpay(i, j))
                ElseIf clcExpectation(i, j) > 0.4 Then
                    NumResult(2) = NumResult(2) + 1
                    HRResult(2) = HRResult(2) + CDbl(HRpay(i, j))
                Else
                    If clcExpectation(i, j) = 0 Then
                        NumResult(0) = NumResult(0) + 1
                        HRResult(0) = HRResult(0) + CDbl(HRpay(i, j))
                    Else
                        NumResult(1) = NumResult(1) + 1
                        HRResult(1) = HRResult(1) + CDbl(HRpay(i, j))
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Visits every ordered triple from 1 to HorseCount using the same bands. A HorseCount above 19
    ''' goes past the bounds of the triple expectation arrays.
    ''' </summary>
    Private Sub HRNumCount_3D(ByRef clcExpectation(,,) As Single, ByRef HRpay(,,) As String, ByRef NumResult() As Integer, ByRef HRResult() As Integer)
        For i = 1 To HorseCount
            For j = 1 To HorseCount
                For k = 1 To HorseCount
                    If clcExpectation(i, j, k) > 1 Then
                        NumResult(5) = NumResult(5) + 1
                        HRResult(5) = HRResult(5) + CDbl(HRpay(i, j, k))
                    ElseIf clcExpectation(i, j, k) > 0.8 Then
                        NumResult(4) = NumResult(4) + 1
                        HRResult(4) = HRResult(4) + CDbl(HRpay(i, j, k))
                    ElseIf clcExpectation(i, j, k) > 0.6 Then
                        NumResult(3) = NumResult(3) + 1
                        HRResult(3) = HRResult(3) + CDbl(HRpay(i, j, k))
                    ElseIf clcExpectation(i, j, k) > 0.4 Then
                        NumResult(2) = NumResult(2) + 1
                        HRResult(2) = HRResult(2) + CDbl(HRpay(i, j, k))
                    Else
                        If clcExpectation(i, j, k) = 0 Then
                            NumResult(0) = NumResult(0) + 1
                            HRResult(0) = HRResult(0) + CDbl(HRpay(i, j, k))
                        Else
                            NumResult(1) = NumResult(1) + 1
                            HRResult(1) = HRResult(1) + CDbl(HRpay(i, j, k))
                        End If
                    End If
                Next
            Next
        Next
    End Sub

End Class
