Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class MailPrintTests

    Private Function Mail(port As Integer, dir As String) As ObvezaMail
        File.WriteAllText(Path.Combine(dir, "bill.txt"), "invoice one")
        File.WriteAllBytes(Path.Combine(dir, "logo.png"), Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg=="))
        Return New ObvezaMail With {.From = "acc@firm.in", .Password = "pw", .MailTo = "a@x.in,b@x.in", .Subject = "Bill 7",
            .BodyText = "<b>Hello</b>", .Attachment = Path.Combine(dir, "bill.txt"), .LogoFilePath = Path.Combine(dir, "logo.png"),
            .SMTPHost = "127.0.0.1", .SMPTPort = port, .EnableSsl = False}
    End Function

    ''' <summary>
    ''' Each call makes a new folder named by a fresh GUID under the temp path, so tests never share
    ''' files.
    ''' </summary>
    Private Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub SendDeliversTheHtmlMailWithItsAttachmentAndInlineLogoToTheSink()
        ' Binding to port 0 lets the system pick a free port; the listener is stopped at once so
        ' the SMTP sink can take that port.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim dir = TempDir(), box = Path.Combine(dir, "box")
        ' aiosmtpd's Mailbox handler stores each message it receives as a file in the Maildir at
        ' box, whose new subfolder is read below.
        Using sink = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"-m aiosmtpd -n -l 127.0.0.1:{port} -c aiosmtpd.handlers.Mailbox {box}") With {.UseShellExecute = False})
            Try
                ' Tries up to 100 times, 100 ms apart (about 10 seconds), until the sink accepts a
                ' TCP connection, so Send does not race the sink's start-up.
                For i = 1 To 100
                    Try
                        Using New TcpClient("127.0.0.1", port)
                        End Using
                        Exit For
                    Catch ex As SocketException
                        Threading.Thread.Sleep(100)
                    End Try
                Next
                Assert.True(Mail(port, dir).Send())
                ' Single also checks that exactly one message arrived.
                Dim text = File.ReadAllText(Directory.GetFiles(Path.Combine(box, "new")).Single())
                Assert.Contains("Subject: Bill 7", text)
                Assert.Contains("To: a@x.in, b@x.in", text)
                Assert.Contains("filename=bill.txt", text)
                Assert.Contains("aW52b2ljZSBvbmU=", text) ' "invoice one"
                Assert.Contains("cid:LOGO_IMAGE", text)
                ' Compared lowercased, so the header name and the bracketed id may be written in
                ' any case.
                Assert.Contains("content-id: <logo_image>", text.ToLowerInvariant())
                ' The attachment and the logo are closed once sent.
                File.Open(Path.Combine(dir, "bill.txt"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
                File.Open(Path.Combine(dir, "logo.png"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
            Finally
                ' Kill sits in Finally so the sink stops even when an assertion fails.
                sink.Kill()
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("From", "From EMail Address Is Compulsory")>
    <InlineData("Password", "From EMail Password Is Compulsory")>
    <InlineData("MailTo", "Recipient EMail Address Is Compulsory")>
    <InlineData("Attachment", "Attachment File Not Exists")>
    <InlineData("LogoFilePath", "Logo File Not Exists")>
    Public Sub SendRefusesAMissingSenderPasswordRecipientOrFile(field As String, message As String)
        Dim dir = TempDir(), m = Mail(1, dir)
        ' CallByName with CallType.Let sets the property named by field: the two file fields get a
        ' path that does not exist, and the text fields get a single space, which Send must treat
        ' as missing.
        CallByName(m, field, CallType.Let, If(field = "Attachment" OrElse field = "LogoFilePath", "/no/such/file.png", " "))
        ' StartsWith lets the thrown message carry more text after the expected words.
        Assert.StartsWith(message, Assert.Throws(Of Exception)(Function() m.Send()).Message)
        ' An attachment opened before the refusal is closed again.
        File.Open(Path.Combine(dir, "bill.txt"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
    End Sub

    <Fact>
    Public Sub PrintGridPagesATallGridWithTheHeaderOnTheFirstPageOnly()
        ' With AllowUserToAddRows off there is no placeholder row, so exactly 100 data rows print
        ' and Rows.Clear later leaves none.
        Dim grid As New DataGridView With {.AllowUserToAddRows = False}
        ' The red header background is the marker the page images are searched for.
        grid.ColumnHeadersDefaultCellStyle.BackColor = Color.Red
        grid.Columns.Add("Name", "Name")
        For i = 1 To 100
            grid.Rows.Add("Item " & i)
        Next
        Using pg As New PrintGrid With {.PrintGridControl = grid, .ColumnHeader = "On First Page", .ShowGridLines = "All"}
            pg.Show()
            ' PreviewPrintController renders each page to an image instead of a printer, and
            ' GetPreviewPageInfo returns the images in page order.
            Dim preview As New PreviewPrintController()
            pg.PrintDocument1.PrintController = preview
            pg.PrintDocument1.Print()
            ' An empty grid still prints its one page.
            Dim emptyPreview As New PreviewPrintController()
            grid.Rows.Clear()
            pg.PrintDocument1.PrintController = emptyPreview
            pg.PrintDocument1.Print()
            Assert.Single(emptyPreview.GetPreviewPageInfo())
            pg.Close()
            Dim pages = preview.GetPreviewPageInfo().Select(Function(p) DirectCast(p.Image, Bitmap)).ToArray()
            ' 100 rows make three pages at this page size.
            Assert.Equal(3, pages.Length)
            ' Scans the full height of pixel column 150 for red, which only a printed header
            ' gives.
            Dim redAt = Function(b As Bitmap) Enumerable.Range(0, b.Height).Any(Function(y) b.GetPixel(150, y).ToArgb() = Color.Red.ToArgb())
            Assert.True(redAt(pages(0)))
            Assert.False(pages.Skip(1).Any(redAt))
        End Using
    End Sub

    ' A grid that keeps its new-row placeholder (the default), unbound and bound to a table: the
    ' totals go into the last row added, and closing takes both added rows away again.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub PrintGridTotalsGoBelowTheRowsAndLeaveWithTheDialog(bound As Boolean)
        Dim table As New DataTable()
        table.Columns.Add("Name")
        table.Columns.Add("Amount")
        table.Rows.Add("Pen", "10")
        table.Rows.Add("Ink", "5")
        ' The grid sits on no form, so it needs its own BindingContext before a DataSource can
        ' bind.
        Dim grid As New DataGridView With {.BindingContext = New BindingContext()}
        If bound Then
            grid.DataSource = table
        Else
            grid.Columns.Add("Name", "Name")
            grid.Columns.Add("Amount", "Amount")
            grid.Rows.Add("Pen", "10")
            grid.Rows.Add("Ink", "5")
        End If
        Dim totals As New DataGridView
        totals.Columns.Add("Name", "Name")
        totals.Columns.Add("Amount", "Amount")
        totals.Rows.Add("Total", "15")
        Using pg As New PrintGrid With {.PrintGridControl = grid, .PrintTotalGridControl = totals}
            pg.Show()
            ' Pen is row 0; rows 1 to 3 read Ink, an empty row and Total, and Value & "" turns
            ' Nothing into an empty string.
            Assert.Equal({"Ink", "", "Total"}, Enumerable.Range(1, 3).Select(Function(i) grid.Rows(i).Cells(0).Value & ""))
            pg.Close()
        End Using
        ' Apart from the new-row placeholder, only the two original rows may remain.
        Assert.Equal({"Pen", "Ink"}, grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value & ""))
        ' When the grid is bound, the removal also reaches the DataTable, which is back to its two
        ' rows.
        If bound Then Assert.Equal(2, table.Rows.Count)
    End Sub

    <Fact>
    Public Sub InvoiceDetailWritesThePropertyNamesAsKeysAndReadsBack()
        Dim inv As New InvoiceDetail With {.Version = "1.1", .DocDtls = New DocDtl With {.Typ = "INV", .No = "INV/7", .Dt = "01/04/2024"},
            .SellerDtls = New SellerDtl With {.Gstin = "27AAAPL1234C1ZV", .Pin = 400001},
            .ItemList = New List(Of ItemDetail) From {New ItemDetail With {.PrdDesc = "Pen", .Qty = 2, .AttribDtls = New List(Of AttribDtl) From {New AttribDtl With {.Nm = "Colour"}}}},
            .ValDtls = New ValDtl With {.TotInvVal = 118.5}}
        ' SerializeObject writes each public property under its name; a nested object that was
        ' never set is written as JSON null, as the BuyerDtls check shows.
        Dim json = JsonConvert.SerializeObject(inv)
        Dim o = JObject.Parse(json)
        Assert.Equal("INV/7", o("DocDtls")("No").ToString())
        Assert.Equal(400001, CInt(o("SellerDtls")("Pin")))
        Assert.Equal(JTokenType.Null, o("BuyerDtls").Type)
        Assert.Equal("Colour", o("ItemList")(0)("AttribDtls")(0)("Nm").ToString())
        Dim back = JsonConvert.DeserializeObject(Of InvoiceDetail)(json)
        ' Serializing the object read back gives the same text, so every property written is also
        ' read.
        Assert.Equal(json, JsonConvert.SerializeObject(back))
    End Sub

    <Fact>
    Public Sub RepliesReadTheQrImageTheErrorsAndTheDuplicateDetails()
        ' Json.NET reads a JSON string into a Byte() property as base64, which is why
        ' SignedQRCodePNG is compared with bytes.
        Dim ok = JsonConvert.DeserializeObject(Of InvResponse)("{""Status"":""1"",""Data"":{""AckNo"":""1120"",""Irn"":""a5c1"",""SignedQRCodePNG"":""iVBORw0K""}}")
        Assert.Equal(New Byte() {&H89, &H50, &H4E, &H47, &HD, &HA}, ok.Data.SignedQRCodePNG)
        ' One failure reply is read as three types below; each takes the members it declares and
        ' ignores the rest.
        Dim reply = "{""Status"":""0"",""ErrorDetails"":[{""ErrorCode"":""2150"",""ErrorMessage"":""Duplicate IRN""}]," &
            """InfoDtls"":[{""InfCd"":""DUPIRN"",""Desc"":{""AckNo"":112010000012345,""AckDt"":""2024-04-01 10:15:00"",""Irn"":""a5c1""}}]}"
        Dim err = JsonConvert.DeserializeObject(Of InvResponse)(reply)
        Assert.Equal("2150", err.ErrorDetails.Single().ErrorCode)
        ' The reply has no Data member, so Data stays Nothing.
        Assert.Null(err.Data)
        Dim dup = JsonConvert.DeserializeObject(Of DupRes)(reply)
        ' This AckNo is above the Int32 range, so it is compared as a Long.
        Assert.Equal(112010000012345L, dup.InfoDtls.Single().Desc.AckNo)
        Assert.Equal("a5c1", dup.InfoDtls.Single().Desc.Irn)
        Dim cancel = JsonConvert.DeserializeObject(Of CancelIRNResp)(reply)
        Assert.Equal("Duplicate IRN", cancel.ErrorDetails.Single().ErrorMessage)
    End Sub

End Class
