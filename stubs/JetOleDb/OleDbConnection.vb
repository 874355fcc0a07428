' Stands in for System.Data.OleDb.OleDbConnection (the Jet/ACE OLE DB engine, which Mono lacks) in
' 005, which compiles this file: the members 005 calls, handed on to the connection of the factory
' that the program's .config registers under "System.Data.OleDb" (the JetOleDb stand-in). The
' .config's row is read from the system.data section itself, since DbProviderFactories.GetFactory
' keeps the framework's own row for that name and drops the .config's.
Namespace Global.System.Data.OleDb

    Friend Class OleDbConnection

        Private ReadOnly _connection As Global.System.Data.Common.DbConnection

        Public Sub New(ByVal connectionString As String)
            Dim section As Global.System.Data.DataSet = CType(Global.System.Configuration.ConfigurationManager.GetSection("system.data"), Global.System.Data.DataSet)
            Dim rows() As Global.System.Data.DataRow = section.Tables(0).Select("InvariantName = 'System.Data.OleDb'")
            _connection = Global.System.Data.Common.DbProviderFactories.GetFactory(rows(rows.Length - 1)).CreateConnection()
            _connection.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            _connection.Open()
        End Sub

        Public Sub Close()
            _connection.Close()
        End Sub

        Public Function GetSchema(ByVal collectionName As String) As Global.System.Data.DataTable
            Return _connection.GetSchema(collectionName)
        End Function

        Public Function GetSchema(ByVal collectionName As String, ByVal restrictionValues() As String) As Global.System.Data.DataTable
            Return _connection.GetSchema(collectionName, restrictionValues)
        End Function

    End Class

End Namespace
