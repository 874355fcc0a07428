' Holds a cancel-IRN result (status, cancelled IRN with its date, error details and extra info),
' with both classes exposed to COM through AutoDual class interfaces.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json

<ClassInterface(ClassInterfaceType.AutoDual)>
Public Class CancelIRNResp
    Public Property Status As String
    Public Property Data As CancelIRNRespData
    Public Property ErrorDetails As List(Of ErrorDetail)
    Public Property InfoDtls As List(Of Object)
End Class

<ClassInterface(ClassInterfaceType.AutoDual)>
Public Class CancelIRNRespData
    Public Property Irn As String
    ''' <summary>
    ''' Nullable, so a missing cancel date stays Nothing instead of a default DateTime.
    ''' </summary>
    Public Property CancelDate As Nullable(Of DateTime)
End Class
