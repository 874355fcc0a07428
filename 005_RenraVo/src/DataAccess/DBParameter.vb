Namespace DataAccess

''' <summary>
''' A provider-independent parameter: a name, as written in the SQL, and its value. DBParamBuilder
''' turns it into the provider's own parameter.
''' </summary>
Friend Class DBParameter

    Private _value As Object = DBNull.Value

    Public Sub New(ByVal name As String, ByVal value As Object)
        Me.Name = name
        Me.Value = value
    End Sub

    Public Property Name As String

    ''' <summary>
    ''' Nothing is kept as DBNull, so the provider writes a database null.
    ''' </summary>
    Public Property Value As Object
        Get
            Return _value
        End Get
        Set(ByVal value As Object)
            If value Is Nothing Then
                _value = DBNull.Value
            Else
                _value = value
            End If
        End Set
    End Property

End Class

''' <summary>
''' Parameters in the order they were added; INSERT and UPDATE statements list their columns in
''' this order.
''' </summary>
Friend Class DBParameterCollection

    Private ReadOnly _parameters As New List(Of DBParameter)

    Public Sub New()
    End Sub

    Public Sub Add(ByVal parameter As DBParameter)
        _parameters.Add(parameter)
    End Sub

    Public ReadOnly Property Parameters As List(Of DBParameter)
        Get
            Return _parameters
        End Get
    End Property

End Class

End Namespace
