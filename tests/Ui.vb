Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test on the window thread with new default form instances, and answers the modal
''' windows that the program opens on the way: message boxes are noted and closed, and the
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

    ' Every test runs on this one STA thread: under Mono, window timers fire only on the thread that
    ' first used the window system.
    Private Shared ReadOnly work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private Shared ReadOnly windowThread As Thread = StartWindowThread()

    Private Shared Function StartWindowThread() As Thread
        Dim thread As New Thread(Sub()
                                     For Each item As Action In work.GetConsumingEnumerable()
                                         item()
                                     Next
                                 End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Return thread
    End Function

    ''' <summary>
    ''' Runs body on the window thread with the answering timer going, then closes every window and
    ''' drops the default form instances, so that the next test gets new ones; rethrows its failure.
    ''' </summary>
    Public Shared Function Run(ByVal body As Action(Of Ui)) As Ui
        Dim ui As New Ui
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        work.Add(
            Sub()
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick, AddressOf ui.Answer
                timer.Start()
                Try
                    body(ui)
                Catch ex As Exception
                    failure = ex
                Finally
                    timer.Dispose()
                    For Each form As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        form.Dispose()
                    Next
                    For Each defaultForm In Forms.GetType().GetProperties()
                        defaultForm.SetValue(Forms, Nothing)
                    Next
                    done.Set()
                End Try
            End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(1)) Then Throw New TimeoutException("the test's windows did not finish")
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

''' <summary>
''' As a filter of window messages, clicks the button labelled button of the window titled title,
''' once, from the message loop that shows it, where a user's click is handled too. (Under Mono a
''' timer ticks inside the wait for the next message, where a quit that the click posts ends the
''' dialog's loop instead of the program's.)
''' </summary>
Friend Class LoopClick
    Implements IMessageFilter
    Private ReadOnly title As String, button As String
    Private clicked As Boolean

    Public Sub New(ByVal title As String, ByVal button As String)
        Me.title = title
        Me.button = button
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Dim form As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Text = title)
        If form IsNot Nothing AndAlso Not clicked Then
            clicked = True
            Ui.Find(Of Button)(form, Function(b) b.Text = button).PerformClick()
        End If
        Return False
    End Function
End Class
