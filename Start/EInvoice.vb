' Verbs of parts 002, 003 and 005 (e-invoice replies).
Imports Newtonsoft.Json

Module EInvoiceVerbs
    ' cancelirn <reply.json>: reads a cancel-IRN reply into the CancelIRNResp of 002, 003 and 005
    ' and prints what each holds.
    Function CancelIrn(rest As String()) As Integer
        If rest.Length = 0 Then
            Console.WriteLine("usage: cancelirn <reply.json>")
            Return 1
        End If
        ' The file is read once and the same JSON text is deserialized into each part's
        ' CancelIRNResp type, so the three printouts can be compared line for line.
        Dim json = File.ReadAllText(rest(0))
        Dim r2 = JsonConvert.DeserializeObject(Of Global.EInvoice.CancelIRNResp)(json)
        ' The ?. operator passes Nothing for Irn and CancelDate when the reply has no Data object,
        ' instead of throwing.
        Print("002 EInvoice", r2.Status, r2.Data?.Irn, r2.Data?.CancelDate, r2.ErrorDetails)
        Dim r3 = JsonConvert.DeserializeObject(Of SellaRio.RenraVoAccess.CancelIRNResp)(json)
        Print("003 SellaRio.RenraVoAccess", r3.Status, r3.Data?.Irn, r3.Data?.CancelDate, r3.ErrorDetails)
        Dim r5 = JsonConvert.DeserializeObject(Of RenraVo.CancelIRNResp)(json)
        Print("005 RenraVo", r5.Status, r5.Data?.Irn, r5.Data?.CancelDate, r5.ErrorDetails)
        Return 0
    End Function

    Private Sub Print(part As String, status As String, irn As String, cancelDate As Date?, errors As List(Of RenraVo.ErrorDetail))
        ' A missing CancelDate prints as an empty field; otherwise it is shown as yyyy-MM-dd
        ' HH:mm:ss.
        Console.WriteLine("{0}: Status={1} Irn={2} CancelDate={3}", part, status, irn,
                          If(cancelDate.HasValue, cancelDate.Value.ToString("yyyy-MM-dd HH:mm:ss"), ""))
        ' A null error list is replaced by an empty one, so nothing is printed below the status
        ' line.
        For Each e In If(errors, New List(Of RenraVo.ErrorDetail))
            Console.WriteLine("  error {0}: {1}", e.ErrorCode, e.ErrorMessage)
        Next
    End Sub
End Module
