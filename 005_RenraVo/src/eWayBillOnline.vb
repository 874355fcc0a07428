Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Net
Imports System.Collections.Specialized
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports RenraVo.DataAccess

''' <summary>
''' Talks to a remote e-way bill web service by posting form fields to endpoint names appended to a
''' base URL, and exposes a dual COM interface so callers outside .NET can drive it through its
''' properties. Every public service call first runs GenerateAuthToken, which checks the license for
''' the GSTIN and dongle ID and then stores the returned sek, straesKey and authtoken in fields; the
''' call then posts those along with the bill number held in EwayBillNumber or a JSON payload.
''' ProcesseWayBill is the database-driven path. It loads the firm GSTIN and portal credentials and
''' reads the bill rows picked by WhereCondition into dtMain. It then either opens the
''' eWayBillHandle form for a bill that already has a number, or validates the rows, builds the
''' upload JSON, posts it, writes the result back and downloads the PDF. The private helpers read
''' dtMain, _DelOption and the database helpers, so they only work after ProcesseWayBill has set
''' them.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> Public Class eWayBillOnline
    'Constructor.
    Public Sub New()
        ' The client made here is replaced by a fresh WebClient before each request, so query
        ' values added by one call never carry into the next.
        _Client = New WebClient()
    End Sub

#Region "Public Property"
    'Property Path To Save Json Data.
    Private _JsonPath As String
    ''' <summary>
    ''' Used only by the parameterless GenerateEWayBill, which reads this file and posts its whole
    ''' text.
    ''' </summary>
    Public Property JsonPath() As String
        Get
            Return _JsonPath
        End Get
        Set(ByVal Value As String)
            _JsonPath = Value
        End Set
    End Property

    'Property Path To Save Downloaded Pdf File.
    Private _DownloadPath As String
    ''' <summary>
    ''' Target of the PDF write; with .pdf replaced it also gives the names of the Response.txt and
    ''' .json files written during upload.
    ''' </summary>
    Public Property DownloadPath() As String
        Get
            Return _DownloadPath
        End Get
        Set(ByVal Value As String)
            _DownloadPath = Value
        End Set
    End Property

    'Property eWay Bill Number Of The eWay Bill That Have To Handle.
    Private _EwayBillNumber As String
    ''' <summary>
    ''' Sent as ewbno by the reject, cancel, vehicle, PDF and detail calls; ProcessToUpload sets it
    ''' itself after a successful upload.
    ''' </summary>
    Public Property EwayBillNumber() As String
        Get
            Return _EwayBillNumber
        End Get
        Set(ByVal Value As String)
            _EwayBillNumber = Value
        End Set
    End Property

    'Property GSTIN Of The Selected Firm.
    Private _GSTIN As String
    ''' <summary>
    ''' ProcesseWayBill overwrites this from FirmInfo, so a value set here counts only when the
    ''' service methods are called directly.
    ''' </summary>
    Public Property GSTIN() As String
        Get
            Return _GSTIN
        End Get
        Set(ByVal Value As String)
            _GSTIN = Value
        End Set
    End Property

    'Property Database Connection String.
    Private _DatabaseConnectionStringYear As String = ""
    Public Property DatabaseConnectionStringYear() As String
        Get
            Return _DatabaseConnectionStringYear
        End Get
        Set(ByVal Value As String)
            _DatabaseConnectionStringYear = Value
        End Set
    End Property

    Private _DatabaseConnectionStringFirm As String = ""
    Public Property DatabaseConnectionStringFirm() As String
        Get
            Return _DatabaseConnectionStringFirm
        End Get
        Set(ByVal Value As String)
            _DatabaseConnectionStringFirm = Value
        End Set
    End Property

    'Property Where Condtion Of The Selected Bill For Generating eWay Bill.
    Private _WhereCondition As String = "1 = 1"
    Public Property WhereCondition() As String
        Get
            Return _WhereCondition
        End Get
        Set(ByVal Value As String)
            _WhereCondition = Value
        End Set
    End Property

    'Property To store the Dongle ID.
    Private _DongleID As String
    ''' <summary>
    ''' Sent as DongelId in the license check that opens every service call.
    ''' </summary>
    Public Property DongleID() As String
        Get
            Return _DongleID
        End Get
        Set(ByVal Value As String)
            _DongleID = Value
        End Set
    End Property

    'Property eWay UserID.
    Private _eWayUserID As String
    ''' <summary>
    ''' Both credentials are posted only to GetAuthToken, and ProcesseWayBill replaces them with
    ''' values read from WaM28.
    ''' </summary>
    Public Property eWayUserID() As String
        Get
            Return _eWayUserID
        End Get
        Set(ByVal Value As String)
            _eWayUserID = Value
        End Set
    End Property

    'Property eWay Password.
    Private _eWayPassword As String
    Public Property eWayPassword() As String
        Get
            Return _eWayPassword
        End Get
        Set(ByVal Value As String)
            _eWayPassword = Value
        End Set
    End Property

    'Property Pdf Page(eWay Slip Show).
    Private _PdfPage As Integer
    ''' <summary>
    ''' Sent as text in the PdfPage field of the GeneratePDF request; left unset it sends 0.
    ''' </summary>
    Public Property PdfPage() As Integer
        Get
            Return _PdfPage
        End Get
        Set(ByVal Value As Integer)
            _PdfPage = Value
        End Set
    End Property
#End Region

#Region "Local Variable And Constant"
    Private _Client As WebClient
    ''' <summary>
    ''' Endpoint names such as CheckLicenses are concatenated directly onto this value, so a
    ''' configured eWayBillBaseUrl must end with a slash; when the setting is absent the literal
    ''' fallback is used.
    ''' </summary>
    Private _BaseUrl As String = If(System.Configuration.ConfigurationManager.AppSettings("eWayBillBaseUrl"), "https://ewaybill.example/api/")
    ''' <summary>
    ''' Holds the byte array returned by the latest UploadValues call; it is declared Object, so the
    ''' UTF8 decoding of it is resolved at run time under Option Strict Off.
    ''' </summary>
    Private _RetData As Object
    Private _ResponseString As String
    Private _JsonObject As JObject
    ''' <summary>
    ''' These three are filled by GenerateAuthToken and overwritten at the start of every service
    ''' call, so each call works with a freshly issued set.
    ''' </summary>
    Private _Sek As String
    Private _StraesKey As String
    Private _AuthToken As String
    ''' <summary>
    ''' Both helpers are created by ProcesseWayBill; the year helper also serves CreateJSONForUpload
    ''' for the bill total and ProcessToUpload for the write-back, while the firm helper reads
    ''' settings only.
    ''' </summary>
    Private _DBHelperYear As DBHelper
    Private _DBHelperFirm As DBHelper

    'Declare Data Table.
    Dim dtMain As DataTable
    ''' <summary>
    ''' Becomes 1 in ProcesseWayBill when any of three settings is non-zero, and ValidateData uses
    ''' it to pick the wording of the blank party pincode error; nothing here sets it back to 0.
    ''' </summary>
    Private _DelOption As Integer = 0
#End Region

    'Check GSTIN Authentication, If GSTIN Authentication Is Ok Then Create AuthToken.
    Private Sub GenerateAuthToken()
        'Check Dongle Authentication.
        _Client = New WebClient()
        ' WebClient appends its QueryString to the request URL, and the same collection is also
        ' passed as the form data, so GSTIN and DongelId travel in both the URL and the posted
        ' body; the same holds for every later call that posts _Client.QueryString.
        _Client.QueryString.Add("GSTIN", _GSTIN)
        _Client.QueryString.Add("DongelId", _DongleID)
        _RetData = _Client.UploadValues(_BaseUrl & "CheckLicenses", "POST", _Client.QueryString)
        _ResponseString = Encoding.UTF8.GetString(_RetData)
        ' The decoded body must equal the four characters true exactly; True, a JSON-quoted "true"
        ' or trailing whitespace all stop here before any credentials are sent.
        If _ResponseString <> "true" Then
            Throw New Exception("Internal Server Error" & vbNewLine & "Contact Your Software Vendor")
        End If

        'Call web client.
        _Client = New WebClient()
        Dim nvAuth As New NameValueCollection()
        nvAuth.Add("GSTIN", _GSTIN)
        nvAuth.Add("ewayUserId", _eWayUserID)
        nvAuth.Add("ewayPassword", _eWayPassword)
        'Sent in the posted form only, so the password stays out of the url.
        'Call upload value so it get posted.
        _RetData = _Client.UploadValues(_BaseUrl & "GetAuthToken", "POST", nvAuth)

        'Get response string from webclient.
        _ResponseString = Encoding.UTF8.GetString(_RetData)
        ' A body that is not a JSON object makes JObject.Parse throw, so a malformed token reply
        ' surfaces as a parse error before the message check.
        _JsonObject = JObject.Parse(_ResponseString)
        Dim strCode As String = CStr(_JsonObject("Code"))
        ' A missing Message key gives Nothing, which VB string comparison treats as equal to "",
        ' so only a non-blank Message aborts.
        Dim strMessage As String = CStr(_JsonObject("Message"))

        'Check AuthToken.
        If strMessage <> "" Then Throw New Exception(strMessage)
        _JsonObject = JObject.Parse(_ResponseString)

        'Generate AuthToken.
        _Sek = CStr(_JsonObject("sek"))
        ' Missing keys leave these fields Nothing rather than failing;
        ' GenerateEWayBill(JsonString) turns a missing or blank sek into its registration error,
        ' while the other operations post whatever is here.
        _StraesKey = CStr(_JsonObject("straesKey"))
        _AuthToken = CStr(_JsonObject("authtoken"))
    End Sub

#Region "eWay Bill Online Operation."

    'Generate eWay Bill Number.
    Public Function GenerateEWayBill() As String
        'Call web client.
        GenerateAuthToken()

        'Reading from the json file.
        Dim strJson As String = File.ReadAllText(_JsonPath)
        Dim AllJson As JObject = JObject.Parse(strJson)
        ' The file must hold a top-level billLists array, otherwise CType gives Nothing and
        ' ToString throws before anything is posted; the full file text, not just this array, is
        ' what gets sent.
        Dim billLists As JArray = CType(AllJson("billLists"), JArray)
        Dim strBillList As String = billLists.ToString

        'Call web client.
        _Client = New WebClient()
        'Sent query string so it's encoded in the url.
        _Client.QueryString.Add("authtoken", _AuthToken)
        _Client.QueryString.Add("GSTIN", _GSTIN)
        _Client.QueryString.Add("straesKey", _StraesKey)
        _Client.QueryString.Add("sek", _Sek)
        _Client.QueryString.Add("jsonstring", strJson)

        'Call upload value so it get posted.
        _RetData = _Client.UploadValues(_BaseUrl & "GenerateEwayBill", "POST", _Client.QueryString)

        'Get response string from webclient.
        _ResponseString = Encoding.UTF8.GetString(_RetData)
        ' Only ewayBillNo is read, so a reply carrying an error Code and Message returns Nothing
        ' here instead of throwing; callers must treat Nothing or "" as failure.
        _JsonObject = JObject.Parse(_ResponseString)

        'Get eWay Bill No.
        Return CStr(_JsonObject("ewayBillNo"))
    End Function

    'Generate eWay Bill.
    Public Function GenerateEWayBill(ByVal JsonString As String) As ModelResponse
        'Call web client.
        Dim objModelResponse As New ModelResponse

        'Call Generate Auth Token.
        GenerateAuthToken()

        'Check Auth Token Exists.
        If _Sek = Nothing Then Throw New Exception("Your GSTIN Registration Detail Not Found." & vbNewLine & "Contact Your Software Vendor.")

        'Call web client.
        Using wc As New WebClient
            'Define Name Value Collection To Posting data.
            Dim nvCol As New NameValueCollection()
            'Sent query string so it's encoded in the url.
            nvCol.Add("authtoken", _AuthToken)
            ' These fields go into a collection of their own that is not attached to the client,
            ' so they are sent only in the posted body; the Using block disposes the client once
            ' the reply bytes are in _RetData.
            nvCol.Add("GSTIN", _GSTIN)
            nvCol.Add("straesKey", _StraesKey)
            nvCol.Add("sek", _Sek)
            nvCol.Add("jsonstring", JsonString)

            'Call upload value so it get posted.
            _RetData = wc.UploadValues(_BaseUrl & "GenerateEwayBill", "POST", nvCol)
        End Using

        'Get response string from webclient.
        _ResponseString = Encoding.UTF8.GetString(_RetData)
        ' Unlike the parameterless overload, this one copies the reply's code, message, number,
        ' dates and alert into the result without judging them, leaving that to ProcessToUpload.
        _JsonObject = JObject.Parse(_ResponseString)

        'Update Response.
        objModelResponse.ErrorCode = CStr(_JsonObject("Code"))
        ' Keys missing from the reply become Nothing, which ProcessToUpload compares as equal to
        ' "" when it fills in defaults.
        objModelResponse.ErrorMessage = CStr(_JsonObject("Message"))
        objModelResponse.eWayBillNumber = CStr(_JsonObject("ewayBillNo"))
        objModelResponse.eWayBillDate = CStr(_JsonObject("ewayBillDate"))
        objModelResponse.ValidUpto = CStr(_JsonObject("validUpto"))
        objModelResponse.Response = CStr(_JsonObject("alert"))

        'Return Model Response.
        Return objModelResponse
    End Function

    'Reject eWay Bill.
    Public Function RejectEWayBill() As Boolean
        'Call Generate Auth Token.
        GenerateAuthToken()

        'Call web client.
        _Client = New WebClient()
        'Sent query string so it's encoded in the url.
        _Client.QueryString.Add("authtoken", _AuthToken)
        ' ewbno is taken from EwayBillNumber, which must be set before the call; no other bill
        ' data goes with it.
        _Client.QueryString.Add("GSTIN", _GSTIN)
        _Client.QueryString.Add("straesKey", _StraesKey)
        _Client.QueryString.Add("sek", _Sek)
        _Client.QueryString.Add("ewbno", _EwayBillNumber)
        'Call upload value so it get posted.
        _RetData = _Client.UploadValues(_BaseUrl & "RejectEwayBill", "POST", _Client.QueryString)

        'Get response string from webclient.
        _ResponseString = Encoding.UTF8.GetString(_RetData)
        _JsonObject = JObject.Parse(_ResponseString)
        ' The outcome is read only from the reply's status field; its Code and Message are not
        ' looked at.
        Return CBool(_JsonObject("status"))
    End Function

    'Cancel eWay Bill.
    Public Function CancelEWayBill() As Boolean
        'Call Generate Auth Token.
        GenerateAuthToken()

        'Cancel ewaybill.
        _Client = New WebClient()
        'Sent query string so it's encoded in the url.
        _Client.QueryString.Add("authtoken", _AuthToken)
        ' Posts the same fields as RejectEWayBill, so the two differ only in the endpoint name.
        _Client.QueryString.Add("GSTIN", _GSTIN)
        _Client.QueryString.Add("straesKey", _StraesKey)
        _Client.QueryString.Add("sek", _Sek)
        _Client.QueryString.Add("ewbno", _EwayBillNumber)
        'Call upload value so it get posted.
        _RetData = _Client.UploadValues(_BaseUrl & "CancelEwayBill", "POST", _Client.QueryString)

        'Get response string from webclient.
        _ResponseString = Encoding.UTF8.GetString(_RetData)
        ' As with rejection, success is judged only by status.
        _JsonObject = JObject.Parse(_ResponseString)

        'Return Status.
        Return CBool(_JsonObject("status"))
    End Function

    'Update Vehicle No. Of Exists eWay Bill.
    Public Function UpdateVehicle() As Boolean
        'Call Generate Auth Token.
        GenerateAuthToken()

        'Update new vehicle no to ewaybill.
        _Client = New WebClient()
        'Sent query string so it's encoded in the url.
        _Client.QueryString.Add("authtoken", _AuthToken)
        ' This overload sends only the tokens and bill number; the overload taking strVehDetJson
        ' is the one that carries vehicle details.
        _Client.QueryString.Add("GSTIN", _GSTIN)
        _Client.QueryString.Add("straesKey", _StraesKey)
        _Client.QueryString.Add("sek", _Sek)
        _Client.QueryString.Add("ewbno", _EwayBillNumber)
        'Call upload value so it get posted.
        _RetData = _Client.UploadValues(_BaseUrl & "UpdateVehicle", "POST", _Client.QueryString)

        'Get response string from webclient.
        _ResponseString = Encoding.UTF8.GetString(_RetData)
        _JsonObject = JObject.Parse(_ResponseString)

        'Return Status.
        Return CBool(_JsonObject("status"))
    End Function

    'Update Vehicle No. Of Exists eWay Bill.
    Public Function UpdateVehicle(ByVal strVehDetJson As String) As Boolean
        'Call Generate Auth Token.
        GenerateAuthToken()

        'Update new vehicle no to ewaybill.
        _Client = New WebClient()
        'Sent query string so it's encoded in the url.
        _Client.QueryString.Add("authtoken", _AuthToken)
        _Client.QueryString.Add("GSTIN", _GSTIN)
        _Client.QueryString.Add("straesKey", _StraesKey)
        _Client.QueryString.Add("sek", _Sek)
        _Client.QueryString.Add("ewbno", _EwayBillNumber)
        ' The vehicle details arrive already serialized and are posted unchanged under jsonstring
        ' next to the bill number.
        _Client.QueryString.Add("jsonstring", strVehDetJson)
        'Call upload value so it get posted.
        _RetData = _Client.UploadValues(_BaseUrl & "UpdateVehicle", "POST", _Client.QueryString)

        'Get response string from webclient.
        _ResponseString = Encoding.UTF8.GetString(_RetData)
        _JsonObject = JObject.Parse(_ResponseString)

        'Return Status.
        Return CBool(_JsonObject("status"))
    End Function

    'Get eWay Bill Pdf Slip And Store To Given destination File Path.
    Public Function DownloadPDF() As Boolean
        'Call Generate Auth Token.
        GenerateAuthToken()

        'Call web client.
        _Client = New WebClient()
        'Sent query string so it's encoded in the url.
        _Client.QueryString.Add("authtoken", _AuthToken)
        _Client.QueryString.Add("GSTIN", _GSTIN)
        _Client.QueryString.Add("straesKey", _StraesKey)
        _Client.QueryString.Add("sek", _Sek)
        _Client.QueryString.Add("ewbno", _EwayBillNumber)
        ' CStr turns the page number into text, so 2 is sent as "2" and an unset PdfPage as "0".
        _Client.QueryString.Add("PdfPage", CStr(_PdfPage))
        'Call upload value so it get posted.
        _RetData = _Client.UploadValues(_BaseUrl & "GeneratePDF", "POST", _Client.QueryString)

        'Get response string from webclient.
        _ResponseString = Encoding.UTF8.GetString(_RetData)

        'Download Pdf As Memory Stream.
        Dim pdfResponse As ReadPDF = JsonConvert.DeserializeObject(Of ReadPDF)(_ResponseString)

        'Save Pdf File.
        File.WriteAllBytes(_DownloadPath, pdfResponse.ByteArray)
        ' True is returned only after the bytes are written and WriteAllBytes has replaced any
        ' file at DownloadPath; a reply that yields no ReadPDF or no ByteArray throws instead, so
        ' the result is never False.
        Return True
    End Function

    'Get eWay Bill Details.
    Public Function GetEwayBillDetail() As String
        'Call Generate Auth Token.
        GenerateAuthToken()

        'Call web client.
        _Client = New WebClient()
        'Sent query string so it's encoded in the url.
        _Client.QueryString.Add("authtoken", _AuthToken)
        ' The reply is returned as raw text without parsing, so error replies come back the same
        ' way and the caller must inspect them.
        _Client.QueryString.Add("GSTIN", _GSTIN)
        _Client.QueryString.Add("straesKey", _StraesKey)
        _Client.QueryString.Add("sek", _Sek)
        _Client.QueryString.Add("ewbno", _EwayBillNumber)

        'Call upload value so it get posted.
        _RetData = _Client.UploadValues(_BaseUrl & "GetEwayBillDetail", "POST", _Client.QueryString)

        'Get response string from webclient.
        _ResponseString = Encoding.UTF8.GetString(_RetData)

        'Return response string.
        Return _ResponseString
    End Function

    ''' <summary>
    ''' Requires the year connection string, builds OleDb helpers for both connection strings, and
    ''' replaces GSTIN and the portal credentials with database values. It loads the WaeWayBill rows
    ''' matching WhereCondition into dtMain. A non-blank ColeWayBillNo on the first row sends the
    ''' bill to ProcessToUpdate, and a blank one sends it to ProcessToUpload. When no row matches it
    ''' returns without doing anything.
    ''' </summary>
    Public Sub ProcesseWayBill()
        'Validate Data.
        If _DatabaseConnectionStringYear.Trim = "" Then Throw New Exception("DatabaseConnectionString can't blank")

        'Set database helper.
        _DBHelperYear = New DBHelper(_DatabaseConnectionStringYear, "System.Data.OleDb")
        ' Only the year string is checked above; the firm helper is built from whatever
        ' DatabaseConnectionStringFirm holds, including its empty default.
        _DBHelperFirm = New DBHelper(_DatabaseConnectionStringFirm, "System.Data.OleDb")

        'Check GSTIN in FirmInfo.
        Dim dt As DataTable = _DBHelperYear.ExecuteDataTable("Select * From FirmInfo ")
        If dt.Rows.Count > 0 Then
            ' Only the first FirmInfo row counts, and its value overrides any GSTIN set through
            ' the property; appending "" turns a DBNull column into blank text so the check below
            ' catches it.
            _GSTIN = dt.Rows(0).Item("ColGSTIN") & ""
            'Check GSTIN.
            If _GSTIN = "" Then Throw New Exception("Firm 'GSTIN' not found." & vbNewLine & "Goto company selection, modify firm detail enter GSTIN and try again.")
        Else
            'GSTIN not found.
            Throw New Exception("Firm info not found." & vbNewLine & "Goto company selection, modify firm detail and try again.")
        End If

        'Load eWay Credentials From Database.
        _eWayUserID = _DBHelperFirm.ExecuteScalar("Select Col97 From WaM28 Where Col99 = 'EWAYB' And Col95 = 1")
        ' Both credentials come from Col97 of WaM28 rows sharing Col99 = 'EWAYB', told apart only
        ' by Col95 = 1 for the user ID and Col95 = 2 for the password.
        _eWayPassword = _DBHelperFirm.ExecuteScalar("Select Col97 From WaM28 Where Col99 = 'EWAYB' And Col95 = 2")

        'Check Delivery Option.
        If Val(_DBHelperFirm.ExecuteScalar("Select Col97 From WaM29 Where Col99 = 'SD' And Col95 = 26")) = 0 Then
            ' The three settings are checked in turn and the first non-zero one sets _DelOption to
            ' 1; it stays 0 only when all three read as zero, with Val giving 0 for text that has
            ' no leading number.
            If Val(_DBHelperFirm.ExecuteScalar("Select Col97 From WaM28 Where Col99 = 'GE' And Col95 = 24")) = 0 Then
                If Val(_DBHelperFirm.ExecuteScalar("Select Col97 From WaM28 Where Col99 = 'HID' And Col95 = 54")) = 0 Then
                    'Delivery Module Not Active. All ok.
                Else
                    'Option Enter From Delivery Is Active, Stop Persing.
                    _DelOption = 1
                End If
            Else
                'Genereate Delivery Note Is Active, Stop Persing.
                _DelOption = 1
            End If
        Else
            'Generate Lorry Freight Is Active, Stop Persing.
            _DelOption = 1
        End If

        'Get Bill Information.
        dtMain = _DBHelperYear.ExecuteDataTable("Select * From WaeWayBill Where " & _WhereCondition & " ")

        'Check Bill Found.
        If dtMain.Rows.Count > 0 Then
            'Check New Bill.
            If dtMain.Rows(0).Item("ColeWayBillNo") & "" <> "" Then
                'Process To Update.
                Call ProcessToUpdate()
            Else
                'Process To Upload.
                Call ProcessToUpload()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validation, JSON building and the post run in that order, so a validation error stops before
    ''' any network call. The reply is saved to a text file before its error code is checked. The
    ''' database is updated before the PDF download, so a failed download leaves the new number
    ''' already stored.
    ''' </summary>
    Private Function ProcessToUpload() As Boolean
        'Declare variable.
        Dim objModelResponse As ModelResponse
        'Process To Upload.
        Try
            'Validating Data,
            Call ValidateData()
            'Create Json.
            objModelResponse = GenerateEWayBill(CreateJSONForUpload())
            ' The whole ModelResponse, error fields included, is serialized so the reply is kept
            ' on disk even when the upload failed.
            Dim strResponse As String = JsonConvert.SerializeObject(objModelResponse)
            ' DownloadPath C:\Bills\INV12.pdf gives C:\Bills\INV12Response.txt; Replace is
            ' case-sensitive, so the path needs a lowercase .pdf to get a distinct file name.
            Dim tmpFileName As String = DownloadPath.Replace(".pdf", "Response.txt")
            ReadWriteFile.SaveTextToFile(strResponse, tmpFileName, "")
            'Check eWay Bill Number.
            If objModelResponse.ErrorCode <> "" Then Throw New Exception(objModelResponse.ErrorMessage)
            ' VB compares a Nothing string and "" as equal, so each pair of tests is one blank
            ' check; a blank number becomes Check Eway Portal, which is stored and later posted as
            ' ewbno by DownloadPDF.
            If objModelResponse.eWayBillNumber = "" Or objModelResponse.eWayBillNumber = Nothing Then objModelResponse.eWayBillNumber = "Check Eway Portal"
            ' This line and the next only turn Nothing into "", so the parameters below always
            ' carry a string.
            If objModelResponse.eWayBillDate = "" Or objModelResponse.eWayBillDate = Nothing Then objModelResponse.eWayBillDate = ""
            If objModelResponse.ValidUpto = "" Or objModelResponse.ValidUpto = Nothing Then objModelResponse.ValidUpto = ""
            ' A blank alert is stored as Generated.
            If objModelResponse.Response = "" Or objModelResponse.Response = Nothing Then objModelResponse.Response = "Generated"
            'Update ewaybill no to all positing.
            Dim objDBParameterCollection As New DBParameterCollection
            objDBParameterCollection.Add(New DBParameter("@ColeWayBillNo", objModelResponse.eWayBillNumber))
            objDBParameterCollection.Add(New DBParameter("@ColIsOnline", 1))
            objDBParameterCollection.Add(New DBParameter("@ColeWayBillDate", objModelResponse.eWayBillDate))
            ' ColValidUpto is only included when the text parses as a date, so a blank value
            ' leaves that column untouched rather than writing empty text.
            If IsDate(objModelResponse.ValidUpto) Then objDBParameterCollection.Add(New DBParameter("@ColValidUpto", objModelResponse.ValidUpto))
            objDBParameterCollection.Add(New DBParameter("@ColResponse", objModelResponse.Response))
            'Update Data.
            _DBHelperYear.UpdateParamCollection("WaeWayBill", objDBParameterCollection, _WhereCondition, "@")
            ' The dialog is modal and names DownloadPath before DownloadPDF runs, so the file is
            ' written only after the user closes it.
            MessageBox.Show("eWayBill Generated." & vbNewLine & _
                    "eWay Bill Number Is : " & objModelResponse.eWayBillNumber & vbNewLine & "eWay Bill Date Is : " & objModelResponse.eWayBillDate & vbNewLine & _
                    "Valid Upto : " & objModelResponse.ValidUpto & vbNewLine & "Message : " & objModelResponse.Response & vbNewLine & _
                    "File Downloaded To : " & _DownloadPath, "Cynevo")
            'Set eWay Bill Number.
            _EwayBillNumber = objModelResponse.eWayBillNumber
            'Download Pdf AsFile.
            DownloadPDF()
            ' True is the only value returned; every failure leaves as an exception.
            Return True
        Catch exp As Exception
            'Check Server Error.
            If exp.Message.Contains("502") Then
                ' WebClient reports an HTTP 502 as a WebException whose text contains the code,
                ' such as "(502) Bad Gateway", so any failure from any step above whose message
                ' includes 502 is replaced by this message.
                Throw New Exception("Server Connection Not Available." & vbNewLine & "Please Try Again After Some Time.")
            Else
                ' A bare Throw rethrows the original exception with its stack trace intact.
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' Copies the session values and first-row details into the eWayBillHandle form and blocks
    ''' until it closes. CStr on the party name, bill number and document number throws if any of
    ''' those columns is DBNull, while the two date columns are joined with "" so DBNull shows
    ''' blank.
    ''' </summary>
    Private Function ProcessToUpdate() As Boolean
        'Process To Update.
        Dim objForm As New eWayBillHandle
        objForm.GSTIN = _GSTIN
        objForm.DongleID = _DongleID
        objForm.eWayUserID = _eWayUserID
        objForm.eWayPassword = _eWayPassword
        objForm.DownloadPath = _DownloadPath

        'Fill Control Value.
        objForm.TxtPrName.Text = CStr(dtMain.Rows(0).Item("ColToOtherPartyName"))
        objForm.TxteWayBillNo.Text = CStr(dtMain.Rows(0).Item("ColeWayBillNo"))
        objForm.TxtInvoiceNo.Text = CStr(dtMain.Rows(0).Item("ColDocNo"))
        objForm.TxteWayBillDate.Text = CStr(dtMain.Rows(0).Item("ColeWayBillDate") & "")
        objForm.TxtValidUpto.Text = CStr(dtMain.Rows(0).Item("ColValidUpto") & "")

        'Show Form.
        objForm.ShowDialog()
        ' Dispose is called after ShowDialog returns, since a form shown modally is hidden rather
        ' than disposed when closed.
        objForm.Dispose()
        Return True
    End Function

    'Validate Data.
    Private Sub ValidateData()
        'Loop For Validating Data.
        For I As Integer = 0 To dtMain.Rows.Count - 1
            ' Rows are checked in order and the first failing rule throws, so only one problem is
            ' reported per run.
            With dtMain.Rows(I)
                'Check Distance
                If Val(.Item("ColDistancelevelKm") & "") = 0 Then
                    ' Val turns blank or DBNull text into 0, so a missing distance fails here; the
                    ' 4000 limit below is compared against the raw column value.
                    Throw New Exception("Please Enter Distance.")
                ElseIf .Item("ColDistancelevelKm") > 4000 Then
                    Throw New Exception("Distance cannot be greater than 4000 KM.")
                End If

                'Check Transpotation.
                If .Item("ColTransMode") <> "Road" Then
                    ' Any mode other than the exact text Road, including Rail, Air or Ship, needs
                    ' a transport document number.
                    If .Item("ColTransDocNo") & "" = "" Then
                        Throw New Exception("In case of rail, air or ship is a transportation mode, the transport document number is must.")
                    End If
                End If

                'Check GSTIN.
                If .Item("ColTransID") & "" <> "" Then
                    ' Runs only when a transporter ID is given; the ID must differ from both the
                    ' supplier and the buyer GSTIN, and either match gets the same message.
                    If .Item("ColTransID") & "" = .Item("ColFromGSTIN") & "" Then
                        Throw New Exception("Transporter ID cannot be supplier or buyer GSTIN")
                    ElseIf .Item("ColTransID") & "" = .Item("ColToGSTIN") & "" Then
                        Throw New Exception("Transporter ID cannot be supplier or buyer GSTIN")
                    End If
                End If

                'Check Date.
                If .Item("ColDocDate") > Date.Today Then
                    ' The bill date may not be after today; the transport date is compared only
                    ' when it is not DBNull and must then be on or after the bill date.
                    Throw New Exception("The Bill Date should be less than or equal to current date.")
                ElseIf Not IsDBNull(.Item("ColTransDate")) AndAlso .Item("ColTransDate") < .Item("ColDocDate") Then
                    Throw New Exception("The Transport document Date should be greater than equal to Bill date.")
                End If

                'Check HSNCode.
                If .Item("ColHSN") & "" = "" Then
                    ' The HSN, unit and two pincode checks form one ElseIf chain, so a row reports
                    ' only its first gap; a ColID of HSN picks a message without the product name.
                    If .Item("ColID") <> "HSN" Then
                        Throw New Exception("HSNCode Not Selected In Product " & .Item("ColProduct") & "." & vbNewLine & _
                                            "Modify Product And Enter Valid HSNCode, Description AND UQC And Try Again.")
                    Else
                        Throw New Exception("Blank HSN Code Not Allowed.")
                    End If
                    'Check UQC.
                ElseIf .Item("ColUnit") & "" = "" Then
                    If .Item("ColID") <> "HSN" Then
                        Throw New Exception("UQC Not Selected In Product " & .Item("ColProduct") & "." & vbNewLine & _
                                            "Modify Product And Enter Valid HSNCode, Description AND UQC And Try Again.")
                    Else
                        Throw New Exception("UQC Not Selected In Some Product.")
                    End If
                    'Check PinCode.
                ElseIf .Item("ColFromPinCode") & "" = "" Then
                    Throw New Exception("Firm Pincode Is Blank Not Allowed." & vbNewLine & _
                                        "1. Double Click On Cynevo Icon." & vbNewLine & _
                                        "2. On Company Selectction Screen. Select Your Company And Modify ( Press F4 To Modify )." & vbNewLine & _
                                        "3. Enter Valid Pincode And Save. Then Try Again.")
                    'Check PinCode.
                ElseIf .Item("ColToPinCode") & "" = "" Then
                    ' _DelOption only changes the wording: when set, a fourth step pointing to the
                    ' delivery screen is added.
                    If _DelOption <> 0 Then
                        Throw New Exception("Party Pincode Is Blank Not Allowed." & vbNewLine & _
                                            "1. Modify Party ( goto Account Master Display )." & vbNewLine & _
                                            "2. Find Billed Party And Modify It." & vbNewLine & _
                                            "3. Enter Valid Pincode And Save. Then Try Again." & vbNewLine & _
                                            "4. Modify Invoice Enter Valid Pincode In Delevery Screen.")
                    Else
                        Throw New Exception("Party Pincode Is Blank Not Allowed." & vbNewLine & _
                                            "1. Modify Party ( goto Account Master Display )." & vbNewLine & _
                                            "2. Find Billed Party And Modify It." & vbNewLine & _
                                            "3. Enter Valid Pincode And Save. Then Try Again.")
                    End If
                End If
            End With
        Next
    End Sub

#End Region

#Region "JSON Values"
    ''' <summary>
    ''' Writes a numeric JSON value that is an integer when no fraction survives rounding to two
    ''' places, and a decimal otherwise. In a culture using a dot as decimal separator, "12.347"
    ''' becomes 12.35, "5.00" becomes 5 and "" becomes 0.
    ''' </summary>
    Private Sub AddDecimalValue(ByRef jobj As JObject, ByVal ItmName As String, ByVal valToAdd As String)
        Dim tmpValue As String = Nothing
        ' Blank input is treated as zero since Decimal.Parse throws on empty text; callers passing
        ' a number such as 0 or a Double rely on Option Strict Off to turn it into text first.
        If valToAdd = "" Then valToAdd = "0"
        ' Parsing and formatting follow the current culture; NumberStyles.Float allows a sign,
        ' exponent and decimal point but no thousands separator, so 1,234.50 throws here.
        tmpValue = Decimal.Parse(valToAdd, System.Globalization.NumberStyles.Float).ToString("0.##")

        ' The culture's decimal separator appears only when the formatted value kept a fraction,
        ' which picks the JSON type; a whole value beyond the Int32 range, such as 3000000000,
        ' throws OverflowException in the integer branch.
        If tmpValue.Contains(Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator) Then
            jobj(ItmName) = Convert.ToDecimal(tmpValue)
        Else
            jobj(ItmName) = Convert.ToInt32(tmpValue)
        End If
    End Sub

    Private Sub AddIntegerValue(ByRef jobj As JObject, ByVal ItmName As String, ByVal valToAdd As String)
        ' Val reads the leading number with a dot as decimal point whatever the culture and
        ' returns 0 for blank text, so "8517abc" gives 8517; Convert.ToInt32 then rounds a
        ' fraction to the nearest even number, so 2.5 becomes 2.
        jobj(ItmName) = Convert.ToInt32(Val(valToAdd))
    End Sub

    Private Sub AddStringValue(ByRef jobj As JObject, ByVal ItmName As String, ByVal valToAdd As String)
        ' The value is stored as a JSON string even when it holds digits, as with the transMode
        ' code from getTransMode.
        jobj(ItmName) = valToAdd
    End Sub
#End Region

#Region "Codes And Dates For The Service"
    ''' <summary>
    ''' Matches are exact and case-sensitive; blank or unlisted text, such as export in lower case,
    ''' gives 0.
    ''' </summary>
    Private Function getSupplySubType(ByVal subSupplyType As String) As Integer
        Dim mySubSupplyType As Integer = 0
        If subSupplyType <> "" Then
            If subSupplyType = "Supply" Then
                mySubSupplyType = 1
            ElseIf subSupplyType = "Import" Then
                mySubSupplyType = 2
            ElseIf subSupplyType = "Export" Then
                mySubSupplyType = 3
            ElseIf subSupplyType = "Job Work" Then
                mySubSupplyType = 4
            ElseIf subSupplyType = "For Own Use" Then
                mySubSupplyType = 5
            ElseIf subSupplyType = "Job Work Returns" Then
                mySubSupplyType = 6
            ElseIf subSupplyType = "Sales Return" Then
                mySubSupplyType = 7
            ElseIf subSupplyType = "Others" Then
                mySubSupplyType = 8
            ElseIf subSupplyType = "SKD/CKD" Then
                mySubSupplyType = 9
            ElseIf subSupplyType = "Line Sales" Then
                mySubSupplyType = 10
            ElseIf subSupplyType = "Recipient Not Known" Then
                mySubSupplyType = 11
            ElseIf subSupplyType = "Exhibition or Fairs" Then
                mySubSupplyType = 12
            End If
        End If
        Return mySubSupplyType
    End Function

    ''' <summary>
    ''' Any text outside the four listed modes, blank included, gives 0, which CreateJSONForUpload
    ''' then sends as the string "0".
    ''' </summary>
    Private Function getTransMode(ByVal transMode As String) As Integer
        Dim myTransMode As Integer = 0
        If transMode <> "" Then
            If transMode = "Road" Then
                myTransMode = 1
            ElseIf transMode = "Rail" Then
                myTransMode = 2
            ElseIf transMode = "Air" Then
                myTransMode = 3
            ElseIf transMode = "Ship" Then
                myTransMode = 4
            End If
        End If
        Return myTransMode
    End Function

    ''' <summary>
    ''' Unknown or blank document types give an empty string rather than a code, so docType is then
    ''' sent blank.
    ''' </summary>
    Private Function getDocType(ByVal docType As String) As String
        Dim myDocType As String = String.Empty
        If docType <> "" Then
            If docType = "Tax Invoice" Then
                myDocType = "INV"
            ElseIf docType = "Bill of Supply" Then
                myDocType = "BIL"
            ElseIf docType = "Bill of Entry" Then
                myDocType = "BOE"
            ElseIf docType = "Challan" Then
                myDocType = "CHL"
            ElseIf docType = "Credit Note" Then
                myDocType = "CNT"
            ElseIf docType = "Others" Then
                myDocType = "OTH"
            End If
        End If
        Return myDocType
    End Function

    ''' <summary>
    ''' Blank text is returned unchanged; otherwise it is parsed with the current culture and
    ''' rewritten day first, and because a slash in a custom format stands for the culture's date
    ''' separator, a culture using dashes yields dd-MM-yyyy.
    ''' </summary>
    Private Function convertDate(ByVal strDate As String) As String
        If strDate.Trim = "" Then
            Return strDate
        End If

        Return Convert.ToDateTime(strDate).ToString("dd/MM/yyyy")
    End Function
#End Region

#Region "Creating JSON"
    'Create Format Json.
    Private Function CreateJSONForUpload() As String
        ' Builds one JSON object per bill with its item list, writes the payload next to
        ' DownloadPath as a .json file, and returns it as a single object when there is one bill
        ' or as an array otherwise.
        Try
            'Declare variable.
            Dim strJSON As String = String.Empty
            'Assig DataTable.
            Dim arrColumnName() As String = {"ColCode", "ColSupplyType", "ColSubType", "ColDocType", "ColDocNo", "ColDocDate", _
                                             "ColFromOtherPartyName", "ColCGSTAmount", "ColSGSTAmount", "ColIGSTAmount", "ColCessAmount", "ColFromGSTIN", _
                                             "ColFromAddress1", "ColFromAddress2", "ColFromPlace", "ColFromPinCode", "ColFromState", "ColToOtherPartyName", _
                                             "ColToGSTIN", "ColToAddress1", "ColToAddress2", "ColToPlace", "ColToPinCode", "ColToState", _
                                             "ColTransMode", "ColDistancelevelKm", "ColTransName", "ColTransID", "ColTransDocNo", "ColTransDate", _
                                             "ColVehicleNo", "ColTaxableAmount", "ColTotProdAmt", "ColTotTaxableAmt", "ColFromStateCode", "ColToStateCode"}
            ' The distinct view over header columns gives one row per bill as long as those
            ' columns agree across its item rows; the item rows are then fetched back from dtMain
            ' by ColCode.
            Dim dtTmp As DataTable = dtMain.DefaultView.ToTable(True, arrColumnName)

            'Declare variable.
            Dim arrMainJSON As New JArray

            'Check for Value.
            If dtTmp.Rows.Count = 0 Then Throw New Exception("No any entry to convert")

            'Loop all enteres.
            For I As Integer = 0 To dtTmp.Rows.Count - 1
                'Declare variable.
                Dim objJMain As New JObject
                'Declare variable.
                Dim arrJItemList As New JArray
                'Assign value.
                Dim drItem As DataRow = dtTmp.Rows(I)
                'Filltered value.
                Dim dt As DataTable = ModPubFun.RetFillteredDataTable(dtMain, "ColCode = '" & drItem("ColCode") & "'")

                'Loop for item list.
                For J As Integer = 0 To dt.Rows.Count - 1
                    'Declare variable.
                    Dim objJChlid As JObject = New JObject
                    'Add Item Detail.
                    AddStringValue(objJChlid, "productName", dt.Rows(J).Item("ColProduct") & "")
                    AddStringValue(objJChlid, "productDesc", dt.Rows(J).Item("ColDescription") & "")
                    ' Only the first four characters of the HSN are sent, so 85176290 goes out as
                    ' 8517.
                    AddIntegerValue(objJChlid, "hsnCode", Left(dt.Rows(J).Item("ColHSN") & "", 4))
                    AddDecimalValue(objJChlid, "quantity", dt.Rows(J).Item("ColQty") & "")
                    ' The unit is cut to its first three characters, so NOS-NUMBERS is sent as
                    ' NOS.
                    AddStringValue(objJChlid, "qtyUnit", If(dt.Rows(J).Item("ColUnit") & "" <> "", Left(dt.Rows(J).Item("ColUnit").ToString, 3), ""))
                    AddDecimalValue(objJChlid, "cgstRate", dt.Rows(J).Item("ColCGSTPercent") & "")
                    AddDecimalValue(objJChlid, "sgstRate", dt.Rows(J).Item("ColSGSTPercent") & "")
                    AddDecimalValue(objJChlid, "igstRate", dt.Rows(J).Item("ColIGSTPercent") & "")
                    AddDecimalValue(objJChlid, "cessRate", dt.Rows(J).Item("ColGSTCessPercent") & "")
                    ' The literal 0 is turned into "0" by Option Strict Off before AddDecimalValue
                    ' parses it, giving an integer 0.
                    AddDecimalValue(objJChlid, "cessNonadvol", 0)
                    AddDecimalValue(objJChlid, "taxableAmount", dt.Rows(J).Item("ColAssValue") & "")
                    arrJItemList.Add(objJChlid)
                Next

                'Get Parent Item Value.
                AddStringValue(objJMain, "supplyType", Left(drItem.Item("ColSupplyType"), 1))
                ' The Integer code travels through AddIntegerValue as text and comes back as the
                ' same number.
                AddIntegerValue(objJMain, "subSupplyType", getSupplySubType(drItem.Item("ColSubType")))
                ' Blank text goes through Val as 0, so subSupplyDesc is always sent as the number
                ' 0.
                AddIntegerValue(objJMain, "subSupplyDesc", "")
                AddStringValue(objJMain, "docType", getDocType(drItem.Item("ColDocType")))
                AddStringValue(objJMain, "docNo", drItem.Item("ColDocNo") & "")
                AddStringValue(objJMain, "docDate", convertDate(drItem.Item("ColDocDate")))
                AddStringValue(objJMain, "fromGstin", drItem.Item("ColFromGSTIN") & "")
                AddStringValue(objJMain, "fromTrdName", drItem.Item("ColFromOtherPartyName") & "")
                AddStringValue(objJMain, "fromAddr1", drItem.Item("ColFromAddress1") & "")
                AddStringValue(objJMain, "fromAddr2", drItem.Item("ColFromAddress2") & "")
                AddStringValue(objJMain, "fromPlace", drItem.Item("ColFromPlace") & "")
                AddIntegerValue(objJMain, "fromPincode", drItem.Item("ColFromPinCode") & "")
                ' The same state code fills both the actual and the declared from-state field; the
                ' to-state pair below works the same way.
                AddIntegerValue(objJMain, "actFromStateCode", drItem.Item("ColFromStateCode") & "")
                AddIntegerValue(objJMain, "fromStateCode", drItem.Item("ColFromStateCode") & "")
                ' A buyer with no GSTIN is sent as URP.
                AddStringValue(objJMain, "toGstin", IIf(drItem.Item("ColToGSTIN") & "" = "", "URP", drItem.Item("ColToGSTIN") & ""))
                AddStringValue(objJMain, "toTrdName", drItem.Item("ColToOtherPartyName") & "")
                AddStringValue(objJMain, "toAddr1", drItem.Item("ColToAddress1") & "")
                AddStringValue(objJMain, "toAddr2", drItem.Item("ColToAddress2") & "")
                AddStringValue(objJMain, "toPlace", drItem.Item("ColToPlace") & "")
                AddIntegerValue(objJMain, "toPincode", drItem.Item("ColToPinCode") & "")
                AddIntegerValue(objJMain, "actToStateCode", drItem.Item("ColToStateCode") & "")
                AddIntegerValue(objJMain, "toStateCode", drItem.Item("ColToStateCode") & "")
                AddIntegerValue(objJMain, "transactionType", 1)

                'Calculat. Other Amount.
                Dim dblGSTValue As Double = If(IsDBNull(drItem("ColCGSTAmount")), 0, drItem("ColCGSTAmount")) + If(IsDBNull(drItem("ColSGSTAmount")), 0, drItem("ColSGSTAmount")) + If(IsDBNull(drItem("ColIGSTAmount")), 0, drItem("ColIGSTAmount")) + If(IsDBNull(drItem("ColCessAmount")), 0, drItem("ColCessAmount"))
                ' The bill total is Col94 of the WaT51 row whose Col99 equals the bill's ColCode,
                ' with single quotes doubled so a code containing a quote still forms valid SQL.
                Dim dblBillTotalAmound As Double = CDbl(_DBHelperYear.ExecuteScalar("SELECT Col94 FROM WaT51 WHERE Col99 = '" & CStr(drItem("ColCode") & "").Replace("'", "''") & "'"))
                ' otherValue is the part of the total not covered by taxable value and taxes, with
                ' DBNull tax amounts counted as 0; total 1200, taxable 1000, CGST 90, SGST 90,
                ' IGST 0 and cess 0 give 20.
                AddDecimalValue(objJMain, "otherValue", dblBillTotalAmound - (drItem("ColTotTaxableAmt") + dblGSTValue))

                'Set other column.
                AddDecimalValue(objJMain, "totInvValue", dblBillTotalAmound)
                ' totalValue is the taxable total alone, while totInvValue above is the full bill
                ' total.
                AddDecimalValue(objJMain, "totalValue", drItem.Item("ColTotTaxableAmt") & "")
                AddDecimalValue(objJMain, "cgstValue", drItem.Item("ColCGSTAmount") & "")
                AddDecimalValue(objJMain, "sgstValue", drItem.Item("ColSGSTAmount") & "")
                AddDecimalValue(objJMain, "igstValue", drItem.Item("ColIGSTAmount") & "")
                AddDecimalValue(objJMain, "cessValue", drItem.Item("ColCessAmount") & "")
                AddDecimalValue(objJMain, "cessNonAdvolValue", 0)
                AddStringValue(objJMain, "transporterId", drItem.Item("ColTransID") & "")
                AddStringValue(objJMain, "transporterName", drItem.Item("ColTransName") & "")
                AddStringValue(objJMain, "transDocNo", drItem.Item("ColTransDocNo") & "")

                'Set Movement List.
                If drItem.Item("ColVehicleNo") & "" = "" Then
                    ' Without a vehicle number the mode is sent blank; otherwise it is the numeric
                    ' code as text, so Rail becomes "2".
                    AddStringValue(objJMain, "transMode", "")
                Else
                    AddStringValue(objJMain, "transMode", getTransMode(drItem.Item("ColTransMode") & ""))
                End If

                AddDecimalValue(objJMain, "transDistance", drItem.Item("ColDistancelevelKm") & "")
                AddStringValue(objJMain, "transDocDate", convertDate(drItem.Item("ColTransDate") & ""))

                ' The vehicle number is sent only for road transport and blanked for other modes
                ' even when the row holds one; vehicleType is always R.
                If (drItem.Item("ColTransMode") & "" = "Road") Then
                    AddStringValue(objJMain, "vehicleNo", drItem.Item("ColVehicleNo") & "")
                Else
                    AddStringValue(objJMain, "vehicleNo", "")
                End If
                AddStringValue(objJMain, "vehicleType", "R")

                'Get All Item in item list array.
                objJMain("itemList") = arrJItemList
                'Add to main data table.
                arrMainJSON.Add(objJMain)

                'Convert Jason To String Value.
                strJSON = If(arrMainJSON.Count = 1, objJMain.ToString, arrMainJSON.ToString)

                'Delete File If exists.
                Dim strFileName = DownloadPath.Replace(".pdf", ".json")
                ' The file is deleted and rewritten on every pass, so after the last bill it holds
                ' the full payload; DownloadPath C:\Bills\INV12.pdf gives C:\Bills\INV12.json.
                If File.Exists(strFileName) Then
                    File.Delete(strFileName)
                End If

                Dim fs As New System.IO.FileStream(strFileName, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
                Dim sw As New System.IO.StreamWriter(fs)
                sw.Write(strJSON)
                ' Closing the StreamWriter flushes it and also closes the FileStream beneath it.
                sw.Close()
                drItem = Nothing
            Next

            'Return Data.
            Return strJSON
        Catch exp As Exception
            Throw
        End Try
    End Function
#End Region

End Class
