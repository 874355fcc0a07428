Imports System.Configuration
Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports RenraVo.DataAccess

' starts the e-way bill stand-in at the address the setting eWayBillBaseUrl names
Public Class EWayBillService
    Implements IDisposable
    ''' <summary>
    ''' Only the port of the configured URL is passed on; a URL without an explicit port gives the
    ''' scheme's default port, as Uri reports it.
    ''' </summary>
    Public Sub New()
        Stubs.Program.Start(New Uri(ConfigurationManager.AppSettings("eWayBillBaseUrl")).Port)
    End Sub
    ''' <summary>
    ''' xUnit disposes a class fixture once, after every test of the class has run, so the stub
    ''' stays up across all of them.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Stubs.Program.Stop()
    End Sub
End Class

''' <summary>
''' xUnit builds a new instance for each test, so each test gets its own database copy in dir, while
''' the stub server is shared.
''' </summary>
Public Class EWayBillTests
    Implements IClassFixture(Of EWayBillService), IDisposable

    ' Firm 1, year 1 (db/make.sh) holding db/EWayBills.sql's bills.
    Private ReadOnly dir As String = MakeDatabases("eway", script:="EWayBills.sql")
    ''' <summary>
    ''' Each online run that passes validation and reaches the stub ends in an exception with
    ''' exactly this text, line break included.
    ''' </summary>
    Private Const Refusal As String = "Internal Server Error" & vbNewLine & "Contact Your Software Vendor"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes the bills.json, bill.json and bill.pdf files the tests
        ' write into dir.
        Directory.Delete(dir, True)
    End Sub

    Private ReadOnly Property Year As String
        Get
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "/Firm1/Yr1/WinAcc1.mdb"
        End Get
    End Property

    ''' <summary>
    ''' where selects the WaeWayBill rows to process; the tests pass either all rows without an
    ''' e-way bill number or one row by ColCode.
    ''' </summary>
    Private Function Online(where As String) As RenraVo.eWayBillOnline
        Return New RenraVo.eWayBillOnline With {.DatabaseConnectionStringYear = Year, .DongleID = "1001", .WhereCondition = where,
            .DatabaseConnectionStringFirm = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "/Firm1/Firm1.mdb", .DownloadPath = dir & "/bill.pdf"}
    End Function

    ''' <summary>
    ''' Writes bills.json for every row still without an e-way bill number and returns its billLists
    ''' array. A False from CreateJSON fails the assertion, while a validation refusal arrives as an
    ''' exception.
    ''' </summary>
    Private Function Bills(Optional amount As Integer = 2, Optional quantity As Integer = 2, Optional removeZero As Boolean = True) As JArray
        Dim j As New RenraVo.eWayBillJson With {.DatabaseConnectionString = Year, .FileSavePath = dir & "/bills.json", .WhereCondition = "ColeWayBillNo Is Null",
            .NumberOfDecimalInAmount = amount, .NumberOfDecimalInQuantity = quantity, .RemoveDecimalIfZero = removeZero}
        Assert.True(j.CreateJSON())
        Return CType(JObject.Parse(File.ReadAllText(j.FileSavePath))("billLists"), JArray)
    End Function

    <Fact>
    Public Sub JsonFileHoldsEachInvoiceWithItsItems()
        Dim b = Bills()
        ' The three unbilled rows group by invoice, and INV/1 carries the two item lines checked
        ' below.
        Assert.Equal({"INV/1", "INV/2"}, b.Select(Function(x) CStr(x("docNo"))))
        Dim b1 = b(0), b2 = b(1)
        ' An intra-state bill (27 to 27). totInvValue 15340.5 = taxable 13000 + CGST 1170 (9% of
        ' 13000) + an equal SGST 1170 + other 0.5. With trailing zeros removed, 13000 prints
        ' without decimals.
        Assert.Equal({"10/01/2025", "10/01/2025", "27", "27", "13000", "1170", "15340.5", "0.5", "7208", "1", "MH12AB1234"},
                     {"docDate", "transDocDate", "fromStateCode", "toStateCode", "totalValue", "cgstValue", "totInvValue", "OthValue", "mainHsnCode", "transMode", "vehicleNo"}.Select(Function(k) CStr(b1(k))))
        Assert.Equal({"Steel Rod|7214|10|NOS|5000|9", "Steel Plate|7208|4|NOS|8000|9"},
                     b1("itemList").Select(Function(i) String.Join("|", i("productName"), i("hsnCode"), i("quantity"), i("qtyUnit"), i("taxableAmount"), i("cgstRate"))))
        ' to another state by rail; the total less taxable and tax leaves a double's residue
        Assert.Equal({"24AABCS5678B1Z2", "24", "1777.78", "0", "2", "", "12.35"},
                     {b2("toGstin"), b2("toStateCode"), b2("igstValue"), b2("OthValue"), b2("transMode"), b2("vehicleNo"), b2("itemList")(0)("quantity")}.Select(Function(v) CStr(v)))

        ' The same data written with no decimals in amounts, three in quantities and zeros kept;
        ' the second bill is taken.
        b2 = Bills(0, 3, False)(1)
        ' Three decimals keep 12.345, which two decimals rounded to 12.35 above.
        Assert.Equal(12.345D, CDec(b2("itemList")(0)("quantity")))
        ' With no decimals, IGST 1777.78 rounds to 1778.
        Assert.Equal({9877D, 1778D, 18D}, {b2("totalValue"), b2("igstValue"), b2("itemList")(0)("igstRate")}.Select(Function(v) CDec(v)))

        ' a bill without the party's pincode is refused, and no file is written
        File.Delete(dir & "/bills.json")
        Call New DBHelper(Year, "System.Data.OleDb").ExecuteNonQuery("Update WaeWayBill Set ColToPinCode = Null Where ColCode = 'SL2'")
        ' CreateJSON throws instead of returning False, and Assert.Throws(Of Exception) needs that
        ' exact type, not a subclass.
        Assert.Equal("004 Party Pincode Is Blank Not Allowed.", Assert.Throws(Of Exception)(Function() Bills()).Message)
        ' The file deleted above must not reappear, so the check runs before anything is written.
        Assert.False(File.Exists(dir & "/bills.json"))
    End Sub

    <Fact>
    Public Sub NewBillsAreValidatedThenStopAtTheLicenceRefusal()
        Dim ex = Assert.Throws(Of Exception)(Sub() Online("ColeWayBillNo Is Null").ProcesseWayBill())
        ' The thrown text matches only because both invoices passed every check and were sent.
        Assert.Equal(Refusal, ex.Message)
        ' the bill sent holds both invoices, the one without a vehicle too
        Assert.Equal({"INV/1", "INV/2"}, JArray.Parse(File.ReadAllText(dir & "/bill.json")).Select(Function(x) CStr(x("docNo"))))
        Dim db As New DBHelper(Year, "System.Data.OleDb")
        ' All three rows still lack an e-way bill number, so the refusal marked none of them as
        ' billed.
        Assert.Equal(3L, db.ExecuteScalar("Select Count(*) From WaeWayBill Where ColeWayBillNo Is Null"))

        db.ExecuteNonQuery("Update WaeWayBill Set ColDistancelevelKm = 0 Where ColCode = 'SL2'")
        ' The zero distance is caught before sending, so this message is thrown instead of the
        ' refusal.
        Assert.Equal("Please Enter Distance.", Assert.Throws(Of Exception)(Sub() Online("ColCode = 'SL2'").ProcesseWayBill()).Message)
    End Sub

    <Fact>
    Public Sub BlankTaxesAndTransportDateAndShortUnitAreWrittenAndSent()
        ' an intra-state bill without IGST, cess or cess rate, and no transport document date
        Dim db As New DBHelper(Year, "System.Data.OleDb")
        db.ExecuteNonQuery("Update WaeWayBill Set ColIGSTAmount = Null, ColCessAmount = Null, ColGSTCessPercent = Null, ColTransDate = Null Where ColCode = 'SL1'")
        ' The null columns are read back as 0 or an empty string rather than failing.
        Dim b1 = Bills()(0)
        Assert.Equal({"0", "0", "0.5", "", "0"}, {b1("igstValue"), b1("cessValue"), b1("OthValue"), b1("transDocDate"), b1("itemList")(0)("cessRate")}.Select(Function(v) CStr(v)))

        ' its unit of two letters too
        db.ExecuteNonQuery("Update WaeWayBill Set ColUnit = 'KG' Where ColCode = 'SL1'")
        Assert.Equal(Refusal, Assert.Throws(Of Exception)(Sub() Online("ColCode = 'SL1'").ProcesseWayBill()).Message)
        ' With one row selected, bill.json holds a single object, whereas the two-invoice run
        ' above wrote an array.
        Dim sent = JObject.Parse(File.ReadAllText(dir & "/bill.json"))
        ' The sent file names the other charge otherValue, where bills.json uses OthValue.
        Assert.Equal({"0", "0", "0.5", "", "0", "KG"}, {sent("igstValue"), sent("cessValue"), sent("otherValue"), sent("transDocDate"), sent("itemList")(0)("cessRate"), sent("itemList")(0)("qtyUnit")}.Select(Function(v) CStr(v)))
    End Sub

    <Fact>
    Public Sub MadeBillOpensTheFilledDialogWhoseButtonsStopAtTheRefusal()
        ' These are written inside the timer handler and read after the modal call at the foot of
        ' the test returns.
        Dim shown As String = Nothing, cancel As String = Nothing, dialog As Form = Nothing
        ' ticks in the dialog's own message loop once it is shown
        Dim timer As New Timer With {.Interval = 100}
        ' A Windows Forms timer ticks through the message loop, so it keeps firing while
        ' ProcesseWayBill blocks in the dialog's modal loop.
        AddHandler timer.Tick, Sub(s, e)
                                   Dim f = Application.OpenForms.OfType(Of RenraVo.eWayBillHandle)().FirstOrDefault()
                                   If f Is Nothing OrElse Not f.Visible Then Return
                                   ' The timer stops first, so later ticks do not act on the
                                   ' dialog again while the click below is handled.
                                   timer.Stop()
                                   dialog = f
                                   shown = String.Join("|", f.TxtPrName.Text, f.TxteWayBillNo.Text, f.TxtInvoiceNo.Text, f.TxteWayBillDate.Text, f.GSTIN, f.eWayUserID)
                                   Try
                                       ' The click throws the refusal. It is caught here and
                                       ' checked later, because an exception escaping a Tick
                                       ' handler would go to the message loop instead of the test.
                                       f.BtnCancel.PerformClick()
                                   Catch ex As Exception
                                       cancel = ex.Message
                                   End Try
                                   ' Closing ends the modal loop, which lets ProcesseWayBill
                                   ' return.
                                   f.Close()
                               End Sub
        timer.Start()
        Online("ColCode = 'SL3'").ProcesseWayBill()
        ' The dialog is filled from row SL3 and the firm's settings before it is shown.
        Assert.Equal("Sai Agencies|331000123456|INV/3|14/01/2025 11:15:00 AM|27AAACR1234A1Z5|renra_ewb", shown)
        Assert.Equal(Refusal, cancel)
        ' disposed once closed: left to Mono's finalizer, it lets go of the message boxes it owns by laying out controls whose fonts are freed, and the process ends
        Assert.True(dialog.IsDisposed)
    End Sub

End Class
