Namespace Wait

''' <summary>
''' A small modal window that shows a message and a progress bar while a worker runs. The worker
''' reports through e.Window and answers through e.Result.
''' </summary>
Public Class WaitWindow

    Private ReadOnly _form As WaitForm

    Private Sub New(ByVal message As String)
        _form = New WaitForm(message)
    End Sub

    ''' <summary>
    ''' Runs worker(window, e) from the window's own message loop once it is shown, and returns
    ''' e.Result once the worker ends. An exception from the worker is thrown again here. The
    ''' worker reads and writes the caller's controls, so it runs on their thread: Mono's forms,
    ''' unlike Windows', are not safe to touch from another thread.
    ''' </summary>
    Public Shared Function Show(ByVal worker As EventHandler(Of WaitWindowEventArgs), Optional ByVal message As String = "Please Wait.....") As Object
        Dim window As New WaitWindow(message)
        Dim e As New WaitWindowEventArgs(window)
        Dim failure As Exception = Nothing
        AddHandler window._form.Shown,
            Sub() window._form.BeginInvoke(New MethodInvoker(
                Sub()
                    window._form.Refresh()
                    Try
                        worker(window, e)
                    Catch ex As Exception
                        failure = ex
                    End Try
                    ' DialogResult ends the dialog also when it is not the active form, where Mono
                    ' ignores Close while another modal form (the caller's) is active.
                    window._form.DialogResult = DialogResult.OK
                End Sub))
        window._form.ShowDialog()
        window._form.Dispose()
        If failure IsNot Nothing Then
            Throw failure
        End If
        Return e.Result
    End Function

    Public WriteOnly Property Message As String
        Set(ByVal value As String)
            OnForm(Sub() _form.LblMessage.Text = value)
        End Set
    End Property

    Public WriteOnly Property Style As ProgressBarStyle
        Set(ByVal value As ProgressBarStyle)
            OnForm(Sub() _form.Progress.Style = value)
        End Set
    End Property

    Public WriteOnly Property Max As Integer
        Set(ByVal value As Integer)
            OnForm(Sub() _form.Progress.Maximum = value)
        End Set
    End Property

    Public WriteOnly Property Percent As Integer
        Set(ByVal value As Integer)
            OnForm(Sub() _form.Progress.Value = Math.Max(_form.Progress.Minimum, Math.Min(value, _form.Progress.Maximum)))
        End Set
    End Property

    ''' <summary>
    ''' Applies the change and paints it at once, since the worker holds the message loop.
    ''' </summary>
    Private Sub OnForm(ByVal change As MethodInvoker)
        change()
        _form.Update()
    End Sub

    Private Class WaitForm
        Inherits Form

        Friend ReadOnly LblMessage As New Label
        Friend ReadOnly Progress As New ProgressBar

        Public Sub New(ByVal message As String)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.ControlBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(320, 70)
            LblMessage.SetBounds(10, 10, 300, 20)
            LblMessage.Text = message
            Progress.SetBounds(10, 38, 300, 20)
            Progress.Style = ProgressBarStyle.Marquee
            Me.Controls.Add(LblMessage)
            Me.Controls.Add(Progress)
        End Sub
    End Class

End Class

''' <summary>
''' Handed to the worker: Window reports progress, Result is what WaitWindow.Show returns.
''' </summary>
Public Class WaitWindowEventArgs
    Inherits EventArgs

    Public Sub New(ByVal window As WaitWindow)
        Me.Window = window
    End Sub

    Public ReadOnly Property Window As WaitWindow
    Public Property Result As Object
End Class

End Namespace
