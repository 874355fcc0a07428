' Holds one flat record that combines voucher header fields, party details, product details, tax
' and charge amounts, and receipt details. Each value is a read/write property over a private
' backing field. No member computes, validates or converts anything, so every value comes back
' exactly as it was last assigned. Keeping related fields consistent is left to whoever fills the
' object. A new instance has strings as Nothing, numbers as 0 and the Boolean as False until they
' are set.
Imports System

''' <summary>
''' The class has no constructor arguments and no required fields, so a partly filled instance is
''' possible. Code that reads it must allow for Nothing in any string property.
''' </summary>
Public Class EntEntry

#Region "EntEntryData"

    ''' <summary>
    ''' Holds free-form text with no enforced format. Nothing checks for uniqueness, so two
    ''' instances can carry the same value.
    ''' </summary>
    Private _RecordID As String
    Public Property RecordID() As String
        Get
            Return _RecordID
        End Get
        Set(value As String)
            _RecordID = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as a string rather than a date type, so assignment does no parsing or range check.
    ''' Any sorting or comparison on it is textual unless the caller converts it first.
    ''' </summary>
    Private _VoucherDate As String
    Public Property VoucherDate() As String
        Get
            Return _VoucherDate
        End Get
        Set(value As String)
            _VoucherDate = Value
        End Set
    End Property
    Private _VoucherNo As String
    Public Property VoucherNo() As String
        Get
            Return _VoucherNo
        End Get
        Set(value As String)
            _VoucherNo = Value
        End Set
    End Property
    ''' <summary>
    ''' Like VoucherDate, this is unparsed text. The two dates are independent, and no order between
    ''' them is enforced.
    ''' </summary>
    Private _DocumentDate As String
    Public Property DocumentDate() As String
        Get
            Return _DocumentDate
        End Get
        Set(value As String)
            _DocumentDate = Value
        End Set
    End Property
    Private _DocumentNo As String
    Public Property DocumentNo() As String
        Get
            Return _DocumentNo
        End Get
        Set(value As String)
            _DocumentNo = Value
        End Set
    End Property
    ''' <summary>
    ''' This is a string, not a Boolean or enum, so any text is accepted. Callers must agree among
    ''' themselves on the values it holds.
    ''' </summary>
    Private _CashDebit As String
    Public Property CashDebit() As String
        Get
            Return _CashDebit
        End Get
        Set(value As String)
            _CashDebit = Value
        End Set
    End Property
    Private _Remark As String
    Public Property Remark() As String
        Get
            Return _Remark
        End Get
        Set(value As String)
            _Remark = Value
        End Set
    End Property
    ''' <summary>
    ''' The party fields from here through GSTIN are separate strings with no shared link. Changing
    ''' one does not update any of the others.
    ''' </summary>
    Private _PartyName As String
    Public Property PartyName() As String
        Get
            Return _PartyName
        End Get
        Set(value As String)
            _PartyName = Value
        End Set
    End Property
    Private _PartyAlias As String
    Public Property PartyAlias() As String
        Get
            Return _PartyAlias
        End Get
        Set(value As String)
            _PartyAlias = Value
        End Set
    End Property
    Private _Address As String
    Public Property Address() As String
        Get
            Return _Address
        End Get
        Set(value As String)
            _Address = Value
        End Set
    End Property
    Private _City As String
    Public Property City() As String
        Get
            Return _City
        End Get
        Set(value As String)
            _City = Value
        End Set
    End Property
    Private _Area As String
    Public Property Area() As String
        Get
            Return _Area
        End Get
        Set(value As String)
            _Area = Value
        End Set
    End Property
    Private _MobileNo As String
    Public Property MobileNo() As String
        Get
            Return _MobileNo
        End Get
        Set(value As String)
            _MobileNo = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored verbatim, with no length or format validation.
    ''' </summary>
    Private _GSTIN As String
    Public Property GSTIN() As String
        Get
            Return _GSTIN
        End Get
        Set(value As String)
            _GSTIN = Value
        End Set
    End Property
    Private _ProductName As String
    Public Property ProductName() As String
        Get
            Return _ProductName
        End Get
        Set(value As String)
            _ProductName = Value
        End Set
    End Property
    Private _ProductAlias As String
    Public Property ProductAlias() As String
        Get
            Return _ProductAlias
        End Get
        Set(value As String)
            _ProductAlias = Value
        End Set
    End Property
    Private _HSNCode As String
    Public Property HSNCode() As String
        Get
            Return _HSNCode
        End Get
        Set(value As String)
            _HSNCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Plain Double percentage value. It is not used to derive the tax amount properties below,
    ''' which must be set separately.
    ''' </summary>
    Private _GSTPercent As Double
    Public Property GSTPercent() As Double
        Get
            Return _GSTPercent
        End Get
        Set(value As Double)
            _GSTPercent = Value
        End Set
    End Property
    ''' <summary>
    ''' Quantity and Rate are never multiplied in this class. For example, setting Quantity to 2 and
    ''' Rate to 50 leaves AssessableAmount at 0 until it is assigned explicitly.
    ''' </summary>
    Private _Quantity As Double
    Public Property Quantity() As Double
        Get
            Return _Quantity
        End Get
        Set(value As Double)
            _Quantity = Value
        End Set
    End Property
    Private _Rate As Double
    Public Property Rate() As Double
        Get
            Return _Rate
        End Get
        Set(value As Double)
            _Rate = Value
        End Set
    End Property
    ''' <summary>
    ''' The scheme, discount and other amounts are independent Doubles with no sign check. Negative
    ''' values are accepted as given.
    ''' </summary>
    Private _SchemeAmount As Double
    Public Property SchemeAmount() As Double
        Get
            Return _SchemeAmount
        End Get
        Set(value As Double)
            _SchemeAmount = Value
        End Set
    End Property
    Private _DiscAmount As Double
    Public Property DiscAmount() As Double
        Get
            Return _DiscAmount
        End Get
        Set(value As Double)
            _DiscAmount = Value
        End Set
    End Property
    Private _OtherAmount As Double
    Public Property OtherAmount() As Double
        Get
            Return _OtherAmount
        End Get
        Set(value As Double)
            _OtherAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' The three tax amounts are stored separately. They are not checked against each other or
    ''' against GSTPercent.
    ''' </summary>
    Private _IGSTAmount As Double
    Public Property IGSTAmount() As Double
        Get
            Return _IGSTAmount
        End Get
        Set(value As Double)
            _IGSTAmount = Value
        End Set
    End Property
    Private _CGSTAmount As Double
    Public Property CGSTAmount() As Double
        Get
            Return _CGSTAmount
        End Get
        Set(value As Double)
            _CGSTAmount = Value
        End Set
    End Property
    Private _SGSTAmount As Double
    Public Property SGSTAmount() As Double
        Get
            Return _SGSTAmount
        End Get
        Set(value As Double)
            _SGSTAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored, not calculated. It stays 0 unless a caller assigns it, whatever Quantity, Rate or
    ''' the deduction amounts hold.
    ''' </summary>
    Private _AssessableAmount As Double
    Public Property AssessableAmount() As Double
        Get
            Return _AssessableAmount
        End Get
        Set(value As Double)
            _AssessableAmount = Value
        End Set
    End Property
    Private _PartySalesman As String
    Public Property PartySalesman() As String
        Get
            Return _PartySalesman
        End Get
        Set(value As String)
            _PartySalesman = Value
        End Set
    End Property
    Private _PartyType As String
    Public Property PartyType() As String
        Get
            Return _PartyType
        End Get
        Set(value As String)
            _PartyType = Value
        End Set
    End Property
    Private _PartyCategory As String
    Public Property PartyCategory() As String
        Get
            Return _PartyCategory
        End Get
        Set(value As String)
            _PartyCategory = Value
        End Set
    End Property
    Private _ProductRemark As String
    Public Property ProductRemark() As String
        Get
            Return _ProductRemark
        End Get
        Set(value As String)
            _ProductRemark = Value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False for a new instance, so an unset value reads the same as an explicit False.
    ''' </summary>
    Private _IsCOD As Boolean
    Public Property IsCOD() As Boolean
        Get
            Return _IsCOD
        End Get
        Set(value As Boolean)
            _IsCOD = Value
        End Set
    End Property
    ''' <summary>
    ''' The receipt fields sit alongside the voucher data with no dependency on it. A ReceiptAmount
    ''' of 0 cannot be told apart from one that was never set.
    ''' </summary>
    Private _ReceiptType As String
    Public Property ReceiptType() As String
        Get
            Return _ReceiptType
        End Get
        Set(value As String)
            _ReceiptType = Value
        End Set
    End Property
    Private _ReceiptAmount As Double
    Public Property ReceiptAmount() As Double
        Get
            Return _ReceiptAmount
        End Get
        Set(value As Double)
            _ReceiptAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' Like Remark and ProductRemark, this is free text that the setter stores without trimming or
    ''' checking.
    ''' </summary>
    Private _ReceiptRemark As String
    Public Property ReceiptRemark() As String
        Get
            Return _ReceiptRemark
        End Get
        Set(value As String)
            _ReceiptRemark = Value
        End Set
    End Property

#End Region
End Class
