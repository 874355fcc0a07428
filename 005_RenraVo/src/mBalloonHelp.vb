''' <summary>
''' Shows a balloon tip pointing at a control, e.g. for a field that must be filled.
''' </summary>
Module mBalloonHelp

    Public Enum BalloonIcon
        ShowError = ToolTipIcon.Error
    End Enum

    Private _tip As ToolTip

    Public Sub Show(ByVal ctl As Control, ByVal text As String, Optional ByVal title As String = "", Optional ByVal icon As BalloonIcon = BalloonIcon.ShowError)
        ' One balloon at a time: the last one is removed before the next is shown.
        If _tip IsNot Nothing Then
            _tip.Dispose()
        End If
        _tip = New ToolTip()
        _tip.IsBalloon = True
        _tip.ToolTipIcon = CType(icon, ToolTipIcon)
        _tip.ToolTipTitle = title
        _tip.Show(text, ctl, ctl.Width \ 2, ctl.Height \ 2, 3000)
    End Sub

End Module
