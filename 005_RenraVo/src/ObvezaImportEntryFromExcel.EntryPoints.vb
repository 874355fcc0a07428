' Imports a spreadsheet or downloaded JSON into a grid as purchase/sales entries, behind the
' ObvezaImport interface. Callers set connection strings, firm and year numbers, import type and
' API addresses through the properties, then open the form through DoShow, DoShowDialog or
' ImportFromAPI, each of which checks those values first. Load builds the year and firm database
' helpers, preselects a saved import setting from WaM28 and fills the bill type pickers from
' WaM36. Data reaches GrdDisplay either from ProcessForImportFromAPI or from the Excel branch of
' BtnDisplay_Click, both run through Wait.WaitWindow. The KeyDown handler also serves
' TxtListSetting's list to add, edit or delete saved settings.
Imports System.Data.Odbc
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net
Imports System.Security.Cryptography
Imports Newtonsoft
Partial Public Class ObvezaImportEntryFromExcel
    Inherits System.Windows.Forms.Form
    Implements ObvezaImport

    ''' <summary>
    ''' Only stored here; DoShow is the only entry point that assigns it to Me.Parent.
    ''' </summary>
    Public WriteOnly Property SetParent() As Object Implements ObvezaImport.SetParent
        Set(ByVal value As Object)
            _SetParent = value
        End Set
    End Property
    ''' <summary>
    ''' Shows the form modelessly and, unlike the two modal entry points, does not check _ImpType,
    ''' so any import type reaches Load.
    ''' </summary>
    Public Sub DoShow() Implements ObvezaImport.DoShow
        If _ConnectionStringYear.Trim = "" Then Throw New Exception("Year Connection Can't Blank")
        If _ConnectionStringFirm.Trim = "" Then Throw New Exception("Firm Connection Can't Blank")
        If _FirmNumber = 0 Then Throw New Exception("Firm No Can't Allow 0 (Zero)")
        Me.Parent = _SetParent
        Me.Show()
    End Sub
    Public Sub DoShowDialog() Implements ObvezaImport.DoShowDialog
        If _ConnectionStringYear.Trim = "" Then Throw New Exception("Year Connection Can't Blank")
        If _ConnectionStringFirm.Trim = "" Then Throw New Exception("Firm Connection Can't Blank")
        If _FirmNumber = 0 Then Throw New Exception("Firm No Can't Allow 0 (Zero)")
        ' The empty Then branch lets only these six import types through; any other value throws
        ' before the form is created on screen.
        If _ImpType = ObvezaImport.ImportType.PurchaseInvoice Or _ImpType = ObvezaImport.ImportType.PurchaseReturn Or _
        _ImpType = ObvezaImport.ImportType.SalesInvoice Or _ImpType = ObvezaImport.ImportType.SalesReturn Or _
        _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then
        Else
            Throw New Exception("This Option Is Under Development")
        End If
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Same checks as DoShowDialog, but it switches the form into web mode before showing it.
    ''' </summary>
    Public Sub ImportFromAPI() Implements ObvezaImport.ImportFromAPI
        If _ConnectionStringYear.Trim = "" Then Throw New Exception("Year Connection Can't Blank")
        If _ConnectionStringFirm.Trim = "" Then Throw New Exception("Firm Connection Can't Blank")
        If _FirmNumber = 0 Then Throw New Exception("Firm No Can't Allow 0 (Zero)")
        If _ImpType = ObvezaImport.ImportType.PurchaseInvoice Or _ImpType = ObvezaImport.ImportType.PurchaseReturn Or _
        _ImpType = ObvezaImport.ImportType.SalesInvoice Or _ImpType = ObvezaImport.ImportType.SalesReturn Or _
        _ImpType = ObvezaImport.ImportType.SalesOrder Or _ImpType = ObvezaImport.ImportType.PurchaseOrder Then
        Else
            Throw New Exception("This Option Is Under Development")
        End If
        ' Must be set before ShowDialog, because Load runs inside ShowDialog and reads _IsFromAPI
        ' to choose between the web and Excel setting lists.
        _IsFromAPI = True
        Me.ShowDialog()

    End Sub
    Public WriteOnly Property ImpType() As ObvezaImport.ImportType Implements ObvezaImport.ImpType
        Set(ByVal value As ObvezaImport.ImportType)
            _ImpType = value
        End Set
    End Property
    Public WriteOnly Property ConnectionStringYear() As String Implements ObvezaImport.ConnectionStringYear
        Set(ByVal value As String)
            _ConnectionStringYear = value
        End Set
    End Property
    Public WriteOnly Property ConnectionStringFirm() As String Implements ObvezaImport.ConnectionStringFirm
        Set(ByVal value As String)
            _ConnectionStringFirm = value
        End Set
    End Property
    ''' <summary>
    ''' Load compares this with DBaseType.SQLServer; only that value makes Load rebuild the year
    ''' connection string from the INI file.
    ''' </summary>
    Public WriteOnly Property DatabaseType() As Integer Implements ObvezaImport.DatabaseType
        Set(ByVal value As Integer)
            _DatabaseType = value
        End Set
    End Property
    Public WriteOnly Property FirmNumber() As Integer Implements ObvezaImport.FirmNumber
        Set(ByVal value As Integer)
            _FirmNumber = value
        End Set
    End Property
    Public WriteOnly Property YearNumber() As Integer Implements ObvezaImport.YearNumber
        Set(ByVal value As Integer)
            _YearNumber = value
        End Set
    End Property
    Public Property APIToDownloadData() As String Implements ObvezaImport.APIToDownloadData
        'Property returning a string
        Get
            Return _APIToDownloadData
        End Get
        'Value assigned to the property is passed as "value"
        Set(ByVal value As String)
            _APIToDownloadData = value
        End Set
    End Property

    Public Property APIToCallBack() As String Implements ObvezaImport.APIToCallBack
        'Property returning a string
        Get
            Return _APIToCallBack
        End Get
        'Value assigned to the property is passed as "value"
        Set(ByVal value As String)
            _APIToCallBack = value
        End Set
    End Property

    Public Property APICallerCompanyID() As String Implements ObvezaImport.APICallerCompanyID
        'Property returning a string
        Get
            Return _APICallerCompanyID
        End Get
        'Value assigned to the property is passed as "value"
        Set(ByVal value As String)
            _APICallerCompanyID = value
        End Set
    End Property

    ''' <summary>
    ''' Callers get _RetValCol99 only for PurchaseInvoice imports; for every other type the result
    ''' is an empty string, whatever has been stored.
    ''' </summary>
    Public ReadOnly Property RetValCol99() As String Implements ObvezaImport.RetValCol99
        'Property returning a string
        Get
            If _ImpType = ObvezaImport.ImportType.PurchaseInvoice Then
                Return _RetValCol99
            Else
                Return ""
            End If

        End Get
    End Property

    ''' <summary>
    ''' Wait-window worker for web mode: downloads the URL as text, expects a JSON object whose
    ''' "order_list" is an array, turns that array into a DataTable and maps it onto the structure
    ''' from CreateImportDataTableStructure before binding it to the grid.
    ''' </summary>
    Private Sub ProcessForImportFromAPI(ByVal sender As Object, ByVal e As Wait.WaitWindowEventArgs)

        Dim _objWebClient As New WebClient()
        ' The client is disposed by hand here because the Try/Finally below has not been entered
        ' yet; e.Result stays unset, so the caller gets Nothing back.
        If _APIToDownloadData = "" Then _objWebClient.Dispose() : Exit Sub
        Try
            Dim result As String = _objWebClient.DownloadString(_APIToDownloadData)
            Dim ajobject As JObject = JObject.Parse(result)
            ' When "order_list" is absent, DirectCast yields Nothing and the next line throws; the
            ' Catch below reports it.
            Dim ajArray As JArray = DirectCast(ajobject("order_list"), JArray)
            Dim xDt As DataTable = JsonConvert.DeserializeObject(Of DataTable)(ajArray.ToString)
            Dim xImportedData As DataTable = CreateImportDataTableStructure()
            MapDataTable(xDt, xImportedData)
            ' Grid and Save button are changed through ChangeControlValue rather than by direct
            ' assignment.
            ChangeControlValue(GrdDisplay, "DataSource", xImportedData)
            ChangeControlValue(BtnSaveEntry, "Enabled", True)
            ' Set only on the success path; after any exception the message is shown and the
            ' result stays Nothing, which both callers take as failure.
            e.Result = "Success"
        Catch exp As Exception
            MsgBox(exp.Message)
        Finally
            _objWebClient.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Runs for the form's own keys (sender Is Me) and for keys forwarded by TxtListSetting's list
    ''' through the handler set in Load; in that case sender is late-bound and must expose
    ''' callerCtrl and ListDataSource.
    ''' </summary>
    Private Sub ObvezaImportEntryFromExcel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If sender IsNot Me Then
            ' F3 opens the setting editor with no code so that a new setting is created; F4 below
            ' passes the current code so that it is edited instead.
            If e.KeyCode = Keys.F3 And sender.callerCtrl Is TxtListSetting Then
                If _IsFromAPI = True Then
                    Dim _objWebImportSet As New WebImportSet
                    _objWebImportSet.FirmConStr = _ConnectionStringFirm
                    _objWebImportSet.YearConStr = _ConnectionStringYear
                    _objWebImportSet.DBProvider = "System.Data.OleDb"
                    ' Only the first letter of the enum name is passed, e.g. PurchaseInvoice gives
                    ' "P"; SalesInvoice, SalesReturn and SalesOrder all give "S".
                    _objWebImportSet.ImpType = Strings.Left(_ImpType.ToString, 1)
                    If _objWebImportSet.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Named web settings are rows whose Col99 starts with 'IMPWEBSET' and is
                        ' longer than 9 characters, so the bare 'IMPWEBSET' row Load reads for the
                        ' default is left out; the new list goes to both TxtListSetting and the
                        ' open popup.
                        TxtListSetting.ListDataSource = _dbHelperFirm.ExecuteDataTable("Select Distinct Col99, Col97 From WaM28 Where Left( Col99,9 ) = 'IMPWEBSET' And Col95 = 0 And Len( Col99 ) > 9")
                        sender.ListDataSource = TxtListSetting.ListDataSource
                    End If
                Else
                    Dim _objObvezaXLImpSet As New ObvezaXLImpSet
                    _objObvezaXLImpSet.FirmConStr = _ConnectionStringFirm
                    _objObvezaXLImpSet.YearConStr = _ConnectionStringYear
                    _objObvezaXLImpSet.DBProvider = "System.Data.OleDb"
                    _objObvezaXLImpSet.ImpType = Strings.Left(_ImpType.ToString, 1)

                    If _objObvezaXLImpSet.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Excel counterpart: the prefix 'IMPXLSET' is 8 characters long, hence
                        ' Left(…,8) and Len > 8.
                        TxtListSetting.ListDataSource = _dbHelperFirm.ExecuteDataTable("Select Distinct Col99, Col97 From WaM28 Where Left( Col99,8 ) = 'IMPXLSET' And Col95 = 0 And Len( Col99 ) > 8")
                        sender.ListDataSource = TxtListSetting.ListDataSource
                    End If
                End If
            ElseIf e.KeyCode = Keys.F4 And sender.callerCtrl Is TxtListSetting Then
                If _IsFromAPI = True Then
                    Dim _objWebImportSet As New WebImportSet
                    ' Preloads the editor with the selected setting so it opens in edit mode.
                    _objWebImportSet.Code = TxtListSetting.xCodeValue
                    _objWebImportSet.FirmConStr = _ConnectionStringFirm
                    _objWebImportSet.YearConStr = _ConnectionStringYear
                    _objWebImportSet.DBProvider = "System.Data.OleDb"
                    _objWebImportSet.ImpType = Strings.Left(_ImpType.ToString, 1)
                    If _objWebImportSet.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        TxtListSetting.ListDataSource = _dbHelperFirm.ExecuteDataTable("Select Distinct Col99, Col97 From WaM28 Where Left( Col99,9 ) = 'IMPWEBSET' And Col95 = 0 And Len( Col99 ) > 9")
                        sender.ListDataSource = TxtListSetting.ListDataSource
                    End If
                Else
                    Dim _objObvezaXLImpSet As New ObvezaXLImpSet
                    _objObvezaXLImpSet.Code = TxtListSetting.xCodeValue
                    _objObvezaXLImpSet.FirmConStr = _ConnectionStringFirm
                    _objObvezaXLImpSet.YearConStr = _ConnectionStringYear
                    _objObvezaXLImpSet.DBProvider = "System.Data.OleDb"
                    _objObvezaXLImpSet.ImpType = Strings.Left(_ImpType.ToString, 1)
                    If _objObvezaXLImpSet.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        TxtListSetting.ListDataSource = _dbHelperFirm.ExecuteDataTable("Select Distinct Col99, Col97 From WaM28 Where Left( Col99,8 ) = 'IMPXLSET' And Col95 = 0 And Len( Col99 ) > 8")
                        sender.ListDataSource = TxtListSetting.ListDataSource
                    End If
                End If
            ElseIf e.KeyCode = Keys.Delete And sender.callerCtrl Is TxtListSetting Then
                ' Delete removes every WaM28 row whose Col99 equals the selected code, with single
                ' quotes doubled for the SQL literal, then reloads the list for the current mode.
                Dim _SetName As String
                _SetName = TxtListSetting.xCodeValue
                If _SetName = "" Then
                    MsgBox("Nothing To Delete", , "")
                ElseIf _SetName = "IMPXLSET0" Then
                    MsgBox("This is default setting can't delete", , "")
                Else
                    Dim itmDlgResult As DialogResult
                    itmDlgResult = MessageBox.Show("Are you sure to delete this setting?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If itmDlgResult = Windows.Forms.DialogResult.Yes Then
                        _dbHelperFirm.ExecuteNonQuery("Delete From WaM28 Where Col99 = '" & Replace(_SetName, "'", "''") & "'")
                        If _IsFromAPI Then
                            TxtListSetting.ListDataSource = _dbHelperFirm.ExecuteDataTable("Select Distinct Col99, Col97 From WaM28 Where Left( Col99,9 ) = 'IMPWEBSET' And Col95 = 0 And Len( Col99 ) > 9")
                        Else
                            TxtListSetting.ListDataSource = _dbHelperFirm.ExecuteDataTable("Select Distinct Col99, Col97 From WaM28 Where Left( Col99,8 ) = 'IMPXLSET' And Col95 = 0 And Len( Col99 ) > 8")
                        End If

                        sender.ListDataSource = TxtListSetting.ListDataSource
                    End If
                End If
            End If
        Else
            ' F5 brings back the setting picker and download button, e.g. after Load hid them
            ' because only one web setting exists.
            If e.KeyCode = Keys.F5 Then
                BtnDisplay.Text = "Download"
                BtnDisplay.Enabled = True
                BtnDisplay.Visible = True
                LblListSetting.Visible = True
                TxtListSetting.Visible = True
            ElseIf e.KeyCode = Keys.P And e.Control Then
                Dim _PGrid As New PrintGrid
                _PGrid.PrintGridControl = GrdDisplay
                _PGrid.ShowDialog()
            End If
        End If

    End Sub


    Private Sub ObvezaImportEntryFromExcel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lets TxtListSetting forward its list keys (F3, F4, Delete) to the form's KeyDown
        ' handler.
        TxtListSetting.handler = AddressOf ObvezaImportEntryFromExcel_KeyDown
        LblExcelFilePath.Text = ""
        ModPubFun.applyGridTheme(GrdDisplay)
        ' SetVariable must run before the header line because it is expected to fill sLongVouType.
        SetVariable()
        LblHeader.Text = "Import For " & sLongVouType

        Dim _dt As DataTable
        BtnSelectFile.Focus()
        Try
            ' For SQL Server the year connection string is rebuilt: the Import/DBConStr INI entry
            ' has @FIRMYEAR@ replaced by "F" & firm & "Y" & year, e.g. firm 3, year 5 gives F3Y5;
            ' an empty result falls back to a local SQLExpress database with that name.
            If _DatabaseType = ObvezaImport.DBaseType.SQLServer Then
                _DateFormat = "yyyy-MM-dd"
                _YearDBProvider = "System.Data.SqlClient"
                ' Year 0 cannot form a database name, so the form closes before any helper is
                ' built.
                If _YearNumber = 0 Then

                    MsgBox("This Facility Is Available In Newer Version.", , "Cynevo")
                    Me.Close()
                    Exit Sub
                End If
                _ConnectionStringYear = ReadINI("Import", "DBConStr", Application.StartupPath & "\BIN\Settings.ini", "")
                _ConnectionStringYear = Replace(_ConnectionStringYear, "@FIRMYEAR@", "F" & _FirmNumber & "Y" & _YearNumber)
                If _ConnectionStringYear = "" Then
                    _ConnectionStringYear = "Server=.\SQLExpress;Database=F" & _FirmNumber & "Y" & _YearNumber & ";Trusted_Connection=True;"
                End If
            End If
            ' Both helpers are created only here; the KeyDown handler and BtnDisplay_Click use
            ' _dbHelperFirm, so they depend on Load having reached this point.
            _dbHelperYear = New DataAccess.DBHelper(_ConnectionStringYear, _YearDBProvider)
            _dbHelperFirm = New DataAccess.DBHelper(_ConnectionStringFirm, "System.Data.OleDb")

            If _IsFromAPI Then
                SetWebSettingUI()
                ' The default is the bare 'IMPWEBSET' row with Col95 = 1; its Col97 holds the code
                ' of the setting to preselect. Appending "" turns a DBNull into an empty string.
                _dt = _dbHelperFirm.ExecuteDataTable("Select Col97 From WaM28 Where Col99 = 'IMPWEBSET' And Col95 = 1 ")
                If _dt.Rows.Count > 0 Then
                    TxtListSetting.xCodeValue = _dt.Rows(0).Item("Col97") & ""
                End If
                If TxtListSetting.xCodeValue <> "" Then
                    ReadWebImportSetting(TxtListSetting.xCodeValue)
                End If
                TxtListSetting.ListDataSource = _dbHelperFirm.ExecuteDataTable("Select Distinct Col99, Col97 From WaM28 Where Left( Col99,9 ) = 'IMPWEBSET' And Col95 = 0 And Len( Col99 ) > 9")

            Else
                _dt = _dbHelperFirm.ExecuteDataTable("Select Col97 From WaM28 Where Col99 = 'IMPXLSET' And Col95 = 1 ")
                If _dt.Rows.Count > 0 Then
                    TxtListSetting.xCodeValue = _dt.Rows(0).Item("Col97") & ""
                End If
                If TxtListSetting.xCodeValue <> "" Then
                    ReadImportSetting(TxtListSetting.xCodeValue)
                End If
                TxtListSetting.ListDataSource = _dbHelperFirm.ExecuteDataTable("Select Distinct Col99, Col97 From WaM28 Where Left( Col99,8 ) = 'IMPXLSET' And Col95 = 0 And Len( Col99 ) > 8")
            End If

            ' The list shows two columns, setting code and setting name, matching the Col99, Col97
            ' query.
            TxtListSetting.ListFormatString = "Code|< Setting Name              "
            Dim _VouTypeShortCode As String
            _VouTypeShortCode = Strings.Left(_ImpType.ToString, 1)

            ' Bill types are filtered on Col36 equal to the one-letter code derived above, and the
            ' same table feeds both the local and the central picker.
            _dt = _dbHelperYear.ExecuteDataTable("Select Col99, Col98 From WaM36 Where Col36 = '" & _VouTypeShortCode & "'")
            TxtBillTypeLocal.ListDataSource = _dt
            TxtBillTypeLocal.ListFormatString = "Code|Bill Type Name                "
            TxtBillTypeCentral.ListDataSource = _dt
            TxtBillTypeCentral.ListFormatString = "Code|Bill Type Name                "
            If _IsFromAPI Then
                ' With exactly one saved web setting the picker is hidden and the download starts
                ' at once; with none or several, the user must pick one and press Download Data.
                If TxtListSetting.ListDataSource.Rows.Count = 1 Then
                    LblListSetting.Visible = False
                    TxtListSetting.Visible = False
                    Dim _RetVal
                    _RetVal = Wait.WaitWindow.Show(AddressOf ProcessForImportFromAPI, "Downloading Data Please Wait.....")
                    ' A non-Nothing result means ProcessForImportFromAPI reached e.Result; the
                    ' column captions are set and IsCOD is hidden, so the grid must hold that
                    ' column by then.
                    If _RetVal IsNot Nothing Then
                        SetGridColumnsDesc()
                        GrdDisplay.Columns("IsCOD").Visible = False
                    Else
                        ' On failure the picker and button are brought back only if nothing was
                        ' bound, so the user can change the setting and retry.
                        If GrdDisplay.DataSource Is Nothing Then
                            LblListSetting.Visible = True
                            TxtListSetting.Visible = True
                            BtnDisplay.Text = "Download Data"
                            BtnDisplay.Visible = True
                            BtnDisplay.Enabled = True
                        End If

                    End If
                Else
                    LblListSetting.Visible = True
                    TxtListSetting.Visible = True
                    BtnDisplay.Text = "Download Data"
                    BtnDisplay.Visible = True
                    BtnDisplay.Enabled = True
                End If

            End If


        Catch ex As Exception
            ' Any failure while loading is reported in a message box and the form stays open.
            MsgBox(ex.Message.ToString, , "")
        End Try
    End Sub

    ''' <summary>
    ''' Web mode downloads again from _APIToDownloadData; Excel mode needs both a chosen file and a
    ''' selected setting before it opens the workbook.
    ''' </summary>
    Private Sub BtnDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDisplay.Click
        Dim ExcelFileExt As String
        If _IsFromAPI Then
            If _APIToDownloadData = "" Then
                MsgBox("API Not Found Can Not Download Modify Setting And Try Again.")
            Else
                Dim _RetVal
                _RetVal = Wait.WaitWindow.Show(AddressOf ProcessForImportFromAPI, "Downloading Data Please Wait.....")
                If _RetVal IsNot Nothing Then
                    SetGridColumnsDesc()
                    GrdDisplay.Columns("IsCOD").Visible = False
                End If
            End If


        Else
            If LblExcelFilePath.Text = "" Then
                MsgBox("No any file selected " & vbCrLf & "Select File And Try Again", , "")
            ElseIf TxtListSetting.xCodeValue = "" Then
                MsgBox("No any setting selected " & vbCrLf & "Select setting and try again", , "")
            Else
                ExcelFilePath = LblExcelFilePath.Text
                ExcelFileExt = System.IO.Path.GetExtension(ExcelFilePath)
                ' The extension picks the provider, compared in lower case so ".XLSX" also works:
                ' .xlsx uses ACE 12 and .xls uses Jet 4.0, both reading the first row as headers
                ' (HDR=Yes). Any other extension stops before a helper is created.
                If ExcelFileExt.ToLower = ".xlsx" Then
                    ExcelConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ExcelFilePath & ";Extended Properties='Excel 12.0 Xml;HDR=Yes'"
                ElseIf ExcelFileExt.ToLower = ".xls" Then
                    ExcelConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExcelFilePath & ";Extended Properties='Excel 8.0;HDR=Yes;IMEX=1'; "
                Else
                    MsgBox("Invalid File", , "")
                    Exit Sub
                End If
                _dbHelperExcel = New DataAccess.DBHelper(ExcelConnectionString, "System.Data.OleDb")
                Dim _RetVal
                _RetVal = Wait.WaitWindow.Show(AddressOf DisplayExcel)
                ' Column captions are set and focus moves to Save only when DisplayExcel returns
                ' exactly this text; the returned text is shown to the user in every case.
                If _RetVal = "Excel Data Loaded Successfully" Then
                    SetGridColumnsDesc()
                    BtnSaveEntry.Focus()
                End If
                MsgBox(_RetVal, , "")
            End If
        End If
    End Sub

End Class
