Imports System.io
Imports System.Data
Imports System.Data.OleDb
Imports System.io.Path
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form
    Implements ObvezaImport

    ''' <summary>
    ''' Controls exist only after InitializeComponent runs, so any setup that uses them must come
    ''' after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed if disposing the component
        ' list throws.
        Try
            ' InitializeComponent never assigns components, so it stays Nothing and this branch is
            ' skipped. When disposing is False, as on the finalizer path, other managed objects
            ' must not be touched.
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
        Me.LblExcelFilePath = New System.Windows.Forms.Label()
        Me.LblListSetting = New System.Windows.Forms.Label()
        Me.BtnDisplay = New System.Windows.Forms.Button()
        Me.BtnSelectFile = New System.Windows.Forms.Button()
        Me.BtnValidate = New System.Windows.Forms.Button()
        Me.BtnSaveEntry = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnTransImpSamp = New System.Windows.Forms.Button()
        Me.LblBillTypeCentral = New System.Windows.Forms.Label()
        Me.LblBillTypeLocal = New System.Windows.Forms.Label()
        Me.GrdDisplay = New System.Windows.Forms.DataGridView()
        Me.BtnExportErrorList = New System.Windows.Forms.Button()
        Me.LblHeader = New System.Windows.Forms.Label()
        Me.BtnWebClose = New System.Windows.Forms.Button()
        Me.BtnWebSave = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtBillTypeCentral = New TextBoxEX()
        Me.TxtBillTypeLocal = New TextBoxEX()
        Me.TxtListSetting = New TextBoxEX()
        CType(Me.GrdDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblExcelFilePath
        '
        Me.LblExcelFilePath.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.LblExcelFilePath, 3)
        Me.LblExcelFilePath.Location = New System.Drawing.Point(133, 30)
        Me.LblExcelFilePath.Name = "LblExcelFilePath"
        Me.LblExcelFilePath.Size = New System.Drawing.Size(104, 16)
        Me.LblExcelFilePath.TabIndex = 3
        Me.LblExcelFilePath.Text = "No File Selected"
        '
        'LblListSetting
        '
        Me.LblListSetting.AutoSize = True
        Me.LblListSetting.Location = New System.Drawing.Point(3, 0)
        Me.LblListSetting.Name = "LblListSetting"
        Me.LblListSetting.Size = New System.Drawing.Size(80, 16)
        Me.LblListSetting.TabIndex = 0
        Me.LblListSetting.Text = "Setting Type"
        '
        'BtnDisplay
        '
        Me.BtnDisplay.Enabled = False
        Me.BtnDisplay.Location = New System.Drawing.Point(3, 65)
        Me.BtnDisplay.Name = "BtnDisplay"
        Me.BtnDisplay.Size = New System.Drawing.Size(124, 26)
        Me.BtnDisplay.TabIndex = 4
        Me.BtnDisplay.Text = "&Load Excel Data"
        Me.BtnDisplay.UseVisualStyleBackColor = True
        '
        'BtnSelectFile
        '
        Me.BtnSelectFile.Location = New System.Drawing.Point(3, 33)
        Me.BtnSelectFile.Name = "BtnSelectFile"
        Me.BtnSelectFile.Size = New System.Drawing.Size(124, 26)
        Me.BtnSelectFile.TabIndex = 2
        Me.BtnSelectFile.Text = "Select &File"
        Me.BtnSelectFile.UseVisualStyleBackColor = True
        '
        'BtnValidate
        '
        Me.BtnValidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnValidate.Enabled = False
        Me.BtnValidate.Location = New System.Drawing.Point(640, 66)
        Me.BtnValidate.Name = "BtnValidate"
        Me.BtnValidate.Size = New System.Drawing.Size(100, 26)
        Me.BtnValidate.TabIndex = 3
        Me.BtnValidate.Text = "Check &Data"
        Me.BtnValidate.UseVisualStyleBackColor = True
        Me.BtnValidate.Visible = False
        '
        'BtnSaveEntry
        '
        Me.BtnSaveEntry.Enabled = False
        Me.BtnSaveEntry.Location = New System.Drawing.Point(3, 0)
        Me.BtnSaveEntry.Name = "BtnSaveEntry"
        Me.BtnSaveEntry.Size = New System.Drawing.Size(100, 26)
        Me.BtnSaveEntry.TabIndex = 4
        Me.BtnSaveEntry.Text = "&Save"
        Me.BtnSaveEntry.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Location = New System.Drawing.Point(109, 0)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(100, 26)
        Me.BtnClose.TabIndex = 5
        Me.BtnClose.Text = "&Close"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnTransImpSamp
        '
        Me.BtnTransImpSamp.Location = New System.Drawing.Point(876, 65)
        Me.BtnTransImpSamp.Name = "BtnTransImpSamp"
        Me.BtnTransImpSamp.Size = New System.Drawing.Size(124, 26)
        Me.BtnTransImpSamp.TabIndex = 5
        Me.BtnTransImpSamp.Text = "Sa&mple File"
        Me.BtnTransImpSamp.UseVisualStyleBackColor = True
        '
        'LblBillTypeCentral
        '
        Me.LblBillTypeCentral.AutoSize = True
        Me.LblBillTypeCentral.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBillTypeCentral.Location = New System.Drawing.Point(746, 30)
        Me.LblBillTypeCentral.Name = "LblBillTypeCentral"
        Me.LblBillTypeCentral.Size = New System.Drawing.Size(102, 16)
        Me.LblBillTypeCentral.TabIndex = 2
        Me.LblBillTypeCentral.Text = "Central Bill Type"
        '
        'LblBillTypeLocal
        '
        Me.LblBillTypeLocal.AutoSize = True
        Me.LblBillTypeLocal.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBillTypeLocal.Location = New System.Drawing.Point(746, 0)
        Me.LblBillTypeLocal.Name = "LblBillTypeLocal"
        Me.LblBillTypeLocal.Size = New System.Drawing.Size(92, 16)
        Me.LblBillTypeLocal.TabIndex = 0
        Me.LblBillTypeLocal.Text = "Local Bill Type"
        '
        'GrdDisplay
        '
        Me.GrdDisplay.AllowUserToAddRows = False
        Me.GrdDisplay.AllowUserToDeleteRows = False
        Me.GrdDisplay.AllowUserToResizeRows = False
        Me.GrdDisplay.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrdDisplay.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel1.SetColumnSpan(Me.GrdDisplay, 6)
        Me.GrdDisplay.Location = New System.Drawing.Point(3, 98)
        Me.GrdDisplay.MultiSelect = False
        Me.GrdDisplay.Name = "GrdDisplay"
        Me.GrdDisplay.ReadOnly = True
        Me.GrdDisplay.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GrdDisplay.Size = New System.Drawing.Size(1050, 333)
        Me.GrdDisplay.StandardTab = True
        Me.GrdDisplay.TabIndex = 2
        '
        'BtnExportErrorList
        '
        Me.BtnExportErrorList.Location = New System.Drawing.Point(746, 65)
        Me.BtnExportErrorList.Name = "BtnExportErrorList"
        Me.BtnExportErrorList.Size = New System.Drawing.Size(124, 26)
        Me.BtnExportErrorList.TabIndex = 4
        Me.BtnExportErrorList.Text = "&Export To Excel"
        Me.BtnExportErrorList.UseVisualStyleBackColor = True
        '
        'LblHeader
        '
        Me.LblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHeader.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblHeader.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeader.Location = New System.Drawing.Point(12, 9)
        Me.LblHeader.Name = "LblHeader"
        Me.LblHeader.Size = New System.Drawing.Size(1056, 27)
        Me.LblHeader.TabIndex = 7
        Me.LblHeader.Text = "Import For"
        Me.LblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnWebClose
        '
        Me.BtnWebClose.Location = New System.Drawing.Point(241, 442)
        Me.BtnWebClose.Name = "BtnWebClose"
        Me.BtnWebClose.Size = New System.Drawing.Size(100, 26)
        Me.BtnWebClose.TabIndex = 6
        Me.BtnWebClose.Text = "&Close"
        Me.BtnWebClose.UseVisualStyleBackColor = True
        Me.BtnWebClose.Visible = False
        '
        'BtnWebSave
        '
        Me.BtnWebSave.Enabled = False
        Me.BtnWebSave.Location = New System.Drawing.Point(135, 442)
        Me.BtnWebSave.Name = "BtnWebSave"
        Me.BtnWebSave.Size = New System.Drawing.Size(100, 26)
        Me.BtnWebSave.TabIndex = 6
        Me.BtnWebSave.Text = "&Save"
        Me.BtnWebSave.UseVisualStyleBackColor = True
        Me.BtnWebSave.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnTransImpSamp, 5, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnExportErrorList, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnValidate, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnDisplay, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtBillTypeCentral, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LblBillTypeCentral, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GrdDisplay, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LblBillTypeLocal, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtBillTypeLocal, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LblExcelFilePath, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LblListSetting, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtListSetting, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnSelectFile, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 48)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1056, 434)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BtnSaveEntry)
        Me.Panel1.Controls.Add(Me.BtnClose)
        Me.Panel1.Location = New System.Drawing.Point(133, 65)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(213, 27)
        Me.Panel1.TabIndex = 9
        Me.Panel1.MinimumSize = Me.Panel1.Size
        '
        'TxtBillTypeCentral
        '
        Me.TxtBillTypeCentral.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeCentral.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBillTypeCentral.ListDataSource = Nothing
        Me.TxtBillTypeCentral.ListFormatString = Nothing
        Me.TxtBillTypeCentral.Location = New System.Drawing.Point(876, 34)
        Me.TxtBillTypeCentral.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtBillTypeCentral.Name = "TxtBillTypeCentral"
        Me.TxtBillTypeCentral.Size = New System.Drawing.Size(177, 22)
        Me.TxtBillTypeCentral.TabIndex = 3
        Me.TxtBillTypeCentral.xCodeColumnName = "Col99"
        Me.TxtBillTypeCentral.xCodeValue = Nothing
        Me.TxtBillTypeCentral.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeCentral.xInputType = TextBoxEX.InputType.ListOnly
        Me.TxtBillTypeCentral.xIsCompulsoryMsg = Nothing
        Me.TxtBillTypeCentral.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtBillTypeCentral.xTextColumnName = "Col98"
        Me.TxtBillTypeCentral.xWatermarkColor = System.Drawing.Color.Empty
        Me.TxtBillTypeCentral.xWatermarkText = Nothing
        '
        'TxtBillTypeLocal
        '
        Me.TxtBillTypeLocal.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeLocal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtBillTypeLocal.ListDataSource = Nothing
        Me.TxtBillTypeLocal.ListFormatString = Nothing
        Me.TxtBillTypeLocal.Location = New System.Drawing.Point(876, 4)
        Me.TxtBillTypeLocal.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtBillTypeLocal.Name = "TxtBillTypeLocal"
        Me.TxtBillTypeLocal.Size = New System.Drawing.Size(177, 22)
        Me.TxtBillTypeLocal.TabIndex = 1
        Me.TxtBillTypeLocal.xCodeColumnName = "Col99"
        Me.TxtBillTypeLocal.xCodeValue = Nothing
        Me.TxtBillTypeLocal.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtBillTypeLocal.xInputType = TextBoxEX.InputType.ListOnly
        Me.TxtBillTypeLocal.xIsCompulsoryMsg = Nothing
        Me.TxtBillTypeLocal.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtBillTypeLocal.xTextColumnName = "Col98"
        Me.TxtBillTypeLocal.xWatermarkColor = System.Drawing.Color.Silver
        Me.TxtBillTypeLocal.xWatermarkText = Nothing
        '
        'TxtListSetting
        '
        Me.TxtListSetting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtListSetting.BackColor = System.Drawing.SystemColors.Window
        Me.TxtListSetting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.TxtListSetting, 3)
        Me.TxtListSetting.ListDataSource = Nothing
        Me.TxtListSetting.ListFormatString = Nothing
        Me.TxtListSetting.Location = New System.Drawing.Point(133, 3)
        Me.TxtListSetting.Name = "TxtListSetting"
        Me.TxtListSetting.Size = New System.Drawing.Size(607, 22)
        Me.TxtListSetting.TabIndex = 1
        Me.TxtListSetting.xCodeColumnName = "Col99"
        Me.TxtListSetting.xCodeValue = Nothing
        Me.TxtListSetting.xFocusColor = System.Drawing.SystemColors.Window
        Me.TxtListSetting.xInputType = TextBoxEX.InputType.ListOnly
        Me.TxtListSetting.xIsCompulsoryMsg = Nothing
        Me.TxtListSetting.xMaskChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.TxtListSetting.xShowAddModify = True
        Me.TxtListSetting.xTextColumnName = "Col97"
        Me.TxtListSetting.xWatermarkColor = System.Drawing.Color.Gray
        Me.TxtListSetting.xWatermarkText = Nothing
        '
        'ObvezaImportEntryFromExcel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1080, 497)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.BtnWebSave)
        Me.Controls.Add(Me.BtnWebClose)
        Me.Controls.Add(Me.LblHeader)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "ObvezaImportEntryFromExcel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.GrdDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses in the partial class attach to these controls. Assigning a
    ''' new control to one of these fields moves its handlers to the new control.
    ''' </summary>
    Friend WithEvents BtnSaveEntry As System.Windows.Forms.Button
    Friend WithEvents BtnDisplay As System.Windows.Forms.Button
    Friend WithEvents BtnSelectFile As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents GrdDisplay As System.Windows.Forms.DataGridView
    Friend WithEvents BtnValidate As System.Windows.Forms.Button
    Friend WithEvents LblListSetting As System.Windows.Forms.Label
    ''' <summary>
    ''' TxtListSetting and both bill-type boxes are ListOnly and read their code from Col99.
    ''' TxtListSetting shows its text from Col97, and the two bill-type boxes show theirs from
    ''' Col98.
    ''' </summary>
    Friend WithEvents TxtListSetting As TextBoxEX
    Friend WithEvents LblExcelFilePath As System.Windows.Forms.Label
    Friend WithEvents TxtBillTypeCentral As TextBoxEX
    Friend WithEvents TxtBillTypeLocal As TextBoxEX
    ''' <summary>
    ''' These two labels are Private, unlike the Friend controls around them, so code outside this
    ''' class cannot reach them.
    ''' </summary>
    Private WithEvents LblBillTypeCentral As System.Windows.Forms.Label
    Private WithEvents LblBillTypeLocal As System.Windows.Forms.Label
    Friend WithEvents BtnTransImpSamp As System.Windows.Forms.Button
    Friend WithEvents LblHeader As System.Windows.Forms.Label
    Friend WithEvents BtnExportErrorList As System.Windows.Forms.Button
    ''' <summary>
    ''' These two buttons are added straight to the form below the table rather than into
    ''' TableLayoutPanel1. Both start hidden, and BtnWebSave also starts disabled.
    ''' </summary>
    Friend WithEvents BtnWebClose As System.Windows.Forms.Button
    Friend WithEvents BtnWebSave As System.Windows.Forms.Button
    ''' <summary>
    ''' Only column 1 and row 3 are percentage-sized. When the maximized form grows, the grid in row
    ''' 3 takes the spare height and column 1 takes the spare width.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    ''' <summary>
    ''' Panel1 holds Save and Close side by side. Its MinimumSize equals its design size, so the
    ''' layout cannot squeeze the two buttons.
    ''' </summary>
    Friend WithEvents Panel1 As Panel

    Dim _SetParent As Object
    Dim _ImpType As ObvezaImport.ImportType
    Dim _ConnectionStringYear As String
    Dim _ConnectionStringFirm As String
    ''' <summary>
    ''' These numeric defaults stay in force until other code assigns the fields.
    ''' </summary>
    Dim _DatabaseType As Integer = 0
    Dim _FirmNumber As Integer = 1
    Dim _YearNumber As Integer = 30
    Dim _APIToDownloadData As String = String.Empty
    Dim _APIToCallBack As String
    Dim _APICallerCompanyID As String
    Dim _RetValCol99 As String

    ''' <summary>
    ''' Only the cash and round-off codes start with fixed values. The other account codes start as
    ''' Nothing rather than empty, so a comparison with String.Empty does not catch them before they
    ''' are assigned.
    ''' </summary>
    Dim pStrAccCodeCASH As String = "CACASHACC"
    Dim pStrsAccCodeRoundOff As String = "SRNDACC"
    Dim pStrAccCodeSPLocalTaxFree As String
    Dim pStrT51VATClassCodeLocal As String
    Dim pStrT51VATClassCodeCentral As String
    Dim pStrAccCodeSPCentralTaxFree As String
    Dim pStrAccCodeIGST As String
    Dim pStrAccCodeCGST As String
    Dim pStrAccCodeSGST As String
    Dim pStrAccCodeCess As String
    Dim pStrAccCodeCessQty As String


    ''' <summary>
    ''' These start as empty strings rather than Nothing, so string calls on them do not throw
    ''' before they are set.
    ''' </summary>
    Private sShortVouType As String = String.Empty
    Private sLongVouType As String = String.Empty
    Private strVType2Let As String = String.Empty
    ''' <summary>
    ''' There is one transaction per database, because year and firm data use separate connection
    ''' strings.
    ''' </summary>
    Private transactionYear As IDbTransaction
    Private transactionFirm As IDbTransaction

    Private _T51VouAccCodeLocal As String
    Private _T51VouAccCodeCentral As String
    Private _strMessage As String
    ''' <summary>
    ''' There are three separate helper instances, so work on the Excel source, the year data and
    ''' the firm data does not go through one shared helper.
    ''' </summary>
    Private _dbHelperExcel As RenraVo.DataAccess.DBHelper
    Private _dbHelperYear As RenraVo.DataAccess.DBHelper
    Private _dbHelperFirm As RenraVo.DataAccess.DBHelper


    Dim ExcelFilePath As String
    Dim ExcelConnectionString As String
    ''' <summary>
    ''' A Boolean field defaults to False, so bIsAnyError starts clear until some step sets it.
    ''' </summary>
    Dim bIsAnyError As Boolean

    Dim _IsFromAPI As Boolean = False


    Dim _WebVouAccCode As String
    Dim _ExpLessAccCode As String = String.Empty
    Dim _ExpAddAccCode As String = String.Empty
    Dim _SaveCess As Boolean = False
    Dim _SaveCessQty As Boolean = False
    ''' <summary>
    ''' The day comes before the month, so a date written month-first would be read wrongly or
    ''' rejected.
    ''' </summary>
    Dim _DateFormat As String = "dd/MM/yyyy"

    ''' <summary>
    ''' Each filter starts and ends with a space so it can be joined to other SQL text without
    ''' adding separators.
    ''' </summary>
    Const _UFTypeM02 As String = " Col87 In ( 'ACM' ) And Col86 = 1 "
    ''' <summary>
    ''' This filter differs from _UFTypeM02 only in the code PRM in place of ACM.
    ''' </summary>
    Const _UFTypeM20 As String = " Col87 In ( 'PRM' ) And Col86 = 1 "

    ''' <summary>
    ''' Matches rows whose Col87 is one of the listed codes, whose Col95 is H or F and whose Col86
    ''' is 1. The first sixteen codes are the ones listed in _UFTypeT52, and the last six are the
    ''' ones in _UFTypeT53.
    ''' </summary>
    Const _UFTypeT51 As String = " Col87 In ( 'SCC','SDC','SCD','SDD','PCC','PDC','PCD','PDD','QSQ','QPQ','TSJ','DPR','RPL','JCE','JBI','JBO','BRB','BPB','CRB'," &
                                "'CPB','JRJ','NCJ','NDJ','OSO','OPO','XCX','XDX','KSO','KPO' ) And Col95 In ( 'H','F' ) And Col86 = 1 "

    ''' <summary>
    ''' This filter requires Col95 to be M, while _UFTypeT51 requires H or F, so the two never match
    ''' the same row.
    ''' </summary>
    Const _UFTypeT52 As String = " Col87 In ( 'SCC','SDC','SCD','SDD','PCC','PDC','PCD','PDD','QSQ','QPQ','TSJ','DPR','RPL','JCE','JBI','JBO' ) " &
                                                         "And Col95 In ( 'M' ) And Col86 = 1 "

    ''' <summary>
    ''' Uses the same six codes that end the _UFTypeT51 list, but requires Col95 to be M instead of
    ''' H or F.
    ''' </summary>
    Const _UFTypeT53 As String = " Col87 In ( 'OSO','OPO','XCX','XDX','KSO','KPO' ) And Col95 In ( 'M' ) And Col86 = 1 "


End Class
