''' <summary>The tally over all listed races.</summary>
Public Class TallyTests
    ''' <summary>Two races; returns where the CSV goes.</summary>
    Private Shared Function Races() As String
        Dim day As New RaceDay()
        day.AddRace("06", 2, "1005", 1200, RaceTests.Six, {2, 1, 4})
        ' The six-runner race posts first, so its six rows come before the twelve rows of the
        ' other race in the CSV.
        day.AddRace("05", 11, "1540", 1600, RaceTests.Twelve, {3, 1, 5})
        Return Path.Combine(day.Folder, "result.csv")
    End Function

    ''' <summary>Starts the tally from the menu, saving to csv, after prepare has seen the main window.</summary>
    Private Shared Function Tally(ByVal csv As String, ByVal runMode As Integer, Optional ByVal prepare As Action(Of frmMain) = Nothing) As Ui
        Return Ui.Run(Sub(u)
                          Dim main = RaceTests.Open()
                          ' RunMode is set before the menu click because it chooses what the tally
                          ' writes.
                          main.RunMode = runMode
                          ' The Save As name box starts as "result" and is replaced with the full
                          ' path.
                          u.Click("Save As", "Save", Sub(f) Ui.Find(Of ComboBox)(f, Function(c) c.Text = "result").Text = csv)
                          ' prepare runs after the dialog answer is registered and before the
                          ' tally starts.
                          If prepare IsNot Nothing Then prepare(main)
                          main.stripShukei.PerformClick()
                          ' The race button is enabled again once the tally returns.
                          Assert.True(main.btnGetRace.Enabled)
                      End Sub)
    End Function

    Private Shared Function Rows(ByVal csv As String) As String()
        Return File.ReadAllLines(csv, System.Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    <Fact>
    Public Sub TallyWritesAHeaderAndARowPerRunner()
        Dim csv = Races()
        Dim run = Tally(csv, 1)
        Assert.Equal({"データの書き出しは完了しました"}, run.Messages)
        Dim lines = Rows(csv)
        Assert.StartsWith("日時, 場所, R, 距離, 頭数, 馬番, 単勝オッズ", lines(0))
        ' One header row, then one row per runner: 6 plus 12.
        Assert.Equal(1 + 6 + 12, lines.Length)
        Dim first = lines(1).Split(","c).Select(Function(c) c.Trim()).ToArray()
        Assert.Equal({"20240601", "中山", "02R", "1200m", "06", "1", "2.1", "2", "1.1"}, first.Take(9).ToArray())
        ' Column 17 is the place payout; horse 1 came second in {2, 1, 4} and pays 200.
        Assert.Equal("200", first(17))
        ' Mining speeds by horse, against the slowest mining time, horse 6's.
        Dim speeds = lines.Skip(1).Take(6).Select(Function(l) CDbl(l.Split(","c)(9))).ToArray()
        ' The slowest horse's speed is 0, and the speeds fall with horse number, just as the
        ' mining times rise.
        Assert.Equal(0, speeds(5))
        Assert.Equal(speeds.OrderByDescending(Function(s) s).ToArray(), speeds)
        Assert.InRange(speeds(0), 0.13, 0.14)
        ' Index 9 is the third runner of the second race, horse 3, which won: 350 to win and 150
        ' to place.
        Dim third = lines(3 + 6).Split(","c).Select(Function(c) c.Trim()).ToArray()
        Assert.Equal({"20240601", "東京", "11R", "1600m", "12", "3", "6.8"}, third.Take(7).ToArray())
        Assert.Equal("350", third(15))
        Assert.Equal("150", third(17))
    End Sub

    <Fact>
    Public Sub SecondTallyInTheSameRunWritesItsOwnFile()
        Dim first = Races()
        ' The second file goes in the same data folder, so it is removed with the first.
        Dim second = Path.Combine(Path.GetDirectoryName(first), "second.csv")
        Dim run = Ui.Run(Sub(u)
                             Dim main = RaceTests.Open()
                             For Each csv In {first, second}
                                 ' The name box holds the last file chosen, as a bare name.
                                 u.Click("Save As", "Save", Sub(f) Ui.Find(Of ComboBox)(f, Function(c) c.Text.StartsWith("result")).Text = csv)
                                 main.stripShukei.PerformClick()
                             Next
                         End Sub)
        Assert.Equal({"データの書き出しは完了しました", "データの書き出しは完了しました"}, run.Messages)
        ' Each file holds a complete tally, not a continuation of the first.
        Assert.Equal(1 + 6 + 12, Rows(first).Length)
        Assert.Equal(1 + 6 + 12, Rows(second).Length)
    End Sub

    <Fact>
    Public Sub TallyInRunModeThreePutsTheTableOnTheClipboard()
        Dim csv = Races()
        ' The clipboard is preset on the window thread, so the read afterwards shows the tally
        ' replaced it.
        Ui.Run(Sub(u) Clipboard.SetText("none"))
        Dim run = Tally(csv, 3)
        Dim table As String = Nothing
        Ui.Run(Sub(u) table = Clipboard.GetText())
        ' The clipboard box comes before the completion box.
        Assert.Equal({"クリップボードにHTML出力を書き出しました", "データの書き出しは完了しました"}, run.Messages)
        Assert.Equal(7, table.Split({"<tr>"}, StringSplitOptions.None).Length - 1)
        Assert.Contains("%</font></span>/", table)
    End Sub

    <Fact>
    Public Sub CancelStopsTheTallyAfterTheCurrentRace()
        Dim csv = Races()
        ' The progress form is made when the file name is set; キャンセル is clicked as the first race begins.
        Dim run = Tally(csv, 1, Sub(main) AddHandler main.filenameTextBox.TextChanged,
                                    Sub()
                                        Dim progress = Ui.Forms.ShukeiProgress
                                        ' Cancel is posted with BeginInvoke so it runs after the
                                        ' label's change has been handled.
                                        AddHandler progress.labelShukei.TextChanged, Sub() progress.BeginInvoke(New MethodInvoker(AddressOf progress.Cancel_Button.PerformClick))
                                    End Sub)
        Assert.Equal({"データの書き出しは中断されました"}, run.Messages)
        ' Only the header and the six rows of the first race are written before the cancel takes
        ' effect.
        Assert.Equal(1 + 6, Rows(csv).Length)
    End Sub
End Class
