''' <summary>
''' Carries the outcome of an e-way bill request as plain strings: the bill number, its date and
''' validity end, a raw response, and an error message and code. Each property only reads or writes
''' its own backing field, so parsing the dates or deciding success is left to the caller.
''' </summary>
Public Class ModelResponse
#Region "GET SET"
    Public Property eWayBillNumber() As String
        Set(ByVal value As String)
            _eWayBillNumber = value
        End Set
        Get
            Return _eWayBillNumber
        End Get
    End Property
    Dim _eWayBillNumber As String
    Public Property eWayBillDate() As String
        Set(ByVal value As String)
            _eWayBillDate = value
        End Set
        Get
            Return _eWayBillDate
        End Get
    End Property
    ''' <summary>
    ''' Kept as text, so no date format is enforced, and string comparison of two dates is not a
    ''' date comparison.
    ''' </summary>
    Dim _eWayBillDate As String
    Public Property ValidUpto() As String
        Set(ByVal value As String)
            _ValidUpto = value
        End Set
        Get
            Return _ValidUpto
        End Get
    End Property
    Dim _ValidUpto As String
    Public Property Response() As String
        Set(ByVal value As String)
            _Response = value
        End Set
        Get
            Return _Response
        End Get
    End Property
    Dim _Response As String
    Public Property ErrorMessage() As String
        Set(ByVal value As String)
            _ErrorMessage = value
        End Set
        Get
            Return _ErrorMessage
        End Get
    End Property
    Dim _ErrorMessage As String
    Public Property ErrorCode() As String
        Set(ByVal value As String)
            _ErrorCode = value
        End Set
        Get
            Return _ErrorCode
        End Get
    End Property
    ''' <summary>
    ''' The error fields and the bill fields are independent; setting one does not clear the other.
    ''' </summary>
    Dim _ErrorCode As String

#End Region
End Class
