''' <summary>
''' Holds one invoice as a tree of plain auto-properties with no logic. The root object points to
''' one object per section and to lists for items and extra documents, and most section values are
''' text. Nothing here validates or sets defaults, so each reference property is Nothing until a
''' caller assigns it.
''' </summary>
Public Class InvoiceDetail
    Public Property Version As String
    Public Property TranDtls As TranDtl
    Public Property DocDtls As DocDtl
    Public Property SellerDtls As SellerDtl
    Public Property BuyerDtls As BuyerDtl
    Public Property DispDtls As DispDtl
    Public Property ShipDtls As ShipDtl
    ''' <summary>
    ''' No list is created here, so callers must assign a List before adding to it, or Add throws a
    ''' NullReferenceException.
    ''' </summary>
    Public Property ItemList As List(Of ItemDetail)
    Public Property ValDtls As ValDtl
    Public Property PayDtls As PayDtl
    Public Property RefDtls As RefDtl
    Public Property AddlDocDtls As List(Of AddlDocDtl)
    Public Property ExpDtls As ExpDtl
    Public Property EwbDtls As EwbDtl
End Class

Public Class TranDtl
    Public Property TaxSch As String
    Public Property SupTyp As String
    Public Property RegRev As String
    Public Property EcmGstin As String
    Public Property IgstOnIntra As String
End Class

Public Class DocDtl
    Public Property Typ As String
    Public Property No As String
    ''' <summary>
    ''' Kept as text, so no date format is checked or converted here.
    ''' </summary>
    Public Property Dt As String
End Class

Public Class SellerDtl
    Public Property Gstin As String
    Public Property LglNm As String
    Public Property TrdNm As String
    Public Property Addr1 As String
    Public Property Addr2 As String
    Public Property Loc As String
    ''' <summary>
    ''' Nullable, so an unset value stays Nothing instead of becoming 0.
    ''' </summary>
    Public Property Pin As Integer?
    Public Property Stcd As String
    Public Property Ph As String
    Public Property Em As String
End Class

Public Class BuyerDtl
    Public Property Gstin As String
    Public Property LglNm As String
    Public Property TrdNm As String
    Public Property Pos As String
    Public Property Addr1 As String
    Public Property Addr2 As String
    Public Property Loc As String
    ''' <summary>
    ''' Follows the same nullable rule as the seller's Pin.
    ''' </summary>
    Public Property Pin As Integer?
    Public Property Stcd As String
    Public Property Ph As String
    Public Property Em As String
End Class

Public Class DispDtl
    Public Property Nm As String
    Public Property Addr1 As String
    Public Property Addr2 As String
    Public Property Loc As String
    ''' <summary>
    ''' Nothing means no value was given, as with the other Pin properties.
    ''' </summary>
    Public Property Pin As Integer?
    Public Property Stcd As String
End Class

''' <summary>
''' Repeats the seller's identity and address fields but has no Ph or Em.
''' </summary>
Public Class ShipDtl
    Public Property Gstin As String
    Public Property LglNm As String
    Public Property TrdNm As String
    Public Property Addr1 As String
    Public Property Addr2 As String
    Public Property Loc As String
    Public Property Pin As Integer?
    Public Property Stcd As String

End Class
