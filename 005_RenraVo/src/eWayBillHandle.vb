' Runs actions on one e-way bill, whose number is read from TxteWayBillNo: reject, cancel, PDF
' download and vehicle-number update. Each button handler builds a new eWayBillOnline, copies the
' bill number plus the GSTIN, dongle ID and credentials held in this form's properties into it,
' then calls one operation. The caller must set those properties before any button is used,
' because the handlers read their backing fields directly. A vehicle update first fetches the
' bill's details, then sends a payload built from them.
Imports Newtonsoft.Json.Linq

Public Class eWayBillHandle
    ''' <summary>
    ''' Only the download handler passes this value on.
    ''' </summary>
    Public Property DownloadPath As String
    Public Property EwayBillNumber As String
    Public Property GSTIN As String
    Public Property DongleID As String
    Public Property eWayUserID As String
    Public Property eWayPassword As String
    Private Sub BtnReject_Click(sender As Object, e As EventArgs) Handles BtnReject.Click
        Dim ewaybill = New eWayBillOnline
        ewaybill.EwayBillNumber = TxteWayBillNo.Text
        ewaybill.eWayUserID = _eWayUserID
        ewaybill.eWayPassword = _eWayPassword
        ewaybill.GSTIN = _GSTIN
        ewaybill.DongleID = _DongleID
        ewaybill.RejectEWayBill()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Dim ewaybill = New eWayBillOnline
        ewaybill.EwayBillNumber = TxteWayBillNo.Text
        ewaybill.eWayUserID = _eWayUserID
        ewaybill.eWayPassword = _eWayPassword
        ewaybill.DongleID = _DongleID
        ewaybill.GSTIN = _GSTIN
        ewaybill.CancelEWayBill()
    End Sub

    ''' <summary>
    ''' "Done" appears once DownloadPDF returns; its outcome is not checked here.
    ''' </summary>
    Private Sub BtnDownload_Click(sender As Object, e As EventArgs) Handles BtnDownload.Click
        Dim ewaybill = New eWayBillOnline
        ewaybill.EwayBillNumber = TxteWayBillNo.Text
        ewaybill.eWayUserID = _eWayUserID
        ewaybill.eWayPassword = _eWayPassword
        ewaybill.DongleID = _DongleID
        ewaybill.GSTIN = _GSTIN
        ewaybill.DownloadPath = _DownloadPath
        ewaybill.DownloadPDF()
        MsgBox("Done")
    End Sub

    Private Sub BtnUpdateVehNo_Click(sender As Object, e As EventArgs) Handles BtnUpdateVehNo.Click
        Dim vehNo As String = ""
        ' InputBox returns an empty string on Cancel, so Cancel and a blank or spaces-only entry
        ' both stop here.
        vehNo = InputBox("Enter New Vehicle Number", "Update Vehicle No.", "")
        If vehNo.Trim = "" Then
            Exit Sub
        End If

        ' Fetches the bill's details before sending the update, so each update makes two online
        ' calls.
        Dim jsonString = GetVehicleJson(vehNo)

        Dim ewaybill = New eWayBillOnline
        ewaybill.EwayBillNumber = TxteWayBillNo.Text
        ewaybill.eWayUserID = _eWayUserID
        ewaybill.eWayPassword = _eWayPassword
        ewaybill.DongleID = _DongleID
        ewaybill.GSTIN = _GSTIN
        ewaybill.UpdateVehicle(jsonString)
    End Sub

    ''' <summary>
    ''' Only ewbNo, fromPlace, fromStateCode and the transport document fields come from the fetched
    ''' bill; the reason code, remark and transport mode are fixed.
    ''' </summary>
    Private Function GetVehicleJson(sVehNo As String) As String
        Dim ewaybill = New eWayBillOnline
        ewaybill.EwayBillNumber = TxteWayBillNo.Text
        ewaybill.eWayUserID = _eWayUserID
        ewaybill.eWayPassword = _eWayPassword
        ewaybill.DongleID = _DongleID
        ewaybill.GSTIN = _GSTIN
        Dim json = ewaybill.GetEwayBillDetail()
        ' Strips every backslash so escaped JSON text parses; backslashes inside values are
        ' removed too.
        Dim newJsonString = json.Replace("\", "")
        Dim jo = JObject.Parse(newJsonString)
        Dim vehicleJs = New JObject()
        vehicleJs("ewbNo") = jo("ewbNo")
        vehicleJs("vehicleNo") = sVehNo
        vehicleJs("fromPlace") = jo("fromPlace")
        ' The detail's fromStateCode is sent under the key fromState.
        vehicleJs("fromState") = jo("fromStateCode")
        vehicleJs("reasonCode") = "1"
        vehicleJs("reasonRem") = "vehicle broke down"
        vehicleJs("transMode") = "1"
        ' Taken from the VehiclListDetails object, or the first entry of that list; none if it is missing.
        vehicleJs("transDocNo") = jo.SelectTokens("VehiclListDetails..transDocNo").FirstOrDefault()
        vehicleJs("transDocDate") = jo.SelectTokens("VehiclListDetails..transDocDate").FirstOrDefault()
        Return vehicleJs.ToString
    End Function

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets five text boxes to normal text input.
    ''' </summary>
    Private Sub EWayBillHandle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TxtPrName.xInputType = TextBoxEX.InputType.NormalText
        TxteWayBillNo.xInputType = TextBoxEX.InputType.NormalText
        TxtInvoiceNo.xInputType = TextBoxEX.InputType.NormalText
        TxteWayBillDate.xInputType = TextBoxEX.InputType.NormalText
        TxtValidUpto.xInputType = TextBoxEX.InputType.NormalText
    End Sub
End Class
