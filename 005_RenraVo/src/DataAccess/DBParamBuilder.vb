Imports System.Data

Namespace DataAccess

''' <summary>
''' Converts DBParameter values into parameters of one provider, made by that provider's factory.
''' Names are kept as given, so "@Col99" stays "@Col99".
''' </summary>
Friend Class DBParamBuilder

    Private _assemblyProvider As AssemblyProvider = Nothing

    Public Sub New(ByVal providerName As String)
        _assemblyProvider = New AssemblyProvider(providerName)
    End Sub

    Friend Function GetParameter(ByVal parameter As DBParameter) As Common.DbParameter
        Dim dbParam As Common.DbParameter = _assemblyProvider.Factory.CreateParameter()
        dbParam.ParameterName = parameter.Name
        dbParam.Value = parameter.Value
        Return dbParam
    End Function

    ''' <summary>
    ''' The list keeps the order of the collection.
    ''' </summary>
    Friend Function GetParameterCollection(ByVal parameterCollection As DBParameterCollection) As List(Of Common.DbParameter)
        Dim dbParams As New List(Of Common.DbParameter)
        For Each param As DBParameter In parameterCollection.Parameters
            dbParams.Add(GetParameter(param))
        Next
        Return dbParams
    End Function

End Class

End Namespace
