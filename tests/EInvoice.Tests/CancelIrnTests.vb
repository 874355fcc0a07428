Imports Newtonsoft.Json

' A cancel-IRN reply read into 002's and 003's CancelIRNResp, whose ErrorDetails hold 005's
' ErrorDetail.
Public Class CancelIrnTests

    ''' <summary>
    ''' The success reply has Status "1", Data holding an Irn and a CancelDate written as text, and
    ''' no error list.
    ''' </summary>
    Private Const Success As String = "{""Status"":""1"",""Data"":{""Irn"":""a5c1"",""CancelDate"":""2020-05-31 13:26:00""},""ErrorDetails"":null}"
    ''' <summary>
    ''' The failure reply has Status "0", null Data and exactly one error detail.
    ''' </summary>
    Private Const Failure As String = "{""Status"":""0"",""Data"":null,""ErrorDetails"":[{""ErrorCode"":""9999"",""ErrorMessage"":""Invoice is not active""}]}"

    <Fact>
    Public Sub EInvoiceReadsACancelIrnReply()
        Dim ok = JsonConvert.DeserializeObject(Of EInvoice.CancelIRNResp)(Success)
        Assert.Equal("a5c1", ok.Data.Irn)
        ' Json.NET parses the CancelDate text into a nullable DateTime, so the test reads .Value
        ' and compares it down to the second.
        Assert.Equal(New DateTime(2020, 5, 31, 13, 26, 0), ok.Data.CancelDate.Value)
        Dim err = JsonConvert.DeserializeObject(Of EInvoice.CancelIRNResp)(Failure)
        Assert.Equal("0", err.Status)
        Assert.Equal("Invoice is not active", Assert.Single(err.ErrorDetails).ErrorMessage)
    End Sub

    <Fact>
    Public Sub SellaRioReadsACancelIrnReply()
        Dim ok = JsonConvert.DeserializeObject(Of SellaRio.RenraVoAccess.CancelIRNResp)(Success)
        Assert.Equal("a5c1", ok.Data.Irn)
        Assert.Equal(New DateTime(2020, 5, 31, 13, 26, 0), ok.Data.CancelDate.Value)
        Dim err = JsonConvert.DeserializeObject(Of SellaRio.RenraVoAccess.CancelIRNResp)(Failure)
        Assert.Equal("0", err.Status)
        ' This test checks ErrorCode while the first one checks ErrorMessage, so between them both
        ' fields of ErrorDetail are covered.
        Assert.Equal("9999", Assert.Single(err.ErrorDetails).ErrorCode)
    End Sub

End Class
