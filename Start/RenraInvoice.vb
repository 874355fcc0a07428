' 005's e-invoice models: an invoice made from arguments and written as the JSON the
' property names give; replies read into InvResponse and DupRes.
Imports System.Collections
Imports System.Globalization
Imports Newtonsoft.Json

Module RenraInvoice
    ' einvoice Part.Field=value ...: each argument sets one field of an InvoiceDetail by its path,
    ' e.g. DocDtls.No=INV/1 or ItemList.1.Qty=2 (list items count from 1); prints the JSON.
    Function Serialize(rest As String()) As Integer
        Dim inv As New RenraVo.InvoiceDetail()
        For Each arg In rest
            Dim kv = arg.Split({"="c}, 2)
            Dim parts = kv(0).Split("."c)
            Dim target As Object = inv
            For i = 0 To parts.Length - 2
                target = Child(target, parts(i))
            Next
            Dim p = Prop(target, parts.Last())
            p.SetValue(target, Convert.ChangeType(kv(1), If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType), CultureInfo.InvariantCulture))
        Next
        Console.WriteLine(JsonConvert.SerializeObject(inv, Formatting.Indented))
        Return 0
    End Function

    ' irnreply <reply.json> [png=file]: reads an IRN reply into InvResponse and prints its fields
    ' (the QR code image is written to png=); a reply with InfoDtls is also read into DupRes.
    Function Reply(rest As String()) As Integer
        If rest.Length = 0 Then
            Console.WriteLine("usage: irnreply <reply.json> [png=file]")
            Return 1
        End If
        Dim json = File.ReadAllText(rest(0))
        Dim r = JsonConvert.DeserializeObject(Of RenraVo.InvResponse)(json)
        Console.WriteLine("Status: " & r.Status)
        If r.Data IsNot Nothing Then
            For Each p In r.Data.GetType().GetProperties().Where(Function(x) x.Name <> "SignedQRCodePNG")
                Console.WriteLine("{0}: {1}", p.Name, p.GetValue(r.Data))
            Next
            Dim png = r.Data.SignedQRCodePNG
            Console.WriteLine("SignedQRCodePNG: " & If(png Is Nothing, "none", png.Length & " bytes"))
            Dim save = rest.Skip(1).FirstOrDefault(Function(a) a.StartsWith("png="))
            If png IsNot Nothing AndAlso save IsNot Nothing Then File.WriteAllBytes(save.Substring(4), png)
        End If
        For Each e In If(r.ErrorDetails, New List(Of RenraVo.ErrorDetail))
            Console.WriteLine("error {0}: {1}", e.ErrorCode, e.ErrorMessage)
        Next
        If r.InfoDtls IsNot Nothing Then
            For Each i In JsonConvert.DeserializeObject(Of RenraVo.DupRes)(json).InfoDtls
                Console.WriteLine("info {0}: AckNo={1} AckDt={2} Irn={3}", i.InfCd, i.Desc?.AckNo, i.Desc?.AckDt, i.Desc?.Irn)
            Next
        End If
        Return 0
    End Function

    ' The object at one step of a path: a property (made when Nothing) or a list item (made up to it).
    Private Function Child(o As Object, name As String) As Object
        Dim n As Integer
        If Integer.TryParse(name, n) Then
            Dim list = DirectCast(o, IList)
            While list.Count < n
                list.Add(Activator.CreateInstance(o.GetType().GetGenericArguments()(0)))
            End While
            Return list(n - 1)
        End If
        Dim p = Prop(o, name)
        If p.GetValue(o) Is Nothing Then p.SetValue(o, Activator.CreateInstance(p.PropertyType))
        Return p.GetValue(o)
    End Function

    Private Function Prop(o As Object, name As String) As Reflection.PropertyInfo
        Dim p = o.GetType().GetProperty(name)
        If p Is Nothing Then Throw New ArgumentException(o.GetType().Name & " has no " & name)
        Return p
    End Function
End Module
