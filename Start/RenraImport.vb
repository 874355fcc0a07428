' 005's import verb: the import dialog (ObvezaImportEntryFromExcel) as the accounting program opens it.
Module RenraImport
    ' import <data dir> [firm, default 1] [year, default 1] [type, default SalesInvoice]: the
    ' databases are <dir>\Firm<n>\Firm<n>.mdb and <dir>\Firm<n>\Yr<y>\WinAcc<y>.mdb (db/make.sh).
    Function Run(rest As String()) As Integer
        If rest.Length = 0 Then
            Console.WriteLine("usage: import <data dir> [firm] [year] [SalesInvoice|PurchaseInvoice|SalesReturn|PurchaseReturn|SalesOrder|PurchaseOrder]")
            Return 1
        End If
        Dim dialog = ImportDialog(rest(0), If(rest.Length > 1, CInt(rest(1)), 1), If(rest.Length > 2, CInt(rest(2)), 1), If(rest.Length > 3, rest(3), "SalesInvoice"))
        dialog.DoShowDialog()
        Console.WriteLine("RetValCol99: " & dialog.RetValCol99)
        ' Disposed, so the message boxes it owned are let go (on Mono their finalizers would lay it out at exit and fail).
        dialog.Dispose()
        Return 0
    End Function

    ' The connection string of a firm's database under <dir>, or of one of its years'.
    Function FirmDatabase(dir As String, firm As Integer, Optional year As Integer = 0) As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.GetFullPath(dir) & "\Firm" & firm &
            If(year = 0, "\Firm" & firm, "\Yr" & year & "\WinAcc" & year) & ".mdb;Persist Security Info=False"
    End Function

    ' The import dialog on a firm and year under <dir>, for an Indian user, as the import verbs open it.
    Function ImportDialog(dir As String, firm As Integer, year As Integer, type As String) As RenraVo.ObvezaImportEntryFromExcel
        UseIndianDates()
        Return New RenraVo.ObvezaImportEntryFromExcel With {.ConnectionStringFirm = FirmDatabase(dir, firm), .ConnectionStringYear = FirmDatabase(dir, firm, year),
            .FirmNumber = firm, .YearNumber = year, .ImpType = [Enum].Parse(GetType(RenraVo.ObvezaImport.ImportType), type, True)}
    End Function
End Module
