' Carries an IRN and its cancellation date.
Imports System.Runtime.InteropServices
<ClassInterface(ClassInterfaceType.AutoDual)>
Public Class CancelIRNRespData
    Public Property Irn As String
    ''' <summary>
    ''' Nullable, so it can stay Nothing when no date is set.
    ''' </summary>
    Public Property CancelDate As DateTime?
End Class
