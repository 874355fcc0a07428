<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObvezaXLImpSet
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
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TxtCessQtyAmt = New RenraVo.TextBoxEX()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TxtCessAmt = New RenraVo.TextBoxEX()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TxtProdRemark = New RenraVo.TextBoxEX()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TxtSecUnit = New RenraVo.TextBoxEX()
        Me.TxtDiscAmount = New RenraVo.TextBoxEX()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TxtSchAmount = New RenraVo.TextBoxEX()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TxtProdAmount = New RenraVo.TextBoxEX()
        Me.TxtRate = New RenraVo.TextBoxEX()
        Me.TxtQuantity = New RenraVo.TextBoxEX()
        Me.TxtSGST = New RenraVo.TextBoxEX()
        Me.TxtCGST = New RenraVo.TextBoxEX()
        Me.TxtIGST = New RenraVo.TextBoxEX()
        Me.TxtGSTPer = New RenraVo.TextBoxEX()
        Me.TxtHSNCode = New RenraVo.TextBoxEX()
        Me.TxtProdAlias = New RenraVo.TextBoxEX()
        Me.TxtProdName = New RenraVo.TextBoxEX()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.label20 = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label19 = New System.Windows.Forms.Label()
        Me.label22 = New System.Windows.Forms.Label()
        Me.label21 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.label25 = New System.Windows.Forms.Label()
        Me.label24 = New System.Windows.Forms.Label()
        Me.label26 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxtPrState = New RenraVo.TextBoxEX()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TxtPrCategory = New RenraVo.TextBoxEX()
        Me.TxtPrType = New RenraVo.TextBoxEX()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TxtPrSalesman = New RenraVo.TextBoxEX()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TxtPrMobile = New RenraVo.TextBoxEX()
        Me.TxtPrGSTIN = New RenraVo.TextBoxEX()
        Me.TxtPrArea = New RenraVo.TextBoxEX()
        Me.TxtPrCity = New RenraVo.TextBoxEX()
        Me.TxtPrAddress = New RenraVo.TextBoxEX()
        Me.TxtPrAlias = New RenraVo.TextBoxEX()
        Me.TxtPrName = New RenraVo.TextBoxEX()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtAddExp = New RenraVo.TextBoxEX()
        Me.TxtLessExp = New RenraVo.TextBoxEX()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TxtRemarks = New RenraVo.TextBoxEX()
        Me.TxtCashDebit = New RenraVo.TextBoxEX()
        Me.TxtDocNo = New RenraVo.TextBoxEX()
        Me.TxtDocDate = New RenraVo.TextBoxEX()
        Me.TxtVouNo = New RenraVo.TextBoxEX()
        Me.TxtVouDate = New RenraVo.TextBoxEX()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GrpAdvanceSetting = New System.Windows.Forms.GroupBox()
        Me.TxtAddExpense = New RenraVo.TextBoxEX()
        Me.TxtLessExpense = New RenraVo.TextBoxEX()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CboPartyDupCheckOn = New System.Windows.Forms.ComboBox()
        Me.ChkRoundOffBillAmount = New System.Windows.Forms.CheckBox()
        Me.ChkAutoAddParty = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboProductDupCheckOn = New System.Windows.Forms.ComboBox()
        Me.ChkAutoAddProd = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BtnCopySetting = New System.Windows.Forms.Button()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.BtnCancelSetting = New System.Windows.Forms.Button()
        Me.BtnSaveSettings = New System.Windows.Forms.Button()
        Me.GrpHeaderField = New System.Windows.Forms.GroupBox()
        Me.GrdUFHeader = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtSettingName = New RenraVo.TextBoxEX()
        Me.TabPSalesPurcSet = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TxtBillTypeCentral = New RenraVo.TextBoxEX()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TxtBillTypeLocal = New RenraVo.TextBoxEX()
        Me.ChkAdvanceSetting = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GrpMiddleField = New System.Windows.Forms.GroupBox()
        Me.GrdUFMiddle = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtCessPer = New RenraVo.TextBoxEX()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TxtCessQty = New RenraVo.TextBoxEX()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GrpAdvanceSetting.SuspendLayout()
        Me.GrpHeaderField.SuspendLayout()
        CType(Me.GrdUFHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TabPSalesPurcSet.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GrpMiddleField.SuspendLayout()
        CType(Me.GrdUFMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TxtCessQty)
        Me.GroupBox3.Controls.Add(Me.Label37)
        Me.GroupBox3.Controls.Add(Me.TxtCessPer)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.TxtCessQtyAmt)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.TxtCessAmt)
        Me.GroupBox3.Controls.Add(Me.Label48)
        Me.GroupBox3.Controls.Add(Me.TxtProdRemark)
        Me.GroupBox3.Controls.Add(Me.Label47)
        Me.GroupBox3.Controls.Add(Me.TxtSecUnit)
        Me.GroupBox3.Controls.Add(Me.TxtDiscAmount)
        Me.GroupBox3.Controls.Add(Me.Label39)
        Me.GroupBox3.Controls.Add(Me.TxtSchAmount)
        Me.GroupBox3.Controls.Add(Me.Label38)
        Me.GroupBox3.Controls.Add(Me.TxtProdAmount)
        Me.GroupBox3.Controls.Add(Me.TxtRate)
        Me.GroupBox3.Controls.Add(Me.TxtQuantity)
        Me.GroupBox3.Controls.Add(Me.TxtSGST)
        Me.GroupBox3.Controls.Add(Me.TxtCGST)
        Me.GroupBox3.Controls.Add(Me.TxtIGST)
        Me.GroupBox3.Controls.Add(Me.TxtGSTPer)
        Me.GroupBox3.Controls.Add(Me.TxtHSNCode)
        Me.GroupBox3.Controls.Add(Me.TxtProdAlias)
        Me.GroupBox3.Controls.Add(Me.TxtProdName)
        Me.GroupBox3.Controls.Add(Me.Label36)
        Me.GroupBox3.Controls.Add(Me.label20)
        Me.GroupBox3.Controls.Add(Me.label7)
        Me.GroupBox3.Controls.Add(Me.label19)
        Me.GroupBox3.Controls.Add(Me.label22)
        Me.GroupBox3.Controls.Add(Me.label21)
        Me.GroupBox3.Controls.Add(Me.Label32)
        Me.GroupBox3.Controls.Add(Me.label25)
        Me.GroupBox3.Controls.Add(Me.label24)
        Me.GroupBox3.Controls.Add(Me.label26)
        Me.GroupBox3.Location = New System.Drawing.Point(635, 54)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(310, 273)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Product"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(157, 244)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(90, 16)
        Me.Label29.TabIndex = 34
        Me.Label29.Text = "Qty Cess Amt"
        '
        'TxtCessQtyAmt
        '
        Me.TxtCessQtyAmt.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCessQtyAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCessQtyAmt.ListDataSource = Nothing
        Me.TxtCessQtyAmt.ListFormatString = Nothing
        Me.TxtCessQtyAmt.Location = New System.Drawing.Point(250, 242)
        Me.TxtCessQtyAmt.Name = "TxtCessQtyAmt"
        Me.TxtCessQtyAmt.Size = New System.Drawing.Size(45, 22)
        Me.TxtCessQtyAmt.TabIndex = 35
        Me.TxtCessQtyAmt.Text = "0"
        Me.TxtCessQtyAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCessQtyAmt.xCodeColumnName = Nothing
        Me.TxtCessQtyAmt.xCodeValue = Nothing
        Me.TxtCessQtyAmt.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtCessQtyAmt.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtCessQtyAmt.xIsCompulsoryMsg = Nothing
        Me.TxtCessQtyAmt.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtCessQtyAmt.xOnFocusSelectAll = True
        Me.TxtCessQtyAmt.xTextColumnName = Nothing
        Me.TxtCessQtyAmt.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtCessQtyAmt.xWatermarkText = Nothing
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(10, 244)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(65, 16)
        Me.Label28.TabIndex = 32
        Me.Label28.Text = "Cess Amt"
        '
        'TxtCessAmt
        '
        Me.TxtCessAmt.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCessAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCessAmt.ListDataSource = Nothing
        Me.TxtCessAmt.ListFormatString = Nothing
        Me.TxtCessAmt.Location = New System.Drawing.Point(100, 242)
        Me.TxtCessAmt.Name = "TxtCessAmt"
        Me.TxtCessAmt.Size = New System.Drawing.Size(45, 22)
        Me.TxtCessAmt.TabIndex = 33
        Me.TxtCessAmt.Text = "0"
        Me.TxtCessAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCessAmt.xCodeColumnName = Nothing
        Me.TxtCessAmt.xCodeValue = Nothing
        Me.TxtCessAmt.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtCessAmt.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtCessAmt.xIsCompulsoryMsg = Nothing
        Me.TxtCessAmt.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtCessAmt.xOnFocusSelectAll = True
        Me.TxtCessAmt.xTextColumnName = Nothing
        Me.TxtCessAmt.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtCessAmt.xWatermarkText = Nothing
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(160, 216)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(53, 16)
        Me.Label48.TabIndex = 30
        Me.Label48.Text = "Remark"
        '
        'TxtProdRemark
        '
        Me.TxtProdRemark.BackColor = System.Drawing.SystemColors.Window
        Me.TxtProdRemark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtProdRemark.ListDataSource = Nothing
        Me.TxtProdRemark.ListFormatString = Nothing
        Me.TxtProdRemark.Location = New System.Drawing.Point(250, 214)
        Me.TxtProdRemark.Name = "TxtProdRemark"
        Me.TxtProdRemark.Size = New System.Drawing.Size(45, 22)
        Me.TxtProdRemark.TabIndex = 31
        Me.TxtProdRemark.Text = "0"
        Me.TxtProdRemark.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtProdRemark.xCodeColumnName = Nothing
        Me.TxtProdRemark.xCodeValue = Nothing
        Me.TxtProdRemark.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtProdRemark.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtProdRemark.xIsCompulsoryMsg = Nothing
        Me.TxtProdRemark.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtProdRemark.xOnFocusSelectAll = True
        Me.TxtProdRemark.xTextColumnName = Nothing
        Me.TxtProdRemark.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtProdRemark.xWatermarkText = Nothing
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(10, 104)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(62, 16)
        Me.Label47.TabIndex = 12
        Me.Label47.Text = "Sec. Unit"
        '
        'TxtSecUnit
        '
        Me.TxtSecUnit.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSecUnit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSecUnit.ListDataSource = Nothing
        Me.TxtSecUnit.ListFormatString = Nothing
        Me.TxtSecUnit.Location = New System.Drawing.Point(100, 102)
        Me.TxtSecUnit.Name = "TxtSecUnit"
        Me.TxtSecUnit.Size = New System.Drawing.Size(45, 22)
        Me.TxtSecUnit.TabIndex = 13
        Me.TxtSecUnit.Text = "0"
        Me.TxtSecUnit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtSecUnit.xCodeColumnName = Nothing
        Me.TxtSecUnit.xCodeValue = Nothing
        Me.TxtSecUnit.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtSecUnit.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtSecUnit.xIsCompulsoryMsg = Nothing
        Me.TxtSecUnit.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtSecUnit.xOnFocusSelectAll = True
        Me.TxtSecUnit.xTextColumnName = Nothing
        Me.TxtSecUnit.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtSecUnit.xWatermarkText = Nothing
        '
        'TxtDiscAmount
        '
        Me.TxtDiscAmount.BackColor = System.Drawing.SystemColors.Window
        Me.TxtDiscAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDiscAmount.ListDataSource = Nothing
        Me.TxtDiscAmount.ListFormatString = Nothing
        Me.TxtDiscAmount.Location = New System.Drawing.Point(100, 158)
        Me.TxtDiscAmount.Name = "TxtDiscAmount"
        Me.TxtDiscAmount.Size = New System.Drawing.Size(45, 22)
        Me.TxtDiscAmount.TabIndex = 21
        Me.TxtDiscAmount.Text = "0"
        Me.TxtDiscAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDiscAmount.xCodeColumnName = Nothing
        Me.TxtDiscAmount.xCodeValue = Nothing
        Me.TxtDiscAmount.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtDiscAmount.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtDiscAmount.xIsCompulsoryMsg = Nothing
        Me.TxtDiscAmount.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtDiscAmount.xOnFocusSelectAll = True
        Me.TxtDiscAmount.xTextColumnName = Nothing
        Me.TxtDiscAmount.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtDiscAmount.xWatermarkText = Nothing
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(10, 158)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(65, 16)
        Me.Label39.TabIndex = 20
        Me.Label39.Text = "Disc. Amt"
        '
        'TxtSchAmount
        '
        Me.TxtSchAmount.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSchAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSchAmount.ListDataSource = Nothing
        Me.TxtSchAmount.ListFormatString = Nothing
        Me.TxtSchAmount.Location = New System.Drawing.Point(250, 130)
        Me.TxtSchAmount.Name = "TxtSchAmount"
        Me.TxtSchAmount.Size = New System.Drawing.Size(45, 22)
        Me.TxtSchAmount.TabIndex = 19
        Me.TxtSchAmount.Text = "0"
        Me.TxtSchAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtSchAmount.xCodeColumnName = Nothing
        Me.TxtSchAmount.xCodeValue = Nothing
        Me.TxtSchAmount.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtSchAmount.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtSchAmount.xIsCompulsoryMsg = Nothing
        Me.TxtSchAmount.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtSchAmount.xOnFocusSelectAll = True
        Me.TxtSchAmount.xTextColumnName = Nothing
        Me.TxtSchAmount.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtSchAmount.xWatermarkText = Nothing
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(160, 130)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(62, 16)
        Me.Label38.TabIndex = 18
        Me.Label38.Text = "Sch. Amt"
        '
        'TxtProdAmount
        '
        Me.TxtProdAmount.BackColor = System.Drawing.SystemColors.Window
        Me.TxtProdAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtProdAmount.ListDataSource = Nothing
        Me.TxtProdAmount.ListFormatString = Nothing
        Me.TxtProdAmount.Location = New System.Drawing.Point(100, 214)
        Me.TxtProdAmount.Name = "TxtProdAmount"
        Me.TxtProdAmount.Size = New System.Drawing.Size(45, 22)
        Me.TxtProdAmount.TabIndex = 29
        Me.TxtProdAmount.Text = "0"
        Me.TxtProdAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtProdAmount.xCodeColumnName = Nothing
        Me.TxtProdAmount.xCodeValue = Nothing
        Me.TxtProdAmount.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtProdAmount.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtProdAmount.xIsCompulsoryMsg = Nothing
        Me.TxtProdAmount.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtProdAmount.xOnFocusSelectAll = True
        Me.TxtProdAmount.xTextColumnName = Nothing
        Me.TxtProdAmount.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtProdAmount.xWatermarkText = Nothing
        '
        'TxtRate
        '
        Me.TxtRate.BackColor = System.Drawing.SystemColors.Window
        Me.TxtRate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtRate.ListDataSource = Nothing
        Me.TxtRate.ListFormatString = Nothing
        Me.TxtRate.Location = New System.Drawing.Point(100, 130)
        Me.TxtRate.Name = "TxtRate"
        Me.TxtRate.Size = New System.Drawing.Size(45, 22)
        Me.TxtRate.TabIndex = 17
        Me.TxtRate.Text = "0"
        Me.TxtRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtRate.xCodeColumnName = Nothing
        Me.TxtRate.xCodeValue = Nothing
        Me.TxtRate.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtRate.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtRate.xIsCompulsoryMsg = Nothing
        Me.TxtRate.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtRate.xOnFocusSelectAll = True
        Me.TxtRate.xTextColumnName = Nothing
        Me.TxtRate.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtRate.xWatermarkText = Nothing
        '
        'TxtQuantity
        '
        Me.TxtQuantity.BackColor = System.Drawing.SystemColors.Window
        Me.TxtQuantity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtQuantity.ListDataSource = Nothing
        Me.TxtQuantity.ListFormatString = Nothing
        Me.TxtQuantity.Location = New System.Drawing.Point(250, 102)
        Me.TxtQuantity.Name = "TxtQuantity"
        Me.TxtQuantity.Size = New System.Drawing.Size(45, 22)
        Me.TxtQuantity.TabIndex = 15
        Me.TxtQuantity.Text = "0"
        Me.TxtQuantity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtQuantity.xCodeColumnName = Nothing
        Me.TxtQuantity.xCodeValue = Nothing
        Me.TxtQuantity.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtQuantity.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtQuantity.xIsCompulsoryMsg = Nothing
        Me.TxtQuantity.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtQuantity.xOnFocusSelectAll = True
        Me.TxtQuantity.xTextColumnName = Nothing
        Me.TxtQuantity.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtQuantity.xWatermarkText = Nothing
        '
        'TxtSGST
        '
        Me.TxtSGST.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSGST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSGST.ListDataSource = Nothing
        Me.TxtSGST.ListFormatString = Nothing
        Me.TxtSGST.Location = New System.Drawing.Point(250, 186)
        Me.TxtSGST.Name = "TxtSGST"
        Me.TxtSGST.Size = New System.Drawing.Size(45, 22)
        Me.TxtSGST.TabIndex = 27
        Me.TxtSGST.Text = "0"
        Me.TxtSGST.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtSGST.xCodeColumnName = Nothing
        Me.TxtSGST.xCodeValue = Nothing
        Me.TxtSGST.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtSGST.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtSGST.xIsCompulsoryMsg = Nothing
        Me.TxtSGST.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtSGST.xOnFocusSelectAll = True
        Me.TxtSGST.xTextColumnName = Nothing
        Me.TxtSGST.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtSGST.xWatermarkText = Nothing
        '
        'TxtCGST
        '
        Me.TxtCGST.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCGST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCGST.ListDataSource = Nothing
        Me.TxtCGST.ListFormatString = Nothing
        Me.TxtCGST.Location = New System.Drawing.Point(100, 186)
        Me.TxtCGST.Name = "TxtCGST"
        Me.TxtCGST.Size = New System.Drawing.Size(45, 22)
        Me.TxtCGST.TabIndex = 25
        Me.TxtCGST.Text = "0"
        Me.TxtCGST.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCGST.xCodeColumnName = Nothing
        Me.TxtCGST.xCodeValue = Nothing
        Me.TxtCGST.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtCGST.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtCGST.xIsCompulsoryMsg = Nothing
        Me.TxtCGST.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtCGST.xOnFocusSelectAll = True
        Me.TxtCGST.xTextColumnName = Nothing
        Me.TxtCGST.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtCGST.xWatermarkText = Nothing
        '
        'TxtIGST
        '
        Me.TxtIGST.BackColor = System.Drawing.SystemColors.Window
        Me.TxtIGST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtIGST.ListDataSource = Nothing
        Me.TxtIGST.ListFormatString = Nothing
        Me.TxtIGST.Location = New System.Drawing.Point(250, 158)
        Me.TxtIGST.Name = "TxtIGST"
        Me.TxtIGST.Size = New System.Drawing.Size(45, 22)
        Me.TxtIGST.TabIndex = 23
        Me.TxtIGST.Text = "0"
        Me.TxtIGST.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtIGST.xCodeColumnName = Nothing
        Me.TxtIGST.xCodeValue = Nothing
        Me.TxtIGST.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtIGST.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtIGST.xIsCompulsoryMsg = Nothing
        Me.TxtIGST.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtIGST.xOnFocusSelectAll = True
        Me.TxtIGST.xTextColumnName = Nothing
        Me.TxtIGST.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtIGST.xWatermarkText = Nothing
        '
        'TxtGSTPer
        '
        Me.TxtGSTPer.BackColor = System.Drawing.SystemColors.Window
        Me.TxtGSTPer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtGSTPer.ListDataSource = Nothing
        Me.TxtGSTPer.ListFormatString = Nothing
        Me.TxtGSTPer.Location = New System.Drawing.Point(250, 46)
        Me.TxtGSTPer.Name = "TxtGSTPer"
        Me.TxtGSTPer.Size = New System.Drawing.Size(45, 22)
        Me.TxtGSTPer.TabIndex = 7
        Me.TxtGSTPer.Text = "0"
        Me.TxtGSTPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtGSTPer.xCodeColumnName = Nothing
        Me.TxtGSTPer.xCodeValue = Nothing
        Me.TxtGSTPer.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtGSTPer.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtGSTPer.xIsCompulsoryMsg = Nothing
        Me.TxtGSTPer.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtGSTPer.xOnFocusSelectAll = True
        Me.TxtGSTPer.xTextColumnName = Nothing
        Me.TxtGSTPer.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtGSTPer.xWatermarkText = Nothing
        '
        'TxtHSNCode
        '
        Me.TxtHSNCode.BackColor = System.Drawing.SystemColors.Window
        Me.TxtHSNCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtHSNCode.ListDataSource = Nothing
        Me.TxtHSNCode.ListFormatString = Nothing
        Me.TxtHSNCode.Location = New System.Drawing.Point(100, 46)
        Me.TxtHSNCode.Name = "TxtHSNCode"
        Me.TxtHSNCode.Size = New System.Drawing.Size(45, 22)
        Me.TxtHSNCode.TabIndex = 5
        Me.TxtHSNCode.Text = "0"
        Me.TxtHSNCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtHSNCode.xCodeColumnName = Nothing
        Me.TxtHSNCode.xCodeValue = Nothing
        Me.TxtHSNCode.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtHSNCode.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtHSNCode.xIsCompulsoryMsg = Nothing
        Me.TxtHSNCode.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtHSNCode.xOnFocusSelectAll = True
        Me.TxtHSNCode.xTextColumnName = Nothing
        Me.TxtHSNCode.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtHSNCode.xWatermarkText = Nothing
        '
        'TxtProdAlias
        '
        Me.TxtProdAlias.BackColor = System.Drawing.SystemColors.Window
        Me.TxtProdAlias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtProdAlias.ListDataSource = Nothing
        Me.TxtProdAlias.ListFormatString = Nothing
        Me.TxtProdAlias.Location = New System.Drawing.Point(250, 18)
        Me.TxtProdAlias.Name = "TxtProdAlias"
        Me.TxtProdAlias.Size = New System.Drawing.Size(45, 22)
        Me.TxtProdAlias.TabIndex = 3
        Me.TxtProdAlias.Text = "0"
        Me.TxtProdAlias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtProdAlias.xCodeColumnName = Nothing
        Me.TxtProdAlias.xCodeValue = Nothing
        Me.TxtProdAlias.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtProdAlias.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtProdAlias.xIsCompulsoryMsg = Nothing
        Me.TxtProdAlias.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtProdAlias.xOnFocusSelectAll = True
        Me.TxtProdAlias.xTextColumnName = Nothing
        Me.TxtProdAlias.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtProdAlias.xWatermarkText = Nothing
        '
        'TxtProdName
        '
        Me.TxtProdName.BackColor = System.Drawing.SystemColors.Window
        Me.TxtProdName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtProdName.ListDataSource = Nothing
        Me.TxtProdName.ListFormatString = Nothing
        Me.TxtProdName.Location = New System.Drawing.Point(100, 18)
        Me.TxtProdName.Name = "TxtProdName"
        Me.TxtProdName.Size = New System.Drawing.Size(45, 22)
        Me.TxtProdName.TabIndex = 1
        Me.TxtProdName.Text = "0"
        Me.TxtProdName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtProdName.xCodeColumnName = Nothing
        Me.TxtProdName.xCodeValue = Nothing
        Me.TxtProdName.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtProdName.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtProdName.xIsCompulsoryMsg = Nothing
        Me.TxtProdName.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtProdName.xOnFocusSelectAll = True
        Me.TxtProdName.xTextColumnName = Nothing
        Me.TxtProdName.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtProdName.xWatermarkText = Nothing
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(160, 46)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(50, 16)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "GST %"
        '
        'label20
        '
        Me.label20.AutoSize = True
        Me.label20.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label20.Location = New System.Drawing.Point(10, 18)
        Me.label20.Name = "label20"
        Me.label20.Size = New System.Drawing.Size(42, 16)
        Me.label20.TabIndex = 0
        Me.label20.Text = "Name"
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label7.Location = New System.Drawing.Point(10, 130)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(35, 16)
        Me.label7.TabIndex = 16
        Me.label7.Text = "Rate"
        '
        'label19
        '
        Me.label19.AutoSize = True
        Me.label19.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label19.Location = New System.Drawing.Point(160, 102)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(57, 16)
        Me.label19.TabIndex = 14
        Me.label19.Text = "Quantity"
        '
        'label22
        '
        Me.label22.AutoSize = True
        Me.label22.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label22.Location = New System.Drawing.Point(10, 214)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(83, 16)
        Me.label22.TabIndex = 28
        Me.label22.Text = "Ass. Amount"
        '
        'label21
        '
        Me.label21.AutoSize = True
        Me.label21.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label21.Location = New System.Drawing.Point(10, 46)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(69, 16)
        Me.label21.TabIndex = 4
        Me.label21.Text = "HSN Code"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(160, 18)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(37, 16)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Alias"
        '
        'label25
        '
        Me.label25.AutoSize = True
        Me.label25.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label25.Location = New System.Drawing.Point(160, 158)
        Me.label25.Name = "label25"
        Me.label25.Size = New System.Drawing.Size(64, 16)
        Me.label25.TabIndex = 22
        Me.label25.Text = "IGST Amt"
        '
        'label24
        '
        Me.label24.AutoSize = True
        Me.label24.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label24.Location = New System.Drawing.Point(10, 186)
        Me.label24.Name = "label24"
        Me.label24.Size = New System.Drawing.Size(70, 16)
        Me.label24.TabIndex = 24
        Me.label24.Text = "CGST Amt"
        '
        'label26
        '
        Me.label26.AutoSize = True
        Me.label26.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label26.Location = New System.Drawing.Point(160, 186)
        Me.label26.Name = "label26"
        Me.label26.Size = New System.Drawing.Size(70, 16)
        Me.label26.TabIndex = 26
        Me.label26.Text = "SGST Amt"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TxtPrState)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.TxtPrCategory)
        Me.GroupBox2.Controls.Add(Me.TxtPrType)
        Me.GroupBox2.Controls.Add(Me.Label46)
        Me.GroupBox2.Controls.Add(Me.Label45)
        Me.GroupBox2.Controls.Add(Me.TxtPrSalesman)
        Me.GroupBox2.Controls.Add(Me.Label44)
        Me.GroupBox2.Controls.Add(Me.TxtPrMobile)
        Me.GroupBox2.Controls.Add(Me.TxtPrGSTIN)
        Me.GroupBox2.Controls.Add(Me.TxtPrArea)
        Me.GroupBox2.Controls.Add(Me.TxtPrCity)
        Me.GroupBox2.Controls.Add(Me.TxtPrAddress)
        Me.GroupBox2.Controls.Add(Me.TxtPrAlias)
        Me.GroupBox2.Controls.Add(Me.TxtPrName)
        Me.GroupBox2.Controls.Add(Me.Label35)
        Me.GroupBox2.Controls.Add(Me.label8)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(319, 54)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(310, 244)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Party"
        '
        'TxtPrState
        '
        Me.TxtPrState.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrState.ListDataSource = Nothing
        Me.TxtPrState.ListFormatString = Nothing
        Me.TxtPrState.Location = New System.Drawing.Point(100, 158)
        Me.TxtPrState.Name = "TxtPrState"
        Me.TxtPrState.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrState.TabIndex = 21
        Me.TxtPrState.Text = "0"
        Me.TxtPrState.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrState.xCodeColumnName = Nothing
        Me.TxtPrState.xCodeValue = Nothing
        Me.TxtPrState.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrState.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrState.xIsCompulsoryMsg = Nothing
        Me.TxtPrState.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrState.xOnFocusSelectAll = True
        Me.TxtPrState.xTextColumnName = Nothing
        Me.TxtPrState.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrState.xWatermarkText = Nothing
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(10, 158)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(39, 16)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "State"
        '
        'TxtPrCategory
        '
        Me.TxtPrCategory.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrCategory.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrCategory.ListDataSource = Nothing
        Me.TxtPrCategory.ListFormatString = Nothing
        Me.TxtPrCategory.Location = New System.Drawing.Point(250, 130)
        Me.TxtPrCategory.Name = "TxtPrCategory"
        Me.TxtPrCategory.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrCategory.TabIndex = 19
        Me.TxtPrCategory.Text = "0"
        Me.TxtPrCategory.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrCategory.xCodeColumnName = Nothing
        Me.TxtPrCategory.xCodeValue = Nothing
        Me.TxtPrCategory.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrCategory.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrCategory.xIsCompulsoryMsg = Nothing
        Me.TxtPrCategory.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrCategory.xOnFocusSelectAll = True
        Me.TxtPrCategory.xTextColumnName = Nothing
        Me.TxtPrCategory.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrCategory.xWatermarkText = Nothing
        '
        'TxtPrType
        '
        Me.TxtPrType.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrType.ListDataSource = Nothing
        Me.TxtPrType.ListFormatString = Nothing
        Me.TxtPrType.Location = New System.Drawing.Point(100, 130)
        Me.TxtPrType.Name = "TxtPrType"
        Me.TxtPrType.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrType.TabIndex = 17
        Me.TxtPrType.Text = "0"
        Me.TxtPrType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrType.xCodeColumnName = Nothing
        Me.TxtPrType.xCodeValue = Nothing
        Me.TxtPrType.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrType.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrType.xIsCompulsoryMsg = Nothing
        Me.TxtPrType.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrType.xOnFocusSelectAll = True
        Me.TxtPrType.xTextColumnName = Nothing
        Me.TxtPrType.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrType.xWatermarkText = Nothing
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(160, 132)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(60, 16)
        Me.Label46.TabIndex = 18
        Me.Label46.Text = "Category"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(10, 132)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(35, 16)
        Me.Label45.TabIndex = 16
        Me.Label45.Text = "Type"
        '
        'TxtPrSalesman
        '
        Me.TxtPrSalesman.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrSalesman.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrSalesman.ListDataSource = Nothing
        Me.TxtPrSalesman.ListFormatString = Nothing
        Me.TxtPrSalesman.Location = New System.Drawing.Point(250, 102)
        Me.TxtPrSalesman.Name = "TxtPrSalesman"
        Me.TxtPrSalesman.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrSalesman.TabIndex = 15
        Me.TxtPrSalesman.Text = "0"
        Me.TxtPrSalesman.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrSalesman.xCodeColumnName = Nothing
        Me.TxtPrSalesman.xCodeValue = Nothing
        Me.TxtPrSalesman.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrSalesman.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrSalesman.xIsCompulsoryMsg = Nothing
        Me.TxtPrSalesman.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrSalesman.xOnFocusSelectAll = True
        Me.TxtPrSalesman.xTextColumnName = Nothing
        Me.TxtPrSalesman.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrSalesman.xWatermarkText = Nothing
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(160, 102)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(66, 16)
        Me.Label44.TabIndex = 14
        Me.Label44.Text = "Salesman"
        '
        'TxtPrMobile
        '
        Me.TxtPrMobile.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrMobile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrMobile.ListDataSource = Nothing
        Me.TxtPrMobile.ListFormatString = Nothing
        Me.TxtPrMobile.Location = New System.Drawing.Point(250, 74)
        Me.TxtPrMobile.Name = "TxtPrMobile"
        Me.TxtPrMobile.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrMobile.TabIndex = 11
        Me.TxtPrMobile.Text = "0"
        Me.TxtPrMobile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrMobile.xCodeColumnName = Nothing
        Me.TxtPrMobile.xCodeValue = Nothing
        Me.TxtPrMobile.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrMobile.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrMobile.xIsCompulsoryMsg = Nothing
        Me.TxtPrMobile.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrMobile.xOnFocusSelectAll = True
        Me.TxtPrMobile.xTextColumnName = Nothing
        Me.TxtPrMobile.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrMobile.xWatermarkText = Nothing
        '
        'TxtPrGSTIN
        '
        Me.TxtPrGSTIN.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrGSTIN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrGSTIN.ListDataSource = Nothing
        Me.TxtPrGSTIN.ListFormatString = Nothing
        Me.TxtPrGSTIN.Location = New System.Drawing.Point(100, 102)
        Me.TxtPrGSTIN.Name = "TxtPrGSTIN"
        Me.TxtPrGSTIN.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrGSTIN.TabIndex = 13
        Me.TxtPrGSTIN.Text = "0"
        Me.TxtPrGSTIN.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrGSTIN.xCodeColumnName = Nothing
        Me.TxtPrGSTIN.xCodeValue = Nothing
        Me.TxtPrGSTIN.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrGSTIN.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrGSTIN.xIsCompulsoryMsg = Nothing
        Me.TxtPrGSTIN.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrGSTIN.xOnFocusSelectAll = True
        Me.TxtPrGSTIN.xTextColumnName = Nothing
        Me.TxtPrGSTIN.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrGSTIN.xWatermarkText = Nothing
        '
        'TxtPrArea
        '
        Me.TxtPrArea.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrArea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrArea.ListDataSource = Nothing
        Me.TxtPrArea.ListFormatString = Nothing
        Me.TxtPrArea.Location = New System.Drawing.Point(100, 74)
        Me.TxtPrArea.Name = "TxtPrArea"
        Me.TxtPrArea.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrArea.TabIndex = 9
        Me.TxtPrArea.Text = "0"
        Me.TxtPrArea.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrArea.xCodeColumnName = Nothing
        Me.TxtPrArea.xCodeValue = Nothing
        Me.TxtPrArea.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrArea.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrArea.xIsCompulsoryMsg = Nothing
        Me.TxtPrArea.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrArea.xOnFocusSelectAll = True
        Me.TxtPrArea.xTextColumnName = Nothing
        Me.TxtPrArea.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrArea.xWatermarkText = Nothing
        '
        'TxtPrCity
        '
        Me.TxtPrCity.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrCity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrCity.ListDataSource = Nothing
        Me.TxtPrCity.ListFormatString = Nothing
        Me.TxtPrCity.Location = New System.Drawing.Point(250, 46)
        Me.TxtPrCity.Name = "TxtPrCity"
        Me.TxtPrCity.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrCity.TabIndex = 7
        Me.TxtPrCity.Text = "0"
        Me.TxtPrCity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrCity.xCodeColumnName = Nothing
        Me.TxtPrCity.xCodeValue = Nothing
        Me.TxtPrCity.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrCity.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrCity.xIsCompulsoryMsg = Nothing
        Me.TxtPrCity.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrCity.xOnFocusSelectAll = True
        Me.TxtPrCity.xTextColumnName = Nothing
        Me.TxtPrCity.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrCity.xWatermarkText = Nothing
        '
        'TxtPrAddress
        '
        Me.TxtPrAddress.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrAddress.ListDataSource = Nothing
        Me.TxtPrAddress.ListFormatString = Nothing
        Me.TxtPrAddress.Location = New System.Drawing.Point(100, 46)
        Me.TxtPrAddress.Name = "TxtPrAddress"
        Me.TxtPrAddress.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrAddress.TabIndex = 5
        Me.TxtPrAddress.Text = "0"
        Me.TxtPrAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrAddress.xCodeColumnName = Nothing
        Me.TxtPrAddress.xCodeValue = Nothing
        Me.TxtPrAddress.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrAddress.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrAddress.xIsCompulsoryMsg = Nothing
        Me.TxtPrAddress.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrAddress.xOnFocusSelectAll = True
        Me.TxtPrAddress.xTextColumnName = Nothing
        Me.TxtPrAddress.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrAddress.xWatermarkText = Nothing
        '
        'TxtPrAlias
        '
        Me.TxtPrAlias.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrAlias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrAlias.ListDataSource = Nothing
        Me.TxtPrAlias.ListFormatString = Nothing
        Me.TxtPrAlias.Location = New System.Drawing.Point(250, 18)
        Me.TxtPrAlias.Name = "TxtPrAlias"
        Me.TxtPrAlias.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrAlias.TabIndex = 3
        Me.TxtPrAlias.Text = "0"
        Me.TxtPrAlias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrAlias.xCodeColumnName = Nothing
        Me.TxtPrAlias.xCodeValue = Nothing
        Me.TxtPrAlias.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrAlias.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrAlias.xIsCompulsoryMsg = Nothing
        Me.TxtPrAlias.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrAlias.xOnFocusSelectAll = True
        Me.TxtPrAlias.xTextColumnName = Nothing
        Me.TxtPrAlias.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrAlias.xWatermarkText = Nothing
        '
        'TxtPrName
        '
        Me.TxtPrName.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPrName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPrName.ListDataSource = Nothing
        Me.TxtPrName.ListFormatString = Nothing
        Me.TxtPrName.Location = New System.Drawing.Point(100, 18)
        Me.TxtPrName.Name = "TxtPrName"
        Me.TxtPrName.Size = New System.Drawing.Size(45, 22)
        Me.TxtPrName.TabIndex = 1
        Me.TxtPrName.Text = "0"
        Me.TxtPrName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtPrName.xCodeColumnName = Nothing
        Me.TxtPrName.xCodeValue = Nothing
        Me.TxtPrName.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtPrName.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtPrName.xIsCompulsoryMsg = Nothing
        Me.TxtPrName.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtPrName.xOnFocusSelectAll = True
        Me.TxtPrName.xTextColumnName = Nothing
        Me.TxtPrName.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtPrName.xWatermarkText = Nothing
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(160, 74)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(46, 16)
        Me.Label35.TabIndex = 10
        Me.Label35.Text = "Mobile"
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label8.Location = New System.Drawing.Point(10, 18)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(42, 16)
        Me.label8.TabIndex = 0
        Me.label8.Text = "Name"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(160, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 16)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "City"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(10, 46)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 16)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Address"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(10, 102)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(46, 16)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "GSTIN"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(10, 74)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(35, 16)
        Me.Label31.TabIndex = 8
        Me.Label31.Text = "Area"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(160, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(37, 16)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Alias"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtAddExp)
        Me.GroupBox1.Controls.Add(Me.TxtLessExp)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.TxtRemarks)
        Me.GroupBox1.Controls.Add(Me.TxtCashDebit)
        Me.GroupBox1.Controls.Add(Me.TxtDocNo)
        Me.GroupBox1.Controls.Add(Me.TxtDocDate)
        Me.GroupBox1.Controls.Add(Me.TxtVouNo)
        Me.GroupBox1.Controls.Add(Me.TxtVouDate)
        Me.GroupBox1.Controls.Add(Me.label3)
        Me.GroupBox1.Controls.Add(Me.label4)
        Me.GroupBox1.Controls.Add(Me.label5)
        Me.GroupBox1.Controls.Add(Me.label6)
        Me.GroupBox1.Controls.Add(Me.label9)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 54)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(310, 244)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Voucher"
        '
        'TxtAddExp
        '
        Me.TxtAddExp.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAddExp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAddExp.ListDataSource = Nothing
        Me.TxtAddExp.ListFormatString = Nothing
        Me.TxtAddExp.Location = New System.Drawing.Point(250, 102)
        Me.TxtAddExp.Name = "TxtAddExp"
        Me.TxtAddExp.Size = New System.Drawing.Size(45, 22)
        Me.TxtAddExp.TabIndex = 15
        Me.TxtAddExp.Text = "0"
        Me.TxtAddExp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtAddExp.xCodeColumnName = Nothing
        Me.TxtAddExp.xCodeValue = Nothing
        Me.TxtAddExp.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtAddExp.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtAddExp.xIsCompulsoryMsg = Nothing
        Me.TxtAddExp.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtAddExp.xOnFocusSelectAll = True
        Me.TxtAddExp.xTextColumnName = Nothing
        Me.TxtAddExp.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtAddExp.xWatermarkText = Nothing
        '
        'TxtLessExp
        '
        Me.TxtLessExp.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLessExp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtLessExp.ListDataSource = Nothing
        Me.TxtLessExp.ListFormatString = Nothing
        Me.TxtLessExp.Location = New System.Drawing.Point(100, 102)
        Me.TxtLessExp.Name = "TxtLessExp"
        Me.TxtLessExp.Size = New System.Drawing.Size(45, 22)
        Me.TxtLessExp.TabIndex = 13
        Me.TxtLessExp.Text = "0"
        Me.TxtLessExp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtLessExp.xCodeColumnName = Nothing
        Me.TxtLessExp.xCodeValue = Nothing
        Me.TxtLessExp.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtLessExp.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtLessExp.xIsCompulsoryMsg = Nothing
        Me.TxtLessExp.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtLessExp.xOnFocusSelectAll = True
        Me.TxtLessExp.xTextColumnName = Nothing
        Me.TxtLessExp.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtLessExp.xWatermarkText = Nothing
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(10, 102)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(67, 16)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "Less Exp."
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(160, 102)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(62, 16)
        Me.Label27.TabIndex = 14
        Me.Label27.Text = "Add Exp."
        '
        'TxtRemarks
        '
        Me.TxtRemarks.BackColor = System.Drawing.SystemColors.Window
        Me.TxtRemarks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtRemarks.ListDataSource = Nothing
        Me.TxtRemarks.ListFormatString = Nothing
        Me.TxtRemarks.Location = New System.Drawing.Point(250, 74)
        Me.TxtRemarks.Name = "TxtRemarks"
        Me.TxtRemarks.Size = New System.Drawing.Size(45, 22)
        Me.TxtRemarks.TabIndex = 11
        Me.TxtRemarks.Text = "0"
        Me.TxtRemarks.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtRemarks.xCodeColumnName = Nothing
        Me.TxtRemarks.xCodeValue = Nothing
        Me.TxtRemarks.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtRemarks.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtRemarks.xIsCompulsoryMsg = Nothing
        Me.TxtRemarks.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtRemarks.xOnFocusSelectAll = True
        Me.TxtRemarks.xTextColumnName = Nothing
        Me.TxtRemarks.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtRemarks.xWatermarkText = Nothing
        '
        'TxtCashDebit
        '
        Me.TxtCashDebit.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCashDebit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCashDebit.ListDataSource = Nothing
        Me.TxtCashDebit.ListFormatString = Nothing
        Me.TxtCashDebit.Location = New System.Drawing.Point(100, 74)
        Me.TxtCashDebit.Name = "TxtCashDebit"
        Me.TxtCashDebit.Size = New System.Drawing.Size(45, 22)
        Me.TxtCashDebit.TabIndex = 9
        Me.TxtCashDebit.Text = "0"
        Me.TxtCashDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCashDebit.xCodeColumnName = Nothing
        Me.TxtCashDebit.xCodeValue = Nothing
        Me.TxtCashDebit.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtCashDebit.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtCashDebit.xIsCompulsoryMsg = Nothing
        Me.TxtCashDebit.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtCashDebit.xOnFocusSelectAll = True
        Me.TxtCashDebit.xTextColumnName = Nothing
        Me.TxtCashDebit.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtCashDebit.xWatermarkText = Nothing
        '
        'TxtDocNo
        '
        Me.TxtDocNo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtDocNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDocNo.ListDataSource = Nothing
        Me.TxtDocNo.ListFormatString = Nothing
        Me.TxtDocNo.Location = New System.Drawing.Point(250, 46)
        Me.TxtDocNo.Name = "TxtDocNo"
        Me.TxtDocNo.Size = New System.Drawing.Size(45, 22)
        Me.TxtDocNo.TabIndex = 7
        Me.TxtDocNo.Text = "0"
        Me.TxtDocNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDocNo.xCodeColumnName = Nothing
        Me.TxtDocNo.xCodeValue = Nothing
        Me.TxtDocNo.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtDocNo.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtDocNo.xIsCompulsoryMsg = Nothing
        Me.TxtDocNo.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtDocNo.xOnFocusSelectAll = True
        Me.TxtDocNo.xTextColumnName = Nothing
        Me.TxtDocNo.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtDocNo.xWatermarkText = Nothing
        '
        'TxtDocDate
        '
        Me.TxtDocDate.BackColor = System.Drawing.SystemColors.Window
        Me.TxtDocDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDocDate.ListDataSource = Nothing
        Me.TxtDocDate.ListFormatString = Nothing
        Me.TxtDocDate.Location = New System.Drawing.Point(100, 46)
        Me.TxtDocDate.Name = "TxtDocDate"
        Me.TxtDocDate.Size = New System.Drawing.Size(45, 22)
        Me.TxtDocDate.TabIndex = 5
        Me.TxtDocDate.Text = "0"
        Me.TxtDocDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtDocDate.xCodeColumnName = Nothing
        Me.TxtDocDate.xCodeValue = Nothing
        Me.TxtDocDate.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtDocDate.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtDocDate.xIsCompulsoryMsg = Nothing
        Me.TxtDocDate.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtDocDate.xOnFocusSelectAll = True
        Me.TxtDocDate.xTextColumnName = Nothing
        Me.TxtDocDate.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtDocDate.xWatermarkText = Nothing
        '
        'TxtVouNo
        '
        Me.TxtVouNo.BackColor = System.Drawing.SystemColors.Window
        Me.TxtVouNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtVouNo.ListDataSource = Nothing
        Me.TxtVouNo.ListFormatString = Nothing
        Me.TxtVouNo.Location = New System.Drawing.Point(250, 18)
        Me.TxtVouNo.Name = "TxtVouNo"
        Me.TxtVouNo.Size = New System.Drawing.Size(45, 22)
        Me.TxtVouNo.TabIndex = 3
        Me.TxtVouNo.Text = "0"
        Me.TxtVouNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtVouNo.xCodeColumnName = Nothing
        Me.TxtVouNo.xCodeValue = Nothing
        Me.TxtVouNo.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtVouNo.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtVouNo.xIsCompulsoryMsg = Nothing
        Me.TxtVouNo.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtVouNo.xOnFocusSelectAll = True
        Me.TxtVouNo.xTextColumnName = Nothing
        Me.TxtVouNo.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtVouNo.xWatermarkText = Nothing
        '
        'TxtVouDate
        '
        Me.TxtVouDate.BackColor = System.Drawing.SystemColors.Window
        Me.TxtVouDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtVouDate.ListDataSource = Nothing
        Me.TxtVouDate.ListFormatString = Nothing
        Me.TxtVouDate.Location = New System.Drawing.Point(100, 18)
        Me.TxtVouDate.Name = "TxtVouDate"
        Me.TxtVouDate.Size = New System.Drawing.Size(45, 22)
        Me.TxtVouDate.TabIndex = 1
        Me.TxtVouDate.Text = "0"
        Me.TxtVouDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtVouDate.xCodeColumnName = Nothing
        Me.TxtVouDate.xCodeValue = Nothing
        Me.TxtVouDate.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtVouDate.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtVouDate.xIsCompulsoryMsg = Nothing
        Me.TxtVouDate.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtVouDate.xOnFocusSelectAll = True
        Me.TxtVouDate.xTextColumnName = Nothing
        Me.TxtVouDate.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtVouDate.xWatermarkText = Nothing
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.Location = New System.Drawing.Point(10, 18)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(35, 16)
        Me.label3.TabIndex = 0
        Me.label3.Text = "Date"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label4.Location = New System.Drawing.Point(160, 18)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(28, 16)
        Me.label4.TabIndex = 2
        Me.label4.Text = "No."
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label5.Location = New System.Drawing.Point(160, 46)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(55, 16)
        Me.label5.TabIndex = 6
        Me.label5.Text = "Doc No."
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label6.Location = New System.Drawing.Point(10, 46)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(66, 16)
        Me.label6.TabIndex = 4
        Me.label6.Text = "Doc. Date"
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label9.Location = New System.Drawing.Point(10, 74)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(72, 16)
        Me.label9.TabIndex = 8
        Me.label9.Text = "Cash/Debit"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(160, 74)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 16)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Remarks"
        '
        'GrpAdvanceSetting
        '
        Me.GrpAdvanceSetting.Controls.Add(Me.TxtAddExpense)
        Me.GrpAdvanceSetting.Controls.Add(Me.TxtLessExpense)
        Me.GrpAdvanceSetting.Controls.Add(Me.Label13)
        Me.GrpAdvanceSetting.Controls.Add(Me.Label14)
        Me.GrpAdvanceSetting.Controls.Add(Me.CboPartyDupCheckOn)
        Me.GrpAdvanceSetting.Controls.Add(Me.ChkRoundOffBillAmount)
        Me.GrpAdvanceSetting.Controls.Add(Me.ChkAutoAddParty)
        Me.GrpAdvanceSetting.Controls.Add(Me.Label2)
        Me.GrpAdvanceSetting.Controls.Add(Me.CboProductDupCheckOn)
        Me.GrpAdvanceSetting.Controls.Add(Me.ChkAutoAddProd)
        Me.GrpAdvanceSetting.Controls.Add(Me.Label10)
        Me.GrpAdvanceSetting.Location = New System.Drawing.Point(3, 376)
        Me.GrpAdvanceSetting.Name = "GrpAdvanceSetting"
        Me.GrpAdvanceSetting.Size = New System.Drawing.Size(310, 193)
        Me.GrpAdvanceSetting.TabIndex = 8
        Me.GrpAdvanceSetting.TabStop = False
        Me.GrpAdvanceSetting.Visible = False
        '
        'TxtAddExpense
        '
        Me.TxtAddExpense.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAddExpense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAddExpense.ListDataSource = Nothing
        Me.TxtAddExpense.ListFormatString = Nothing
        Me.TxtAddExpense.Location = New System.Drawing.Point(154, 101)
        Me.TxtAddExpense.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtAddExpense.Name = "TxtAddExpense"
        Me.TxtAddExpense.Size = New System.Drawing.Size(141, 22)
        Me.TxtAddExpense.TabIndex = 6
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
        'TxtLessExpense
        '
        Me.TxtLessExpense.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLessExpense.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtLessExpense.ListDataSource = Nothing
        Me.TxtLessExpense.ListFormatString = Nothing
        Me.TxtLessExpense.Location = New System.Drawing.Point(154, 71)
        Me.TxtLessExpense.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtLessExpense.Name = "TxtLessExpense"
        Me.TxtLessExpense.Size = New System.Drawing.Size(141, 22)
        Me.TxtLessExpense.TabIndex = 4
        Me.TxtLessExpense.xCodeColumnName = Nothing
        Me.TxtLessExpense.xCodeValue = Nothing
        Me.TxtLessExpense.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtLessExpense.xInputType = RenraVo.TextBoxEX.InputType.List
        Me.TxtLessExpense.xIsCompulsoryMsg = Nothing
        Me.TxtLessExpense.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtLessExpense.xTextColumnName = Nothing
        Me.TxtLessExpense.xWatermarkColor = System.Drawing.Color.Silver
        Me.TxtLessExpense.xWatermarkText = Nothing
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(6, 101)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(86, 16)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Add Expense"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(6, 71)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(91, 16)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Less Expense"
        '
        'CboPartyDupCheckOn
        '
        Me.CboPartyDupCheckOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboPartyDupCheckOn.FormattingEnabled = True
        Me.CboPartyDupCheckOn.Items.AddRange(New Object() {"Only Party", "Party With City", "Party With Mobile", "Only Mobile"})
        Me.CboPartyDupCheckOn.Location = New System.Drawing.Point(154, 131)
        Me.CboPartyDupCheckOn.Name = "CboPartyDupCheckOn"
        Me.CboPartyDupCheckOn.Size = New System.Drawing.Size(141, 24)
        Me.CboPartyDupCheckOn.TabIndex = 8
        '
        'ChkRoundOffBillAmount
        '
        Me.ChkRoundOffBillAmount.AutoSize = True
        Me.ChkRoundOffBillAmount.Location = New System.Drawing.Point(7, 44)
        Me.ChkRoundOffBillAmount.Name = "ChkRoundOffBillAmount"
        Me.ChkRoundOffBillAmount.Size = New System.Drawing.Size(154, 20)
        Me.ChkRoundOffBillAmount.TabIndex = 2
        Me.ChkRoundOffBillAmount.Text = "Round Off Bill Amount"
        Me.ChkRoundOffBillAmount.UseVisualStyleBackColor = True
        '
        'ChkAutoAddParty
        '
        Me.ChkAutoAddParty.AutoSize = True
        Me.ChkAutoAddParty.Location = New System.Drawing.Point(7, 18)
        Me.ChkAutoAddParty.Name = "ChkAutoAddParty"
        Me.ChkAutoAddParty.Size = New System.Drawing.Size(115, 20)
        Me.ChkAutoAddParty.TabIndex = 0
        Me.ChkAutoAddParty.Text = "Auto Add Party"
        Me.ChkAutoAddParty.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 131)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Party Checking Type"
        '
        'CboProductDupCheckOn
        '
        Me.CboProductDupCheckOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboProductDupCheckOn.FormattingEnabled = True
        Me.CboProductDupCheckOn.Items.AddRange(New Object() {"Product", "Alias"})
        Me.CboProductDupCheckOn.Location = New System.Drawing.Point(154, 161)
        Me.CboProductDupCheckOn.Name = "CboProductDupCheckOn"
        Me.CboProductDupCheckOn.Size = New System.Drawing.Size(141, 24)
        Me.CboProductDupCheckOn.TabIndex = 10
        '
        'ChkAutoAddProd
        '
        Me.ChkAutoAddProd.AutoSize = True
        Me.ChkAutoAddProd.Location = New System.Drawing.Point(154, 18)
        Me.ChkAutoAddProd.Name = "ChkAutoAddProd"
        Me.ChkAutoAddProd.Size = New System.Drawing.Size(129, 20)
        Me.ChkAutoAddProd.TabIndex = 1
        Me.ChkAutoAddProd.Text = "Auto Add Product"
        Me.ChkAutoAddProd.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(4, 161)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(142, 16)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Product Checking Type"
        '
        'BtnCopySetting
        '
        Me.BtnCopySetting.Location = New System.Drawing.Point(12, 5)
        Me.BtnCopySetting.Name = "BtnCopySetting"
        Me.BtnCopySetting.Size = New System.Drawing.Size(92, 25)
        Me.BtnCopySetting.TabIndex = 0
        Me.BtnCopySetting.Text = "Copy &From"
        Me.BtnCopySetting.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(6, 12)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(87, 16)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "Setting Name"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(6, 12)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(102, 16)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Central Bill Type"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(6, 12)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(92, 16)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Local Bill Type"
        '
        'BtnCancelSetting
        '
        Me.BtnCancelSetting.Location = New System.Drawing.Point(219, 5)
        Me.BtnCancelSetting.Name = "BtnCancelSetting"
        Me.BtnCancelSetting.Size = New System.Drawing.Size(75, 25)
        Me.BtnCancelSetting.TabIndex = 2
        Me.BtnCancelSetting.Text = "&Cancel"
        Me.BtnCancelSetting.UseVisualStyleBackColor = True
        '
        'BtnSaveSettings
        '
        Me.BtnSaveSettings.Location = New System.Drawing.Point(124, 5)
        Me.BtnSaveSettings.Name = "BtnSaveSettings"
        Me.BtnSaveSettings.Size = New System.Drawing.Size(75, 25)
        Me.BtnSaveSettings.TabIndex = 1
        Me.BtnSaveSettings.Text = "&Save"
        Me.BtnSaveSettings.UseVisualStyleBackColor = True
        '
        'GrpHeaderField
        '
        Me.GrpHeaderField.Controls.Add(Me.GrdUFHeader)
        Me.GrpHeaderField.Location = New System.Drawing.Point(319, 376)
        Me.GrpHeaderField.Name = "GrpHeaderField"
        Me.GrpHeaderField.Size = New System.Drawing.Size(310, 193)
        Me.GrpHeaderField.TabIndex = 9
        Me.GrpHeaderField.TabStop = False
        Me.GrpHeaderField.Text = "Extra Field Header"
        Me.GrpHeaderField.Visible = False
        '
        'GrdUFHeader
        '
        Me.GrdUFHeader.AllowUserToAddRows = False
        Me.GrdUFHeader.AllowUserToDeleteRows = False
        Me.GrdUFHeader.AllowUserToResizeRows = False
        Me.GrdUFHeader.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdUFHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdUFHeader.Location = New System.Drawing.Point(3, 18)
        Me.GrdUFHeader.Name = "GrdUFHeader"
        Me.GrdUFHeader.RowHeadersVisible = False
        Me.GrdUFHeader.Size = New System.Drawing.Size(304, 172)
        Me.GrdUFHeader.StandardTab = True
        Me.GrdUFHeader.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TxtSettingName)
        Me.Panel1.Controls.Add(Me.Label40)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(310, 45)
        Me.Panel1.TabIndex = 0
        '
        'TxtSettingName
        '
        Me.TxtSettingName.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSettingName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtSettingName.ListDataSource = Nothing
        Me.TxtSettingName.ListFormatString = Nothing
        Me.TxtSettingName.Location = New System.Drawing.Point(100, 12)
        Me.TxtSettingName.MaxLength = 100
        Me.TxtSettingName.Name = "TxtSettingName"
        Me.TxtSettingName.Size = New System.Drawing.Size(195, 22)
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
        'TabPSalesPurcSet
        '
        Me.TabPSalesPurcSet.AutoSize = True
        Me.TabPSalesPurcSet.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TabPSalesPurcSet.ColumnCount = 3
        Me.TabPSalesPurcSet.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TabPSalesPurcSet.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TabPSalesPurcSet.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TabPSalesPurcSet.Controls.Add(Me.Panel2, 2, 0)
        Me.TabPSalesPurcSet.Controls.Add(Me.GrpHeaderField, 1, 3)
        Me.TabPSalesPurcSet.Controls.Add(Me.Panel4, 1, 0)
        Me.TabPSalesPurcSet.Controls.Add(Me.GrpAdvanceSetting, 0, 3)
        Me.TabPSalesPurcSet.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TabPSalesPurcSet.Controls.Add(Me.GroupBox2, 1, 1)
        Me.TabPSalesPurcSet.Controls.Add(Me.GroupBox3, 2, 1)
        Me.TabPSalesPurcSet.Controls.Add(Me.Panel1, 0, 0)
        Me.TabPSalesPurcSet.Controls.Add(Me.ChkAdvanceSetting, 0, 2)
        Me.TabPSalesPurcSet.Controls.Add(Me.Panel3, 2, 2)
        Me.TabPSalesPurcSet.Controls.Add(Me.GrpMiddleField, 2, 3)
        Me.TabPSalesPurcSet.Location = New System.Drawing.Point(6, 6)
        Me.TabPSalesPurcSet.Name = "TabPSalesPurcSet"
        Me.TabPSalesPurcSet.RowCount = 4
        Me.TabPSalesPurcSet.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TabPSalesPurcSet.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TabPSalesPurcSet.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TabPSalesPurcSet.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TabPSalesPurcSet.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TabPSalesPurcSet.Size = New System.Drawing.Size(948, 572)
        Me.TabPSalesPurcSet.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label34)
        Me.Panel2.Controls.Add(Me.TxtBillTypeCentral)
        Me.Panel2.Location = New System.Drawing.Point(635, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(310, 45)
        Me.Panel2.TabIndex = 2
        '
        'TxtBillTypeCentral
        '
        Me.TxtBillTypeCentral.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeCentral.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBillTypeCentral.ListDataSource = Nothing
        Me.TxtBillTypeCentral.ListFormatString = Nothing
        Me.TxtBillTypeCentral.Location = New System.Drawing.Point(114, 12)
        Me.TxtBillTypeCentral.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtBillTypeCentral.Name = "TxtBillTypeCentral"
        Me.TxtBillTypeCentral.Size = New System.Drawing.Size(181, 22)
        Me.TxtBillTypeCentral.TabIndex = 1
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
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label33)
        Me.Panel4.Controls.Add(Me.TxtBillTypeLocal)
        Me.Panel4.Location = New System.Drawing.Point(319, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(310, 45)
        Me.Panel4.TabIndex = 1
        '
        'TxtBillTypeLocal
        '
        Me.TxtBillTypeLocal.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeLocal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBillTypeLocal.ListDataSource = Nothing
        Me.TxtBillTypeLocal.ListFormatString = Nothing
        Me.TxtBillTypeLocal.Location = New System.Drawing.Point(104, 12)
        Me.TxtBillTypeLocal.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtBillTypeLocal.Name = "TxtBillTypeLocal"
        Me.TxtBillTypeLocal.Size = New System.Drawing.Size(191, 22)
        Me.TxtBillTypeLocal.TabIndex = 1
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
        'ChkAdvanceSetting
        '
        Me.ChkAdvanceSetting.AutoSize = True
        Me.ChkAdvanceSetting.Location = New System.Drawing.Point(3, 333)
        Me.ChkAdvanceSetting.Name = "ChkAdvanceSetting"
        Me.ChkAdvanceSetting.Size = New System.Drawing.Size(121, 20)
        Me.ChkAdvanceSetting.TabIndex = 6
        Me.ChkAdvanceSetting.Text = "Advance Setting"
        Me.ChkAdvanceSetting.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.BtnSaveSettings)
        Me.Panel3.Controls.Add(Me.BtnCopySetting)
        Me.Panel3.Controls.Add(Me.BtnCancelSetting)
        Me.Panel3.Location = New System.Drawing.Point(635, 333)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(310, 37)
        Me.Panel3.TabIndex = 7
        '
        'GrpMiddleField
        '
        Me.GrpMiddleField.Controls.Add(Me.GrdUFMiddle)
        Me.GrpMiddleField.Location = New System.Drawing.Point(635, 376)
        Me.GrpMiddleField.Name = "GrpMiddleField"
        Me.GrpMiddleField.Size = New System.Drawing.Size(310, 193)
        Me.GrpMiddleField.TabIndex = 10
        Me.GrpMiddleField.TabStop = False
        Me.GrpMiddleField.Text = "Extra Field Middle"
        Me.GrpMiddleField.Visible = False
        '
        'GrdUFMiddle
        '
        Me.GrdUFMiddle.AllowUserToAddRows = False
        Me.GrdUFMiddle.AllowUserToDeleteRows = False
        Me.GrdUFMiddle.AllowUserToResizeRows = False
        Me.GrdUFMiddle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdUFMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdUFMiddle.Location = New System.Drawing.Point(3, 18)
        Me.GrdUFMiddle.Name = "GrdUFMiddle"
        Me.GrdUFMiddle.RowHeadersVisible = False
        Me.GrdUFMiddle.Size = New System.Drawing.Size(304, 172)
        Me.GrdUFMiddle.StandardTab = True
        Me.GrdUFMiddle.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(962, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(12, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "."
        Me.Label1.Visible = False
        '
        'TxtCessPer
        '
        Me.TxtCessPer.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCessPer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCessPer.ListDataSource = Nothing
        Me.TxtCessPer.ListFormatString = Nothing
        Me.TxtCessPer.Location = New System.Drawing.Point(100, 74)
        Me.TxtCessPer.Name = "TxtCessPer"
        Me.TxtCessPer.Size = New System.Drawing.Size(45, 22)
        Me.TxtCessPer.TabIndex = 9
        Me.TxtCessPer.Text = "0"
        Me.TxtCessPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCessPer.xCodeColumnName = Nothing
        Me.TxtCessPer.xCodeValue = Nothing
        Me.TxtCessPer.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtCessPer.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtCessPer.xIsCompulsoryMsg = Nothing
        Me.TxtCessPer.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtCessPer.xOnFocusSelectAll = True
        Me.TxtCessPer.xTextColumnName = Nothing
        Me.TxtCessPer.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtCessPer.xWatermarkText = Nothing
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(10, 74)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(54, 16)
        Me.Label30.TabIndex = 8
        Me.Label30.Text = "Cess %"
        '
        'TxtCessQty
        '
        Me.TxtCessQty.BackColor = System.Drawing.SystemColors.Window
        Me.TxtCessQty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCessQty.ListDataSource = Nothing
        Me.TxtCessQty.ListFormatString = Nothing
        Me.TxtCessQty.Location = New System.Drawing.Point(250, 74)
        Me.TxtCessQty.Name = "TxtCessQty"
        Me.TxtCessQty.Size = New System.Drawing.Size(45, 22)
        Me.TxtCessQty.TabIndex = 11
        Me.TxtCessQty.Text = "0"
        Me.TxtCessQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtCessQty.xCodeColumnName = Nothing
        Me.TxtCessQty.xCodeValue = Nothing
        Me.TxtCessQty.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtCessQty.xInputType = RenraVo.TextBoxEX.InputType.IntegerOnly
        Me.TxtCessQty.xIsCompulsoryMsg = Nothing
        Me.TxtCessQty.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtCessQty.xOnFocusSelectAll = True
        Me.TxtCessQty.xTextColumnName = Nothing
        Me.TxtCessQty.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtCessQty.xWatermarkText = Nothing
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(160, 74)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(71, 16)
        Me.Label37.TabIndex = 10
        Me.Label37.Text = "Cess / Qty"
        '
        'ObvezaXLImpSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(971, 592)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TabPSalesPurcSet)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ObvezaXLImpSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ObvezaXLImpSet"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GrpAdvanceSetting.ResumeLayout(False)
        Me.GrpAdvanceSetting.PerformLayout()
        Me.GrpHeaderField.ResumeLayout(False)
        CType(Me.GrdUFHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPSalesPurcSet.ResumeLayout(False)
        Me.TabPSalesPurcSet.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.GrpMiddleField.ResumeLayout(False)
        CType(Me.GrdUFMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GrpAdvanceSetting As System.Windows.Forms.GroupBox
    Friend WithEvents ChkRoundOffBillAmount As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAutoAddParty As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAutoAddProd As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtDiscAmount As RenraVo.TextBoxEX
    Private WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TxtSchAmount As RenraVo.TextBoxEX
    Private WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TxtProdAmount As RenraVo.TextBoxEX
    Friend WithEvents TxtRate As RenraVo.TextBoxEX
    Friend WithEvents TxtQuantity As RenraVo.TextBoxEX
    Friend WithEvents TxtSGST As RenraVo.TextBoxEX
    Friend WithEvents TxtCGST As RenraVo.TextBoxEX
    Friend WithEvents TxtIGST As RenraVo.TextBoxEX
    Friend WithEvents TxtGSTPer As RenraVo.TextBoxEX
    Friend WithEvents TxtHSNCode As RenraVo.TextBoxEX
    Friend WithEvents TxtProdAlias As RenraVo.TextBoxEX
    Friend WithEvents TxtProdName As RenraVo.TextBoxEX
    Private WithEvents Label36 As System.Windows.Forms.Label
    Private WithEvents label20 As System.Windows.Forms.Label
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents label22 As System.Windows.Forms.Label
    Private WithEvents label21 As System.Windows.Forms.Label
    Private WithEvents Label32 As System.Windows.Forms.Label
    Private WithEvents label25 As System.Windows.Forms.Label
    Private WithEvents label24 As System.Windows.Forms.Label
    Private WithEvents label26 As System.Windows.Forms.Label
    Private WithEvents label19 As System.Windows.Forms.Label
    Friend WithEvents CboPartyDupCheckOn As System.Windows.Forms.ComboBox
    Friend WithEvents BtnCopySetting As System.Windows.Forms.Button
    Private WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TxtSettingName As RenraVo.TextBoxEX
    Friend WithEvents TxtBillTypeCentral As RenraVo.TextBoxEX
    Friend WithEvents CboProductDupCheckOn As System.Windows.Forms.ComboBox
    Friend WithEvents TxtBillTypeLocal As RenraVo.TextBoxEX
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents Label34 As System.Windows.Forms.Label
    Private WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents BtnCancelSetting As System.Windows.Forms.Button
    Friend WithEvents BtnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents GrpHeaderField As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtPrMobile As RenraVo.TextBoxEX
    Friend WithEvents TxtPrGSTIN As RenraVo.TextBoxEX
    Friend WithEvents TxtPrArea As RenraVo.TextBoxEX
    Friend WithEvents TxtPrCity As RenraVo.TextBoxEX
    Friend WithEvents TxtPrAddress As RenraVo.TextBoxEX
    Friend WithEvents TxtPrAlias As RenraVo.TextBoxEX
    Friend WithEvents TxtPrName As RenraVo.TextBoxEX
    Private WithEvents Label35 As System.Windows.Forms.Label
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents Label12 As System.Windows.Forms.Label
    Private WithEvents Label15 As System.Windows.Forms.Label
    Private WithEvents Label31 As System.Windows.Forms.Label
    Private WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtRemarks As RenraVo.TextBoxEX
    Friend WithEvents TxtCashDebit As RenraVo.TextBoxEX
    Friend WithEvents TxtDocNo As RenraVo.TextBoxEX
    Friend WithEvents TxtDocDate As RenraVo.TextBoxEX
    Friend WithEvents TxtVouNo As RenraVo.TextBoxEX
    Friend WithEvents TxtVouDate As RenraVo.TextBoxEX
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabPSalesPurcSet As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ChkAdvanceSetting As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtPrCategory As RenraVo.TextBoxEX
    Friend WithEvents TxtPrType As RenraVo.TextBoxEX
    Private WithEvents Label46 As System.Windows.Forms.Label
    Private WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents TxtPrSalesman As RenraVo.TextBoxEX
    Private WithEvents Label44 As System.Windows.Forms.Label
    Private WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TxtSecUnit As RenraVo.TextBoxEX
    Private WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TxtProdRemark As RenraVo.TextBoxEX
    Friend WithEvents GrpMiddleField As System.Windows.Forms.GroupBox
    Friend WithEvents GrdUFHeader As System.Windows.Forms.DataGridView
    Friend WithEvents GrdUFMiddle As System.Windows.Forms.DataGridView
    Private WithEvents Label13 As System.Windows.Forms.Label
    Private WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtLessExpense As RenraVo.TextBoxEX
    Friend WithEvents TxtAddExpense As RenraVo.TextBoxEX
    Friend WithEvents TxtPrState As RenraVo.TextBoxEX
    Private WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TxtAddExp As RenraVo.TextBoxEX
    Friend WithEvents TxtLessExp As RenraVo.TextBoxEX
    Private WithEvents Label23 As System.Windows.Forms.Label
    Private WithEvents Label27 As System.Windows.Forms.Label
    Private WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TxtCessAmt As RenraVo.TextBoxEX
    Private WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TxtCessQtyAmt As RenraVo.TextBoxEX
    Friend WithEvents TxtCessQty As RenraVo.TextBoxEX
    Private WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TxtCessPer As RenraVo.TextBoxEX
    Private WithEvents Label30 As System.Windows.Forms.Label
End Class
