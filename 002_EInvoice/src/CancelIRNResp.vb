' Carries a cancel-IRN status, its result data, and lists of error and info entries, exposed to
' COM clients through an AutoDual class interface.
Imports System.Runtime.InteropServices
<ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class CancelIRNResp
    Public Property Status As String
    Public Property Data As CancelIRNRespData
    Public Property ErrorDetails() As List(Of ErrorDetail)
    Public Property InfoDtls() As List(Of Object)
End Class
