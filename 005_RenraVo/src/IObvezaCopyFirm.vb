' Defines a late-bound COM dispatch contract: callers set path, firm and database properties, then
' invoke one of two display methods.
Imports System.Runtime.InteropServices

<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> Public Interface IObvezaCopyFirm
    <DispId(10)> Property WorkingPath() As String
    <DispId(30)> Property FirmName() As String
    <DispId(40)> Property FirmNumber() As Integer


    <DispId(50)> Property DatabaseType() As Integer

    <DispId(60)> Property SetParent() As Object

    <DispId(70)> Sub DoShow()
    <DispId(80)> Sub DoShowDialog()

End Interface
