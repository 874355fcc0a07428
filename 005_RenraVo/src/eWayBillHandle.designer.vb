<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class eWayBillHandle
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
        Me.BtnReject = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.BtnDownload = New System.Windows.Forms.Button
        Me.BtnUpdateVehNo = New System.Windows.Forms.Button
        Me.BtnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TxtPrName = New RenraVo.TextBoxEX
        Me.TxtInvoiceNo = New RenraVo.TextBoxEX
        Me.TxtValidUpto = New RenraVo.TextBoxEX
        Me.TxteWayBillDate = New RenraVo.TextBoxEX
        Me.TxteWayBillNo = New RenraVo.TextBoxEX
        Me.SuspendLayout()
        '
        'BtnReject
        '
        Me.BtnReject.Location = New System.Drawing.Point(357, 127)
        Me.BtnReject.Name = "BtnReject"
        Me.BtnReject.Size = New System.Drawing.Size(160, 25)
        Me.BtnReject.TabIndex = 2
        Me.BtnReject.Text = "&Reject eWay Bill"
        Me.BtnReject.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(118, 127)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(160, 25)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "Canc&el eWay Bill"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnDownload
        '
        Me.BtnDownload.Location = New System.Drawing.Point(118, 96)
        Me.BtnDownload.Name = "BtnDownload"
        Me.BtnDownload.Size = New System.Drawing.Size(160, 25)
        Me.BtnDownload.TabIndex = 4
        Me.BtnDownload.Text = "&Download eWay Bill"
        Me.BtnDownload.UseVisualStyleBackColor = True
        '
        'BtnUpdateVehNo
        '
        Me.BtnUpdateVehNo.Location = New System.Drawing.Point(357, 96)
        Me.BtnUpdateVehNo.Name = "BtnUpdateVehNo"
        Me.BtnUpdateVehNo.Size = New System.Drawing.Size(160, 25)
        Me.BtnUpdateVehNo.TabIndex = 5
        Me.BtnUpdateVehNo.Text = "&Update Veh. No."
        Me.BtnUpdateVehNo.UseVisualStyleBackColor = True
        Me.BtnUpdateVehNo.Visible = False
        '
        'BtnClose
        '
        Me.BtnClose.Location = New System.Drawing.Point(118, 158)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(399, 25)
        Me.BtnClose.TabIndex = 6
        Me.BtnClose.Text = "&Close"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "eWay Bill No."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "eWay Bill Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(284, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Valid Upto"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(284, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Invoice No."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 16)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Party Name"
        '
        'TxtPrName
        '
        Me.TxtPrName.BackColor = System.Drawing.SystemColors.Control
        Me.TxtPrName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrName.ListDataSource = Nothing
        Me.TxtPrName.ListFormatString = Nothing
        Me.TxtPrName.Location = New System.Drawing.Point(118, 12)
        Me.TxtPrName.Name = "TxtPrName"
        Me.TxtPrName.ReadOnly = True
        Me.TxtPrName.Size = New System.Drawing.Size(399, 22)
        Me.TxtPrName.TabIndex = 16
        Me.TxtPrName.xCodeColumnName = Nothing
        Me.TxtPrName.xCodeValue = Nothing
        Me.TxtPrName.xFocusColor = System.Drawing.SystemColors.Control
        Me.TxtPrName.xInputType = RenraVo.TextBoxEX.InputType.ProperCase
        Me.TxtPrName.xIsCompulsoryMsg = Nothing
        Me.TxtPrName.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrName.xTextColumnName = Nothing
        Me.TxtPrName.xWatermarkColor = System.Drawing.Color.Gray
        Me.TxtPrName.xWatermarkText = Nothing
        '
        'TxtInvoiceNo
        '
        Me.TxtInvoiceNo.BackColor = System.Drawing.SystemColors.Control
        Me.TxtInvoiceNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtInvoiceNo.ListDataSource = Nothing
        Me.TxtInvoiceNo.ListFormatString = Nothing
        Me.TxtInvoiceNo.Location = New System.Drawing.Point(357, 40)
        Me.TxtInvoiceNo.Name = "TxtInvoiceNo"
        Me.TxtInvoiceNo.ReadOnly = True
        Me.TxtInvoiceNo.Size = New System.Drawing.Size(160, 22)
        Me.TxtInvoiceNo.TabIndex = 14
        Me.TxtInvoiceNo.xCodeColumnName = Nothing
        Me.TxtInvoiceNo.xCodeValue = Nothing
        Me.TxtInvoiceNo.xFocusColor = System.Drawing.SystemColors.Control
        Me.TxtInvoiceNo.xInputType = RenraVo.TextBoxEX.InputType.ProperCase
        Me.TxtInvoiceNo.xIsCompulsoryMsg = Nothing
        Me.TxtInvoiceNo.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtInvoiceNo.xTextColumnName = Nothing
        Me.TxtInvoiceNo.xWatermarkColor = System.Drawing.Color.Gray
        Me.TxtInvoiceNo.xWatermarkText = Nothing
        '
        'TxtValidUpto
        '
        Me.TxtValidUpto.BackColor = System.Drawing.SystemColors.Control
        Me.TxtValidUpto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtValidUpto.ListDataSource = Nothing
        Me.TxtValidUpto.ListFormatString = Nothing
        Me.TxtValidUpto.Location = New System.Drawing.Point(357, 68)
        Me.TxtValidUpto.Name = "TxtValidUpto"
        Me.TxtValidUpto.ReadOnly = True
        Me.TxtValidUpto.Size = New System.Drawing.Size(160, 22)
        Me.TxtValidUpto.TabIndex = 12
        Me.TxtValidUpto.xCodeColumnName = Nothing
        Me.TxtValidUpto.xCodeValue = Nothing
        Me.TxtValidUpto.xFocusColor = System.Drawing.SystemColors.Control
        Me.TxtValidUpto.xInputType = RenraVo.TextBoxEX.InputType.ProperCase
        Me.TxtValidUpto.xIsCompulsoryMsg = Nothing
        Me.TxtValidUpto.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtValidUpto.xTextColumnName = Nothing
        Me.TxtValidUpto.xWatermarkColor = System.Drawing.Color.Gray
        Me.TxtValidUpto.xWatermarkText = Nothing
        '
        'TxteWayBillDate
        '
        Me.TxteWayBillDate.BackColor = System.Drawing.SystemColors.Control
        Me.TxteWayBillDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxteWayBillDate.ListDataSource = Nothing
        Me.TxteWayBillDate.ListFormatString = Nothing
        Me.TxteWayBillDate.Location = New System.Drawing.Point(118, 68)
        Me.TxteWayBillDate.Name = "TxteWayBillDate"
        Me.TxteWayBillDate.ReadOnly = True
        Me.TxteWayBillDate.Size = New System.Drawing.Size(160, 22)
        Me.TxteWayBillDate.TabIndex = 10
        Me.TxteWayBillDate.xCodeColumnName = Nothing
        Me.TxteWayBillDate.xCodeValue = Nothing
        Me.TxteWayBillDate.xFocusColor = System.Drawing.SystemColors.Control
        Me.TxteWayBillDate.xInputType = RenraVo.TextBoxEX.InputType.ProperCase
        Me.TxteWayBillDate.xIsCompulsoryMsg = Nothing
        Me.TxteWayBillDate.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxteWayBillDate.xTextColumnName = Nothing
        Me.TxteWayBillDate.xWatermarkColor = System.Drawing.Color.Gray
        Me.TxteWayBillDate.xWatermarkText = Nothing
        '
        'TxteWayBillNo
        '
        Me.TxteWayBillNo.BackColor = System.Drawing.SystemColors.Control
        Me.TxteWayBillNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxteWayBillNo.ListDataSource = Nothing
        Me.TxteWayBillNo.ListFormatString = Nothing
        Me.TxteWayBillNo.Location = New System.Drawing.Point(118, 40)
        Me.TxteWayBillNo.Name = "TxteWayBillNo"
        Me.TxteWayBillNo.ReadOnly = True
        Me.TxteWayBillNo.Size = New System.Drawing.Size(160, 22)
        Me.TxteWayBillNo.TabIndex = 8
        Me.TxteWayBillNo.xCodeColumnName = Nothing
        Me.TxteWayBillNo.xCodeValue = Nothing
        Me.TxteWayBillNo.xFocusColor = System.Drawing.SystemColors.Control
        Me.TxteWayBillNo.xInputType = RenraVo.TextBoxEX.InputType.ProperCase
        Me.TxteWayBillNo.xIsCompulsoryMsg = Nothing
        Me.TxteWayBillNo.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxteWayBillNo.xTextColumnName = Nothing
        Me.TxteWayBillNo.xWatermarkColor = System.Drawing.Color.Gray
        Me.TxteWayBillNo.xWatermarkText = Nothing
        '
        'eWayBillHandle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 198)
        Me.Controls.Add(Me.TxtPrName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtInvoiceNo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxtValidUpto)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxteWayBillDate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxteWayBillNo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnUpdateVehNo)
        Me.Controls.Add(Me.BtnDownload)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnReject)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "eWayBillHandle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "eWay Bill"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnReject As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnDownload As System.Windows.Forms.Button
    Friend WithEvents BtnUpdateVehNo As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxteWayBillNo As RenraVo.TextBoxEX
    Friend WithEvents TxteWayBillDate As RenraVo.TextBoxEX
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtValidUpto As RenraVo.TextBoxEX
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtInvoiceNo As RenraVo.TextBoxEX
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtPrName As RenraVo.TextBoxEX
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
