<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WebImportSet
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
        Me.TxtSettingName = New RenraVo.TextBoxEX()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TxtBillTypeLocal = New RenraVo.TextBoxEX()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TxtBillTypeCentral = New RenraVo.TextBoxEX()
        Me.CboPartyDupCheckOn = New System.Windows.Forms.ComboBox()
        Me.ChkAutoAddParty = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboProductDupCheckOn = New System.Windows.Forms.ComboBox()
        Me.ChkAutoAddProd = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BtnSaveSettings = New System.Windows.Forms.Button()
        Me.BtnCancelSetting = New System.Windows.Forms.Button()
        Me.TxtDownloadURL = New RenraVo.TextBoxEX()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtCallBackURL = New RenraVo.TextBoxEX()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtProviderID = New RenraVo.TextBoxEX()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtLessExpense = New RenraVo.TextBoxEX()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtAddExpense = New RenraVo.TextBoxEX()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TxtSettingName
        '
        Me.TxtSettingName.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSettingName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSettingName.ListDataSource = Nothing
        Me.TxtSettingName.ListFormatString = Nothing
        Me.TxtSettingName.Location = New System.Drawing.Point(160, 12)
        Me.TxtSettingName.MaxLength = 100
        Me.TxtSettingName.Name = "TxtSettingName"
        Me.TxtSettingName.Size = New System.Drawing.Size(276, 22)
        Me.TxtSettingName.TabIndex = 1
        Me.TxtSettingName.xCodeColumnName = Nothing
        Me.TxtSettingName.xCodeValue = Nothing
        Me.TxtSettingName.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtSettingName.xInputType = RenraVo.TextBoxEX.InputType.ProperCase
        Me.TxtSettingName.xIsCompulsoryMsg = Nothing
        Me.TxtSettingName.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtSettingName.xTextColumnName = Nothing
        Me.TxtSettingName.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtSettingName.xWatermarkText = Nothing
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(12, 12)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(87, 16)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "Setting Name"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(12, 41)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(92, 16)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "Local Bill Type"
        '
        'TxtBillTypeLocal
        '
        Me.TxtBillTypeLocal.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeLocal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBillTypeLocal.ListDataSource = Nothing
        Me.TxtBillTypeLocal.ListFormatString = Nothing
        Me.TxtBillTypeLocal.Location = New System.Drawing.Point(160, 41)
        Me.TxtBillTypeLocal.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtBillTypeLocal.Name = "TxtBillTypeLocal"
        Me.TxtBillTypeLocal.Size = New System.Drawing.Size(276, 22)
        Me.TxtBillTypeLocal.TabIndex = 3
        Me.TxtBillTypeLocal.xCodeColumnName = Nothing
        Me.TxtBillTypeLocal.xCodeValue = Nothing
        Me.TxtBillTypeLocal.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeLocal.xInputType = RenraVo.TextBoxEX.InputType.ListOnly
        Me.TxtBillTypeLocal.xIsCompulsoryMsg = Nothing
        Me.TxtBillTypeLocal.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtBillTypeLocal.xTextColumnName = Nothing
        Me.TxtBillTypeLocal.xWatermarkColor = System.Drawing.Color.Silver
        Me.TxtBillTypeLocal.xWatermarkText = Nothing
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(12, 71)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(102, 16)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Central Bill Type"
        '
        'TxtBillTypeCentral
        '
        Me.TxtBillTypeCentral.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeCentral.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBillTypeCentral.ListDataSource = Nothing
        Me.TxtBillTypeCentral.ListFormatString = Nothing
        Me.TxtBillTypeCentral.Location = New System.Drawing.Point(160, 71)
        Me.TxtBillTypeCentral.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtBillTypeCentral.Name = "TxtBillTypeCentral"
        Me.TxtBillTypeCentral.Size = New System.Drawing.Size(276, 22)
        Me.TxtBillTypeCentral.TabIndex = 5
        Me.TxtBillTypeCentral.xCodeColumnName = Nothing
        Me.TxtBillTypeCentral.xCodeValue = Nothing
        Me.TxtBillTypeCentral.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeCentral.xInputType = RenraVo.TextBoxEX.InputType.ListOnly
        Me.TxtBillTypeCentral.xIsCompulsoryMsg = Nothing
        Me.TxtBillTypeCentral.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtBillTypeCentral.xTextColumnName = Nothing
        Me.TxtBillTypeCentral.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtBillTypeCentral.xWatermarkText = Nothing
        '
        'CboPartyDupCheckOn
        '
        Me.CboPartyDupCheckOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboPartyDupCheckOn.FormattingEnabled = True
        Me.CboPartyDupCheckOn.Items.AddRange(New Object() {"Only Party", "Party With City", "Party With Mobile", "Only Alias"})
        Me.CboPartyDupCheckOn.Location = New System.Drawing.Point(160, 100)
        Me.CboPartyDupCheckOn.Name = "CboPartyDupCheckOn"
        Me.CboPartyDupCheckOn.Size = New System.Drawing.Size(141, 24)
        Me.CboPartyDupCheckOn.TabIndex = 7
        '
        'ChkAutoAddParty
        '
        Me.ChkAutoAddParty.AutoSize = True
        Me.ChkAutoAddParty.Location = New System.Drawing.Point(307, 100)
        Me.ChkAutoAddParty.Name = "ChkAutoAddParty"
        Me.ChkAutoAddParty.Size = New System.Drawing.Size(115, 20)
        Me.ChkAutoAddParty.TabIndex = 8
        Me.ChkAutoAddParty.Text = "Auto Add Party"
        Me.ChkAutoAddParty.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Party Checking Type"
        '
        'CboProductDupCheckOn
        '
        Me.CboProductDupCheckOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboProductDupCheckOn.FormattingEnabled = True
        Me.CboProductDupCheckOn.Items.AddRange(New Object() {"Product", "Alias"})
        Me.CboProductDupCheckOn.Location = New System.Drawing.Point(160, 130)
        Me.CboProductDupCheckOn.Name = "CboProductDupCheckOn"
        Me.CboProductDupCheckOn.Size = New System.Drawing.Size(141, 24)
        Me.CboProductDupCheckOn.TabIndex = 10
        '
        'ChkAutoAddProd
        '
        Me.ChkAutoAddProd.AutoSize = True
        Me.ChkAutoAddProd.Location = New System.Drawing.Point(307, 130)
        Me.ChkAutoAddProd.Name = "ChkAutoAddProd"
        Me.ChkAutoAddProd.Size = New System.Drawing.Size(129, 20)
        Me.ChkAutoAddProd.TabIndex = 11
        Me.ChkAutoAddProd.Text = "Auto Add Product"
        Me.ChkAutoAddProd.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 130)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(142, 16)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Product Checking Type"
        '
        'BtnSaveSettings
        '
        Me.BtnSaveSettings.Location = New System.Drawing.Point(405, 402)
        Me.BtnSaveSettings.Name = "BtnSaveSettings"
        Me.BtnSaveSettings.Size = New System.Drawing.Size(75, 25)
        Me.BtnSaveSettings.TabIndex = 18
        Me.BtnSaveSettings.Text = "&Save"
        Me.BtnSaveSettings.UseVisualStyleBackColor = True
        '
        'BtnCancelSetting
        '
        Me.BtnCancelSetting.Location = New System.Drawing.Point(486, 402)
        Me.BtnCancelSetting.Name = "BtnCancelSetting"
        Me.BtnCancelSetting.Size = New System.Drawing.Size(75, 25)
        Me.BtnCancelSetting.TabIndex = 19
        Me.BtnCancelSetting.Text = "&Cancel"
        Me.BtnCancelSetting.UseVisualStyleBackColor = True
        '
        'TxtDownloadURL
        '
        Me.TxtDownloadURL.BackColor = System.Drawing.SystemColors.Window
        Me.TxtDownloadURL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDownloadURL.ListDataSource = Nothing
        Me.TxtDownloadURL.ListFormatString = Nothing
        Me.TxtDownloadURL.Location = New System.Drawing.Point(160, 188)
        Me.TxtDownloadURL.MaxLength = 100
        Me.TxtDownloadURL.Multiline = True
        Me.TxtDownloadURL.Name = "TxtDownloadURL"
        Me.TxtDownloadURL.Size = New System.Drawing.Size(401, 71)
        Me.TxtDownloadURL.TabIndex = 15
        Me.TxtDownloadURL.xCodeColumnName = Nothing
        Me.TxtDownloadURL.xCodeValue = Nothing
        Me.TxtDownloadURL.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtDownloadURL.xInputType = RenraVo.TextBoxEX.InputType.ProperCase
        Me.TxtDownloadURL.xIsCompulsoryMsg = Nothing
        Me.TxtDownloadURL.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtDownloadURL.xTextColumnName = Nothing
        Me.TxtDownloadURL.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtDownloadURL.xWatermarkText = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 188)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Data Download URL"
        '
        'TxtCallBackURL
        '
        Me.TxtCallBackURL.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCallBackURL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCallBackURL.ListDataSource = Nothing
        Me.TxtCallBackURL.ListFormatString = Nothing
        Me.TxtCallBackURL.Location = New System.Drawing.Point(160, 265)
        Me.TxtCallBackURL.MaxLength = 100
        Me.TxtCallBackURL.Multiline = True
        Me.TxtCallBackURL.Name = "TxtCallBackURL"
        Me.TxtCallBackURL.Size = New System.Drawing.Size(401, 71)
        Me.TxtCallBackURL.TabIndex = 17
        Me.TxtCallBackURL.xCodeColumnName = Nothing
        Me.TxtCallBackURL.xCodeValue = Nothing
        Me.TxtCallBackURL.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtCallBackURL.xInputType = RenraVo.TextBoxEX.InputType.ProperCase
        Me.TxtCallBackURL.xIsCompulsoryMsg = Nothing
        Me.TxtCallBackURL.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtCallBackURL.xTextColumnName = Nothing
        Me.TxtCallBackURL.xWatermarkColor = System.Drawing.Color.Silver
        Me.TxtCallBackURL.xWatermarkText = "Record ID Will Replace With #RecID#"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 265)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 16)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Call Back URL"
        '
        'TxtProviderID
        '
        Me.TxtProviderID.BackColor = System.Drawing.SystemColors.Window
        Me.TxtProviderID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtProviderID.ListDataSource = Nothing
        Me.TxtProviderID.ListFormatString = Nothing
        Me.TxtProviderID.Location = New System.Drawing.Point(160, 160)
        Me.TxtProviderID.MaxLength = 12
        Me.TxtProviderID.Name = "TxtProviderID"
        Me.TxtProviderID.Size = New System.Drawing.Size(401, 22)
        Me.TxtProviderID.TabIndex = 13
        Me.TxtProviderID.xCodeColumnName = Nothing
        Me.TxtProviderID.xCodeValue = Nothing
        Me.TxtProviderID.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtProviderID.xInputType = RenraVo.TextBoxEX.InputType.ProperCase
        Me.TxtProviderID.xIsCompulsoryMsg = Nothing
        Me.TxtProviderID.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtProviderID.xTextColumnName = Nothing
        Me.TxtProviderID.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtProviderID.xWatermarkText = Nothing
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 16)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "API Provider ID"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 343)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Less Expense"
        '
        'TxtLessExpense
        '
        Me.TxtLessExpense.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLessExpense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtLessExpense.ListDataSource = Nothing
        Me.TxtLessExpense.ListFormatString = Nothing
        Me.TxtLessExpense.Location = New System.Drawing.Point(160, 343)
        Me.TxtLessExpense.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtLessExpense.Name = "TxtLessExpense"
        Me.TxtLessExpense.Size = New System.Drawing.Size(168, 22)
        Me.TxtLessExpense.TabIndex = 21
        Me.TxtLessExpense.xCodeColumnName = Nothing
        Me.TxtLessExpense.xCodeValue = Nothing
        Me.TxtLessExpense.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtLessExpense.xInputType = RenraVo.TextBoxEX.InputType.List
        Me.TxtLessExpense.xIsCompulsoryMsg = Nothing
        Me.TxtLessExpense.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtLessExpense.xTextColumnName = Nothing
        Me.TxtLessExpense.xWatermarkColor = System.Drawing.Color.Silver
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 373)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 16)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Add Expense"
        '
        'TxtAddExpense
        '
        Me.TxtAddExpense.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAddExpense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAddExpense.ListDataSource = Nothing
        Me.TxtAddExpense.ListFormatString = Nothing
        Me.TxtAddExpense.Location = New System.Drawing.Point(160, 373)
        Me.TxtAddExpense.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtAddExpense.Name = "TxtAddExpense"
        Me.TxtAddExpense.Size = New System.Drawing.Size(168, 22)
        Me.TxtAddExpense.TabIndex = 23
        Me.TxtAddExpense.xCodeColumnName = Nothing
        Me.TxtAddExpense.xCodeValue = Nothing
        Me.TxtAddExpense.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtAddExpense.xInputType = RenraVo.TextBoxEX.InputType.List
        Me.TxtAddExpense.xIsCompulsoryMsg = Nothing
        Me.TxtAddExpense.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtAddExpense.xTextColumnName = Nothing
        Me.TxtAddExpense.xWatermarkColor = System.Drawing.Color.Silver
        Me.TxtAddExpense.xWatermarkText = Nothing
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(12, 408)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(195, 14)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "* Expense sequence must be after tax."
        '
        'WebImportSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 438)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxtAddExpense)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtLessExpense)
        Me.Controls.Add(Me.TxtProviderID)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtCallBackURL)
        Me.Controls.Add(Me.TxtDownloadURL)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnSaveSettings)
        Me.Controls.Add(Me.BtnCancelSetting)
        Me.Controls.Add(Me.CboPartyDupCheckOn)
        Me.Controls.Add(Me.ChkAutoAddParty)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CboProductDupCheckOn)
        Me.Controls.Add(Me.ChkAutoAddProd)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.TxtBillTypeCentral)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.TxtBillTypeLocal)
        Me.Controls.Add(Me.TxtSettingName)
        Me.Controls.Add(Me.Label40)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "WebImportSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Setting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtSettingName As TextBoxEX
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Private WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TxtBillTypeLocal As TextBoxEX
    Private WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TxtBillTypeCentral As TextBoxEX
    Friend WithEvents CboPartyDupCheckOn As System.Windows.Forms.ComboBox
    Friend WithEvents ChkAutoAddParty As System.Windows.Forms.CheckBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CboProductDupCheckOn As System.Windows.Forms.ComboBox
    Friend WithEvents ChkAutoAddProd As System.Windows.Forms.CheckBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BtnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents BtnCancelSetting As System.Windows.Forms.Button
    Friend WithEvents TxtDownloadURL As TextBoxEX
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtCallBackURL As TextBoxEX
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtProviderID As TextBoxEX
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtLessExpense As TextBoxEX
    Private WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtAddExpense As TextBoxEX
    Private WithEvents Label7 As System.Windows.Forms.Label

End Class
