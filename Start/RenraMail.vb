' 005's mail verb: ObvezaMail.Send as the accounting program calls it.
Module RenraMail
    ' mail key=value...: from, password, to (comma list), cc, bcc, replyto, name (display name),
    ' subject, body (HTML), attach (comma list of files), logo (image file), host, port, ssl.
    Function Run(rest As String()) As Integer
        Dim a = Options(rest)
        Dim v = Function(k As String, d As String) If(a.ContainsKey(k), a(k), d)
        Dim m As New RenraVo.ObvezaMail With {
            .From = v("from", ""), .Password = v("password", ""), .DisplayName = v("name", ""),
            .MailTo = v("to", ""), .CC = v("cc", ""), .BCC = v("bcc", ""), .ReplayTo = v("replyto", ""),
            .Subject = v("subject", ""), .BodyText = v("body", ""),
            .Attachment = v("attach", ""), .LogoFilePath = v("logo", ""),
            .SMTPHost = v("host", "127.0.0.1"), .SMPTPort = CInt(v("port", "2525")), .EnableSsl = CBool(v("ssl", "false"))}
        Console.WriteLine("sent: " & m.Send())
        Return 0
    End Function
End Module
