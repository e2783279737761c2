''' <summary>The race list, the race view and the trio and trifecta grids.</summary>
Public Class RaceTests
    ''' <summary>
    ''' These odds rise with the horse number, so horse 1 is the favourite and horse 12 the longest
    ''' price.
    ''' </summary>
    Friend Shared ReadOnly Twelve As Double() = {3.5, 4.2, 6.8, 9.5, 12.0, 15.5, 21.0, 28.0, 35.0, 42.0, 55.0, 70.0}
    Friend Shared ReadOnly Six As Double() = {2.1, 3.8, 5.5, 8.0, 14.0, 25.0}

    ''' <summary>Opens the main window on the data written so far and views race index, if any.</summary>
    Friend Shared Function Open(Optional ByVal index As Integer = -1) As frmMain
        ' Ui.Run clears the default instances after each test, so this is a new form each time.
        Dim main As frmMain = Ui.Forms.frmMain
        main.Show()
        ' DoEvents lets the form's load handling fill the race list before an item is selected.
        Application.DoEvents()
        If index >= 0 Then
            main.lstRace.SelectedIndex = index
            main.btnGetRace.PerformClick()
        End If
        Return main
    End Function

    ''' <summary>The trio axis list, which the form keeps Protected.</summary>
    Private Shared Function TrioAxis(ByVal main As frmMain) As ComboBox
        ' Controls.Find searches nested controls by name, and Single throws unless exactly one
        ' matches.
        Return CType(main.Controls.Find("JikuumaSanrenpuku", True).Single(), ComboBox)
    End Function

    Private Shared Function Cells(ByVal grid As DataGridView, ByVal column As Integer) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(column).Value)).ToArray()
    End Function

    <Fact>
    Public Sub RaceListIsSortedByPostTime()
        Dim day As New RaceDay()
        ' The races are written out of post-time order, so the list's order must come from
        ' sorting.
        day.AddRace("05", 11, "1540", 1600, Twelve, {3, 1, 5})
        day.AddRace("06", 2, "1005", 1200, Six, {2, 1, 4})
        day.AddRace("05", 1, "0950", 1400, Six, {1, 2, 3})
        Ui.Run(Sub(u)
                   Dim items As String() = Open().lstRace.Items.Cast(Of String)().ToArray()
                   Assert.Equal(3, items.Length)
                   ' The 09:50 race comes first even though it was written last.
                   Assert.StartsWith("20240601 東京(05) 03回 01日 01R  1400m  06頭  09:50", items(0))
                   Assert.StartsWith("20240601 中山(06) 03回 01日 02R  1200m  06頭  10:05", items(1))
                   Assert.StartsWith("20240601 東京(05) 03回 01日 11R  1600m  12頭  15:40 　　テストステークス", items(2))
               End Sub)
    End Sub

    <Fact>
    Public Sub EmptyDataFolderListsNoRace()
        Dim day As New RaceDay()
        Dim run = Ui.Run(Sub(u)
                             Dim main = Open()
                             Assert.Equal(0, main.lstRace.Items.Count)
                             Assert.True(main.btnGetRace.Enabled)
                         End Sub)
        Assert.Empty(run.Messages)
    End Sub

    <Fact>
    Public Sub RaceCardBeyondTheNameTableIsReported()
        Dim day As New RaceDay()
        day.AddRace("06", 2, "1005", 1200, Six, {2, 1, 4})
        ' 2006 runner records, more than the 2000 that the program keeps.
        Dim card = Path.Combine(day.Folder, "RACE" & day.Day & ".txt")
        File.AppendAllLines(card, Enumerable.Repeat(File.ReadAllLines(card)(1), 2000))
        Dim run = Ui.Run(Sub(u)
                             Dim main = Open()
                             ' A card that is too large leaves the list empty, keeps the button
                             ' usable, and shows a single failure box.
                             Assert.Equal(0, main.lstRace.Items.Count)
                             Assert.True(main.btnGetRace.Enabled)
                         End Sub)
        Assert.StartsWith("レース情報を取得できませんでした：", Assert.Single(run.Messages))
    End Sub

    <Fact>
    Public Sub RaceViewOfTwelveFillsEveryGrid()
        Dim day As New RaceDay()
        day.AddRace("05", 11, "1540", 1600, Twelve, {3, 1, 5})
        Ui.Run(Sub(u)
                   Dim main = Open(0)
                   Dim grid = main.DataGridView
                   Assert.Equal(12, grid.Rows.Count)
                   Assert.Equal(RaceDay.HorseName(1), Cells(grid, 2)(0).Trim())
                   ' Column 3 shows the win odds, column 4 the place range, column 5 the win
                   ' share, and column 8 the place payout.
                   Assert.Equal("3.5", Cells(grid, 3)(0))
                   Assert.Equal("1.1-2.0", Cells(grid, 4)(0))
                   Dim win = Cells(grid, 5).Select(Function(c) CDbl(c)).ToArray()
                   Assert.InRange(win.Sum(), 0.99, 1.01)
                   ' Win shares fall as the odds rise, and even the longest price keeps a positive
                   ' share.
                   Assert.True(win(0) > win(11) AndAlso win(11) > 0)
                   Assert.All(Cells(grid, 6), Sub(c) Assert.InRange(CDbl(c), 0.01, 1))
                   Assert.All(Cells(grid, 7), Sub(c) Assert.StartsWith("★", c))
                   ' With order {3, 1, 5}, horse 1 shows 200, horse 3 150 and horse 5 300;
                   ' unplaced horses show a blank.
                   Assert.Equal({"200", " ", "150", " ", "300"}, Cells(grid, 8).Take(5).ToArray())
                   ' Row index 2 is horse 3, the winner.
                   Assert.Equal(Color.LightPink, grid.Item(1, 2).Style.BackColor)
                   Assert.Equal(8, main.DataGridViewWakuren.Columns.Count)
                   ' Each quinella column lists the other 11 horses as rows.
                   Assert.Equal(11, main.DataGridViewUmaren.Rows.Count)
                   ' The first cell is horse 1 paired with horse 2, at the 7.4 written in the O2
                   ' record.
                   Assert.StartsWith("2 ■7.4 ★", CStr(main.DataGridViewUmaren.Rows(0).Cells(0).Value))
                   Assert.StartsWith("2 ■2.4-3.7 ★", CStr(main.DataGridViewWide.Rows(0).Cells(0).Value))
                   Assert.Equal(12, main.DataGridViewUmatan.Rows.Count)
                   ' At the same odds, 1 then 12 is worth more than 12 then 1, and each cell shows its own pair's stars.
                   Dim oneThenTwelve = CStr(main.DataGridViewUmatan(0, 11).Value), twelveThenOne = CStr(main.DataGridViewUmatan(11, 0).Value)
                   Assert.StartsWith("12 ■220.5 ★", oneThenTwelve)
                   Assert.StartsWith(" 1 ■220.5 ★", twelveThenOne)
                   Assert.True(oneThenTwelve.Last() > twelveThenOne.Last(), oneThenTwelve & " / " & twelveThenOne)
                   ' Column 0, row 1 is the pair of horses 1 and 3, the first two home.
                   Assert.Equal(Color.LightPink, main.DataGridViewUmaren(0, 1).Style.BackColor)
                   Assert.Equal(12, main.JikuumaSanrentan.Items.Count)
                   ' The trio axis list has 10 entries, two fewer than the field.
                   Assert.Equal(10, TrioAxis(main).Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub RaceViewOfSixUsesAGridOfSixFrames()
        Dim day As New RaceDay()
        day.AddRace("06", 2, "1005", 1200, Six, {2, 1, 4})
        Ui.Run(Sub(u)
                   Dim main = Open(0)
                   Assert.Equal(6, main.DataGridView.Rows.Count)
                   ' With order {2, 1, 4}, horse 1 shows 200, horse 2 150 and horse 4 300.
                   Assert.Equal({"200", "150", " ", "300", " ", " "}, Cells(main.DataGridView, 8))
                   Assert.All(Cells(main.DataGridView, 7), Sub(c) Assert.StartsWith("★", c))
                   ' The frame grid has one column per frame in use: six for six runners, eight
                   ' for twelve.
                   Assert.Equal(6, main.DataGridViewWakuren.Columns.Count)
                   Assert.Equal(5, main.DataGridViewUmaren.Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub RaceViewWithoutSelectionAsksForARace()
        Dim day As New RaceDay()
        day.AddRace("06", 2, "1005", 1200, Six, {2, 1, 4})
        Dim run = Ui.Run(Sub(u)
                             Dim main = Open()
                             main.btnGetRace.PerformClick()
                             Assert.Equal(0, main.DataGridView.Rows.Count)
                             Assert.True(main.btnGetRace.Enabled)
                         End Sub)
        Assert.Equal({"予想するレースを選択してください"}, run.Messages)
    End Sub

    <Fact>
    Public Sub ScratchedRunnerHasNoChanceAndTheRestShareAll()
        Dim day As New RaceDay()
        ' Horse 4 has win odds 0, so every record that includes it is priced at 0.
        day.AddRace("05", 11, "1540", 1600, {3.5, 4.2, 6.8, 0, 12.0, 15.5, 21.0, 28.0, 35.0}, {3, 1, 5})
        Ui.Run(Sub(u)
                   Dim main = Open(0)
                   Dim grid = main.DataGridView
                   Assert.Equal(9, grid.Rows.Count)
                   Dim win = Cells(grid, 5).Select(Function(c) CDbl(c)).ToArray()
                   ' The scratched horse's win share is exactly 0, and the other eight shares
                   ' still sum to about 1.
                   Assert.Equal(0, win(3))
                   Assert.Equal("0.0000", Cells(grid, 6)(3))
                   Assert.InRange(win.Sum(), 0.99, 1.01)
                   Assert.All(win.Where(Function(p, i) i <> 3), Sub(p) Assert.True(p > 0))
                   ' The trifecta 5-6-7 keeps its own odds: column and row of horses 6 and 7, with axis 5 left out.
                   main.tabBetTypes.SelectedTab = main.三連単
                   ' Index 4 of the trifecta axis list is horse 5.
                   main.JikuumaSanrentan.SelectedIndex = 4
                   main.BtnJikuumaSanrentan.PerformClick()
                   Assert.StartsWith(" 7 ■3255.0 ★", CStr(main.DataGridViewSanrentan(4, 5).Value))
               End Sub)
    End Sub

    <Fact>
    Public Sub RaceViewWithoutMiningDataSaysSo()
        Dim day As New RaceDay()
        day.AddRace("06", 2, "1005", 1200, Six, {2, 1, 4}, noMining:=True)
        Dim run = Ui.Run(Sub(u)
                             Dim main = Open(0)
                             Assert.Equal(0, main.DataGridView.Rows.Count)
                             Assert.True(main.btnGetRace.Enabled)
                         End Sub)
        ' Last() is used because only the final box is the one that matters here.
        Assert.Equal("データが取得できませんでした", run.Messages.Last())
    End Sub

    <Fact>
    Public Sub TrioAndTrifectaGridsFollowTheAxisHorse()
        Dim day As New RaceDay()
        day.AddRace("05", 11, "1540", 1600, Twelve, {3, 1, 5})
        Ui.Run(Sub(u)
                   Dim main = Open(0)
                   main.tabBetTypes.SelectedTab = main.三連複
                   ' The first click uses the default axis.
                   main.BtnJikuumaSanrenpuku.PerformClick()
                   Assert.Equal(10, main.DataGridViewSanrenpuku.Columns.Count)
                   Assert.Equal(Color.LightPink, main.DataGridViewSanrenpuku(1, 1).Style.BackColor)
                   TrioAxis(main).SelectedIndex = 1
                   main.BtnJikuumaSanrenpuku.PerformClick()
                   Assert.Equal(9, main.DataGridViewSanrenpuku.Columns.Count)
                   Assert.StartsWith("3 ", main.DataGridViewSanrenpuku.Columns(0).HeaderText)
                   ' Axis horse 2 with column horse 3 and row horse 4 gives 4.2*6.8*9.5/6 = 45.22,
                   ' shown as 45.2.
                   Assert.StartsWith(" 4 ■45.2 ★", CStr(main.DataGridViewSanrenpuku(0, 0).Value))
                   main.tabBetTypes.SelectedTab = main.三連単
                   main.JikuumaSanrentan.SelectedIndex = 2
                   main.BtnJikuumaSanrentan.PerformClick()
                   ' With axis index 2, the trifecta grid has 11 columns and 11 rows, one for each
                   ' of the other horses.
                   Assert.Equal(11, main.DataGridViewSanrentan.Columns.Count)
                   Assert.Equal(11, main.DataGridViewSanrentan.Rows.Count)
                   Assert.Equal(Color.LightPink, main.DataGridViewSanrentan(0, 3).Style.BackColor)
               End Sub)
    End Sub
End Class
