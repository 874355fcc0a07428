' Plain property classes with no logic: the detail classes (ContrDtl, AddlDocDtl, ExpDtl, EwbDtl)
' hold mostly text values, and the response classes share a Status, a Data object, an ErrorDetails
' list and an InfoDtls list. DupRes has the same shape as InvResponse but without Data, and its
' InfoDtls entries are typed. Newtonsoft.Json is imported, but no member here uses it.
Imports Newtonsoft
Imports Newtonsoft.Json

Public Class ContrDtl
    Public Property RecAdvRefr As String
    Public Property RecAdvDt As String
    Public Property TendRefr As String
    Public Property ContrRefr As String
    Public Property ExtRefr As String
    Public Property ProjRefr As String
    Public Property PORefr As String
    Public Property PORefDt As String
End Class

Public Class AddlDocDtl
    Public Property Url As String
    Public Property Docs As String
    Public Property Info As String
End Class
Public Class ExpDtl 'Export Details
    Public Property ShipBNo As String
    Public Property ShipBDt As String
    Public Property Port As String
    Public Property RefClm As String
    Public Property ForCur As String
    Public Property CntCode As String
    ''' <summary>
    ''' ExpDuty and, in EwbDtl, Distance are the only numeric members of the detail classes; every
    ''' other detail value, dates included, is kept as a String.
    ''' </summary>
    Public Property ExpDuty As Double
End Class
Public Class EwbDtl
    Public Property TransId As String
    Public Property TransName As String
    Public Property TransMode As String
    Public Property Distance As Integer
    Public Property TransDocNo As String
    Public Property TransDocDt As String
    Public Property VehNo As String
    Public Property VehType As String
End Class

''' <summary>
''' AutoDual exposes a class interface generated from the public members, so adding or reordering
''' properties changes the COM layout that early-bound clients compiled against.
''' </summary>
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class InvResponse
    ''' <summary>
    ''' Internal status "1 = Success" and "0 = Error"
    ''' </summary>
    Public Property Status As String

    Public Property Data As InvResponseData

    Public Property ErrorDetails As List(Of ErrorDetail)

    ''' <summary>
    ''' Entries are untyped Object, so callers must cast or inspect them; DupRes carries the same
    ''' list as typed InfoDtl items.
    ''' </summary>
    Public Property InfoDtls As List(Of Object)

End Class

<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class InvResponseData
    Public Property AckNo As String
    Public Property AckDt As String
    Public Property Irn As String
    Public Property SignedInvoice As String
    Public Property SignedQRCode As String
    Public Property SignedQRCodePNG As Byte()
    Public Property Status As String
    Public Property EwbNo As String
    Public Property EwbDt As String
    Public Property EwbTillValue As String
    Public Property Remarks As String

End Class

<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class CancelIRNReqData

    Public Property Irn As String
    ''' <summary>
    ''' Cancel Reason ' 1 - Duplicate, 2 - Order Cancelled, 3 - Data entry mistake
    ''' </summary>
    Public Property CnlRsn As String

    Public Property CnlRem As String

End Class

<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class CancelIRNResp
    ''' <summary>
    ''' Internal status "1 = Success" and "0 = Error"
    ''' </summary>
    Public Property Status As String

    Public Property Data As CancelIRNRespData

    Public Property ErrorDetails As List(Of ErrorDetail)

    Public Property InfoDtls As List(Of Object)

End Class

<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class CancelIRNRespData
    Public Property Irn As String
    ''' <summary>
    ''' Nullable so the date can be Nothing when no cancellation date is present.
    ''' </summary>
    Public Property CancelDate As Nullable(Of DateTime)
End Class

<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual)>
Public Class ErrorDetail

    Public Property ErrorCode As String
    Public Property ErrorMessage As String

End Class
''' <summary>
''' AckNo is a Long here, but InvResponseData holds it as a String, so copying the value between the
''' two needs a conversion.
''' </summary>
Public Class Desc
    Public Property AckNo As Long
    Public Property AckDt As String
    Public Property Irn As String
End Class
Public Class InfoDtl
    Public Property InfCd As String
    Public Property Desc As Desc
End Class
''' <summary>
''' Unlike InvResponse, this has no Data member, so AckNo, AckDt and Irn are only reachable through
''' each InfoDtl's Desc.
''' </summary>
Public Class DupRes
    Public Property Status As String
    Public Property ErrorDetails As List(Of ErrorDetail)
    Public Property InfoDtls As List(Of InfoDtl)
End Class
