' Defines a late-bound COM dispatch contract whose fixed dispatch IDs let clients bind by number.
' Clients mostly push settings through write-only properties, can trigger an API-based import, and
' read a single string result back.
Imports System.Runtime.InteropServices

<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface ObvezaImport

    ''' <summary>
    ''' Write-only, so a client cannot read a value back after setting it.
    ''' </summary>
    <DispId(10)>
    WriteOnly Property ConnectionStringYear() As String
    <DispId(20)>
    WriteOnly Property ConnectionStringFirm() As String
    <DispId(30)>
    WriteOnly Property ImpType() As ImportType
    <DispId(40)>
    WriteOnly Property FirmNumber() As Integer
    <DispId(50)>
    WriteOnly Property DatabaseType() As Integer

    <DispId(60)>
    WriteOnly Property SetParent() As Object

    <DispId(70)>
    Sub DoShow()
    <DispId(80)>
    Sub DoShowDialog()

    <DispId(90)>
    ReadOnly Property RetValCol99() As String

    <DispId(100)>
    Sub ImportFromAPI()
    <DispId(110)>
    Property APIToDownloadData() As String
    <DispId(120)>
    Property APIToCallBack() As String
    <DispId(130)>
    Property APICallerCompanyID() As String
    <DispId(140)>
    WriteOnly Property YearNumber() As Integer

    ''' <summary>
    ''' Members are numbered implicitly from SalesInvoice = 0 to AccountMaster = 11, so reordering
    ''' shifts the values clients pass.
    ''' </summary>
    Enum ImportType
        SalesInvoice
        PurchaseInvoice
        SalesReturn
        PurchaseReturn
        SalesChallan
        PurchaseChallan
        SalesOrder
        PurchaseOrder
        Bank
        Cash
        ProductMaster
        AccountMaster
    End Enum

    Enum DBaseType
        MSAccess = 0
        SQLServer = 1
    End Enum
End Interface
