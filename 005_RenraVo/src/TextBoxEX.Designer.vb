Partial Class TextBoxEX
    Inherits System.Windows.Forms.TextBox

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextBoxEX))
        Me.SuspendLayout()
        '
        'TextBoxEX
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Font = Nothing
        Me.ResumeLayout(False)

    End Sub

End Class
