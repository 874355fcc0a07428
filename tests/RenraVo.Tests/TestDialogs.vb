Imports System.Windows.Forms

' How the dialog tests drive a dialog: show runs it modally while idle answers what opens
' meanwhile; once it is shown, steps run from its own message loop, as a user's click would, and
' the dialog is cancelled unless a step ended it. A failure in steps goes to failed.
Friend Module TestDialogs

    Friend Sub RunDialog(f As Form, show As Action, steps As Action, idle As EventHandler, failed As Action(Of Exception))
        AddHandler f.Shown, Sub() f.BeginInvoke(New MethodInvoker(Sub()
                                                                      Try
                                                                          steps()
                                                                      Catch ex As Exception
                                                                          failed(ex)
                                                                      End Try
                                                                      If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                                                                  End Sub))
        AddHandler Application.Idle, idle
        Try
            show()
        Finally
            RemoveHandler Application.Idle, idle
        End Try
    End Sub

End Module
