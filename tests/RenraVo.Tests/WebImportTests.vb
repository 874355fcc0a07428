Imports System.Globalization
Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports RenraVo
Imports RenraVo.DataAccess

' Runs alone: the dialog's worker threads take the process's default culture (the program's
' Indian dates), and the stand-in program is one per process.
<CollectionDefinition("WebImport", DisableParallelization:=True)>
Public Class WebImportCollection
End Class

''' <summary>
''' Each test gets new Firm 1 databases, its own copy of the sample orders, en-IN as the default
''' thread culture and the order stub on port 18007; Dispose undoes all three.
''' </summary>
<Collection("WebImport")>
Public Class WebImportTests
    Implements IDisposable

    Private Const Url As String = "http://127.0.0.1:18007/weborders/"
    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test gets its own database folder.
    ''' </summary>
    Private ReadOnly dir As String = MakeDatabases("webimp")
    ''' <summary>
    ''' Kept so Dispose can restore the process-wide default.
    ''' </summary>
    Private ReadOnly culture As CultureInfo = CultureInfo.DefaultThreadCurrentCulture

    ' Firm 1, year 1 (db/make.sh) and the web order stand-in serving db/WebOrders.json's two orders.
    Public Sub New()
        File.Copy(DbFolder & "/WebOrders.json", dir & "/orders.json")
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("en-IN")
        ' The stub serves the copied orders.json, so a test may rewrite that file between imports.
        Stubs.Program.Start(18007, "weborders.file=" & dir & "/orders.json")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Stubs.Program.Stop()
        CultureInfo.DefaultThreadCurrentCulture = culture
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Builds an OleDb Jet connection string for a file under this test's Firm1 folder.
    ''' </summary>
    Private Function Jet(file As String) As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "/Firm1/" & file
    End Function

    ''' <summary>
    ''' As New on the auto-property makes one DBHelper for the year database per test instance.
    ''' </summary>
    Private ReadOnly Property Year As New DBHelper(Jet("Yr1/WinAcc1.mdb"), "System.Data.OleDb")

    ' Runs the form modally; once shown, steps runs in it and it closes. The message boxes shown
    ' meanwhile are closed and their texts returned.
    Private Function Run(f As Form, steps As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim idle As EventHandler = Sub()
                                       ' Runs whenever the message loop goes idle: it finds
                                       ' visible message boxes by their form type name, reads each
                                       ' text through the private msgbox_text field and closes the
                                       ' box by setting DialogResult to OK.
                                       For Each o In Application.OpenForms.Cast(Of Form)().Where(Function(m) m.GetType().Name = "MessageBoxForm" AndAlso m.Visible).ToArray()
                                           texts.Add(CStr(o.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)))
                                           o.DialogResult = DialogResult.OK
                                       Next
                                   End Sub
        ' steps run from the dialog's own message loop, as a user's click would; their failure is
        ' thrown again once the dialog has closed
        Dim failure As Exception = Nothing
        ' BeginInvoke queues the steps behind the Shown event, so they run once the form is on
        ' screen.
        AddHandler f.Shown, Sub() f.BeginInvoke(New MethodInvoker(Sub()
                                                                      Try
                                                                          steps()
                                                                      Catch ex As Exception
                                                                          failure = ex
                                                                      End Try
                                                                      ' A form the steps left open is cancelled so that
                                                                      ' the modal call returns.
                                                                      If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                                                                  End Sub))
        Dim c = Threading.Thread.CurrentThread.CurrentCulture
        AddHandler Application.Idle, idle
        Try
            ' While the form runs, the UI thread takes the same default culture as the worker
            ' threads, and it gets its own culture back afterwards.
            Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture
            ' ObvezaImport forms are started through ImportFromAPI instead of ShowDialog.
            If TypeOf f Is ObvezaImport Then CType(f, ObvezaImport).ImportFromAPI() Else f.ShowDialog()
        Finally
            RemoveHandler Application.Idle, idle
            Threading.Thread.CurrentThread.CurrentCulture = c
        End Try
        If failure IsNot Nothing Then Throw failure
        Return texts
    End Function

    ' Start's webimport: the dialog downloads the orders as it opens; then Save.
    Private Function Import(Optional type As ObvezaImport.ImportType = ObvezaImport.ImportType.SalesInvoice, Optional company As String = "SHOP1", Optional callback As Boolean = True) As List(Of String)
        ' A blank company blanks both addresses, so the form takes them from the saved web
        ' setting, while callback False blanks only the callback address; #RecID# marks where the
        ' record id goes.
        Using f As New ObvezaImportEntryFromExcel With {.ConnectionStringFirm = Jet("Firm1.mdb"), .ConnectionStringYear = Jet("Yr1/WinAcc1.mdb"),
            .FirmNumber = 1, .YearNumber = 1, .ImpType = type, .APIToDownloadData = If(company = "", "", Url & "orders"), .APIToCallBack = If(company = "" OrElse Not callback, "", Url & "callback/#RecID#"), .APICallerCompanyID = company}
            Return Run(f, Sub()
                              ' BtnDisplay is clicked only when it is visible.
                              If f.BtnDisplay.Visible Then f.BtnDisplay.PerformClick()
                              f.BtnSaveEntry.PerformClick()
                          End Sub)
        End Using
    End Function

    ' record: voucher, amount; receipt journal, amount, account, words
    Private Function Saved() As String()
        ' Gives one row per saved web record, joined with "|": its record and company ids, its
        ' voucher and amount, then the receipt journal whose Col55 points at that voucher.
        Return Year.ExecuteDataTable("Select W.ColWebRecID, W.ColWebComID, V.Col99, V.Col94, J.Col99, J.Col94, J.Col96, J.Col25 From (WaT51 V Inner Join WaT51_2 W On V.Col99 = W.Col99) " &
            "Left Join WaT51 J On J.Col55 = V.Col99 And J.Col45 = 'Jrnl' Where W.ColWebRecID <> '' Order By V.Co99").Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    Private Function Callbacks() As String()
        Using c As New WebClient
            ' The stub's imported list gives each record id with its callback count, written as in
            ' "R1001x2".
            Return JArray.Parse(c.DownloadString(Url & "imported")).Select(Function(x) CStr(x("RecordID")) & "x" & CStr(x("Callbacks"))).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub TwoOrdersAreSavedWithTheirReceiptJournalsAndReportedBack()
        ' A single message box holding the save notice means no error box appeared.
        Assert.Equal({"Data Saved Run Tools -> Reposting -> Reposting."}, Import())
        ' the cash-on-delivery order has a blank receipt amount
        Assert.Equal({"R1001|SHOP1|SDC1|1460|JRJ2|1460|WPayTM|One Thousand Four Hundred Sixty Only", "R1002|SHOP1|SDC3|991|JRJ4|0|WBank|Zero Only"}, Saved())
        ' Receipt journal JRJ2 holds two opposite lines of 1460: a credit to A1 and a debit to
        ' WPayTM.
        Assert.Equal({"A1|WPayTM|C|1460", "WPayTM|A1|D|1460"},
                     Year.ExecuteDataTable("Select Col96, Col95, Col93, Col94 From WaT74 Where Col99 = 'JRJ2' Order By Col87").Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)))
        ' each line of an order reports its record
        Assert.Equal({"R1001x2", "R1002x1"}, Callbacks())
    End Sub

    <Fact>
    Public Sub RecordsDownloadedAgainAreRefusedAndReportedBackWhileANewOneIsSaved()
        Import()
        ' a new order from the same customer for a product already bought
        Dim orders = JObject.Parse(File.ReadAllText(dir & "/orders.json"))
        ' Copies the first order as record R1003: quantity 1 with an assessable 500 plus 45 CGST
        ' and 45 SGST gives the receipt of 590.
        Dim order = orders("order_list")(0).DeepClone()
        order("RecordID") = "R1003" : order("VoucherNo") = "WEB/1003" : order("Quantity") = "1" : order("AssessableAmount") = "500"
        order("CGSTAmount") = "45" : order("SGSTAmount") = "45" : order("ReceiptAmount") = "590"
        CType(orders("order_list"), JArray).Add(order)
        File.WriteAllText(dir & "/orders.json", orders.ToString())

        Assert.Equal({"Data Saved Run Tools -> Reposting -> Reposting."}, Import())
        ' The two earlier records stay as they were, and only R1003 is added, as voucher SDC5 with
        ' journal JRJ6.
        Assert.Equal({"R1003|SHOP1|SDC5|590|JRJ6|590|WPayTM|Five Hundred Ninety Only"}, Saved().Skip(2))
        ' The new invoice reuses the party A1 and the product P1 that were already created.
        Assert.Equal("A1|P1|H1", String.Join("|", Year.ExecuteDataTable("Select T.Col95, L.Col96, P.ColHSNCodeCol99 From (WaT51 T Inner Join WaT52 L On T.Col99 = L.Col99) Inner Join WaM20 P On L.Col96 = P.Col99 Where T.Col99 = 'SDC5'").Rows(0).ItemArray))
        ' the refused records are reported again by the duplicate check, but not after the save, which left them out
        Assert.Equal({"R1001x3", "R1002x2", "R1003x1"}, Callbacks())
    End Sub

    <Fact>
    Public Sub WithoutACallbackAddressRecordsDownloadedAgainAreStillRefused()
        Import(callback:=False)
        Import(callback:=False)
        ' Only the first import saves; the second still finds both records already present, with
        ' no callback address.
        Assert.Equal({"R1001", "R1002"}, Saved().Select(Function(r) r.Split("|"c)(0)))
        ' With no callback address, the stub's imported list stays empty.
        Assert.Empty(Callbacks())
    End Sub

    <Fact>
    Public Sub WebOrdersImportedAsSalesOrdersKeepTheirLines()
        Assert.Equal({"Data Saved Run Tools -> Reposting -> Reposting."}, Import(ObvezaImport.ImportType.SalesOrder))
        ' Gives sales orders OSO1 and OSO2 with their totals, and three lines in WaT53.
        Assert.Equal({"OSO1|1250", "OSO2|840"}, Year.ExecuteDataTable("Select Col99, Col94 From WaT51 Order By Co99").Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)))
        Assert.Equal(3L, Year.ExecuteScalar("Select Count(*) From WaT53"))
    End Sub

    <Fact>
    Public Sub WebSettingIsSavedAndTheImportReadsIt()
        Dim firm As New DBHelper(Jet("Firm1.mdb"), "System.Data.OleDb")
        firm.ExecuteNonQuery("Delete From WaM28 Where Col99 = 'IMPWEBSET'")   ' a firm with no web setting chosen yet
        Dim s As New WebImportSet With {.FirmConStr = Jet("Firm1.mdb"), .YearConStr = Jet("Yr1/WinAcc1.mdb"), .DBProvider = "System.Data.OleDb", .ImpType = "S"}
        Run(s, Sub()
                   s.TxtSettingName.Text = "Shop" : s.TxtBillTypeLocal.xCodeValue = "S01" : s.TxtProviderID.Text = "SHOP2"
                   s.ChkAutoAddParty.Checked = True : s.ChkAutoAddProd.Checked = True
                   s.TxtDownloadURL.Text = Url & "orders" : s.TxtCallBackURL.Text = Url & "callback/#RecID#"
                   s.BtnSaveSettings.PerformClick()
               End Sub)
        ' OK shows that the save closed the dialog itself, since Run only cancels a dialog that is
        ' still open.
        Assert.Equal(DialogResult.OK, s.DialogResult)
        ' The saved setting gets the code IMPWEBSET1 in WaM28.
        Assert.Equal("IMPWEBSET1", firm.ExecuteScalar("Select Col97 From WaM28 Where Col99 = 'IMPWEBSET'"))

        ' the import opens with the setting: its addresses and provider id
        Import(company:="")
        ' The records carry SHOP2, the provider id from the setting, not the SHOP1 the other tests
        ' pass.
        Assert.Equal({"R1001|SHOP2", "R1002|SHOP2"}, Saved().Select(Function(r) String.Join("|", r.Split("|"c).Take(2))))
    End Sub

End Class
