''' <summary>
''' Holds one byte array; the getter returns the stored array itself, not a copy.
''' </summary>
Public Class ReadPDF
#Region "GET SET"
    Public Property ByteArray() As Byte()
        Set(ByVal value As Byte())
            _ByteArray = value
        End Set
        Get
            Return _ByteArray
        End Get
    End Property
    Dim _ByteArray() As Byte

#End Region
End Class
