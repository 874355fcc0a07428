' The start of the accounting program's parts: a verb and its arguments pick
' what the accounting program would do; what comes back is printed.
Module Program
    ''' <summary>
    ''' The exit code is 1 for no verb or an unknown verb and 2 for any exception. Otherwise it is
    ''' whatever the verb returns.
    ''' </summary>
    Function Main(args As String()) As Integer
        If args.Length = 0 Then
            Console.WriteLine("usage: Start <verb> [arguments]  (see README)")
            Return 1
        End If
        Dim rest = args.Skip(1).ToArray()
        Try
            ' Verbs match whatever their case. The lower-cased verb is passed on to the modules
            ' that serve several verbs so that they can choose among them.
            Select Case args(0).ToLowerInvariant()
                Case "licence", "register", "regstatus", "regcallback", "deregister", "otp", "pay", "txnstatus", "txncallback", "balance", "statement", "demo"
                    Return Bank.Run(args(0).ToLowerInvariant(), rest)
                Case "gstr2a" : Return ExportJsonVerbs.Gstr2a(rest)
                Case "recordset" : Return ExportJsonVerbs.RecordsetRoundTrip(rest)
                Case "mobilesync" : Return MobileSync.Run(rest)
                Case "cancelirn" : Return EInvoiceVerbs.CancelIrn(rest)
                Case "mail" : Return RenraMail.Run(rest)
                Case "printgrid" : Return RenraPrint.Run(rest)
                Case "einvoice" : Return RenraInvoice.Serialize(rest)
                Case "irnreply" : Return RenraInvoice.Reply(rest)
                Case "ewayjson" : Return EWayBillVerbs.Json(rest)
                Case "ewaybill", "ewaygenerate", "ewaycancel", "ewayreject", "ewayvehicle", "ewaypdf", "ewaydetail"
                    Return EWayBillVerbs.Online(args(0).ToLowerInvariant(), rest)
                Case "import" : Return RenraImport.Run(rest)
                Case "webimport" : Return RenraWebImport.Run(rest)
                Case "xls" : Return ImportWorkbook.Run(rest)
                Case "copyfirm", "copyfirmshow" : Return CopyFirmVerbs.Run(args(0).ToLowerInvariant(), rest)
                Case "copydir" : Return CopyFirmVerbs.CopyDir(rest)
                Case Else
                    Console.WriteLine("unknown verb: " & args(0))
                    Return 1
            End Select
        Catch ex As Exception
            Console.WriteLine("error: " & ex.Message)
            Return 2
        End Try
        Return 0
    End Function

    ' A verb's key=value arguments, keys in lower case.
    Function Options(args As IEnumerable(Of String)) As Dictionary(Of String, String)
        ' Arguments without '=' are dropped, and only the first '=' splits, so Where=A=B gives key
        ' "where" and value "A=B". Two keys that differ only in case make ToDictionary throw,
        ' which Main reports with exit code 2.
        Return args.Select(Function(s) s.Split({"="c}, 2)).Where(Function(kv) kv.Length = 2).ToDictionary(Function(kv) kv(0).ToLowerInvariant(), Function(kv) kv(1))
    End Function

    ' The program runs as an Indian user's: dd/MM/yyyy dates, also on the dialogs' worker threads.
    Sub UseIndianDates()
        ' The default culture is set first so that threads started later also take en-IN. The
        ' current thread is set separately because the default does not reach a thread that is
        ' already running.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("en-IN")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
    End Sub

    ' A CSV file whose first line names the columns, as a table.
    Function ReadCsv(file As String, tableName As String) As DataTable
        Dim table As New DataTable(tableName)
        Using p As New FileIO.TextFieldParser(file)
            p.SetDelimiters(",")
            ' Columns.Add with only a name makes a String column, so every cell holds text.
            For Each name In p.ReadFields()
                table.Columns.Add(name)
            Next
            While Not p.EndOfData
                ' Rows.Add fills the columns by position. A line with fewer fields leaves the
                ' remaining columns empty, and a line with more fields than there are columns
                ' throws.
                table.Rows.Add(p.ReadFields())
            End While
        End Using
        Return table
    End Function
End Module
