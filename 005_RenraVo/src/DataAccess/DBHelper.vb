Namespace DataAccess

''' <summary>
''' Runs SQL on one database through one connection, made by the factory of the provider named at
''' construction. A call given a live transaction, or made while a transaction begun here is live,
''' runs on that transaction and leaves the connection open for it; any other call opens the
''' connection and closes it again.
''' </summary>
Friend Class DBHelper

    '-------------------------------------------------------------------
    'attribute(s)
    '-------------------------------------------------------------------
    Private _connection As IDbConnection = Nothing
    ''' <summary>
    ''' Holds the transaction from BeginTransaction. LiveTransaction falls back to it when a call
    ''' passes none, and EndTransaction clears it only when that same object is the one ending.
    ''' </summary>
    Private _transaction As IDbTransaction = Nothing
    Private _commandBuilder As CommandBuilder = Nothing
    Private _dataAdapterManager As DataAdapterManager = Nothing

    Public Sub New(ByVal connectionString As String, ByVal providerName As String)
        ' The connection is created closed. Execute and BeginTransaction open it only when its
        ' state is not Open.
        _connection = New AssemblyProvider(providerName).Factory.CreateConnection()
        _connection.ConnectionString = connectionString
        _commandBuilder = New CommandBuilder(providerName)
        _dataAdapterManager = New DataAdapterManager(providerName)
    End Sub

    Public Function ExecuteDataTable(ByVal sql As String, Optional ByVal transaction As IDbTransaction = Nothing) As DataTable
        ' A transaction passed by the caller takes precedence over _transaction. With neither, the
        ' no-transaction overload runs and the connection is closed afterwards.
        transaction = LiveTransaction(transaction)
        Try
            If transaction Is Nothing Then
                Return _dataAdapterManager.GetDataTable(sql, _connection)
            End If
            Return _dataAdapterManager.GetDataTable(sql, Nothing, _connection, String.Empty, CommandType.Text, transaction)
        Finally
            ' This runs in Finally, so a failed standalone query still closes the connection,
            ' while one inside a transaction leaves it open.
            CloseUnlessIn(transaction)
        End Try
    End Function

    Public Function ExecuteNonQuery(ByVal sql As String, Optional ByVal transaction As IDbTransaction = Nothing) As Integer
        ' Execute returns the boxed Integer from IDbCommand.ExecuteNonQuery, and CInt unboxes it.
        Return CInt(Execute(_commandBuilder.GetCommand(sql, _connection), transaction, False))
    End Function

    Public Function ExecuteScalar(ByVal sql As String) As Object
        ' There is no transaction argument, but Execute still picks up _transaction, so a scalar
        ' query made during BeginTransaction runs on it.
        Return Execute(_commandBuilder.GetCommand(sql, _connection), Nothing, True)
    End Function

    Public Function InsertParamCollection(ByVal tableName As String, ByVal parameters As DBParameterCollection, ByVal prefix As String) As Integer
        Return InsertParamCollection(tableName, parameters, Nothing, prefix)
    End Function

    ''' <summary>
    ''' INSERT INTO table ( Col99, Col98 ) VALUES ( @Col99, @Col98 ): each column is a parameter's
    ''' name less the prefix, in the order of the collection. Returns the rows affected.
    ''' </summary>
    Public Function InsertParamCollection(ByVal tableName As String, ByVal parameters As DBParameterCollection, ByVal transaction As IDbTransaction, ByVal prefix As String) As Integer
        Dim columns As New List(Of String)
        Dim values As New List(Of String)
        ' Columns and values are filled in one pass, so position i in each list refers to the same
        ' parameter.
        For Each param As DBParameter In parameters.Parameters
            columns.Add(ColumnName(param.Name, prefix))
            values.Add(param.Name)
        Next
        Dim sql As String = "INSERT INTO " & tableName & " ( " & String.Join(", ", columns) & " ) VALUES ( " & String.Join(", ", values) & " )"
        Return CInt(Execute(_commandBuilder.GetCommand(sql, _connection, parameters), transaction, False))
    End Function

    Public Function UpdateParamCollection(ByVal tableName As String, ByVal parameters As DBParameterCollection, ByVal whereCondition As String, ByVal prefix As String) As Integer
        Return UpdateParamCollection(tableName, parameters, whereCondition, Nothing, prefix)
    End Function

    ''' <summary>
    ''' UPDATE table SET Col97 = @Col97, ... WHERE whereCondition; returns the rows affected.
    ''' </summary>
    Public Function UpdateParamCollection(ByVal tableName As String, ByVal parameters As DBParameterCollection, ByVal whereCondition As String, ByVal transaction As IDbTransaction, ByVal prefix As String) As Integer
        Dim assignments As New List(Of String)
        For Each param As DBParameter In parameters.Parameters
            ' With prefix "@", the parameter "@Col97" gives "Col97 = @Col97". whereCondition is
            ' appended exactly as given.
            assignments.Add(ColumnName(param.Name, prefix) & " = " & param.Name)
        Next
        Dim sql As String = "UPDATE " & tableName & " SET " & String.Join(", ", assignments) & " WHERE " & whereCondition
        Return CInt(Execute(_commandBuilder.GetCommand(sql, _connection, parameters), transaction, False))
    End Function

    ''' <summary>
    ''' Opens the connection, which stays open until the transaction is committed or rolled back.
    ''' </summary>
    Public Function BeginTransaction() As IDbTransaction
        ' Opening only when the connection is not Open lets a transaction start on a connection
        ' that is already open.
        If _connection.State <> ConnectionState.Open Then
            _connection.Open()
        End If
        ' Only one transaction is tracked. Calling this again replaces _transaction with the new
        ' one.
        _transaction = _connection.BeginTransaction()
        Return _transaction
    End Function

    Public Sub CommitTransaction(ByVal transaction As IDbTransaction)
        ' If Commit throws, EndTransaction does not run, so _transaction stays set and the
        ' connection stays open until RollbackTransaction ends them.
        transaction.Commit()
        EndTransaction(transaction)
    End Sub

    Public Sub RollbackTransaction(ByVal transaction As IDbTransaction)
        Try
            transaction.Rollback()
        Finally
            ' This runs in Finally, so _transaction is cleared and the connection closed even when
            ' Rollback throws.
            EndTransaction(transaction)
        End Try
    End Sub

    Private Function Execute(ByVal command As IDbCommand, ByVal transaction As IDbTransaction, ByVal scalar As Boolean) As Object
        transaction = LiveTransaction(transaction)
        ' For standalone calls this sets the command's transaction to Nothing.
        command.Transaction = transaction
        Try
            If _connection.State <> ConnectionState.Open Then
                _connection.Open()
            End If
            If scalar Then
                Return command.ExecuteScalar()
            End If
            Return command.ExecuteNonQuery()
        Finally
            ' The command is disposed, and the connection closed outside a transaction, whether
            ' the command succeeded or threw.
            command.Dispose()
            CloseUnlessIn(transaction)
        End Try
    End Function

    Private Function LiveTransaction(ByVal transaction As IDbTransaction) As IDbTransaction
        ' Example: a call passing T1 while _transaction holds T2 runs on T1.
        If transaction IsNot Nothing Then
            Return transaction
        End If
        Return _transaction
    End Function

    Private Sub CloseUnlessIn(ByVal transaction As IDbTransaction)
        If transaction Is Nothing Then
            _connection.Close()
        End If
    End Sub

    Private Sub EndTransaction(ByVal transaction As IDbTransaction)
        ' Objects are compared by reference. Ending a transaction that was not begun here leaves
        ' _transaction alone but still closes the shared connection.
        If transaction Is _transaction Then
            _transaction = Nothing
        End If
        _connection.Close()
    End Sub

    Private Shared Function ColumnName(ByVal parameterName As String, ByVal prefix As String) As String
        ' With prefix "@", "@Col98A" becomes "Col98A". An empty prefix, or a name without it such
        ' as "Col1", is returned whole.
        If prefix <> "" AndAlso parameterName.StartsWith(prefix) Then
            Return parameterName.Substring(prefix.Length)
        End If
        Return parameterName
    End Function

End Class

End Namespace
