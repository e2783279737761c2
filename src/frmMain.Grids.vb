' Builds DataGridView tables that show, for each pair or triple of numbered entries, the odds and
' a one-to-five star rating taken from an expectation value, then paints a few listed combinations
' pink. Each grid method clears its grid, adds columns, and fills local 1-based 19 by 19 buffers
' of text and colour from the caller's arrays. It then adds rows whose cells map back to those
' buffers by index arithmetic, and decodes the pink combinations, packed as two, four or six
' decimal digits, back into a column and a row. The two three-entry grids show only combinations
' that start with the entry picked in JikuumaSanrenpuku or JikuumaSanrentan, so JikuumaCombobox
' must fill and select those lists before the button handlers call them. sortingback reorders an
' array through a permutation, and the remaining handlers open ShukeiProgress and AutobetForm
' modally.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    '=========================================
    '　メイン処理メソッド
    '=========================================


    '集計処理


    Public Sub DatagridViewWakurenCreate(ByRef intHnum As Integer, ByRef strBamei() As String, ByRef ods(,) As Single, ByRef clcExpectationWakuren(,) As Single, ByRef HRWakurenUmabanbuff() As Integer)

        ' Shows at most 8 columns whatever intHnum is; row r lists the pairs whose numbers differ
        ' by r-1, so row 1 holds the equal pairs (1,1), (2,2) and so on, and column c holds the
        ' pairs that start at c. strBamei is not read here.
        Dim Uma1, Uma2, intTmp As Integer
        Dim intPopular, dispHnum As Integer
        Dim strOutputstarCount(19, 19), buffAnalystStarCount(,) As String
        ReDim buffAnalystStarCount(19, 19)
        Dim strOutputodds(19, 19) As String
        Dim ForeColor(19, 19) As Color
        ' Caps the grid at eight columns: intHnum 12 gives dispHnum 8, while intHnum 6 gives 6.
        If intHnum < 8 Then
            dispHnum = intHnum
        Else
            dispHnum = 8
        End If

        ' Clearing rows and columns first lets the method be called again without cells from the
        ' previous build remaining.
        DataGridViewWakuren.Rows.Clear()
        DataGridViewWakuren.Columns.Clear()

        For Uma1 = 1 To dispHnum
            DataGridViewWakuren.Columns.Add("Umaban" & Uma1.ToString, "　　　　　 " & Uma1.ToString)
        Next

        ' NotSortable keeps rows in the order built below, which the highlight step at the end
        ' relies on when it addresses cells by position.
        For Each column As DataGridViewColumn In DataGridViewWakuren.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next


        '表示データの作成
        For Uma1 = 1 To dispHnum
            ' Only the upper triangle Uma2 >= Uma1 is filled; lower-triangle entries stay Nothing
            ' and the row loop never reads them.
            For Uma2 = Uma1 To dispHnum
                strOutputstarCount(Uma1, Uma2) = Uma2.ToString
                ' Zero odds show as "---"; otherwise "####.0" keeps one decimal, so 12.34 becomes
                ' "12.3".
                If ods(Uma1, Uma2) = 0 Then
                    strOutputodds(Uma1, Uma2) = "---"
                Else
                    strOutputodds(Uma1, Uma2) = ods(Uma1, Uma2).ToString("####.0")
                End If

                ' Thresholds are strict: exactly 1.0 rates ★4 and exactly 0.2 falls to ★1; exactly
                ' 0 shows "---", and values between 0 and 0.2 or below 0 get a black ★1. For
                ' example, 0.65 gives a green ★3.
                If clcExpectationWakuren(Uma1, Uma2) > 1.0 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★５"
                    ForeColor(Uma1, Uma2) = Color.Red
                ElseIf clcExpectationWakuren(Uma1, Uma2) > 0.8 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★４"
                    ForeColor(Uma1, Uma2) = Color.Chocolate
                ElseIf clcExpectationWakuren(Uma1, Uma2) > 0.5 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★３"
                    ForeColor(Uma1, Uma2) = Color.Green
                ElseIf clcExpectationWakuren(Uma1, Uma2) > 0.2 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★２"
                    ForeColor(Uma1, Uma2) = Color.Blue
                ElseIf clcExpectationWakuren(Uma1, Uma2) = 0 Then
                    buffAnalystStarCount(Uma1, Uma2) = "---"
                    ForeColor(Uma1, Uma2) = Color.Black
                Else
                    buffAnalystStarCount(Uma1, Uma2) = "★１"
                    ForeColor(Uma1, Uma2) = Color.Black
                End If
            Next
        Next

        Dim dataRow As DataGridViewRow
        For Uma1 = 1 To dispHnum
            ' CreateCells makes one cell per existing column, so the columns must be added before
            ' any row is built.
            dataRow = New DataGridViewRow()
            dataRow.CreateCells(DataGridViewWakuren)
            dataRow.Height = 18
            With dataRow
                ' Row Uma1 has dispHnum-Uma1+1 cells, and cell Uma2 shows the pair (Uma2,
                ' Uma1+Uma2-1); with dispHnum 8, row 3 cell 2 is the pair (2,4), and that row's
                ' last two cells stay empty.
                For Uma2 = 1 To dispHnum - Uma1 + 1
                    .Cells(Uma2 - 1).Value = strOutputstarCount(Uma2, Uma1 + Uma2 - 1) & " ■" & strOutputodds(Uma2, Uma1 + Uma2 - 1) & " " & buffAnalystStarCount(Uma2, Uma1 + Uma2 - 1)
                    .Cells(Uma2 - 1).Style.ForeColor = ForeColor(Uma2, Uma1 + Uma2 - 1)
                Next
            End With
            DataGridViewWakuren.Rows.Add(dataRow)
        Next


        '馬番背景色変更部分
        For intPopular = 1 To 3
            ' Zero marks an unused slot; a pair is packed as tens digit first and units digit
            ' second, so 36 means (3,6).
            If HRWakurenUmabanbuff(intPopular) <> 0 Then
                intTmp = HRWakurenUmabanbuff(intPopular)
                Uma1 = intTmp \ 10
                Uma2 = intTmp Mod 10
                ' The indexer is (column, row): 36 lands in column index 2 and row index 3, the
                ' fourth row, which holds pairs that differ by 3.
                DataGridViewWakuren(Uma1 - 1, Uma2 - Uma1).Style.BackColor = Color.LightPink
            End If
        Next

    End Sub

    ''' <summary>
    ''' Pairs of equal numbers are left out here: there are intHnum-1 columns and rows, row r lists
    ''' pairs whose numbers differ by r, and column c holds the pairs that start at c, headed by c
    ''' and the first 9 characters of strBamei(c).
    ''' </summary>
    Public Sub DatagridViewUmarenCreate(ByRef intHnum As Integer, ByRef strBamei() As String, ByRef ods(,) As Single, ByRef clcExpectationUmaren(,) As Single, ByRef HRUmarenUmabanbuff() As Integer)

        Dim Uma1, Uma2, intTmp As Integer
        Dim intPopular As Integer
        Dim strOutputstarCount(19, 19), buffAnalystStarCount(,) As String
        Dim strOutputodds(19, 19) As String
        ReDim buffAnalystStarCount(19, 19)
        Dim ForeColor(19, 19) As Color


        DataGridViewUmaren.Rows.Clear()
        DataGridViewUmaren.Columns.Clear()

        ' The last entry gets no column because it can never be the lower number of a pair.
        For Uma1 = 1 To intHnum - 1
            DataGridViewUmaren.Columns.Add("Umaban" & Uma1.ToString, Uma1.ToString & " " & Mid(strBamei(Uma1), 1, 9))
        Next

        For Each column As DataGridViewColumn In DataGridViewUmaren.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
            column.Width = 110
        Next


        '表示データの作成
        For Uma1 = 1 To intHnum
            ' Diagonal entries are filled too, but the row loop below never displays them.
            For Uma2 = Uma1 To intHnum
                strOutputstarCount(Uma1, Uma2) = Uma2.ToString
                If ods(Uma1, Uma2) = 0 Then
                    strOutputodds(Uma1, Uma2) = "---"
                Else
                    strOutputodds(Uma1, Uma2) = ods(Uma1, Uma2).ToString("####.0")
                End If

                If clcExpectationUmaren(Uma1, Uma2) > 1.0 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★５"
                    ForeColor(Uma1, Uma2) = Color.Red
                ElseIf clcExpectationUmaren(Uma1, Uma2) > 0.8 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★４"
                    ForeColor(Uma1, Uma2) = Color.Chocolate
                ElseIf clcExpectationUmaren(Uma1, Uma2) > 0.5 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★３"
                    ForeColor(Uma1, Uma2) = Color.Green
                ElseIf clcExpectationUmaren(Uma1, Uma2) > 0.2 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★２"
                    ForeColor(Uma1, Uma2) = Color.Blue
                ElseIf clcExpectationUmaren(Uma1, Uma2) = 0 Then
                    buffAnalystStarCount(Uma1, Uma2) = "---"
                    ForeColor(Uma1, Uma2) = Color.Black
                Else
                    buffAnalystStarCount(Uma1, Uma2) = "★１"
                    ForeColor(Uma1, Uma2) = Color.Black
                End If
            Next
        Next

        Dim dataRow As DataGridViewRow
        For Uma1 = 1 To intHnum - 1
            dataRow = New DataGridViewRow()
            dataRow.CreateCells(DataGridViewUmaren)
            dataRow.Height = 18
            With dataRow
                ' Cell Uma2 of row Uma1 is the pair (Uma2, Uma1+Uma2); with intHnum 10, row 1
                ' holds (1,2) through (9,10) in 9 cells, while row 9 holds only (1,10).
                For Uma2 = 1 To intHnum - Uma1
                    .Cells(Uma2 - 1).Value = strOutputstarCount(Uma2, Uma1 + Uma2) & " ■" & strOutputodds(Uma2, Uma1 + Uma2) & " " & buffAnalystStarCount(Uma2, Uma1 + Uma2)
                    .Cells(Uma2 - 1).Style.ForeColor = ForeColor(Uma2, Uma1 + Uma2)
                Next
            End With
            DataGridViewUmaren.Rows.Add(dataRow)
        Next

        '馬番背景色変更部分
        For intPopular = 1 To 3
            ' Pairs are packed as first*100 + second, so 307 means (3,7).
            If HRUmarenUmabanbuff(intPopular) <> 0 Then
                intTmp = HRUmarenUmabanbuff(intPopular)
                Uma1 = intTmp \ 100
                Uma2 = intTmp Mod 100
                ' For 307 this gives column index 2, headed by entry 3, and row index 3, the
                ' fourth row, which holds pairs that differ by 4.
                DataGridViewUmaren(Uma1 - 1, Uma2 - Uma1 - 1).Style.BackColor = Color.LightPink
            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the same triangular layout as the Umaren grid, but each cell shows two odds from ods1
    ''' and ods2 joined by "-", columns are 130 wide, and five highlight slots are read instead of
    ''' three.
    ''' </summary>
    Public Sub DatagridViewWideCreate(ByRef intHnum As Integer, ByRef strBamei() As String, ByRef ods1(,) As Single, ByRef ods2(,) As Single, ByRef clcExpectationWide(,) As Single, ByRef HRWideUmabanbuff() As Integer)

        Dim Uma1, Uma2, intTmp As Integer
        Dim intPopular As Integer
        Dim strOutputstarCount(19, 19), buffAnalystStarCount(,) As String
        Dim strOutputodds1(19, 19), strOutputodds2(19, 19) As String
        ReDim buffAnalystStarCount(19, 19)
        Dim ForeColor(19, 19) As Color

        DataGridViewWide.Rows.Clear()
        DataGridViewWide.Columns.Clear()

        For Uma1 = 1 To intHnum - 1
            DataGridViewWide.Columns.Add("Umaban" & Uma1.ToString, Uma1.ToString & " " & Mid(strBamei(Uma1), 1, 9))
        Next

        For Each column As DataGridViewColumn In DataGridViewWide.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
            column.Width = 130
        Next


        '表示データの作成
        For Uma1 = 1 To intHnum
            For Uma2 = Uma1 To intHnum
                strOutputstarCount(Uma1, Uma2) = Uma2.ToString
                ' ods2 is formatted only when ods1 is non-zero, so the zero test on ods1 decides
                ' both parts of the cell.
                If ods1(Uma1, Uma2) = 0 Then
                    strOutputodds1(Uma1, Uma2) = "---"
                Else
                    strOutputodds1(Uma1, Uma2) = ods1(Uma1, Uma2).ToString("####.0")
                    strOutputodds2(Uma1, Uma2) = ods2(Uma1, Uma2).ToString("####.0")
                End If

                If clcExpectationWide(Uma1, Uma2) > 1.0 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★５"
                    ForeColor(Uma1, Uma2) = Color.Red
                ElseIf clcExpectationWide(Uma1, Uma2) > 0.8 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★４"
                    ForeColor(Uma1, Uma2) = Color.Chocolate
                ElseIf clcExpectationWide(Uma1, Uma2) > 0.5 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★３"
                    ForeColor(Uma1, Uma2) = Color.Green
                ElseIf clcExpectationWide(Uma1, Uma2) > 0.2 Then
                    buffAnalystStarCount(Uma1, Uma2) = "★２"
                    ForeColor(Uma1, Uma2) = Color.Blue
                ElseIf clcExpectationWide(Uma1, Uma2) = 0 Then
                    buffAnalystStarCount(Uma1, Uma2) = "---"
                    ForeColor(Uma1, Uma2) = Color.Black
                Else
                    buffAnalystStarCount(Uma1, Uma2) = "★１"
                    ForeColor(Uma1, Uma2) = Color.Black
                End If
            Next
        Next

        Dim dataRow As DataGridViewRow
        For Uma1 = 1 To intHnum - 1
            dataRow = New DataGridViewRow()
            dataRow.CreateCells(DataGridViewWide)
            dataRow.Height = 18
            With dataRow
                For Uma2 = 1 To intHnum - Uma1
                    ' Gives text such as "5 ■2.1-3.4 ★3": the second number, both odds, then the
                    ' rating.
                    .Cells(Uma2 - 1).Value = strOutputstarCount(Uma2, Uma1 + Uma2) & " ■" & strOutputodds1(Uma2, Uma1 + Uma2) & "-" & strOutputodds2(Uma2, Uma1 + Uma2) & " " & buffAnalystStarCount(Uma2, Uma1 + Uma2)
                    .Cells(Uma2 - 1).Style.ForeColor = ForeColor(Uma2, Uma1 + Uma2)
                Next
            End With
            DataGridViewWide.Rows.Add(dataRow)
        Next

        '馬番背景色変更部分
        For intPopular = 1 To 5
            ' Slots 1 to 5 use the same first*100 + second packing as the Umaren grid.
            If HRWideUmabanbuff(intPopular) <> 0 Then
                intTmp = HRWideUmabanbuff(intPopular)
                Uma1 = intTmp \ 100
                Uma2 = intTmp Mod 100
                DataGridViewWide(Uma1 - 1, Uma2 - Uma1 - 1).Style.BackColor = Color.LightPink
            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses a full square grid of intHnum columns and rows: the column gives the first entry and
    ''' the row the second, so cell (c, r) shows ods(c, r). Equal-number cells on the diagonal are
    ''' shown too.
    ''' </summary>
    Public Sub DatagridViewUmatanCreate(ByRef intHnum As Integer, ByRef strBamei() As String, ByRef ods(,) As Single, ByRef clcExpectationUmatan(,) As Single, ByRef HRUmatanUmabanbuff() As Integer)

        Dim Uma1, Uma2, intTmp As Integer
        Dim intPopular As Integer
        Dim buffAnalystStarCount(19, 19) As String
        Dim strUma1 As String
        Dim strOddsTan As String
        Dim ForeColor(19, 19) As Color

        DataGridViewUmatan.Rows.Clear()
        DataGridViewUmatan.Columns.Clear()

        For Uma1 = 1 To intHnum
            DataGridViewUmatan.Columns.Add("Umaban" & Uma1.ToString, Uma1.ToString & " " & Mid(strBamei(Uma1), 1, 9))
        Next

        For Each column As DataGridViewColumn In DataGridViewUmatan.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
            column.Width = 110
        Next


        '表示データの作成
        For Uma1 = 1 To intHnum
            ' A rating is computed for every ordered pair and indexed (column entry, row entry),
            ' matching how the cells read it below.
            For Uma2 = 1 To intHnum

                If clcExpectationUmatan(Uma2, Uma1) > 1.0 Then
                    buffAnalystStarCount(Uma2, Uma1) = "★５"
                    ForeColor(Uma2, Uma1) = Color.Red
                ElseIf clcExpectationUmatan(Uma2, Uma1) > 0.8 Then
                    buffAnalystStarCount(Uma2, Uma1) = "★４"
                    ForeColor(Uma2, Uma1) = Color.Chocolate
                ElseIf clcExpectationUmatan(Uma2, Uma1) > 0.5 Then
                    buffAnalystStarCount(Uma2, Uma1) = "★３"
                    ForeColor(Uma2, Uma1) = Color.Green
                ElseIf clcExpectationUmatan(Uma2, Uma1) > 0.2 Then
                    buffAnalystStarCount(Uma2, Uma1) = "★２"
                    ForeColor(Uma2, Uma1) = Color.Blue
                ElseIf clcExpectationUmatan(Uma2, Uma1) = 0 Then
                    buffAnalystStarCount(Uma2, Uma1) = "---"
                    ForeColor(Uma2, Uma1) = Color.Black
                Else
                    buffAnalystStarCount(Uma2, Uma1) = "★１"
                    ForeColor(Uma2, Uma1) = Color.Black
                End If
            Next
        Next

        Dim dataRow As DataGridViewRow
        For Uma1 = 1 To intHnum
            dataRow = New DataGridViewRow()
            dataRow.CreateCells(DataGridViewUmatan)
            dataRow.Height = 18
            With dataRow
                For Uma2 = 1 To intHnum
                    ' Single-digit row numbers get a leading space, so " 7" and "12" take the same
                    ' width.
                    If Uma1 < 10 Then
                        strUma1 = " " & Uma1.ToString
                    Else
                        strUma1 = Uma1.ToString
                    End If
                    ' ods is read as (Uma2, Uma1), that is (column, row), the same order as the
                    ' rating buffer.
                    If ods(Uma2, Uma1) = 0 Then
                        strOddsTan = "---"
                    Else
                        strOddsTan = ods(Uma2, Uma1).ToString("####.0")
                    End If

                    .Cells(Uma2 - 1).Value = strUma1 & " ■" & strOddsTan & " " & buffAnalystStarCount(Uma2, Uma1)
                    .Cells(Uma2 - 1).Style.ForeColor = ForeColor(Uma2, Uma1)
                Next
            End With
            DataGridViewUmatan.Rows.Add(dataRow)
        Next

        '馬番背景色変更部分
        For intPopular = 1 To 3
            If HRUmatanUmabanbuff(intPopular) <> 0 Then
                intTmp = HRUmatanUmabanbuff(intPopular)
                ' With first*100 + second packing, the first entry picks column index first-1 and
                ' the second picks row index second-1, so 512 colours column 4, row 11.
                Uma1 = intTmp \ 100
                Uma2 = intTmp Mod 100
                DataGridViewUmatan(Uma1 - 1, Uma2 - 1).Style.BackColor = Color.LightPink
            End If
        Next

    End Sub

    ''' <summary>
    ''' Refills both pick lists in number order from 1, which is why the grid methods turn
    ''' SelectedIndex+1 back into an entry number, and empties both three-entry grids until a button
    ''' is pressed. The count comes from the HorseCount field, not from a parameter.
    ''' </summary>
    Public Sub JikuumaCombobox(ByRef strBamei() As String)
        Dim intRef As Integer

        JikuumaSanrenpuku.Items.Clear()
        JikuumaSanrentan.Items.Clear()

        DataGridViewSanrenpuku.Rows.Clear()
        DataGridViewSanrenpuku.Columns.Clear()
        DataGridViewSanrentan.Rows.Clear()
        DataGridViewSanrentan.Columns.Clear()

        For intRef = 1 To HorseCount
            ' Each item reads "n: " followed by the first 10 characters of the name.
            JikuumaSanrentan.Items.Add(intRef.ToString & ": " & Mid(strBamei(intRef), 1, 10))
        Next
        ' This list stops at HorseCount-2 because its grid shows only triples whose other two
        ' numbers are larger than the pick. With HorseCount below 3 the list is empty, and setting
        ' SelectedIndex to 0 then throws ArgumentOutOfRangeException.
        For intRef = 1 To HorseCount - 2
            JikuumaSanrenpuku.Items.Add(intRef.ToString & ": " & Mid(strBamei(intRef), 1, 10))
        Next

        JikuumaSanrenpuku.SelectedIndex = 0
        JikuumaSanrentan.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Rebuilds the grid for whatever entry is currently selected, passing the form's own fields as
    ''' the data.
    ''' </summary>
    Private Sub BtnJikuumaSanrenpuku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnJikuumaSanrenpuku.Click
        DatagridViewSanrenpukuCreate(HorseCount, strBamei, odsSanrenpukubuff, clcExpectationSanrenpuku, HRSanrenpukuUmabanbuff)
    End Sub

    Private Sub BtnJikuumaSanrentan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnJikuumaSanrentan.Click
        DatagridViewSanrentanCreate(HorseCount, strBamei, odsSanrentanbuff, clcExpectationSanrentan, HRSanrentanUmabanbuff)
    End Sub


    ''' <summary>
    ''' Shows the triples (j, second, third) with j &lt; second &lt; third: column c is second =
    ''' j+c, row r holds the triples where third minus second is r, and each cell shows the third
    ''' number, odds and rating. With intHnum 10 and j 3, the columns are 4 to 9, and row 2 at
    ''' column index 2 is the triple (3,6,8).
    ''' </summary>
    Public Sub DatagridViewSanrenpukuCreate(ByRef intHnum As Integer, ByRef strBamei() As String, ByRef sanrenpukuods(,,) As Single, ByRef clcExpectationSanrenpuku(,,) As Single, ByRef HRSanrenpukuUmabanbuff() As Integer)

        Dim intJikuuma, Uma2, Uma3, intTmp1, intTmp2, intTmp3, intTmp As Integer
        Dim intPopular, buffS As Integer
        Dim strOutputstarCount(19, 19) As String
        Dim strOutputHROdds As String
        Dim strPopular As String
        Dim ForeColor(19, 19) As Color
        Dim buffS1y(19, 19), buffS2y(19, 19) As Single
        '画面表示用データをセット
        DataGridViewSanrenpuku.Rows.Clear()
        DataGridViewSanrenpuku.Columns.Clear()

        intJikuuma = JikuumaSanrenpuku.SelectedIndex + 1
        ' Each buffer is stored with the first index as the distance from second to third and the
        ' second index as the distance from j to second. So with j 3, Uma2 3 and Uma3 2, the
        ' triple (3,6,8) sits at (2,3), which the later loops read as row 2, column 3.
        For Uma2 = 1 To intHnum - intJikuuma - 1
            For Uma3 = 1 To intHnum - intJikuuma - Uma2
                buffS1y(Uma3, Uma2) = sanrenpukuods(intJikuuma, intJikuuma + Uma2, intJikuuma + Uma2 + Uma3)
                buffS2y(Uma3, Uma2) = clcExpectationSanrenpuku(intJikuuma, intJikuuma + Uma2, intJikuuma + Uma2 + Uma3)
            Next
        Next

        ' The columns run from j+1 to intHnum-1, because entry intHnum can only be third.
        For Uma2 = 1 To intHnum - intJikuuma - 1
            DataGridViewSanrenpuku.Columns.Add("Umaban" & (intJikuuma + Uma2).ToString, (intJikuuma + Uma2).ToString & " " & Mid(strBamei(intJikuuma + Uma2), 1, 9))
        Next

        For Each column As DataGridViewColumn In DataGridViewSanrenpuku.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
            column.Width = 120
        Next


        '表示データの作成
        For Uma2 = 1 To intHnum - intJikuuma - 1
            For Uma3 = 1 To intHnum - intJikuuma - Uma2
                If buffS2y(Uma2, Uma3) > 1.0 Then
                    strOutputstarCount(Uma2, Uma3) = "★５"
                    ForeColor(Uma2, Uma3) = Color.Red
                ElseIf buffS2y(Uma2, Uma3) > 0.8 Then
                    strOutputstarCount(Uma2, Uma3) = "★４"
                    ForeColor(Uma2, Uma3) = Color.Chocolate
                ElseIf buffS2y(Uma2, Uma3) > 0.5 Then
                    strOutputstarCount(Uma2, Uma3) = "★３"
                    ForeColor(Uma2, Uma3) = Color.Green
                ElseIf buffS2y(Uma2, Uma3) > 0.2 Then
                    strOutputstarCount(Uma2, Uma3) = "★２"
                    ForeColor(Uma2, Uma3) = Color.Blue
                ElseIf buffS2y(Uma2, Uma3) = 0 Then
                    strOutputstarCount(Uma2, Uma3) = "---"
                    ForeColor(Uma2, Uma3) = Color.Black
                Else
                    strOutputstarCount(Uma2, Uma3) = "★１"
                    ForeColor(Uma2, Uma3) = Color.Black
                End If
            Next

        Next

        Dim dataRow As DataGridViewRow
        For Uma2 = 1 To intHnum - intJikuuma - 1
            dataRow = New DataGridViewRow()
            dataRow.CreateCells(DataGridViewSanrenpuku)
            dataRow.Height = 18
            With dataRow
                ' Each row has intHnum-j-row cells: with intHnum 10 and j 3, row 1 has 6 cells and
                ' row 6 has 1.
                For Uma3 = 1 To intHnum - Uma2 - intJikuuma
                    If Uma3 > intJikuuma Then
                        buffS = 1
                    Else
                        buffS = 0
                    End If
                    If (Uma3) < 10 Then
                        ' The label is the third number, j+Uma2+Uma3.
                        strPopular = " " & (intJikuuma + Uma2 + Uma3).ToString
                    Else
                        strPopular = (intJikuuma + Uma2 + Uma3).ToString
                    End If

                    If buffS1y(Uma2, Uma3) = 0 Then
                        strOutputHROdds = "---"
                    Else
                        strOutputHROdds = buffS1y(Uma2, Uma3).ToString("####.0")
                    End If

                    .Cells(Uma3 - 1).Value = strPopular & " ■" & strOutputHROdds & " " & strOutputstarCount(Uma2, Uma3)
                    .Cells(Uma3 - 1).Style.ForeColor = ForeColor(Uma2, Uma3)
                Next
            End With
            DataGridViewSanrenpuku.Rows.Add(dataRow)
        Next

        '馬番背景色変更部分
        For intPopular = 1 To 5
            ' Triples are packed as first*10000 + second*100 + third, so 30608 gives 3, 6 and 8;
            ' only triples that start with the current pick are coloured.
            If HRSanrenpukuUmabanbuff(intPopular) <> 0 Then
                intTmp = HRSanrenpukuUmabanbuff(intPopular)
                intTmp1 = intTmp \ 10000
                intTmp2 = intTmp \ 100 - intTmp1 * 100
                intTmp3 = intTmp - intTmp1 * 10000 - intTmp2 * 100
                If intJikuuma = intTmp1 Then
                    ' For 30608 with j 3, this colours column index 6-3-1 = 2, headed by 6, and
                    ' row index 8-6-1 = 1, which holds a distance of 2.
                    DataGridViewSanrenpuku(intTmp2 - intJikuuma - 1, intTmp3 - intTmp2 - 1).Style.BackColor = Color.LightPink
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Shows the ordered triples that start with the picked entry j. Every other entry gets a
    ''' column for the second number and a row for the third, with j left out of both. Each cell
    ''' shows the row number, the odds sanrentanods(j, column, row) and the rating, and cells whose
    ''' column and row are the same entry are shown too.
    ''' </summary>
    Public Sub DatagridViewSanrentanCreate(ByRef intHnum As Integer, ByRef strBamei() As String, ByRef sanrentanods(,,) As Single, ByRef clcExpectationSanrentan(,,) As Single, ByRef HRSanrentanUmabanbuff() As Integer)

        Dim intJikuuma, Uma2, Uma3, intTmp1, intTmp2, intTmp3, intTmp As Integer
        Dim intPopular, buffS, buffS1U, buffS2U As Integer
        Dim strOutputstarCount(19, 19) As String
        Dim strOutputHROdds As String
        Dim strPopular As String
        Dim ForeColor(19, 19) As Color
        Dim buffS1y(19, 19), buffS2y(19, 19) As Single

        '画面表示用データをセット
        DataGridViewSanrentan.Rows.Clear()
        DataGridViewSanrentan.Columns.Clear()

        intJikuuma = JikuumaSanrentan.SelectedIndex + 1
        ' Copies the whole slice for j, including indices equal to j that are never displayed.
        For Uma2 = 1 To intHnum
            For Uma3 = 1 To intHnum
                buffS1y(Uma2, Uma3) = sanrentanods(intJikuuma, Uma2, Uma3)
                buffS2y(Uma2, Uma3) = clcExpectationSanrentan(intJikuuma, Uma2, Uma3)
            Next

        Next

        ' Because j is skipped, entry k sits at column index k-1 when it is below j and k-2 when
        ' it is above.
        For Uma2 = 1 To intHnum
            If Uma2 <> intJikuuma Then
                DataGridViewSanrentan.Columns.Add("Umaban" & Uma2.ToString, Uma2.ToString & " " & Mid(strBamei(Uma2), 1, 9))
            End If
        Next

        For Each column As DataGridViewColumn In DataGridViewSanrentan.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
            column.Width = 120
        Next


        '表示データの作成
        For Uma2 = 1 To intHnum
            For Uma3 = 1 To intHnum
                If buffS2y(Uma2, Uma3) > 1.0 Then
                    strOutputstarCount(Uma2, Uma3) = "★５"
                    ForeColor(Uma2, Uma3) = Color.Red
                ElseIf buffS2y(Uma2, Uma3) > 0.8 Then
                    strOutputstarCount(Uma2, Uma3) = "★４"
                    ForeColor(Uma2, Uma3) = Color.Chocolate
                ElseIf buffS2y(Uma2, Uma3) > 0.5 Then
                    strOutputstarCount(Uma2, Uma3) = "★３"
                    ForeColor(Uma2, Uma3) = Color.Green
                ElseIf buffS2y(Uma2, Uma3) > 0.2 Then
                    strOutputstarCount(Uma2, Uma3) = "★２"
                    ForeColor(Uma2, Uma3) = Color.Blue
                ElseIf buffS2y(Uma2, Uma3) = 0 Then
                    strOutputstarCount(Uma2, Uma3) = "---"
                    ForeColor(Uma2, Uma3) = Color.Black
                Else
                    strOutputstarCount(Uma2, Uma3) = "★１"
                    ForeColor(Uma2, Uma3) = Color.Black
                End If
            Next
        Next

        Dim dataRow As DataGridViewRow
        For Uma2 = 1 To intHnum
            If Uma2 <> intJikuuma Then
                dataRow = New DataGridViewRow()
                dataRow.CreateCells(DataGridViewSanrentan)
                dataRow.Height = 18
                With dataRow
                    For Uma3 = 1 To intHnum
                        If Uma3 <> intJikuuma Then
                            ' buffS moves entries after j left by one cell: with j 5, entry 7 goes
                            ' to cell index 5.
                            If (Uma3) > intJikuuma Then
                                buffS = 1
                            Else
                                buffS = 0
                            End If

                            If Uma2 < 10 Then
                                strPopular = " " & Uma2.ToString
                            Else
                                strPopular = Uma2.ToString
                            End If

                            ' The buffers are read as (column entry, row entry), that is (second,
                            ' third).
                            If buffS1y(Uma3, Uma2) = 0 Then
                                strOutputHROdds = "---"
                            Else
                                strOutputHROdds = buffS1y(Uma3, Uma2).ToString("####.0")
                            End If

                            .Cells(Uma3 - 1 - buffS).Value = strPopular & " ■" & strOutputHROdds & " " & strOutputstarCount(Uma3, Uma2)
                            .Cells(Uma3 - 1 - buffS).Style.ForeColor = ForeColor(Uma3, Uma2)
                        End If
                    Next
                End With
                DataGridViewSanrentan.Rows.Add(dataRow)
            End If
        Next

        '馬番背景色変更部分
        For intPopular = 1 To 3
            If HRSanrentanUmabanbuff(intPopular) <> 0 Then
                intTmp = HRSanrentanUmabanbuff(intPopular)
                ' Uses the same six-digit packing as the Sanrenpuku grid: 50307 gives first 5,
                ' second 3 and third 7.
                intTmp1 = intTmp \ 10000
                intTmp2 = intTmp \ 100 - intTmp1 * 100
                intTmp3 = intTmp - intTmp1 * 10000 - intTmp2 * 100
                ' buffS1U and buffS2U apply the same skip-j shift. With j 5, 50307 colours column
                ' 3-0-1 = 2 and row 7-1-1 = 5, because the rows run 1, 2, 3, 4, 6, 7.
                If intTmp2 < intTmp1 Then
                    buffS1U = 0
                Else
                    buffS1U = 1
                End If
                If intTmp3 < intTmp1 Then
                    buffS2U = 0
                Else
                    buffS2U = 1
                End If
                If intJikuuma = intTmp1 Then
                    DataGridViewSanrentan(intTmp2 - buffS1U - 1, intTmp3 - buffS2U - 1).Style.BackColor = Color.LightPink
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Rewrites winp so that the new winp(k) is the old winp(numarray(k)): with numarray(1..3) = 3,
    ''' 1, 2 and winp = a, b, c, the result is c, a, b. numarray must hold each value 1 to Hnum, and
    ''' buffw limits Hnum to 29.
    ''' </summary>
    Public Sub sortingback(ByRef Hnum As Integer, ByRef winp() As Single, ByRef numarray() As Integer)
        Dim buffw(29) As Single
        Dim intRef1, intRef2 As Integer
        Dim defaultPop As Integer
        ' For each value intRef1 this scans for the position that holds it, taking Hnum² steps; if
        ' a value appears twice, the last position found wins.
        For intRef1 = 1 To Hnum
            For intRef2 = 1 To Hnum
                If numarray(intRef2) = intRef1 Then
                    defaultPop = intRef2
                End If
            Next
            buffw(defaultPop) = winp(intRef1)
        Next
        ' Writes the reordered values back into the caller's array through the buffer.
        For intRef1 = 1 To Hnum
            winp(intRef1) = buffw(intRef1)
        Next
    End Sub

    ''' <summary>
    ''' btnGetRace stays disabled while the dialogs are open. Cancelling the save dialog re-enables
    ''' it and returns without touching ofilename.
    ''' </summary>
    Public Sub stripShukei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stripShukei.Click
        Dim intRacecount As Integer
        btnGetRace.Enabled = False
        intRacecount = lstRace.Items.Count
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen path goes into the form field ofilename and is shown in filenameTextBox
            ' before the progress dialog opens.
            ofilename = SaveFileDialog1.FileName
        Else
            btnGetRace.Enabled = True
            Exit Sub
        End If
        filenameTextBox.Text = ofilename
        ' The progress bar runs from 0 up to the number of races listed in lstRace.
        labelRacecount.Text = intRacecount
        ShukeiProgress.prgbarShukei.Maximum = intRacecount
        ShukeiProgress.prgbarShukei.Minimum = 0
        ' ShowDialog blocks here until the progress form closes.
        ShukeiProgress.ShowDialog()
        ' Closing only hides a modal form: disposing it lets the next tally run on a new instance.
        ShukeiProgress.Dispose()
        btnGetRace.Enabled = True
    End Sub

    ''' <summary>
    ''' AutobetForm reads the race count from labelRacecount when it is created, so the count of
    ''' listed races is set there first; then the form is shown modally and runs the day.
    ''' </summary>
    Private Sub BtnAutobet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAutobet.Click
        labelRacecount.Text = lstRace.Items.Count
        AutobetForm.ShowDialog()
    End Sub

    '=========================================
    '　デザイナフィールド
    '=========================================
End Class
