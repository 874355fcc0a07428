<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObvezaCopyFirm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChkRemoveTransaction = New System.Windows.Forms.CheckBox()
        Me.ChkRemoveAccountMaster = New System.Windows.Forms.CheckBox()
        Me.ChkRemoveAccountOpBalance = New System.Windows.Forms.CheckBox()
        Me.ChkRemoveProductMaster = New System.Windows.Forms.CheckBox()
        Me.ChkRemoveProdcutOpBalance = New System.Windows.Forms.CheckBox()
        Me.ChkResetVoucherSeries = New System.Windows.Forms.CheckBox()
        Me.ChkRemoveUserFieldHelp = New System.Windows.Forms.CheckBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.ChkLastYearOnly = New System.Windows.Forms.CheckBox()
        Me.lbl_Operation = New System.Windows.Forms.Label()
        Me.TxtNewFirmNo = New RenraVo.TextBoxEX()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "New Firm No"
        '
        'ChkRemoveTransaction
        '
        Me.ChkRemoveTransaction.AutoSize = True
        Me.ChkRemoveTransaction.Checked = True
        Me.ChkRemoveTransaction.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRemoveTransaction.Location = New System.Drawing.Point(15, 42)
        Me.ChkRemoveTransaction.Name = "ChkRemoveTransaction"
        Me.ChkRemoveTransaction.Size = New System.Drawing.Size(144, 20)
        Me.ChkRemoveTransaction.TabIndex = 2
        Me.ChkRemoveTransaction.Text = "Remove Transaction"
        Me.ChkRemoveTransaction.UseVisualStyleBackColor = True
        '
        'ChkRemoveAccountMaster
        '
        Me.ChkRemoveAccountMaster.AutoSize = True
        Me.ChkRemoveAccountMaster.Location = New System.Drawing.Point(15, 69)
        Me.ChkRemoveAccountMaster.Name = "ChkRemoveAccountMaster"
        Me.ChkRemoveAccountMaster.Size = New System.Drawing.Size(168, 20)
        Me.ChkRemoveAccountMaster.TabIndex = 3
        Me.ChkRemoveAccountMaster.Text = "Remove Account Master"
        Me.ChkRemoveAccountMaster.UseVisualStyleBackColor = True
        '
        'ChkRemoveAccountOpBalance
        '
        Me.ChkRemoveAccountOpBalance.AutoSize = True
        Me.ChkRemoveAccountOpBalance.Checked = True
        Me.ChkRemoveAccountOpBalance.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRemoveAccountOpBalance.Location = New System.Drawing.Point(15, 94)
        Me.ChkRemoveAccountOpBalance.Name = "ChkRemoveAccountOpBalance"
        Me.ChkRemoveAccountOpBalance.Size = New System.Drawing.Size(227, 20)
        Me.ChkRemoveAccountOpBalance.TabIndex = 4
        Me.ChkRemoveAccountOpBalance.Text = "Remove Account Opening Balance"
        Me.ChkRemoveAccountOpBalance.UseVisualStyleBackColor = True
        '
        'ChkRemoveProductMaster
        '
        Me.ChkRemoveProductMaster.AutoSize = True
        Me.ChkRemoveProductMaster.Location = New System.Drawing.Point(15, 120)
        Me.ChkRemoveProductMaster.Name = "ChkRemoveProductMaster"
        Me.ChkRemoveProductMaster.Size = New System.Drawing.Size(166, 20)
        Me.ChkRemoveProductMaster.TabIndex = 5
        Me.ChkRemoveProductMaster.Text = "Remove Proudct Master"
        Me.ChkRemoveProductMaster.UseVisualStyleBackColor = True
        '
        'ChkRemoveProdcutOpBalance
        '
        Me.ChkRemoveProdcutOpBalance.AutoSize = True
        Me.ChkRemoveProdcutOpBalance.Checked = True
        Me.ChkRemoveProdcutOpBalance.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRemoveProdcutOpBalance.Location = New System.Drawing.Point(15, 146)
        Me.ChkRemoveProdcutOpBalance.Name = "ChkRemoveProdcutOpBalance"
        Me.ChkRemoveProdcutOpBalance.Size = New System.Drawing.Size(225, 20)
        Me.ChkRemoveProdcutOpBalance.TabIndex = 6
        Me.ChkRemoveProdcutOpBalance.Text = "Remove Proudct Opening Balance"
        Me.ChkRemoveProdcutOpBalance.UseVisualStyleBackColor = True
        '
        'ChkResetVoucherSeries
        '
        Me.ChkResetVoucherSeries.AutoSize = True
        Me.ChkResetVoucherSeries.Checked = True
        Me.ChkResetVoucherSeries.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkResetVoucherSeries.Location = New System.Drawing.Point(15, 171)
        Me.ChkResetVoucherSeries.Name = "ChkResetVoucherSeries"
        Me.ChkResetVoucherSeries.Size = New System.Drawing.Size(153, 20)
        Me.ChkResetVoucherSeries.TabIndex = 7
        Me.ChkResetVoucherSeries.Text = "Reset Voucher Series"
        Me.ChkResetVoucherSeries.UseVisualStyleBackColor = True
        '
        'ChkRemoveUserFieldHelp
        '
        Me.ChkRemoveUserFieldHelp.AutoSize = True
        Me.ChkRemoveUserFieldHelp.Checked = True
        Me.ChkRemoveUserFieldHelp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkRemoveUserFieldHelp.Location = New System.Drawing.Point(15, 198)
        Me.ChkRemoveUserFieldHelp.Name = "ChkRemoveUserFieldHelp"
        Me.ChkRemoveUserFieldHelp.Size = New System.Drawing.Size(166, 20)
        Me.ChkRemoveUserFieldHelp.TabIndex = 8
        Me.ChkRemoveUserFieldHelp.Text = "Remove User Field Help"
        Me.ChkRemoveUserFieldHelp.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(140, 250)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(100, 26)
        Me.BtnCancel.TabIndex = 11
        Me.BtnCancel.Text = "&Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'ChkLastYearOnly
        '
        Me.ChkLastYearOnly.AutoSize = True
        Me.ChkLastYearOnly.Checked = True
        Me.ChkLastYearOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkLastYearOnly.Location = New System.Drawing.Point(15, 224)
        Me.ChkLastYearOnly.Name = "ChkLastYearOnly"
        Me.ChkLastYearOnly.Size = New System.Drawing.Size(113, 20)
        Me.ChkLastYearOnly.TabIndex = 9
        Me.ChkLastYearOnly.Text = "Last Year Only"
        Me.ChkLastYearOnly.UseVisualStyleBackColor = True
        '
        'lbl_Operation
        '
        Me.lbl_Operation.AutoSize = True
        Me.lbl_Operation.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Operation.ForeColor = System.Drawing.Color.Red
        Me.lbl_Operation.Location = New System.Drawing.Point(12, 283)
        Me.lbl_Operation.Name = "lbl_Operation"
        Me.lbl_Operation.Size = New System.Drawing.Size(186, 14)
        Me.lbl_Operation.TabIndex = 12
        Me.lbl_Operation.Text = "* Data Removed From Last Year Only"
        '
        'TxtNewFirmNo
        '
        Me.TxtNewFirmNo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNewFirmNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtNewFirmNo.ListDataSource = Nothing
        Me.TxtNewFirmNo.ListFormatString = Nothing
        Me.TxtNewFirmNo.Location = New System.Drawing.Point(101, 13)
        Me.TxtNewFirmNo.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.TxtNewFirmNo.Name = "TxtNewFirmNo"
        Me.TxtNewFirmNo.Size = New System.Drawing.Size(77, 22)
        Me.TxtNewFirmNo.TabIndex = 0
        Me.TxtNewFirmNo.Text = "0"
        Me.TxtNewFirmNo.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtNewFirmNo.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtNewFirmNo.xIsCompulsoryMsg = Nothing
        Me.TxtNewFirmNo.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtNewFirmNo.xNumberFormat = "0"
        Me.TxtNewFirmNo.xOnFocusSelectAll = True
        Me.TxtNewFirmNo.xWatermarkColor = System.Drawing.Color.Gray
        Me.TxtNewFirmNo.xWatermarkText = Nothing
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(34, 250)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(100, 26)
        Me.BtnSave.TabIndex = 10
        Me.BtnSave.Text = "&Save"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'ObvezaCopyFirm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(257, 315)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.lbl_Operation)
        Me.Controls.Add(Me.ChkLastYearOnly)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.ChkRemoveUserFieldHelp)
        Me.Controls.Add(Me.ChkResetVoucherSeries)
        Me.Controls.Add(Me.ChkRemoveProdcutOpBalance)
        Me.Controls.Add(Me.ChkRemoveProductMaster)
        Me.Controls.Add(Me.ChkRemoveAccountOpBalance)
        Me.Controls.Add(Me.ChkRemoveAccountMaster)
        Me.Controls.Add(Me.ChkRemoveTransaction)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtNewFirmNo)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ObvezaCopyFirm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copy Firm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtNewFirmNo As RenraVo.TextBoxEX
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ChkRemoveTransaction As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRemoveAccountMaster As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRemoveAccountOpBalance As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRemoveProductMaster As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRemoveProdcutOpBalance As System.Windows.Forms.CheckBox
    Friend WithEvents ChkResetVoucherSeries As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRemoveUserFieldHelp As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents ChkLastYearOnly As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Operation As System.Windows.Forms.Label
    Friend WithEvents BtnSave As System.Windows.Forms.Button
End Class
