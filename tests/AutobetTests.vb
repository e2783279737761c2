Imports System.Reflection

''' <summary>Job 6: automatic betting in RunMode 3.</summary>
Public Class AutobetTests
    Private Const Kaime As String = "C:/Program Files/Simplepat2/kaime"

    ''' <summary>Today's race at the next whole minute that lies minutesAhead or more ahead.</summary>
    Private Shared Function RaceAhead(ByVal minutesAhead As Integer, ByRef post As DateTime) As RaceDay
        post = DateTime.Now.AddMinutes(minutesAhead)
        post = New DateTime(post.Year, post.Month, post.Day, post.Hour, post.Minute, 0).AddMinutes(1)
        Dim day As New RaceDay(post.ToString("yyyyMMdd"))
        day.AddRace("05", 11, post.ToString("HHmm"), 1600, RaceTests.Twelve, {3, 1, 5})
        Directory.CreateDirectory(Kaime)
        Return day
    End Function

    Private Shared Sub SetField(ByVal form As AutobetForm, ByVal name As String, ByVal value As Integer)
        GetType(AutobetForm).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, value)
    End Sub

    <Fact>
    Public Sub BetFileIsWrittenBeforeThePostTime()
        Dim post As DateTime
        Dim day = RaceAhead(2, post)
        Dim bets = Path.Combine(Kaime, post.ToString("yyMMdd") & "東京11R.csv")
        File.Delete(bets)
        Dim run = Ui.Run(Sub(u)
                             Ui.Forms.frmMain.RunMode = 3
                             Dim main = RaceTests.Open()
                             main.labelRacecount.Text = "1"
                             ' The form's waits are shortened: its first odds read comes 5 s from now, the second 0.2 s later.
                             Dim form = Ui.Forms.AutobetForm
                             Dim ahead As Integer = CInt((post - DateTime.Now).TotalMilliseconds)
                             SetField(form, "timetoBeginGetOdds", ahead - 5000)
                             SetField(form, "timetoVote", ahead - 5200)
                             u.Answer(Function(f) TypeOf f Is AutobetForm AndAlso u.Messages.Contains("finished"), Sub(f) f.Close())
                             main.BtnAutobet.PerformClick()
                         End Sub)
        Assert.Equal({"finished"}, run.Messages)
        Dim lines = File.ReadAllLines(bets, System.Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.NotEmpty(lines)
        Assert.All(lines, Sub(l) Assert.Matches("^" & post.ToString("yyyy/MM/dd") & ",05,11,(02,\d\d-00-00,400|05,\d\d-\d\d-00,100)$", l))
    End Sub

    <Fact>
    Public Sub CancelStopsTheWait()
        Dim post As DateTime
        Dim day = RaceAhead(30, post)
        Dim bets = Path.Combine(Kaime, post.ToString("yyMMdd") & "東京11R.csv")
        File.Delete(bets)
        Dim run = Ui.Run(Sub(u)
                             Ui.Forms.frmMain.RunMode = 3
                             Dim main = RaceTests.Open()
                             u.Answer(Function(f) TypeOf f Is AutobetForm, Sub(f) CType(f, AutobetForm).Cancel_button.PerformClick())
                             main.BtnAutobet.PerformClick()
                         End Sub)
        Assert.Equal({"全自動投票は中断されました", "finished"}, run.Messages)
        Assert.False(File.Exists(bets))
    End Sub
End Class
