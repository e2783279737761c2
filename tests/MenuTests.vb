Imports System.Drawing.Printing

''' <summary>Printing, the JV-Link settings, the exit dialog, the about box and the web pages.</summary>
Public Class MenuTests
    <Fact>
    Public Sub PrintDrawsTheSheetOfTheViewedRace()
        ' Each RaceDay makes a new temporary folder and points JVLINK_DATA at it, so the main
        ' window opened below reads only the race written here.
        Dim day As New RaceDay()
        day.AddRace("05", 11, "1540", 1600, RaceTests.Twelve, {3, 1, 5})
        ' PreviewPrintController renders the pages into memory instead of sending them to a
        ' printer, so the page count and size can be checked once the run is over.
        Dim preview As New PreviewPrintController()
        Dim run = Ui.Run(Sub(u)
                             Dim main = RaceTests.Open(0)
                             main.PrintDocument1.PrintController = preview
                             ' The answer for the Print dialog first sets the first NumericUpDown
                             ' found in a depth-first search of its controls to 2, then clicks OK;
                             ' the check on Copies below shows that this value reached the
                             ' document's printer settings.
                             u.Click("Print", "OK", Sub(f) Ui.Find(Of NumericUpDown)(f, Function(n) True).Value = 2)
                             ' PerformClick blocks in the modal Print dialog's loop until the
                             ' answering timer of Ui.Run handles the dialog.
                             main.btnPrint.PerformClick()
                             Assert.Equal(2S, main.PrintDocument1.PrinterSettings.Copies)
                             ' The sheet's frame and place-bet columns are the grid's.
                             Dim sheet = CType(GetType(frmMain).GetField("prnString", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main), String(,))
                             Assert.Equal("|5", sheet(6, 1))
                             ' Entry (6, 8) must be exactly the grid cell in column 7, row 5 with
                             ' a leading "|", so the sheet copies the grid's text; the next check
                             ' confirms it is the star column, whose cells all start with ★.
                             Assert.Equal("|" & CStr(main.DataGridView(7, 5).Value), sheet(6, 8))
                             Assert.StartsWith("|★", sheet(6, 8))
                         End Sub)
        ' Messages collects the text of every message box shown, so empty means the print ran
        ' without any error box.
        Assert.Empty(run.Messages)
        Dim pages = preview.GetPreviewPageInfo()
        ' One race fits on one page, and that page must have a real size.
        Assert.Single(pages)
        Assert.True(pages(0).PhysicalSize.Width > 0)
    End Sub

    <Fact>
    Public Sub PrintWithoutARaceViewedSaysSo()
        Dim day As New RaceDay()
        day.AddRace("05", 11, "1540", 1600, RaceTests.Twelve, {3, 1, 5})
        ' Open() without an index selects no race, so the click finds nothing viewed, even though
        ' the list holds a race.
        Dim run = Ui.Run(Sub(u) RaceTests.Open().btnPrint.PerformClick())
        Assert.Equal({"印刷するレース結果がありません"}, run.Messages)
    End Sub

    <Fact>
    Public Sub JVLinkSettingsPickTheDataFolderForTheRun()
        Dim day As New RaceDay()
        day.AddRace("06", 2, "1005", 1200, RaceTests.Six, {2, 1, 4})
        Dim run = Ui.Run(Sub(u)
                             Dim main = RaceTests.Open()
                             ' The answer is registered before the menu click because the folder
                             ' browser is modal and the click returns only after it closes.
                             u.Click("Browse For Folder", "OK")
                             main.mnuConfJV.PerformClick()
                             ' This second RaceDay points JVLINK_DATA at a new empty folder, and
                             ' the view still shows six rows, so the race view does not follow the
                             ' variable's new value.
                             Dim other As New RaceDay()
                             main.lstRace.SelectedIndex = 0
                             main.btnGetRace.PerformClick()
                             Assert.Equal(6, main.DataGridView.Rows.Count)
                             u.Click("Browse For Folder", "Cancel")
                             main.mnuConfJV.PerformClick()
                         End Sub)
        ' Only the cancelled browse produces a box, with this error code; the browse confirmed
        ' with OK shows nothing.
        Assert.Equal({"JVSetUIPropertiesエラーコード：-100:"}, run.Messages)
    End Sub

    <Fact>
    Public Sub ExitAsksFirstAndOkEndsTheProgram()
        Dim day As New RaceDay()
        ' stayed records whether the window was still visible after キャンセル, and it is asserted only
        ' after Ui.Run has closed every window.
        Dim stayed As Boolean
        ' LoopClick clicks OK from inside the message loop that shows the dialog, not from the
        ' answering timer.
        Dim okClick As New LoopClick("終了 - 複将軍", "OK")
        Ui.Run(Sub(u)
                   ' The default instance is taken before the program starts, so the Shown handler
                   ' and the IsDisposed check see the same form the start shows.
                   Dim main As frmMain = Ui.Forms.frmMain
                   AddHandler main.Shown, Sub()
                                              u.Click("終了 - 複将軍", "キャンセル")
                                              main.btnClose.PerformClick()
                                              stayed = main.Visible
                                              ' The filter is added only after the キャンセル path has
                                              ' run, so it cannot answer the first dialog.
                                              Application.AddMessageFilter(okClick)
                                              main.btnClose.PerformClick()
                                          End Sub
                   ' The program's own start runs the main window's message loop: OK has to end it.
                   Try
                       Global.複将軍.My.MyProject.Application.Run(New String() {})
                   Finally
                       ' Message filters belong to the thread, and every test shares the one
                       ' window thread, so the filter is removed even when Run throws.
                       Application.RemoveMessageFilter(okClick)
                   End Try
                   ' A disposed main window means OK closed it and ended the program's loop, which
                   ' let Run return.
                   Assert.True(main.IsDisposed)
               End Sub)
        Assert.True(stayed)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsNameAndVersion()
        Dim day As New RaceDay()
        Dim shown As String = Nothing
        Ui.Run(Sub(u)
                   Dim main = RaceTests.Open()
                   ' The labels are read inside the answer while the box is still open, before OK
                   ' closes it.
                   u.Click("バージョン情報", "OK", Sub(f) shown = Ui.Forms.Versioninfo.LabelProductName.Text & " " & Ui.Forms.Versioninfo.LabelVersion.Text)
                   main.btnVersioninfo.PerformClick()
               End Sub)
        Assert.Equal("複将軍 バージョン 1.0.0.0", shown)
    End Sub

    <Fact>
    Public Sub WebLinksGoToTheDesktopsBrowser()
        Dim day As New RaceDay()
        ' A stand-in for the desktop's opener, first on PATH, notes the addresses it is given.
        Dim opener = Path.Combine(day.Folder, "xdg-open")
        ' The script appends each address it is given to this file, one per line.
        Dim opened = Path.Combine(day.Folder, "opened.txt")
        File.WriteAllText(opener, "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & opened & "'" & vbLf)
        ' WaitForExit makes sure the script is executable before either link is clicked.
        Diagnostics.Process.Start("chmod", "+x " & opener).WaitForExit()
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Putting the data folder first on PATH makes the script win the lookup for "xdg-open".
        Environment.SetEnvironmentVariable("PATH", day.Folder & ":" & searchPath)
        ' PATH is restored in Finally so that later tests, which share the process, do not run the
        ' script.
        Try
            Ui.Run(Sub(u)
                       Dim main = RaceTests.Open()
                       ' Each opener runs on its own: the second link is clicked once the first has noted its address.
                       main.lnkIPAT.PerformClick()
                       ' File.Exists comes first because the first append is what creates the
                       ' file.
                       Ui.WaitUntil(Function() File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 1)
                       main.lnkFukushogun.PerformClick()
                       Ui.WaitUntil(Function() File.ReadAllLines(opened).Length = 2)
                   End Sub)
        Finally
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
        ' The lines are in click order, which the two waits guarantee.
        Assert.Equal({"http://www.ipat.jra.go.jp", "http://support.example"}, File.ReadAllLines(opened))
    End Sub
End Class
