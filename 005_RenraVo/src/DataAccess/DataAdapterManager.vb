' Builds data adapters and fills DataTables for SQL text or stored procedures, on top of
' CommandBuilder. The command builder and the AssemblyProvider are created from the same provider
' name, so command and adapter come from one provider. The GetDataTable overloads narrow down to
' two workers, one with a transaction and one without. Each worker builds the command, creates an
' adapter for it, opens the connection if needed, and fills a new table through reflection. The
' connection stays open afterwards, so the caller is responsible for closing it.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Reflection


Namespace DataAccess


Friend Class DataAdapterManager


    '-------------------------------------------------------------------
    'attribute(s)
    '-------------------------------------------------------------------
    Private _commandBuilder As CommandBuilder = Nothing
    Private _assemblyProvider As AssemblyProvider = Nothing
    Private _providerName As String = String.Empty

    ''' <summary>
    ''' Construct a custom data adapter manager using the default connection's provider name
    ''' </summary>

    Public Sub New()
        ' Reads default DB connection name
        Dim defaultDBConn As String = Configuration.DefaultConnection
        ' Gets the corresponding Provider Name from the config file
        _providerName = Configuration.GetProviderName(defaultDBConn)
        ' Both helpers receive the same provider name, which keeps commands and adapters from one
        ' provider.
        _commandBuilder = New CommandBuilder(_providerName)
        _assemblyProvider = New AssemblyProvider(_providerName)
    End Sub

    ''' <summary>
    ''' Construct a custom data adapter manager
    ''' </summary>
    ''' <param name="providerName">A string that represents the data provider type (ProviderName) to be used. For example: System.Data.SqlClient</param>
    Public Sub New(ByVal providerName As String)

        _providerName = providerName

        _commandBuilder = New CommandBuilder(providerName)
        _assemblyProvider = New AssemblyProvider(_providerName)

    End Sub



    Friend Function GetDataAdapter(ByVal sqlCommand As String, ByVal connection As IDbConnection) As DbDataAdapter
        Return Me.GetDataAdapter(sqlCommand, connection, CommandType.Text)
    End Function


    ''' <summary>
    ''' These overloads build the command through CommandBuilder and pass it to the private
    ''' overload, which sets it as the adapter's SelectCommand.
    ''' </summary>
    Friend Function GetDataAdapter(ByVal sqlCommand As String, ByVal connection As IDbConnection, ByVal param As DBParameter, ByVal commandType As CommandType) As DbDataAdapter
        Dim command As IDbCommand = _commandBuilder.GetCommand(sqlCommand, connection, param, commandType)
        Return Me.GetDataAdapter(command)
    End Function

    Friend Function GetDataAdapter(ByVal sqlCommand As String, ByVal connection As IDbConnection, ByVal paramCollection As DBParameterCollection, ByVal commandType As CommandType) As DbDataAdapter
        Dim command As IDbCommand = _commandBuilder.GetCommand(sqlCommand, connection, paramCollection, commandType)
        Return Me.GetDataAdapter(command)
    End Function


    Friend Function GetDataAdapter(ByVal sqlCommand As String, ByVal connection As IDbConnection, ByVal paramCollection As DBParameterCollection, ByVal commandType As CommandType, ByVal command As IDbCommand) As DbDataAdapter
        Return Me.GetDataAdapter(command)
    End Function

    Friend Function GetDataAdapter(ByVal sqlCommand As String, ByVal connection As IDbConnection, ByVal commandType As CommandType) As DbDataAdapter
        Dim command As IDbCommand = _commandBuilder.GetCommand(sqlCommand, connection, commandType)
        Return Me.GetDataAdapter(command)
    End Function

    Friend Function GetDataTable(ByVal sqlCommand As String, ByVal paramCollection As DBParameterCollection, ByVal connection As IDbConnection, ByVal tableName As String, ByVal commandType As CommandType) As DataTable
        Dim resultTable As DataTable = Nothing
        ' In Visual Basic, Nothing compares equal to String.Empty, so a Nothing or empty name
        ' gives an unnamed table; any other value becomes the table name.
        If (tableName <> String.Empty) Then
            resultTable = New DataTable(tableName)
        Else
            resultTable = New DataTable()
        End If

        Dim command As IDbCommand = Nothing
        ' A null collection and an empty one both take the overload without parameters, so a
        ' zero-count collection never reaches the parameter converter.
        If (paramCollection IsNot Nothing) Then
            If paramCollection.Parameters.Count > 0 Then
                command = _commandBuilder.GetCommand(sqlCommand, connection, paramCollection, commandType)
            Else
                command = _commandBuilder.GetCommand(sqlCommand, connection, commandType)
            End If
        Else
            command = _commandBuilder.GetCommand(sqlCommand, connection, commandType)
        End If


        Dim da As DbDataAdapter = Me.GetDataAdapter(command)


        ' A second adapter is created by invoking the adapter type's constructor that takes the
        ' concrete command type, so the provider adapter must expose such a constructor; the first
        ' adapter only supplies its type.
        Dim ci As ConstructorInfo = da.GetType.GetConstructor(New Type() {command.GetType})
        da = CType(ci.Invoke(New Object() {command}), DbDataAdapter)
        ' Fill(DataTable) is looked up on the concrete adapter type and invoked through
        ' reflection.
        Dim mi As MethodInfo = da.GetType.GetMethod("Fill", New Type() {GetType(DataTable)})


        Try
            ' Opening the connection here means Fill finds it open and leaves it open afterwards;
            ' a connection that is already open is reused as it is.
            If connection.State <> ConnectionState.Open Then
                connection.Open()
            End If

            ' Because the call goes through MethodInfo.Invoke, any exception raised inside Fill
            ' reaches this handler wrapped in a TargetInvocationException.
            mi.Invoke(da, New Object() {resultTable})
        Catch ex As Exception
            Throw ex
        End Try

        Return resultTable
    End Function

    Friend Function GetDataTable(ByVal sqlCommand As String, ByVal paramCollection As DBParameterCollection, ByVal connection As IDbConnection, ByVal tableName As String, ByVal commandType As CommandType, ByVal transaction As IDbTransaction) As DataTable
        Dim resultTable As DataTable = Nothing
        If (tableName <> String.Empty) Then
            resultTable = New DataTable(tableName)
        Else
            resultTable = New DataTable()
        End If

        Dim command As IDbCommand = Nothing
        If (paramCollection IsNot Nothing) Then
            If paramCollection.Parameters.Count > 0 Then
                command = _commandBuilder.GetCommand(sqlCommand, connection, paramCollection, commandType)
            Else
                command = _commandBuilder.GetCommand(sqlCommand, connection, commandType)
            End If
        Else
            command = _commandBuilder.GetCommand(sqlCommand, connection, commandType)
        End If
        ' The transaction is set before the adapter is built, and this same command object goes to
        ' the reflected constructor, so Fill runs inside the transaction; providers such as
        ' SqlClient reject a command on a connection with a pending transaction unless the command
        ' is enlisted this way.
        command.Transaction = transaction


        Dim da As DbDataAdapter = Me.GetDataAdapter(command)


        Dim ci As ConstructorInfo = da.GetType.GetConstructor(New Type() {command.GetType})
        da = CType(ci.Invoke(New Object() {command}), DbDataAdapter)
        Dim mi As MethodInfo = da.GetType.GetMethod("Fill", New Type() {GetType(DataTable)})


        Try
            If connection.State <> ConnectionState.Open Then
                connection.Open()
            End If

            mi.Invoke(da, New Object() {resultTable})
        Catch ex As Exception
            Throw ex
        End Try

        Return resultTable
    End Function

    Friend Function GetDataTable(ByVal sqlCommand As String, ByVal param As DBParameter, ByVal connection As IDbConnection, ByVal tableName As String, ByVal commandType As CommandType) As DataTable
        ' A single parameter is wrapped in a new one-element collection; for example, one param
        ' gives Parameters.Count = 1, which selects the parameterised GetCommand overload.
        Dim paramCollection As DBParameterCollection = New DBParameterCollection
        paramCollection.Add(param)
        Return Me.GetDataTable(sqlCommand, paramCollection, connection, tableName, commandType)
    End Function

    Friend Function GetDataTable(ByVal sqlCommand As String, ByVal connection As IDbConnection, ByVal tableName As String, ByVal commandType As CommandType) As DataTable
        ' These shorthand overloads pass an empty collection, so they take the parameterless
        ' command path; the last two also pass String.Empty for an unnamed table, and the final
        ' one defaults to CommandType.Text.
        Return Me.GetDataTable(sqlCommand, New DBParameterCollection, connection, tableName, commandType)
    End Function

    Friend Function GetDataTable(ByVal sqlCommand As String, ByVal connection As IDbConnection, ByVal commandType As CommandType) As DataTable
        Return Me.GetDataTable(sqlCommand, New DBParameterCollection(), connection, String.Empty, commandType)
    End Function

    Friend Function GetDataTable(ByVal sqlCommand As String, ByVal connection As IDbConnection) As DataTable
        Return Me.GetDataTable(sqlCommand, New DBParameterCollection(), connection, String.Empty, CommandType.Text)
    End Function


    ''' <summary>
    ''' The adapter comes from the provider factory, so its concrete type matches the commands built
    ''' from the same provider name.
    ''' </summary>
    Private Function GetDataAdapter(ByVal command As IDbCommand) As DbDataAdapter
        Dim dataAdapter As DbDataAdapter = _assemblyProvider.Factory.CreateDataAdapter()
        dataAdapter.SelectCommand = command
        Return dataAdapter
    End Function


End Class

End Namespace
