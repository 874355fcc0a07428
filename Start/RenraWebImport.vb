' 005's import from web: the import dialog in web mode (ObvezaImportEntryFromExcel.ImportFromAPI)
' as the accounting program opens it, given the web shop's order and callback addresses.

Module RenraWebImport
    ' webimport <data dir> download=<orders url> [callback=<url, #RecID# for the record>] [company=<id>]
    ' [firm=1] [year=1] [type=SalesInvoice]: the databases as for import; then the vouchers saved
    ' with a web record and their receipt journals.
    Function Run(rest As String()) As Integer
        If rest.Length < 2 Then
            Console.WriteLine("usage: webimport <data dir> download=<url> [callback=<url with #RecID#>] [company=<id>] [firm=1] [year=1] [type=SalesInvoice]")
            Return 1
        End If
        Dim a = Options(rest.Skip(1))
        Dim v = Function(k As String, d As String) If(a.ContainsKey(k), a(k), d)
        Dim firm = CInt(v("firm", "1")), year = CInt(v("year", "1"))
        Dim dialog = ImportDialog(rest(0), firm, year, v("type", "SalesInvoice"))
        dialog.APIToDownloadData = v("download", "")
        dialog.APIToCallBack = v("callback", "")
        dialog.APICallerCompanyID = v("company", "")
        dialog.ImportFromAPI()
        Console.WriteLine("RetValCol99: " & dialog.RetValCol99)
        Dim db As New RenraVo.DataAccess.DBHelper(FirmDatabase(rest(0), firm, year), "System.Data.OleDb")
        For Each r As DataRow In db.ExecuteDataTable("Select W.ColWebRecID, W.ColWebComID, V.Col99, V.Col97, V.Col94, J.Col99 As Rcpt, J.Col94 As RcptAmt, J.Col96 As RcptAcc, J.Col25 " &
                "From (WaT51 V Inner Join WaT51_2 W On V.Col99 = W.Col99) Left Join WaT51 J On J.Col55 = V.Col99 And J.Col45 = 'Jrnl' Where W.ColWebRecID <> '' Order By V.Co99").Rows
            Console.WriteLine("record {0} ({1}): {2} {3} amount {4}; receipt {5} {6} to {7}: {8}", r.ItemArray)
        Next
        Return 0
    End Function
End Module
