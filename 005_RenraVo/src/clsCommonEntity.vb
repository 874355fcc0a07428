''' <summary>
''' One ledger line (WaT74) of a voucher. The import sets it once per voucher and then changes the
''' account, amount, side and sequence for each line it saves.
''' </summary>
Public Class clsCommonEntity
    Public Property CodeString As String
    Public Property CodeNumber As Long
    Public Property VoucherDate As DateTime
    Public Property VoucherNumber As String
    Public Property DocumentDate As DateTime
    Public Property DocumentNumber As String
    Public Property VoucherAccountCode As String
    Public Property OppositeAccountCode As String
    Public Property VoucherAmount As Double
    Public Property RoundOffAmount As Double
    Public Property AssessableValue As Double
    ''' <summary>
    ''' "C" or "D".
    ''' </summary>
    Public Property CreditDebit As String
    Public Property Remarks As String
    Public Property ShortVoucherType As String
    Public Property LongVoucherType As String
    Public Property EntrySequence As Integer
    Public Property EntryCount As Integer
    ''' <summary>
    ''' 1 on every new instance, as EntTransMain has it.
    ''' </summary>
    Public Property Col1 As Integer = 1
End Class
