<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintGrid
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintGrid))
        Me.BtnPageSetup = New System.Windows.Forms.Button
        Me.BtnPrintPreview = New System.Windows.Forms.Button
        Me.BtnPrint = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtTitle = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.CboColumnHeading = New System.Windows.Forms.ComboBox
        Me.CboGridLineStyle = New System.Windows.Forms.ComboBox
        Me.CboPageNo = New System.Windows.Forms.ComboBox
        Me.ChkSelectedRows = New System.Windows.Forms.CheckBox
        Me.ChkPrintDate = New System.Windows.Forms.CheckBox
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnPageSetup
        '
        Me.BtnPageSetup.Location = New System.Drawing.Point(12, 12)
        Me.BtnPageSetup.Name = "BtnPageSetup"
        Me.BtnPageSetup.Size = New System.Drawing.Size(100, 26)
        Me.BtnPageSetup.TabIndex = 3
        Me.BtnPageSetup.Text = "Page Setup"
        Me.BtnPageSetup.UseVisualStyleBackColor = True
        '
        'BtnPrintPreview
        '
        Me.BtnPrintPreview.Location = New System.Drawing.Point(118, 12)
        Me.BtnPrintPreview.Name = "BtnPrintPreview"
        Me.BtnPrintPreview.Size = New System.Drawing.Size(100, 26)
        Me.BtnPrintPreview.TabIndex = 4
        Me.BtnPrintPreview.Text = "Print Preview"
        Me.BtnPrintPreview.UseVisualStyleBackColor = True
        '
        'BtnPrint
        '
        Me.BtnPrint.Location = New System.Drawing.Point(224, 12)
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Size = New System.Drawing.Size(100, 26)
        Me.BtnPrint.TabIndex = 5
        Me.BtnPrint.Text = "Print"
        Me.BtnPrint.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(330, 12)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(100, 26)
        Me.BtnCancel.TabIndex = 6
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ChkPrintDate)
        Me.Panel1.Controls.Add(Me.ChkSelectedRows)
        Me.Panel1.Controls.Add(Me.CboPageNo)
        Me.Panel1.Controls.Add(Me.CboGridLineStyle)
        Me.Panel1.Controls.Add(Me.CboColumnHeading)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TxtTitle)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(12, 44)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(418, 180)
        Me.Panel1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(172, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Title"
        '
        'TxtTitle
        '
        Me.TxtTitle.Location = New System.Drawing.Point(3, 33)
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.Size = New System.Drawing.Size(412, 22)
        Me.TxtTitle.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Column Heading"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(182, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Grid Lines"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(332, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Page No"
        '
        'CboColumnHeading
        '
        Me.CboColumnHeading.FormattingEnabled = True
        Me.CboColumnHeading.Items.AddRange(New Object() {"On All Page", "On First Page", "None"})
        Me.CboColumnHeading.Location = New System.Drawing.Point(3, 89)
        Me.CboColumnHeading.Name = "CboColumnHeading"
        Me.CboColumnHeading.Size = New System.Drawing.Size(121, 24)
        Me.CboColumnHeading.TabIndex = 5
        '
        'CboGridLineStyle
        '
        Me.CboGridLineStyle.FormattingEnabled = True
        Me.CboGridLineStyle.Items.AddRange(New Object() {"All", "Vertical", "Horizontal", "None"})
        Me.CboGridLineStyle.Location = New System.Drawing.Point(149, 89)
        Me.CboGridLineStyle.Name = "CboGridLineStyle"
        Me.CboGridLineStyle.Size = New System.Drawing.Size(121, 24)
        Me.CboGridLineStyle.TabIndex = 6
        '
        'CboPageNo
        '
        Me.CboPageNo.FormattingEnabled = True
        Me.CboPageNo.Items.AddRange(New Object() {"Top Right", "Bottom Right", "Bottom Center", "Bottom Left", "None"})
        Me.CboPageNo.Location = New System.Drawing.Point(294, 89)
        Me.CboPageNo.Name = "CboPageNo"
        Me.CboPageNo.Size = New System.Drawing.Size(121, 24)
        Me.CboPageNo.TabIndex = 7
        '
        'ChkSelectedRows
        '
        Me.ChkSelectedRows.AutoSize = True
        Me.ChkSelectedRows.Location = New System.Drawing.Point(6, 132)
        Me.ChkSelectedRows.Name = "ChkSelectedRows"
        Me.ChkSelectedRows.Size = New System.Drawing.Size(138, 20)
        Me.ChkSelectedRows.TabIndex = 8
        Me.ChkSelectedRows.Text = "Print Selected Row"
        Me.ChkSelectedRows.UseVisualStyleBackColor = True
        '
        'ChkPrintDate
        '
        Me.ChkPrintDate.AutoSize = True
        Me.ChkPrintDate.Location = New System.Drawing.Point(284, 132)
        Me.ChkPrintDate.Name = "ChkPrintDate"
        Me.ChkPrintDate.Size = New System.Drawing.Size(85, 20)
        Me.ChkPrintDate.TabIndex = 9
        Me.ChkPrintDate.Text = "Print Date"
        Me.ChkPrintDate.UseVisualStyleBackColor = True
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'PrintDocument1
        '
        '
        'PrintGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(444, 239)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnPrint)
        Me.Controls.Add(Me.BtnPrintPreview)
        Me.Controls.Add(Me.BtnPageSetup)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "PrintGrid"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PrintGrid"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnPageSetup As System.Windows.Forms.Button
    Friend WithEvents BtnPrintPreview As System.Windows.Forms.Button
    Friend WithEvents BtnPrint As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ChkPrintDate As System.Windows.Forms.CheckBox
    Friend WithEvents ChkSelectedRows As System.Windows.Forms.CheckBox
    Friend WithEvents CboPageNo As System.Windows.Forms.ComboBox
    Friend WithEvents CboGridLineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents CboColumnHeading As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
End Class
