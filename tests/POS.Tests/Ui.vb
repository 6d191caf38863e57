<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the message boxes that the program's code shows while a test runs, and keeps their texts.
''' </summary>
Public Class Ui
    Implements IDisposable

    Private ReadOnly answers As New Queue(Of DialogResult)
    Private WithEvents timer As New Timer With {.Interval = 50}
    ''' <summary>The texts of the message boxes answered so far.</summary>
    Public ReadOnly Texts As New List(Of String)

    Public Sub New(ParamArray results() As DialogResult)
        For Each result In results
            answers.Enqueue(result)
        Next
        timer.Start()
    End Sub

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            If form.GetType().Name = "MessageBoxForm" AndAlso form.Visible AndAlso answers.Count > 0 Then
                ' Mono's message box draws its text, which it keeps in a private field.
                Texts.Add(CStr(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)))
                form.DialogResult = answers.Dequeue()
            End If
        Next
    End Sub

    ''' <summary>Lets the forms process their pending messages for a moment.</summary>
    Public Shared Sub Pump(Optional milliseconds As Integer = 200)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Shows the form modally, as the program does, runs the steps once it is up and returns its
    ''' DialogResult. The steps must close it; a failure in them closes it and is thrown here.
    ''' </summary>
    Public Shared Function ShowDialog(form As Form, steps As Action) As DialogResult
        Dim failure As Exception = Nothing
        Dim stepsTimer As New Timer With {.Interval = 100}
        AddHandler stepsTimer.Tick,
            Sub()
                If Not form.Visible Then Return
                stepsTimer.Stop()
                Try
                    steps()
                Catch ex As Exception
                    failure = ex
                    form.Close()
                End Try
            End Sub
        stepsTimer.Start()
        Dim result = form.ShowDialog()
        stepsTimer.Dispose()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class
