' 005's e-way bill verbs: the bulk JSON file (eWayBillJson.CreateJSON) and the online
' calls (eWayBillOnline) as the accounting program makes them. The service's address is
' the setting eWayBillBaseUrl; its licence check refuses, so each online call ends there.
Imports RenraVo

Module EWayBillVerbs
    ' ewayjson <year.mdb> <out.json> [where] [amount decimals] [quantity decimals] [remove zero decimals: True/False]
    Function Json(a As String()) As Integer
        Dim j As New eWayBillJson With {.DatabaseConnectionString = Jet(a(0)), .FileSavePath = Path.GetFullPath(a(1))}
        If a.Length > 2 Then j.WhereCondition = a(2)
        If a.Length > 3 Then j.NumberOfDecimalInAmount = CInt(a(3))
        If a.Length > 4 Then j.NumberOfDecimalInQuantity = CInt(a(4))
        If a.Length > 5 Then j.RemoveDecimalIfZero = CBool(a(5))
        Console.WriteLine("written: " & j.CreateJSON() & " " & j.FileSavePath)
        Return 0
    End Function

    ' ewaybill firm=<Firm.mdb> year=<WinAcc.mdb> where=<condition> pdf=<bill.pdf> [dongle=]: ProcesseWayBill.
    ' ewaygenerate [file=<bulk .json> | json=<one bill's .json>], ewaycancel, ewayreject,
    ' ewayvehicle [json=<vehicle .json>], ewaypdf pdf=<file> [page=], ewaydetail; each takes
    ' gstin=, dongle=, user=, password=, ewbno=.
    Function Online(verb As String, rest As String()) As Integer
        Dim a = Options(rest)
        Dim v = Function(k As String) If(a.ContainsKey(k), a(k), "")
        Dim w As New eWayBillOnline With {.GSTIN = v("gstin"), .DongleID = v("dongle"), .eWayUserID = v("user"), .eWayPassword = v("password"),
            .EwayBillNumber = v("ewbno"), .PdfPage = CInt(Val(v("page"))), .DownloadPath = If(v("pdf") = "", "", Path.GetFullPath(v("pdf"))),
            .JsonPath = If(v("file") = "", "", Path.GetFullPath(v("file")))}
        Dim json = If(v("json") = "", "", File.ReadAllText(v("json")))
        Select Case verb
            Case "ewaybill"
                w.DatabaseConnectionStringFirm = Jet(v("firm"))
                w.DatabaseConnectionStringYear = Jet(v("year"))
                If v("where") <> "" Then w.WhereCondition = v("where")
                ' a bill already made opens the eWayBillHandle dialog, which shows its dates as the Indian user's;
                ' a new bill's upload file keeps the dates it is written with
                Dim made = New RenraVo.DataAccess.DBHelper(w.DatabaseConnectionStringYear, "System.Data.OleDb").ExecuteScalar("Select ColeWayBillNo From WaeWayBill Where " & w.WhereCondition)
                If made & "" <> "" Then UseIndianDates()
                ' the dialog's buttons end at the refusal: shown as the accounting program shows an error
                AddHandler Windows.Forms.Application.ThreadException, AddressOf ShowError
                w.ProcesseWayBill()
                Console.WriteLine("done")
            Case "ewaygenerate"
                If json = "" Then
                    Console.WriteLine("e-way bill number: " & w.GenerateEWayBill())
                Else
                    Dim r = w.GenerateEWayBill(json)
                    Console.WriteLine("e-way bill number: " & r.eWayBillNumber & ", date: " & r.eWayBillDate & ", valid upto: " & r.ValidUpto & ", " & r.ErrorCode & " " & r.ErrorMessage)
                End If
            Case "ewaycancel" : Console.WriteLine("cancelled: " & w.CancelEWayBill())
            Case "ewayreject" : Console.WriteLine("rejected: " & w.RejectEWayBill())
            Case "ewayvehicle" : Console.WriteLine("updated: " & If(json = "", w.UpdateVehicle(), w.UpdateVehicle(json)))
            Case "ewaypdf" : Console.WriteLine("downloaded: " & w.DownloadPDF() & " " & w.DownloadPath)
            Case "ewaydetail" : Console.WriteLine(w.GetEwayBillDetail())
        End Select
        Return 0
    End Function

    Private Sub ShowError(sender As Object, e As Threading.ThreadExceptionEventArgs)
        Console.WriteLine("error: " & e.Exception.Message)
        Windows.Forms.MessageBox.Show(e.Exception.Message, "eWay Bill")
    End Sub

    ' the connection string the accounting program gives for an Access database
    Private Function Jet(file As String) As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.GetFullPath(file)
    End Function
End Module
