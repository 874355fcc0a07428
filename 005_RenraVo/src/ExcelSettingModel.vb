''' <summary>
''' Holds one mapping from a database field name to an Excel column number, each kept in a private
''' backing field behind a plain get/set property with no checks.
''' </summary>
Public Class ExcelSettingModel
#Region "GET SET"
    Public Property DbFieldName() As String
        Set(ByVal value As String)
            _DbFieldName = value
        End Set
        Get
            Return _DbFieldName
        End Get
    End Property
    Dim _DbFieldName As String
    Public Property ExcelColumnNumber() As Integer
        Set(ByVal value As Integer)
            _ExcelColumnNumber = value
        End Set
        Get
            Return _ExcelColumnNumber
        End Get
    End Property
    ''' <summary>
    ''' Defaults to 0 until set; nothing here checks the range or the base of the column number.
    ''' </summary>
    Dim _ExcelColumnNumber As Integer

#End Region
End Class
