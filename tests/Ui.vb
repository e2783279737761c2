Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test on a thread of its own, so that it gets new default form instances, and answers the
''' modal windows that the program opens on the way: message boxes are noted and closed, and the
''' other windows get what the test said for them.
''' </summary>
Friend Class Ui
    ''' <summary>The texts of the message boxes shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answers As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private ReadOnly answeredBoxes As New HashSet(Of Form)

    Public Shared ReadOnly Property Forms As Global.複将軍.My.MyProject.MyForms
        Get
            Return Global.複将軍.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Runs body on a new STA thread with the answering timer going, and rethrows its failure.</summary>
    Public Shared Function Run(ByVal body As Action(Of Ui)) As Ui
        Dim ui As New Ui
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick, AddressOf ui.Answer
                timer.Start()
                Try
                    body(ui)
                Catch ex As Exception
                    failure = ex
                Finally
                    timer.Stop()
                    For Each form As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        form.Dispose()
                    Next
                End Try
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        If Not thread.Join(TimeSpan.FromMinutes(1)) Then Throw New TimeoutException("the test's window thread did not end")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Return ui
    End Function

    ''' <summary>The first window that matches, when it matches, gets act, once.</summary>
    Public Sub Answer(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        answers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(match, act))
    End Sub

    ''' <summary>The window titled title gets the click of its button labelled button.</summary>
    Public Sub Click(ByVal title As String, ByVal button As String, Optional ByVal before As Action(Of Form) = Nothing)
        Answer(Function(f) f.Text = title,
               Sub(f)
                   If before IsNot Nothing Then before(f)
                   Find(Of Button)(f, Function(b) b.Text = button).PerformClick()
               End Sub)
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal match As Func(Of T, Boolean)) As T
        For Each child As Control In parent.Controls
            Dim found As T = TryCast(child, T)
            If found IsNot Nothing AndAlso match(found) Then Return found
            found = Find(child, match)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not form.Visible Then Continue For
            Dim text As FieldInfo = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                If answeredBoxes.Add(form) Then
                    Messages.Add(CStr(text.GetValue(form)))
                    form.BeginInvoke(New MethodInvoker(AddressOf form.Close))
                End If
                Continue For
            End If
            For Each pair In answers
                If pair.Key(form) Then
                    answers.Remove(pair)
                    Dim target As Form = form
                    form.BeginInvoke(New MethodInvoker(Sub() pair.Value.Invoke(target)))
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>Pumps the window messages until done holds, for at most seconds.</summary>
    Public Shared Sub WaitUntil(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until done()
            If DateTime.Now > limit Then Throw New TimeoutException("the awaited state did not come")
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub
End Class
