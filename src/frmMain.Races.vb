' Lists the week's races from JV-Link data and, for a chosen race, works out betting probabilities
' and expected values, then shows them in grids and readies a print table. frmMain_Load builds a
' standard-normal density and cumulative table, initialises JV-Link and reads every RACE record:
' RA records become sortable race lines for lstRace, and SE records become horse-name entries
' keyed by race in strBameibuff. btnGetRace_Click cuts the race key and fields out of the selected
' line, picks that race's names, and passes the odds, mining data and payouts through the helper
' routines in a fixed order. It then fills the grids and prnString, and btnPrint_Click prints only
' after a computation has left clcExpectationFukusum non-zero.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public RunMode As Integer = 1  '1:シミュレーション、3-実馬予想

    ''' <summary>
    ''' Horse-name entries from the load read, each a 12-character race key followed by the name.
    ''' Slot 0 is never filled because counting starts at 1.
    ''' </summary>
    Dim strBameibuff(2000) As String

    ''' <summary>
    ''' Cumulative standard-normal table matching pdf: entry i holds the area from x = -10 up to x =
    ''' -10 + i / invstep. Only entries 0 to 2000 are filled, covering x up to 10.
    ''' </summary>
    Dim cdf(20000) As Single
    ''' <summary>
    ''' Standard-normal density sampled every 1 / invstep from x = -10. Entry i is the density at
    ''' -10 + i / invstep.
    ''' </summary>
    Dim pdf(20000) As Single

    Dim exp As Single = 2.71828
    Dim pi As Single = 3.14159

    ''' <summary>
    ''' Samples per unit of x in pdf and cdf. 100 gives a spacing of 0.01, so index 1000 is x = 0.
    ''' </summary>
    Dim invstep As Integer = 100

    ''' <summary>
    ''' Print table: row 0 holds the race title and column headings, rows 1 to 18 one horse each,
    ''' and row 19 the time of the run. Columns 0 to 8 are used.
    ''' </summary>
    Dim prnString(28, 15) As String
    ''' <summary>
    ''' Summed from the place expectations of horses 1 to 18 after each computation. btnPrint_Click
    ''' refuses to print while it is zero.
    ''' </summary>
    Dim clcExpectationFukusum As Single = 0 '確率の合計

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Opens the JV-Link settings dialog. A non-zero return is shown as an error, and any exception
    ''' is ignored.
    ''' </summary>
    Private Sub mnuConfJV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConfJV.Click
        Dim result As Long
        Try
            'JVLink設定画面呼び出し
            result = AxJVLink1.JVSetUIProperties()
            If result <> 0 Then
                MsgBox("JVSetUIPropertiesエラーコード：" & result & ":", MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "初期処理"

    Dim JVlink1 As New AxJVDTLabLib.AxJVLink

    Dim strBamei(2000) As String

    ''' <summary>
    ''' Fills the normal tables, then reads all race and runner records once so the race list and
    ''' the name buffer are ready before btnGetRace can be used.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim invstep0 As Integer
        Dim invstep1 As Integer = invstep
        Dim i As Integer
        Dim result As Long
        Dim strString As String

        Dim ynum As Integer = (-10 & invstep0 = 10)

        ' The trapezoid sum starts from zero at x = -10, where the true density is negligible.
        pdf(0) = 0
        cdf(0) = 0

        pdf((ynum - invstep0) * invstep1) = 0.0
        cdf((ynum - invstep0) * invstep1) = 0.0

        ' Trapezoid rule: each step adds the mean of two neighbouring densities times 0.01. At i =
        ' 1000 (x = 0), pdf is about 1 / sqrt(2π) ≈ 0.399 and cdf reaches about 0.5.
        For i = 1 To 2000
            pdf(i) = (1 / ((2 * pi) ^ 0.5) * 2.71828 ^ (-((-10 + i / invstep1) ^ 2) / 2))
            cdf(i) = cdf(i - 1) + ((pdf(i) + pdf(i - 1)) / 2) * 1 / invstep1
        Next

        strString = "YOUR_SOFTWARE_ID"
        result = Me.AxJVLink1.JVInit(strString)
        ' If JVInit fails the load stops here, so btnGetRace stays disabled and no race is listed.
        If result <> 0 Then
            MsgBox("JVInitエラーコード:" & result & ":", MsgBoxStyle.Critical)
            Cursor = Cursors.Default
            Exit Sub
        End If

        ' The code table loaded here turns the course code into the course name in each race line.
        objCodeConv = New clsCodeConv
        objCodeConv.FileName = "CodeTable.csv"

        Dim j As Integer
        Dim lOption As Long
        Dim strDataSpec As String
        Dim strFromTime As String
        Dim strLastFile As String

        btnGetRace.Enabled = False

        ' Only RunMode 3 keeps the auto-bet button visible.
        If RunMode <> 3 Then
            BtnAutobet.Visible = False
        End If

        'テキスト出力対象レース情報取得
        Try
            Dim bameicount As Integer = 1
            Dim racecount As Integer = 0
            Dim strRace(200) As String

            ' Unused slots hold twelve 9s so they sort after the real keys, which begin with the
            ' year. The first racecount entries after sorting are then the real races.
            For j = 0 To 200
                strRace(j) = "999999999999"
            Next j

            tmrDownload.Enabled = False

            lstRace.Items.Clear()     'リストクリア
            'データ検索（すべてのレースの出馬表を取得）
            strDataSpec = "RACE"
            strFromTime = "00000000000000"
            lOption = 2
            ' lReadCount and lDownloadCount come back from JVOpen. The first decides whether any
            ' records are read, and the second whether the download timer runs.
            result = AxJVLink1.JVOpen(strDataSpec, strFromTime, lOption, lReadCount, lDownloadCount, strLastFile)

            If result <> 0 Then
                MsgBox("JVOpenエラー：" & result)
            Else
                'ダウンロード中メッセージ
                If lDownloadCount <> 0 Then
                    tmrDownload.Enabled = True
                End If

                If lReadCount > 0 Then
                    ' DoEvents keeps the form responsive while JVRead works through the files.
                    Do
                        Application.DoEvents()
                        ' The buffer is rebuilt on each pass at the same lBuffSize that is
                        ' passed to JVRead.
                        strBuff = New String(vbNullChar, lBuffSize)
                        strFileName = New String(vbNullChar, lNameSize)
                        result = Me.AxJVLink1.JVRead(strBuff, lBuffSize, strFileName)

                        ' A zero result ends the read, and every other negative code stops it with
                        ' a message. -1 and -3 just loop to the next call.
                        Select Case result
                            Case 0
                                Exit Do
                            Case -1, -3
                            Case -201
                                MsgBox("JVInitが行われていません。")
                                Exit Do
                            Case -203
                                MsgBox("JVOpenが行われていません。")
                                Exit Do
                            Case -503
                                MsgBox(strFileName & "が存在しません。")
                                Exit Do
                            Case Is > 0
                                ' The first two characters of a record give its type. Only RA and
                                ' SE are used, and every other record goes to JVSkip.
                                Select Case Mid(strBuff, 1, 2)
                                    Case "RA"
                                        'レース情報レコード
                                        RaceInfo.SetData(strBuff)

                                        ' The first 12 characters are a sort key of year,
                                        ' month-day and start time (hhmm), so the races list in
                                        ' start order. lstRace later shows the text from character
                                        ' 13 on: the 8-digit date, a space, the course name, the
                                        ' course code in brackets, then meeting, day, race number,
                                        ' distance, runner count, start time and title.
                                        strRace(racecount) = RaceInfo.id.Year + RaceInfo.id.MonthDay + Mid(RaceInfo.HassoTime, 1, 2) + Mid(RaceInfo.HassoTime, 3, 4) & RaceInfo.id.Year & RaceInfo.id.MonthDay & " " & objCodeConv.GetCodeName("2001", RaceInfo.id.JyoCD, "3") & "(" & RaceInfo.id.JyoCD & ")" & " " & RaceInfo.id.Kaiji & "回" & " " & RaceInfo.id.Nichiji & "日" & " " & RaceInfo.id.RaceNum & "R" & "  " & RaceInfo.Kyori & "m" & "  " & RaceInfo.TorokuTosu & "頭" & "  " & Mid(RaceInfo.HassoTime, 1, 2) & ":" & Mid(RaceInfo.HassoTime, 3, 4) & " 　　" & RaceInfo.RaceInfo.Hondai
                                        racecount = racecount + 1
                                    Case "SE"
                                        '馬名
                                        Bameiinfo.SetData(strBuff)

                                        ' The first 12 characters of each entry must equal the
                                        ' strRacekey that btnGetRace_Click builds, and the horse
                                        ' name starts at character 13.
                                        strBameibuff(bameicount) = Val(Mid(strBuff, 12, 10)) & Mid(strBuff, 26, 2) & Bameiinfo.Bamei

                                        ' Counting starts at 1, matching the 1-based scan in
                                        ' btnGetRace_Click.
                                        bameicount = bameicount + 1

                                    Case Else
                                        AxJVLink1.JVSkip()
                                End Select
                            Case Else
                                MsgBox("JVReadエラー：" & result)
                                Exit Do
                        End Select
                    Loop
                End If

                ' The download timer is stopped once reading ends, whatever the reason.
                If tmrDownload.Enabled Then
                    tmrDownload.Enabled = False
                End If

            End If
            ' Sorting by the leading key orders the races by date and start time.
            Array.Sort(strRace)
            For j = 0 To racecount - 1
                ' Mid from character 13 drops the sort key, so only the display text goes into the
                ' list.
                lstRace.Items.Add(Mid(strRace(j), 13, 100))
            Next j

        Catch ex As Exception
            ' Any exception in the read (for example more than 201 races or more than 2000 horse
            ' records) is shown and lists no race; JVClose still runs and btnGetRace is enabled.
            MsgBox("レース情報を取得できませんでした：" & ex.Message)
        End Try

        ' JVClose runs after the Try, so the stream is closed even if the read threw.
        result = Me.AxJVLink1.JVClose()
        If result <> 0 Then
            MsgBox("JVCloseエラー：" & result, MsgBoxStyle.OkOnly)
        End If

        ' The button is enabled only after the whole load, so a race can't be computed against a
        ' half-filled name buffer.
        btnGetRace.Enabled = True

    End Sub

#End Region

#Region " 予想検討"

    ''' <summary>
    ''' Odds and expected-value buffers are indexed by horse number (or frame number) from 1. The
    ''' three-way tables stop at 19, while the others reach 28.
    ''' </summary>
    Dim odsFukulowbuff(28) As Single    '馬券買い目用　複勝オッズ配列
    Dim odsFukuhighbuff(28) As Single   '馬券買い目用　複勝オッズ配列
    Dim odsWakurenbuff(28, 28) As Single    '馬券買い目用　枠連オッズ
    Dim odsUmarenbuff(28, 28) As Single '馬券買い目用　馬連オッズ
    Dim odsUmatanbuff(28, 28) As Single '馬券買い目用　馬単オッズ
    Dim odsWidehighbuff(28, 28) As Single    '馬券買い目用　ワイドオッズ配列
    Dim odsWidelowbuff(28, 28) As Single    '馬券買い目用　ワイドオッズ配列
    Dim odsSanrenpukubuff(19, 19, 19) As Single '馬券買い目用　3連複オッズ
    Dim odsSanrentanbuff(19, 19, 19) As Single '馬券買い目用　3連単オッズ
    Dim clcExpectationFuku(28) As Single    '馬券買い目用　期待値格納配列
    Dim clcExpectationWakuren(8, 8) As Single    '馬券買い目用　期待値格納配列
    Dim clcExpectationUmaren(28, 28) As Single  '馬券買い目用　期待値格納配列
    Dim clcExpectationWide(28, 28) As Single    '馬券買い目用　期待値格納配列
    Dim clcExpectationUmatan(28, 28) As Single  '馬券買い目用　期待値格納配列
    Dim clcExpectationSanrenpuku(19, 19, 19) As Single  '馬券買い目用　期待値格納配列
    Dim clcExpectationSanrentan(19, 19, 19) As Single   '馬券買い目用　期待値格納配列

    ''' <summary>
    ''' Payout buffers filled by HRget for the selected race and handed to the grids to mark winning
    ''' combinations.
    ''' </summary>
    Dim HRTanUmabanbuff(28) As Integer
    Dim HRFukuUmabanbuff(28) As Integer
    Dim HRWakurenUmabanbuff(28) As Integer
    Dim HRUmarenUmabanbuff(28) As Integer
    Dim HRWideUmabanbuff(28) As Integer
    Dim HRUmatanUmabanbuff(28) As Integer
    Dim HRSanrenpukuUmabanbuff(28) As Integer
    Dim HRSanrentanUmabanbuff(28) As Integer

    Dim HRtanpaybuff(28) As String
    Dim HRfukupaybuff(28) As String
    Dim HRWakurenpaybuff(28, 28) As String
    Dim HRUmarenpaybuff(28, 28) As String
    Dim HRWidepaybuff(28, 28) As String
    Dim HRUmatanpaybuff(28, 28) As String
    Dim HRSanrenpukupaybuff(28, 28, 28) As String
    Dim HRSanrentanpaybuff(28, 28, 28) As String

#End Region

#Region "予想検討"
    ''' <summary>
    ''' Runs the full prediction for the selected race. Each helper call feeds the next, so their
    ''' order matters.
    ''' </summary>
    Private Sub btnGetRace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetRace.Click
        ' The button stays disabled while the computation runs and is re-enabled on every path
        ' out.
        btnGetRace.Enabled = False

        Dim icount As Integer = 1
        Dim ycount As Integer
        Dim xcount As Integer
        Dim intWakunum As Integer
        Dim kyori As Integer
        Dim retval As Long
        Dim IRai As Integer = 1
        Dim errflg As Integer = 0
        Dim odsMesgskip As Integer = 0
        Dim odsTanbuff(28) As Single
        Dim odsSanrentansum As Single = 0
        Dim miningData(28) As Single
        Dim odsTansum As Single
        Dim torikesitosu As Integer
        Dim nsort(28) As Integer
        Dim dup(28) As Single
        Dim dupF(28) As Single
        Dim dupUm(28) As Single
        Dim dupWK(28) As Single
        Dim torikesiflag(28) As Integer
        Dim wakukesiflag(9) As Integer
        Dim ocp1(28) As Single 'Shopの数値
        Dim ocp2(28) As Single 'Shopの数値
        Dim ocp3(28) As Single 'Shop
        Dim miningSpeed(28) As Single  'マイニング予想速度
        Dim ocf(28) As Single
        Dim pf(28) As Single
        Dim pum(28) As Single
        Dim pwk(9, 9) As Single
        Dim ptm(28, 28) As Single
        Dim pwide(28, 28) As Single
        Dim ptp(28, 28) As Single
        Dim pp(28, 28, 28) As Single
        Dim ppF(28, 28, 28) As Single
        Dim sortIndex(29) As Integer
        Dim strandagai(28) As String
        Dim wakukesisu As Integer

        Dim strRaceday As String
        Dim strRacekey As String
        Dim intJyo As Integer
        Dim intRace As Integer

        If lstRace.SelectedIndex = -1 Then
            MsgBox("予想するレースを選択してください")
        Else

            Cursor.Current = Cursors.WaitCursor
            strRaceday = Mid(lstRace.SelectedItem, 1, 8)
            ' Reads fixed character positions of the list line: the date is characters 1 to 8, the
            ' course code 13 to 14 and the race number 25 to 26. This works only with a
            ' 2-character course name and 2-digit meeting, day and race fields. Example: course
            ' code 06 and race 11 give the key date & "06" & "11".
            strRacekey = Mid(lstRace.SelectedItem, 1, 8) & Mid(lstRace.SelectedItem, 13, 2) & Mid(lstRace.SelectedItem, 25, 2)
            intJyo = Mid(strRacekey, 9, 2)
            intRace = Mid(strRacekey, 11, 2)
            ' Distance is read from characters 30 to 33 and the runner count from 37 to 38, the
            ' positions they take in the race line built at load.
            kyori = Val(Mid(lstRace.SelectedItem, 30, 4))
            HorseCount = Val(Mid(lstRace.SelectedItem, 37, 2))

            'スタートポイントの決定
            ' Names of the race viewed before are cleared first.
            Array.Clear(strBamei, 0, strBamei.Length)
            ' Names are copied in the order they were read, from index 1, for entries whose first
            ' 12 characters equal the race key.
            For icount = 1 To 1999
                If Mid(strBameibuff(icount), 1, 12) = strRacekey Then
                    strBamei(IRai) = Mid(strBameibuff(icount), 13, 20)
                    IRai = IRai + 1
                End If
            Next icount

            ' Only indices up to HorseCount are cleared, and the 8 by 8 frame table whole. A
            ' HorseCount above 19 goes past the bounds of the three-way arrays.
            Array.Clear(clcExpectationWakuren, 0, clcExpectationWakuren.Length)
            For icount = 1 To HorseCount
                clcExpectationFuku(icount) = 0
                For ycount = 1 To HorseCount
                    clcExpectationUmaren(icount, ycount) = 0
                    clcExpectationWide(icount, ycount) = 0
                    clcExpectationUmatan(icount, ycount) = 0
                    For xcount = 1 To HorseCount
                        clcExpectationSanrenpuku(ycount, xcount, icount) = 0
                        clcExpectationSanrentan(icount, ycount, xcount) = 0
                    Next xcount
                Next ycount

            Next icount


            '予想取得
            odsget(strRacekey, strRaceday, odsTanbuff, odsFukuhighbuff, odsFukulowbuff, odsWakurenbuff, odsUmarenbuff, odsWidehighbuff, odsWidelowbuff, odsUmatanbuff, odsSanrenpukubuff, odsSanrentanbuff, odsTansum, odsMesgskip)

            ' 単勝オッズ取得
            DMget(strRaceday, intJyo, intRace, miningData, errflg)
            ' Without mining data the run stops before any expectation or grid is produced.
            If errflg = 1 Then
                MsgBox("データが取得できませんでした")
                btnGetRace.Enabled = True
                Exit Sub
            End If

            '結果取得
            HRget(strRaceday, intJyo, intRace, HRTanUmabanbuff, HRFukuUmabanbuff, HRWakurenUmabanbuff, HRUmarenUmabanbuff, HRWideUmabanbuff, HRUmatanUmabanbuff, HRSanrenpukuUmabanbuff, HRSanrentanUmabanbuff, HRtanpaybuff, HRfukupaybuff, HRWakurenpaybuff, HRUmarenpaybuff, HRWidepaybuff, HRUmatanpaybuff, HRSanrenpukupaybuff, HRSanrentanpaybuff)

            ' Runs on the raw odds and mining data before any support rate or probability is
            ' derived from them. module_torikesiKohan later runs on the computed expectations.
            module_torikesiZenhan(intWakunum, torikesitosu, torikesiflag, wakukesisu, wakukesiflag, odsTansum, odsTanbuff, odsFukulowbuff, odsFukuhighbuff, odsWakurenbuff, odsUmarenbuff, odsWidehighbuff, odsWidelowbuff, odsUmatanbuff, odsSanrenpukubuff, odsSanrentanbuff, miningData)

            ' Support rates come from win, exacta and trifecta odds, and from the place odds for
            ' dupF. They feed the three ocp arrays below.
            dup = module_calcSijirituTan(odsTanbuff, dup)
            dupF = module_calcSijirituFuku(HorseCount, odsFukuhighbuff)
            dupUm = module_calcSijirituUmatan(odsUmatanbuff, dupUm)
            dupWK = module_calcSijirituSanrentan(odsSanrentanbuff, dupWK)

            Tanshop1calc(HorseCount, dup, ocp1)
            Tanshop2calc(HorseCount, dupUm, ocp2)
            Tanshop2calc(HorseCount, dupWK, ocp3)

            ' sortIndex from sorting is reused by both sortingback calls, which bring ocf and
            ' miningData back to horse-number order. The three calls must stay in this order with
            ' nothing touching sortIndex between them.
            sorting(HorseCount, miningData, sortIndex)
            TanshopMining(HorseCount, miningData, kyori, miningSpeed, ocf) '単勝・複勝オッズに変換
            sortingback(HorseCount, ocf, sortIndex)
            sortingback(HorseCount, miningData, sortIndex)

            ' pf merges the three odds-based arrays with the mining-based one into one win
            ' probability per horse.
            pf = module_clcTanshop(odsTansum, odsSanrentansum, ocp1, ocp2, ocp3, ocf)


            '複勝の2着々度、3着確度
            pum = module_simplecalcFuku(HorseCount, pf, pum, ppF)
            pwk = module_simplecalcWakuren(HorseCount, torikesitosu, torikesiflag, pf, pwk)
            ptm = module_simplecalcUmaren(HorseCount, pf, ptm)
            pwide = module_simplecalcWide(HorseCount, ppF, pwide)
            ptp = module_simplecalcUmatan(HorseCount, pf, ptp)
            pp = module_simplecalcSanrenpuku(HorseCount, ppF, pp)


            ' Expectations are computed only when module_torikesiZenhan leaves odsTansum above
            ' 0.01. Otherwise they keep the zeros from the reset loop.
            If odsTansum > 0.01 Then

                ' With fewer than 8 runners the place expectation uses pum and the place odds
                ' range. Otherwise it uses dupF and ppF.
                If HorseCount < 8 Then
                    clcExpectationFuku = module_clcExpectationFukuSimple(pum, odsFukuhighbuff, odsFukulowbuff, clcExpectationFuku)
                Else
                    clcExpectationFuku = module_clcExpectationFukuFine(HorseCount, dupF, ppF, clcExpectationFuku)
                End If

                clcExpectationWakuren = module_clcExpectationWakuren(pwk, odsWakurenbuff, clcExpectationWakuren)
                clcExpectationUmaren = module_clcExpectationUmaren(ptm, odsUmarenbuff, clcExpectationUmaren)
                clcExpectationWide = module_clcExpectationWide(pwide, odsWidelowbuff, odsWidehighbuff, clcExpectationWide)
                clcExpectationUmatan = module_clcExpectationUmatan(ptp, odsUmatanbuff, clcExpectationUmatan)
                clcExpectationSanrenpuku = module_clcExpectationSanrenpuku(pp, odsSanrenpukubuff, clcExpectationSanrenpuku)
                clcExpectationSanrentan = module_clcExpectationSanrentan(ppF, odsSanrentanbuff, clcExpectationSanrentan)
            End If
            module_torikesiKohan(intWakunum, torikesitosu, torikesiflag, wakukesisu, wakukesiflag, odsTansum, odsTanbuff, odsFukulowbuff, odsFukuhighbuff, odsWakurenbuff, odsUmarenbuff, odsWidehighbuff, odsWidelowbuff, odsUmatanbuff, odsSanrenpukubuff, odsSanrentanbuff, miningData, ocp1, ocp2, pf, pum, clcExpectationFuku, clcExpectationWakuren, clcExpectationUmaren, clcExpectationWide, clcExpectationUmatan, clcExpectationSanrenpuku, clcExpectationSanrentan)

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'ここで期待度係数/新近似PDFの直接合成により期待値を補正する
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If odsTansum > 0.01 Then

                ' The second pass corrects each expectation with ocp1, ocp2 and ocf. Wide uses
                ' only the lower odds here.
                clcExpectationFuku = module_clcExpectationFukuImprove(ocp1, ocp2, ocf, odsTanbuff, pum, clcExpectationFuku)

                clcExpectationWakuren = module_clcExpectation_2A_Improve(HorseCount, ocp1, ocp2, ocf, odsWakurenbuff, clcExpectationWakuren)
                clcExpectationUmaren = module_clcExpectation_2B_Improve(ocp1, ocp2, ocf, odsUmarenbuff, clcExpectationUmaren)
                clcExpectationWide = module_clcExpectation_2B_Improve(ocp1, ocp2, ocf, odsWidelowbuff, clcExpectationWide)
                clcExpectationUmatan = module_clcExpectation_2B_Improve(ocp1, ocp2, ocf, odsUmatanbuff, clcExpectationUmatan)
                clcExpectationSanrenpuku = module_clcExpectation_3_Improve(ocp1, ocp2, ocf, odsSanrenpukubuff, clcExpectationSanrenpuku)
                clcExpectationSanrentan = module_clcExpectation_3_Improve(ocp1, ocp2, ocf, odsSanrentanbuff, clcExpectationSanrentan)

                ' Horses 1 to 18 are summed whatever HorseCount is. Slots past HorseCount add
                ' whatever they still hold.
                For icount = 1 To 18
                    clcExpectationFukusum = clcExpectationFukusum + clcExpectationFuku(icount)
                Next icount
            End If

            ''''''''''''''''''''''''''
            'データグリッドビュー作成
            '''''''''''''''''''''''''''
            DatagridViewTanfukuCreate(
            HorseCount,             '出走頭数
            clcExpectationFuku,     '複勝の期待値
            HRfukupaybuff,          '複勝の払い戻し
            strBamei,               '馬名
            odsTanbuff,             '単勝オッズ
            odsFukulowbuff,         '複勝オッズ下限
            odsFukuhighbuff,        '複勝オッズ上限
            pf,                     '単勝効率化勝率
            pum,                    '複勝効率化勝率
            HRFukuUmabanbuff
            )


            ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''データグリッドビュー枠連作成
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            DatagridViewWakurenCreate(HorseCount, strBamei, odsWakurenbuff, clcExpectationWakuren, HRWakurenUmabanbuff)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'データグリッドビューUmaren作成
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''
            DatagridViewUmarenCreate(HorseCount, strBamei, odsUmarenbuff, clcExpectationUmaren, HRUmarenUmabanbuff)


            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'データグリッドビューワイド作成
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            DatagridViewWideCreate(HorseCount, strBamei, odsWidelowbuff, odsWidehighbuff, clcExpectationWide, HRWideUmabanbuff)

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'データグリッドビュー馬単作成
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            DatagridViewUmatanCreate(HorseCount, strBamei, odsUmatanbuff, clcExpectationUmatan, HRUmatanUmabanbuff)


            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '自軸コンボボックスの作成
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            JikuumaCombobox(strBamei)

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '戦略印刷部

            prnString(0, 0) = Mid(lstRace.SelectedItem, 1, 100)
            prnString(0, 1) = "|枠番"
            prnString(0, 2) = "|馬番"
            prnString(0, 3) = "|馬名"
            prnString(0, 4) = "|単オッズ"
            prnString(0, 5) = "|複オッズ"
            prnString(0, 6) = "|単勝確率"
            prnString(0, 7) = "|複勝確率"
            prnString(0, 8) = "|複勝買い目"


            ' The frame and place-bet columns are the ones the 単勝複勝 grid shows.
            For icount = 1 To HorseCount
                ' DataGridView(column, row) takes the column first. Horse i sits on row i - 1, and
                ' columns 0 and 7 come from the grid just built by DatagridViewTanfukuCreate.
                nsort(icount) = DataGridView(0, icount - 1).Value
                strandagai(icount) = DataGridView(7, icount - 1).Value
            Next icount
            ' All 18 print rows are written. For horses past HorseCount, nsort and strandagai keep
            ' their zero and empty defaults.
            For icount = 1 To 18
                prnString(icount, 1) = "|" & Format(nsort(icount), "##")
                prnString(icount, 2) = "|" & Format(icount, "##")
                prnString(icount, 3) = "|" & strBamei(icount)
                prnString(icount, 4) = "|" & Format(odsTanbuff(icount), "###.0")
                prnString(icount, 5) = "|" & Format(odsFukulowbuff(icount), "###.0") & "-" & Format(odsFukuhighbuff(icount), "###.0")
                prnString(icount, 6) = "|" & Format(pf(icount), "0.0000")
                prnString(icount, 7) = "|" & Format(pum(icount), "0.0000")
                prnString(icount, 8) = "|" & strandagai(icount)

            Next icount
            ' The time stamp goes in row 19, below the 18 horse rows.
            prnString(19, 0) = System.DateTime.Now & "現在"

            '戦略印刷部　ここまで

            retval = AxJVLink1.JVClose()
            If retval <> 0 Then
                MsgBox("JVCloseエラー：" & retval)
            End If
        End If
        btnGetRace.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub
#End Region

    ''' <summary>
    ''' Closing is handed to Dialog1 instead of closing the form directly.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dialog1.ShowDialog()
    End Sub

    Private Sub btnVersioninfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVersioninfo.Click
        Versioninfo.ShowDialog()
    End Sub

    Private Sub lnkIPAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkIPAT.Click
        OpenPage("http://www.ipat.jra.go.jp")
    End Sub

    Private Sub lnkFukushogun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkFukushogun.Click
        OpenPage("http://support.example")
    End Sub

    ''' <summary>
    ''' Opens the address in the desktop's browser. Mono on Linux refuses to open an address this
    ''' way ("Cannot find the specified file"), so there it goes to xdg-open.
    ''' </summary>
    Private Sub OpenPage(ByVal url As String)
        Try
            System.Diagnostics.Process.Start(url)
        Catch ex As System.ComponentModel.Win32Exception
            System.Diagnostics.Process.Start("xdg-open", url)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the table that btnGetRace_Click filled, once at least one computation has given a
    ''' non-zero place total.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim res As DialogResult
        If clcExpectationFukusum = 0 Then
            MsgBox("印刷するレース結果がありません")
        Else
            ' A new PrinterSettings each time makes the dialog start from default settings; the
            ' document prints with the settings chosen there.
            PrintDialog1.PrinterSettings = New PrinterSettings
            res = PrintDialog1.ShowDialog
            If res = DialogResult.OK Then
                ' The chosen settings are copied to the document only on OK. Cancel prints
                ' nothing.
                PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
                PrintDocument1.Print()
            End If
        End If


    End Sub

End Class
