Imports System.Reflection

''' <summary>Automatic betting in RunMode 3.</summary>
Public Class AutobetTests
    Private Const Kaime As String = "C:/Program Files/Simplepat2/kaime"

    ''' <summary>Today's race at the next whole minute that lies minutesAhead or more ahead.</summary>
    Private Shared Function RaceAhead(ByVal minutesAhead As Integer, ByRef post As DateTime, Optional ByVal noMining As Boolean = False) As RaceDay
        ' Rounds up to the next whole minute: at 10:15:40 with minutesAhead 2 this gives 10:17:40,
        ' cut to 10:17:00, then 10:18:00. The post therefore lies between minutesAhead and
        ' minutesAhead + 1 minutes ahead.
        post = DateTime.Now.AddMinutes(minutesAhead)
        post = New DateTime(post.Year, post.Month, post.Day, post.Hour, post.Minute, 0).AddMinutes(1)
        Dim day As New RaceDay(post.ToString("yyyyMMdd"))
        ' The race is dated and timed from post: course "05", race 11, 1600, with its post time as
        ' HHmm. The bet file name that the tests build from the post date assumes this race.
        day.AddRace("05", 11, post.ToString("HHmm"), 1600, RaceTests.Twelve, {3, 1, 5}, noMining)
        ' The tests delete and read bet files in this folder, so it has to exist before a run
        ' starts.
        Directory.CreateDirectory(Kaime)
        Return day
    End Function

    Private Shared Sub SetField(ByVal form As AutobetForm, ByVal name As String, ByVal value As Integer)
        ' GetField gives Nothing for an unknown name, so a renamed field makes this call throw a
        ' NullReferenceException rather than being ignored.
        GetType(AutobetForm).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, value)
    End Sub

    ''' <summary>
    ''' Bets on the race listed first, with the form's waits shortened: for a race at post its first
    ''' odds read comes 5 s from now, the second 0.2 s later. prepare sees the form once it has loaded.
    ''' </summary>
    Private Shared Function Bet(ByVal post As DateTime, Optional ByVal prepare As Action(Of AutobetForm) = Nothing) As Ui
        Return Ui.Run(Sub(u)
                          Ui.Forms.frmMain.RunMode = 3
                          Dim main = RaceTests.Open()
                          main.labelRacecount.Text = "1"
                          Dim form = Ui.Forms.AutobetForm
                          ' ahead is taken once, in milliseconds. With a post about 120000 ms away
                          ' the two fields become 115000 and 114800, so any time spent in this
                          ' lambda after this line makes both waits end that much later.
                          Dim ahead As Integer = CInt((post - DateTime.Now).TotalMilliseconds)
                          SetField(form, "timetoBeginGetOdds", ahead - 5000)
                          SetField(form, "timetoVote", ahead - 5200)
                          ' The handler is attached before the button is clicked, so prepare runs
                          ' during the form's Load, before any wait begins.
                          If prepare IsNot Nothing Then AddHandler form.Load, Sub() prepare(form)
                          ' The form is closed only once a "finished" message has been recorded,
                          ' so the run does not end in the middle of a bet.
                          u.Answer(Function(f) TypeOf f Is AutobetForm AndAlso u.Messages.Contains("finished"), Sub(f) f.Close())
                          main.BtnAutobet.PerformClick()
                      End Sub)
    End Function

    <Fact>
    Public Sub BetFileIsWrittenBeforeThePostTime()
        Dim post As DateTime
        Dim day = RaceAhead(2, post)
        Dim bets = Path.Combine(Kaime, post.ToString("yyMMdd") & "東京11R.csv")
        File.Delete(bets)
        ' Trifectas too, at any expectation: within the odds bounds (under 100) lie the six orders of 1, 2 and 3.
        Dim run = Bet(post, Sub(form)
                                form.chkBuySanrentan.Checked = True
                                form.ExpectationBoundSanrentan.Text = "0"
                            End Sub)
        Assert.Equal({"finished"}, run.Messages)
        Dim lines = File.ReadAllLines(bets, System.Text.Encoding.GetEncoding("Shift_JIS"))
        ' Every line must carry the post date, course 05 and race 11, and then one of three
        ' shapes: 02 with one number and 400, 05 with two numbers and 100, or 08 with three
        ' numbers and 100.
        Assert.All(lines, Sub(l) Assert.Matches("^" & post.ToString("yyyy/MM/dd") & ",05,11,(02,\d\d-00-00,400|05,\d\d-\d\d-00,100|08,\d\d-\d\d-\d\d,100)$", l))
        Assert.Contains(lines, Function(l) l.Contains(",02,") OrElse l.Contains(",05,"))
        ' Where keeps the order of the file, so the six orders of 1, 2 and 3 must be written in
        ' exactly this order.
        Assert.Equal({"01-02-03", "01-03-02", "02-01-03", "02-03-01", "03-01-02", "03-02-01"},
                     lines.Where(Function(l) l.Contains(",08,")).Select(Function(l) l.Split(","c)(4)).ToArray())
    End Sub

    <Fact>
    Public Sub RaceWithoutMiningDataIsSkipped()
        Dim post As DateTime
        Dim day = RaceAhead(2, post, noMining:=True)
        Dim bets = Path.Combine(Kaime, post.ToString("yyMMdd") & "東京11R.csv")
        File.Delete(bets)
        Dim run = Bet(post)
        ' Only the last two messages are compared, because the messages before them are left free.
        Assert.Equal({"データが取得できませんでした", "finished"}, run.Messages.Skip(run.Messages.Count - 2).ToArray())
        Assert.False(File.Exists(bets))
    End Sub

    <Fact>
    Public Sub CancelStopsTheWait()
        Dim post As DateTime
        ' The post is 30 minutes away, so the form is still waiting when Cancel is clicked and no
        ' odds have been read.
        Dim day = RaceAhead(30, post)
        Dim bets = Path.Combine(Kaime, post.ToString("yyMMdd") & "東京11R.csv")
        File.Delete(bets)
        Dim run = Ui.Run(Sub(u)
                             Ui.Forms.frmMain.RunMode = 3
                             Dim main = RaceTests.Open()
                             ' Cancel is clicked as soon as the AutobetForm appears, and the run
                             ' must then end with the interruption message and no bet file.
                             u.Answer(Function(f) TypeOf f Is AutobetForm, Sub(f) CType(f, AutobetForm).Cancel_button.PerformClick())
                             main.BtnAutobet.PerformClick()
                         End Sub)
        Assert.Equal({"全自動投票は中断されました", "finished"}, run.Messages)
        Assert.False(File.Exists(bets))
    End Sub
End Class
