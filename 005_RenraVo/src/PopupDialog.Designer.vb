<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PopupDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GrdList = New System.Windows.Forms.DataGridView()
        Me.LblAdd = New System.Windows.Forms.Label()
        Me.LblModify = New System.Windows.Forms.Label()
        Me.LblRefresh = New System.Windows.Forms.Label()
        Me.BtnOk = New System.Windows.Forms.Button()
        CType(Me.GrdList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrdList
        '
        Me.GrdList.AllowUserToAddRows = False
        Me.GrdList.AllowUserToDeleteRows = False
        Me.GrdList.AllowUserToResizeRows = False
        Me.GrdList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdList.Location = New System.Drawing.Point(-2, -2)
        Me.GrdList.MultiSelect = False
        Me.GrdList.Name = "GrdList"
        Me.GrdList.ReadOnly = True
        Me.GrdList.RowHeadersVisible = False
        Me.GrdList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrdList.Size = New System.Drawing.Size(676, 193)
        Me.GrdList.StandardTab = True
        Me.GrdList.TabIndex = 2
        '
        'LblAdd
        '
        Me.LblAdd.AutoSize = True
        Me.LblAdd.ForeColor = System.Drawing.Color.Blue
        Me.LblAdd.Location = New System.Drawing.Point(3, 198)
        Me.LblAdd.Name = "LblAdd"
        Me.LblAdd.Size = New System.Drawing.Size(72, 16)
        Me.LblAdd.TabIndex = 3
        Me.LblAdd.Text = "F3 = Add"
        Me.LblAdd.Visible = False
        '
        'LblModify
        '
        Me.LblModify.AutoSize = True
        Me.LblModify.ForeColor = System.Drawing.Color.Blue
        Me.LblModify.Location = New System.Drawing.Point(81, 198)
        Me.LblModify.Name = "LblModify"
        Me.LblModify.Size = New System.Drawing.Size(96, 16)
        Me.LblModify.TabIndex = 4
        Me.LblModify.Text = "F4 = Modify"
        Me.LblModify.Visible = False
        '
        'LblRefresh
        '
        Me.LblRefresh.AutoSize = True
        Me.LblRefresh.ForeColor = System.Drawing.Color.Blue
        Me.LblRefresh.Location = New System.Drawing.Point(183, 198)
        Me.LblRefresh.Name = "LblRefresh"
        Me.LblRefresh.Size = New System.Drawing.Size(104, 16)
        Me.LblRefresh.TabIndex = 5
        Me.LblRefresh.Text = "F5 = Refresh"
        Me.LblRefresh.Visible = False
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.Location = New System.Drawing.Point(614, 195)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(56, 23)
        Me.BtnOk.TabIndex = 6
        Me.BtnOk.Text = "Close"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'PopupDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 222)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.LblRefresh)
        Me.Controls.Add(Me.LblModify)
        Me.Controls.Add(Me.LblAdd)
        Me.Controls.Add(Me.GrdList)
        Me.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "PopupDialog"
        Me.ShowInTaskbar = False
        CType(Me.GrdList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrdList As System.Windows.Forms.DataGridView
    Friend WithEvents LblAdd As System.Windows.Forms.Label
    Friend WithEvents LblModify As System.Windows.Forms.Label
    Friend WithEvents LblRefresh As System.Windows.Forms.Label
    Friend WithEvents BtnOk As System.Windows.Forms.Button
End Class
