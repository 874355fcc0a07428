' 005's import verb: the import dialog (ObvezaImportEntryFromExcel) as the accounting program opens it.
Module RenraImport
    ' import <data dir> [firm, default 1] [year, default 1] [type, default SalesInvoice]: the
    ' databases are <dir>\Firm<n>\Firm<n>.mdb and <dir>\Firm<n>\Yr<y>\WinAcc<y>.mdb (db/make.sh).
    Function Run(rest As String()) As Integer
        If rest.Length = 0 Then
            Console.WriteLine("usage: import <data dir> [firm] [year] [SalesInvoice|PurchaseInvoice|SalesReturn|PurchaseReturn|SalesOrder|PurchaseOrder]")
            Return 1
        End If
        Dim dir = Path.GetFullPath(rest(0))
        Dim firm = If(rest.Length > 1, CInt(rest(1)), 1)
        Dim year = If(rest.Length > 2, CInt(rest(2)), 1)
        Dim jet = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dir & "\Firm" & firm
        UseIndianDates()
        Dim dialog As New RenraVo.ObvezaImportEntryFromExcel
        dialog.ConnectionStringFirm = jet & "\Firm" & firm & ".mdb;Persist Security Info=False"
        dialog.ConnectionStringYear = jet & "\Yr" & year & "\WinAcc" & year & ".mdb;Persist Security Info=False"
        dialog.FirmNumber = firm
        dialog.YearNumber = year
        dialog.ImpType = [Enum].Parse(GetType(RenraVo.ObvezaImport.ImportType), If(rest.Length > 3, rest(3), "SalesInvoice"), True)
        dialog.DoShowDialog()
        Console.WriteLine("RetValCol99: " & dialog.RetValCol99)
        ' Disposed, so the message boxes it owned are let go (on Mono their finalizers would lay it out at exit and fail).
        dialog.Dispose()
        Return 0
    End Function
End Module
