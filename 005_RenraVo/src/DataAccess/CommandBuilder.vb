' Creates provider-independent ADO.NET commands. A provider name, either read from the default
' connection's configuration or passed in, selects a factory through AssemblyProvider and a
' parameter converter through DBParamBuilder. Every public GetCommand overload passes through the
' text/connection/type overload, which asks the factory for a blank command and fills it in. The
' parameter overloads then convert DBParameter values into provider parameters and add them to the
' command.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Collections.Generic

Namespace DataAccess

Friend Class CommandBuilder

    '-------------------------------------------------------------------
    'attribute(s)
    '-------------------------------------------------------------------
    Private _providerName As String = String.Empty
    ''' <summary>
    ''' Converts DBParameter and DBParameterCollection values into provider-specific parameter
    ''' objects; it is built from the same provider name as the factory, so parameter types match
    ''' command types.
    ''' </summary>
    Private _paramBuilder As DBParamBuilder = Nothing
    Private _assemblyProvider As AssemblyProvider = Nothing

    ''' <summary>
    ''' Construct a custom db command builder using the ProviderName string from the configuration file (Configuration.ProviderName).
    ''' </summary>
    Public Sub New()
        ' Reads default DB connection name and gets the corresponding Provider Name from the config file
        _providerName = Configuration.GetProviderName(Configuration.DefaultConnection)

        _paramBuilder = New DBParamBuilder(_providerName)
        _assemblyProvider = New AssemblyProvider(_providerName)

    End Sub

    ''' <summary>
    ''' Construct a custom db command builder
    ''' </summary>
    ''' <param name="providerName">A string that represents the data provider type (ProviderName) to be used. For example: System.Data.SqlClient</param>
    Public Sub New(ByVal providerName As String)
        _providerName = providerName
        _paramBuilder = New DBParamBuilder(providerName)
        _assemblyProvider = New AssemblyProvider(_providerName)


    End Sub


    ''' <summary>
    ''' Overloads without a CommandType argument default to CommandType.Text, so the text runs as a
    ''' SQL statement rather than as a stored procedure name.
    ''' </summary>
    Friend Function GetCommand(ByVal commandText As String, ByVal connection As IDbConnection) As IDbCommand
        Return GetCommand(commandText, connection, CommandType.Text)
    End Function

    Friend Function GetCommand(ByVal commandText As String, ByVal connection As IDbConnection, ByVal commandType As CommandType) As IDbCommand
        Dim command As IDbCommand
        command = GetCommand()
        command.CommandText = commandText
        command.Connection = connection
        command.CommandType = commandType

        Return command
    End Function

    Friend Function GetCommand(ByVal commandText As String, ByVal connection As IDbConnection, ByVal parameter As DBParameter) As IDbCommand
        Return GetCommand(commandText, connection, parameter, CommandType.Text)
    End Function

    ''' <summary>
    ''' The parameter is converted before the command is created, so a conversion failure throws
    ''' before any command exists; exactly one parameter is added.
    ''' </summary>
    Friend Function GetCommand(ByVal commandText As String, ByVal connection As IDbConnection, ByVal parameter As DBParameter, ByVal commandType As CommandType) As IDbCommand
        Dim commandParameter As IDataParameter
        commandParameter = _paramBuilder.GetParameter(parameter)
        '-------------------------------------------------------------------
        Dim command As IDbCommand
        command = GetCommand(commandText, connection, commandType)
        command.Parameters.Add(commandParameter)
        Return command
    End Function

    Friend Function GetCommand(ByVal commandText As String, ByVal connection As IDbConnection, ByVal parameterCollection As DBParameterCollection) As IDbCommand
        Return GetCommand(commandText, connection, parameterCollection, CommandType.Text)
    End Function


    Friend Function GetCommand(ByVal commandText As String, ByVal connection As IDbConnection, ByVal parameterCollection As DBParameterCollection, ByVal commandType As CommandType) As IDbCommand
        Dim commandParameters As List(Of System.Data.Common.DbParameter)
        commandParameters = _paramBuilder.GetParameterCollection(parameterCollection)

        Dim command As IDbCommand
        command = GetCommand(commandText, connection, commandType)

        ' Parameters are added in the order the converter returns them; an empty list leaves the
        ' command with no parameters.
        For Each param As IDataParameter In commandParameters
            command.Parameters.Add(param)
        Next param
        Return command

    End Function




    ''' <summary>
    ''' Every public overload gets its command here, so only the provider factory held by
    ''' _assemblyProvider decides the concrete command type.
    ''' </summary>
    Private Function GetCommand() As IDbCommand
        Return _assemblyProvider.Factory.CreateCommand()
    End Function


End Class

End Namespace
