Imports System
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO

''' <summary>
''' Exposed to COM with an auto-dual class interface, so a COM caller creates it through the empty
''' constructor, sets the public properties and then calls CreateJSON.
''' </summary>
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class eWayBillJson
    Private _FileSavePath As String = ""
    Private _DatabaseConnectionString As String = ""
    ''' <summary>
    ''' The default 1 = 1 keeps every row; the text is appended unchanged after Where in the query,
    ''' so it must be a complete SQL predicate over the WaeWayBill columns.
    ''' </summary>
    Private _WhereCondition As String = "1 = 1"
    ''' <summary>
    ''' Used by AddDecimalValue whenever no decimals argument is passed, which covers every amount
    ''' and rate; only quantity passes _NumberOfDecimalInQuantity.
    ''' </summary>
    Private _NumberOfDecimalInAmount As Integer = 2
    Private _NumberOfDecimalInQuantity As Integer = 2
    ''' <summary>
    ''' True trims trailing zeros and may emit a JSON integer; False rounds and keeps the decimal
    ''' type.
    ''' </summary>
    Private _RemoveDecimalIfZero As Boolean = True


    ''' <summary>
    ''' Created afresh on each CreateJSON call and reused there for the per-bill ExecuteScalar
    ''' lookup.
    ''' </summary>
    Private _DBHelper As DataAccess.DBHelper

    ''' <summary>
    ''' Holds every fetched row, one per item line, so both ValidateData and the per-bill item
    ''' filtering read from it.
    ''' </summary>
    Private dtMain As DataTable

    Public Sub New()
    End Sub

    Public Property FileSavePath() As String
        Get
            Return _FileSavePath
        End Get
        Set(ByVal value As String)
            _FileSavePath = value
        End Set
    End Property

    Public Property DatabaseConnectionString() As String
        Get
            Return _DatabaseConnectionString
        End Get
        Set(ByVal value As String)
            _DatabaseConnectionString = value
        End Set
    End Property


    Public Property WhereCondition() As String
        Get
            Return _WhereCondition
        End Get
        Set(ByVal value As String)
            _WhereCondition = value
        End Set
    End Property

    Public Property NumberOfDecimalInAmount() As Integer
        Get
            Return _NumberOfDecimalInAmount
        End Get
        Set(ByVal value As Integer)
            _NumberOfDecimalInAmount = value
        End Set
    End Property

    Public Property NumberOfDecimalInQuantity() As Integer
        Get
            Return _NumberOfDecimalInQuantity
        End Get
        Set(ByVal value As Integer)
            _NumberOfDecimalInQuantity = value
        End Set
    End Property

    Public Property RemoveDecimalIfZero() As Boolean
        Get
            Return _RemoveDecimalIfZero
        End Get
        Set(ByVal value As Boolean)
            _RemoveDecimalIfZero = value
        End Set
    End Property


    ''' <summary>
    ''' Returns True once the file is written; every failure surfaces as a thrown exception rather
    ''' than False.
    ''' </summary>
    Public Function CreateJSON() As Boolean
        If _FileSavePath.Trim = "" Then
            Throw New Exception("FileSavePath can't blank")
        End If
        If _DatabaseConnectionString.Trim = "" Then
            Throw New Exception("DatabaseConnectionString can't blank")
        End If


        Try
            ' The query runs before ValidateData because validation walks dtMain; any invalid row
            ' aborts here before the file is touched.
            _DBHelper = New DataAccess.DBHelper(_DatabaseConnectionString, "System.Data.OleDb")
            dtMain = _DBHelper.ExecuteDataTable("Select * From WaeWayBill Where " & _WhereCondition & " ")
            Call ValidateData()

            Dim selectedColumns As String() = New String() {"ColCode", "ColSupplyType", "ColSubType", "ColDocType", "ColDocNo", "ColDocDate", _
                 "ColFromOtherPartyName", "ColCGSTAmount", "ColSGSTAmount", "ColIGSTAmount", "ColCessAmount", "ColFromGSTIN", "ColFromAddress1", "ColFromAddress2", "ColFromPlace", "ColFromPinCode", _
                 "ColFromState", "ColToOtherPartyName", "ColToGSTIN", "ColToAddress1", "ColToAddress2", "ColToPlace", "ColToPinCode", "ColToState", "ColTransMode", "ColDistancelevelKm", "ColTransName", _
                 "ColTransID", "ColTransDocNo", "ColTransDate", "ColVehicleNo", "ColTaxableAmount", "ColTotProdAmt", "ColTotTaxableAmt", "ColFromStateCode", "ColToStateCode"}
            ' ToTable with distinct True yields one row per unique combination of these header
            ' columns, giving one bill per row; if two rows sharing a ColCode differ in any listed
            ' column, two bills result and each receives every item of that ColCode.
            Dim dtFiltered As DataTable = dtMain.DefaultView.ToTable(True, selectedColumns)

            Dim TaxAmount As Double
            Dim BillAmount As Double
            Dim jobj As JObject
            Dim child As JObject

            Dim mainArray As New JArray()
            ' ValidateData passes trivially on an empty table, so emptiness is caught here
            ' instead.
            If dtFiltered.Rows.Count = 0 Then
                Throw New Exception("No any entry to convert")
            End If
            For j As Integer = 0 To dtFiltered.Rows.Count - 1
                jobj = New JObject()
                Dim ItemArray As New JArray()
                Dim dr As DataRow = dtFiltered.Rows(j)

                Dim dtFillterd2 As DataTable
                ' The filter expression selects item rows by the header row's ColCode.
                dtFillterd2 = RetFillteredDataTable(dtMain, "ColCode = '" & dr("ColCode") & "'")
                For i As Integer = 0 To dtFillterd2.Rows.Count - 1
                    child = New JObject()
                    ' itemNo is the 1-based position of the row within this bill, so the items
                    ' read 1, 2, 3 in filter order.
                    AddIntegerValue(child, "itemNo", i + 1)
                    AddStringValue(child, "productName", dtFillterd2.Rows(i).Item("ColProduct") & "")
                    AddStringValue(child, "productDesc", dtFillterd2.Rows(i).Item("ColDescription") & "")
                    ' Goes through Val, so a non-numeric HSN becomes 0 and a value such as 12AB
                    ' becomes 12.
                    AddIntegerValue(child, "hsnCode", dtFillterd2.Rows(i).Item("ColHSN") & "")
                    AddDecimalValue(child, "quantity", dtFillterd2.Rows(i).Item("ColQty") & "", _NumberOfDecimalInQuantity)
                    ' The unit is cut to its first three characters, for example NOS-NUMBERS
                    ' becomes NOS; a blank unit stays blank.
                    AddStringValue(child, "qtyUnit", If((dtFillterd2.Rows(i).Item("ColUnit") & "") <> "", Left(dtFillterd2.Rows(i).Item("ColUnit").ToString, 3), ""))
                    AddDecimalValue(child, "taxableAmount", dtFillterd2.Rows(i).Item("ColAssValue") & "")
                    AddDecimalValue(child, "sgstRate", dtFillterd2.Rows(i).Item("ColSGSTPercent") & "")
                    AddDecimalValue(child, "cgstRate", dtFillterd2.Rows(i).Item("ColCGSTPercent") & "")
                    AddDecimalValue(child, "igstRate", dtFillterd2.Rows(i).Item("ColIGSTPercent") & "")
                    AddDecimalValue(child, "cessRate", dtFillterd2.Rows(i).Item("ColGSTCessPercent") & "")
                    ' The Integer 0 is converted to the string "0" for the String parameter and
                    ' written through the decimal path.
                    AddDecimalValue(child, "cessNonAdvol", 0)
                    ItemArray.Add(child)
                Next
                ' A supply type whose first letter is O takes the from-side GSTIN, and any other
                ' takes the to-side; supplyType below carries only that first letter.
                AddStringValue(jobj, "userGstin", IIf(Left(dr("ColSupplyType"), 1) = "O", dr("ColFromGSTIN"), dr("ColToGSTIN")))
                AddStringValue(jobj, "supplyType", Left(dr("ColSupplyType"), 1))
                ' Unmatched sub type text maps to 0 through getSupplySubType.
                AddIntegerValue(jobj, "subSupplyType", getSupplySubType(CStr(dr("ColSubType"))))
                AddStringValue(jobj, "docType", getDocType(dr("ColDocType")))
                AddStringValue(jobj, "docNo", dr("ColDocNo") & "")
                AddStringValue(jobj, "docDate", convertDate(dr("ColDocDate")))
                AddIntegerValue(jobj, "transType", 1)
                AddStringValue(jobj, "fromGstin", dr("ColFromGSTIN") & "")

                AddStringValue(jobj, "fromTrdName", dr("ColFromOtherPartyName") & "")
                AddStringValue(jobj, "fromAddr1", dr("ColFromAddress1") & "")
                AddStringValue(jobj, "fromAddr2", dr("ColFromAddress2") & "")
                AddStringValue(jobj, "fromPlace", dr("ColFromPlace") & "")
                AddIntegerValue(jobj, "fromPincode", dr("ColFromPinCode") & "")
                AddIntegerValue(jobj, "fromStateCode", dr("ColFromStateCode") & "")
                ' Both the state code and the actual state code are read from the same column,
                ' here and on the to-side.
                AddIntegerValue(jobj, "actualFromStateCode", dr("ColFromStateCode") & "")

                ' A blank to-side GSTIN is written as URP.
                AddStringValue(jobj, "toGstin", IIf((dr("ColToGSTIN") & "") = "", "URP", dr("ColToGSTIN") & ""))
                AddStringValue(jobj, "toTrdName", dr("ColToOtherPartyName") & "")
                AddStringValue(jobj, "toAddr1", dr("ColToAddress1") & "")
                AddStringValue(jobj, "toAddr2", dr("ColToAddress2") & "")
                AddStringValue(jobj, "toPlace", dr("ColToPlace") & "")
                AddIntegerValue(jobj, "toPincode", dr("ColToPinCode") & "")
                AddIntegerValue(jobj, "toStateCode", dr("ColToStateCode") & "")
                AddIntegerValue(jobj, "actualToStateCode", dr("ColToStateCode") & "")

                AddDecimalValue(jobj, "totalValue", dr("ColTotTaxableAmt") & "")
                AddDecimalValue(jobj, "cgstValue", dr("ColCGSTAmount") & "")
                AddDecimalValue(jobj, "sgstValue", dr("ColSGSTAmount") & "")
                AddDecimalValue(jobj, "igstValue", dr("ColIGSTAmount") & "")
                AddDecimalValue(jobj, "cessValue", dr("ColCessAmount") & "")


                AddIntegerValue(jobj, "transMode", getTransMode(dr("ColTransMode") & ""))
                AddDecimalValue(jobj, "transDistance", dr("ColDistancelevelKm") & "")
                AddStringValue(jobj, "transporterName", dr("ColTransName") & "")
                AddStringValue(jobj, "transporterId", dr("ColTransID") & "")
                AddStringValue(jobj, "transDocNo", dr("ColTransDocNo") & "")
                ' The value goes through string concatenation first, so a DBNull transport date
                ' becomes blank and convertDate returns it unchanged.
                AddStringValue(jobj, "transDocDate", convertDate(dr("ColTransDate") & ""))


                ' vehicleNo is filled only for Road; vehicleType is fixed at R in every case.
                If (dr("ColTransMode") & "") = "Road" Then
                    AddStringValue(jobj, "vehicleNo", dr("ColVehicleNo") & "")
                Else
                    AddStringValue(jobj, "vehicleNo", "")
                End If

                AddStringValue(jobj, "vehicleType", "R")

                ' Each DBNull tax amount counts as 0: CGST 9, SGST 9, IGST null and cess null give
                ' 18.
                TaxAmount = If(IsDBNull(dr("ColCGSTAmount")), 0, dr("ColCGSTAmount")) + If(IsDBNull(dr("ColSGSTAmount")), 0, dr("ColSGSTAmount")) + If(IsDBNull(dr("ColIGSTAmount")), 0, dr("ColIGSTAmount")) + If(IsDBNull(dr("ColCessAmount")), 0, dr("ColCessAmount"))

                ' Quotes in ColCode are doubled before being embedded, so O'Brien is sent as
                ' O''Brien.
                BillAmount = _DBHelper.ExecuteScalar("SELECT Col94 FROM WaT51 WHERE Col99 = '" & Replace(dr("ColCode") & "", "'", "''") & "'")

                ' OthValue is the remainder of the bill total after taxable value and taxes: 1190
                ' - (1000 + 180) gives 10, and an exact match gives 0.
                AddDecimalValue(jobj, "OthValue", BillAmount - (dr("ColTotTaxableAmt") + TaxAmount))
                AddDecimalValue(jobj, "totInvValue", BillAmount)
                Dim dv As New DataView(dtFillterd2)


                ' Sorting by ColAssValue descending puts the highest-value item first, so
                ' mainHsnCode is that item's HSN; dt2 holds the same rows as dtFillterd2, only
                ' reordered.
                dv.Sort = "ColAssValue DESC"
                Dim dt2 As DataTable = dv.ToTable()

                If dt2.Rows.Count > 0 Then
                    AddIntegerValue(jobj, "mainHsnCode", dt2.Rows(0)("ColHSN") & "")
                Else
                    AddIntegerValue(jobj, "mainHsnCode", dtFillterd2.Rows(0).Item("ColHSN"))
                End If


                ' itemList is assigned after the header fields, so it appears last in each bill
                ' object.
                jobj("itemList") = ItemArray
                mainArray.Add(jobj)
                dr = Nothing
            Next

            ' The bills are wrapped in one object carrying a version string and the billLists
            ' array.
            Dim JsonObject As New JObject()
            JsonObject("version") = "1.0.0219"
            JsonObject("billLists") = mainArray
            Dim strText As String = JsonObject.ToString()
            ' The old file is deleted first because OpenOrCreate does not truncate, and a shorter
            ' new text would otherwise leave trailing bytes of the old one.
            If System.IO.File.Exists(_FileSavePath) Then
                System.IO.File.Delete(_FileSavePath)
            End If
            Dim fs As New FileStream(_FileSavePath, FileMode.OpenOrCreate, FileAccess.Write)
            Dim sw As New StreamWriter(fs)
            sw.Write(strText)
            ' Closing the StreamWriter flushes the text and closes the underlying FileStream too.
            sw.Close()

            Return True

        Catch ex As Exception
            ' The bare Throw rethrows with the original stack trace intact.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Checks rows in table order and throws at the first broken rule, so only one message is
    ''' reported per call; the rules are a nonzero distance of at most 4000, a transport document
    ''' number when the mode is not Road, a transporter ID different from both GSTINs, a bill date
    ''' not after today, a transport date not before the bill date, and non-blank HSN, unit and both
    ''' pincodes.
    ''' </summary>
    Private Sub ValidateData()
        Dim dr As DataRow
        For i As Integer = 0 To dtMain.Rows.Count - 1
            dr = dtMain.Rows(i)
            ' Val of a blank string is 0, so a missing distance and a zero distance both fail
            ' here; 4000 passes and 4001 fails at the next check.
            If Val(dr("ColDistancelevelKm") & "") = 0 Then
                Throw New Exception("Please Enter Distance.")
            End If
            If dr("ColDistancelevelKm") > 4000 Then
                Throw New Exception("Distance cannot be greater than 4000 KM.")
            End If
            If dr("ColTransMode") <> "Road" Then
                If (dr("ColTransDocNo") & "") = "" Then
                    Throw New Exception("In case of rail, air or ship is a transportation mode, the transport document number is must.")
                End If
            End If
            If (dr("ColTransID") & "") <> "" Then
                If (dr("ColTransID") & "") = (dr("ColFromGSTIN") & "") Then
                    Throw New Exception("001 Transporter ID cannot be supplier or buyer GSTIN")
                End If
                If (dr("ColTransID") & "") = (dr("ColToGSTIN") & "") Then
                    Throw New Exception("001 Transporter ID cannot be supplier or buyer GSTIN")
                End If
            End If
            ' Compared against DateTime.Today, so any document date later than the start of today
            ' is rejected.
            If dr("ColDocDate") > DateTime.Today Then
                Throw New Exception("002 The Bill Date should be less than or equal to current date.")
            End If
            If Not IsDBNull(dr("ColTransDate")) AndAlso dr("ColTransDate") < dr("ColDocDate") Then
                Throw New Exception("003 The Transport document Date should be greater than equal to Bill date.")
            End If
            If (dr("ColHSN") & "") = "" Then
                ' ColID equal to HSN selects the generic message; any other value names the
                ' product in the message.
                If dr("ColID") <> "HSN" Then
                    Throw New Exception("HSNCode Not Selected In Product " & dr("ColProduct") & "." & vbNewLine & "Modify Product And Enter Valid HSNCode, Description AND UQC And Try Again.")
                Else
                    Throw New Exception("Blank HSN Code Not Allowed.")
                End If
            End If
            If (dr("ColUnit") & "") = "" Then
                If dr("ColID") <> "HSN" Then
                    Throw New Exception("UQC Not Selected In Product " & dr("ColProduct") & "." & vbNewLine & "Modify Product And Enter Valid HSNCode, Description AND UQC And Try Again.")
                Else
                    Throw New Exception("UQC Not Selected In Some Product.")
                End If
            End If
            If (dr("ColToPinCode") & "") = "" Then
                Throw New Exception("004 Party Pincode Is Blank Not Allowed.")
            End If
            If (dr("ColFromPinCode") & "") = "" Then
                Throw New Exception("005 Firm Pincode Is Blank Not Allowed.")
            End If
            dr = Nothing
        Next
    End Sub

    ''' <summary>
    ''' A negative decimals argument, the default, means the amount precision; an empty value is
    ''' treated as 0.
    ''' </summary>
    Private Sub AddDecimalValue(ByRef jobj As JObject, ByVal ItmName As String, ByVal valToAdd As String, Optional ByVal decimals As Integer = -1)
        Dim strtemp As String = Nothing
        If decimals < 0 Then decimals = _NumberOfDecimalInAmount
        If valToAdd = "" Then valToAdd = "0"
        If _RemoveDecimalIfZero Then
            ' With 2 decimals the format is 0.##, so 12.50 becomes 12.5 and 12.00 becomes 12; the
            ' custom format rounds midpoints away from zero, so 12.345 gives 12.35.
            strtemp = Decimal.Parse(valToAdd, System.Globalization.NumberStyles.Float).ToString("0." & New String("#"c, decimals))
            ' ToString formats with the current culture, so the check uses that culture's
            ' separator; with no separator, the value is stored as Int32, and a value outside
            ' Int32 range throws OverflowException.
            If strtemp.Contains(Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator) Then
                jobj(ItmName) = Convert.ToDecimal(strtemp)
            Else
                jobj(ItmName) = Convert.ToInt32(strtemp)
            End If
        Else
            ' Math.Round on Decimal uses banker's rounding by default, so 12.345 gives 12.34 on
            ' this path, unlike the formatted path.
            jobj(ItmName) = Math.Round(Decimal.Parse(valToAdd, System.Globalization.NumberStyles.Float), decimals)
        End If
    End Sub

    Private Sub AddIntegerValue(ByRef jobj As JObject, ByVal ItmName As String, ByVal valToAdd As String)
        ' Val reads the leading numeric part, so 400001 stays 400001, 12AB gives 12 and blank
        ' gives 0; Convert.ToInt32 then rounds a Double half to even.
        jobj(ItmName) = Convert.ToInt32(Val(valToAdd))
    End Sub

    Private Sub AddStringValue(ByRef jobj As JObject, ByVal ItmName As String, ByVal valToAdd As String)
        jobj(ItmName) = valToAdd
    End Sub

    ''' <summary>
    ''' The function value starts at 0, so any text not listed returns 0; matching is exact and
    ''' case-sensitive.
    ''' </summary>
    Private Function getSupplySubType(ByVal subSupplyType As String) As Integer
        getSupplySubType = 0
        If subSupplyType = "" Then Return 0
        If subSupplyType = "Supply" Then Return 1
        If subSupplyType = "Import" Then Return 2
        If subSupplyType = "Export" Then Return 3
        If subSupplyType = "Job Work" Then Return 4
        If subSupplyType = "For Own Use" Then Return 5
        If subSupplyType = "Job Work Returns" Then Return 6
        If subSupplyType = "Sales Return" Then Return 7
        If subSupplyType = "Others" Then Return 8
        If subSupplyType = "SKD/CKD" Then Return 9
        If subSupplyType = "Line Sales" Then Return 10
        If subSupplyType = "Recipient Not Known" Then Return 11
        If subSupplyType = "Exhibition or Fairs" Then Return 12
    End Function

    ''' <summary>
    ''' Unlisted modes return 0 through the initial function value, the same as blank.
    ''' </summary>
    Private Function getTransMode(ByVal transMode As String) As Integer
        getTransMode = 0
        If transMode = "" Then Return 0
        If transMode = "Road" Then Return 1
        If transMode = "Rail" Then Return 2
        If transMode = "Air" Then Return 3
        If transMode = "Ship" Then Return 4
    End Function

    ''' <summary>
    ''' Unlisted document types return an empty string, the same as blank.
    ''' </summary>
    Private Function getDocType(ByVal docType As String) As String
        getDocType = String.Empty
        If docType = "" Then Return String.Empty
        If docType = "Tax Invoice" Then Return "INV"
        If docType = "Bill of Supply" Then Return "BIL"
        If docType = "Bill of Entry" Then Return "BOE"
        If docType = "Challan" Then Return "CHL"
        If docType = "Credit Note" Then Return "CNT"
        If docType = "Others" Then Return "OTH"
    End Function

    ''' <summary>
    ''' A blank input is returned as is; otherwise the text is parsed with the current culture and
    ''' rewritten as day, month and four-digit year, with day and month padded to two digits.
    ''' </summary>
    Private Function convertDate(ByVal strDate As String) As String
        If strDate.Trim = "" Then Return strDate
        Return Convert.ToDateTime(strDate).ToString("dd/MM/yyyy")
    End Function
End Class
