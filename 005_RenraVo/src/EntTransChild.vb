' Declares an empty marker attribute that can be applied to any code element.
Imports System

<AttributeUsage(System.AttributeTargets.All)> _
Public Class EntTransChild
    Inherits Attribute
End Class
