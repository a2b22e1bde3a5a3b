Imports System.Linq

''' <summary>
''' Drives a program's form from a test the way its user would: pumps the message loop while the
''' program works, answers its modal dialogs, and chooses the device file of the ftMscLib stand-in.
''' </summary>
Public Module Ui

    ''' <summary>
    ''' Names the device file, beside the test assembly, that the stand-in reads at ftxInitLib.
    ''' </summary>
    Public Sub UseDevice(fileName As String)
        Environment.SetEnvironmentVariable("FTMSCLIB_DEVICE", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName))
    End Sub

    ''' <summary>
    ''' Pumps the message loop, so that timers tick, until the condition holds or the time is up.
    ''' </summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 15) As Boolean
        Dim deadline = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return condition()
    End Function

    ''' <summary>
    ''' Runs an action that shows a modal dialog and answers the dialog once it is shown: by default
    ''' with its OK button. Returns the dialog's caption, or Nothing if none was shown.
    ''' </summary>
    Public Function AnswerDialog(action As Action, Optional answer As Action(Of Form) = Nothing) As String
        Dim caption As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If dialog Is Nothing Then Return
                timer.Stop()
                caption = dialog.Text
                If answer Is Nothing Then ClickButton(dialog, "OK") Else answer(dialog)
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return caption
    End Function

    Public Sub ClickButton(dialog As Form, text As String)
        dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
    End Sub

    Public Function LogText(log As ListBox) As String
        Return String.Join(vbLf, log.Items.Cast(Of Object)())
    End Function

End Module
