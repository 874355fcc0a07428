Imports System.Data.Common

Namespace DataAccess

''' <summary>
''' Finds the provider factory registered (machine.config or the application's .config,
''' system.data/DbProviderFactories) under an invariant name such as System.Data.OleDb.
''' </summary>
Friend Class AssemblyProvider

    Private _factory As DbProviderFactory = Nothing

    Public Sub New(ByVal providerName As String)
        ' The framework's own rows come first in DbProviderFactories and hide a .config row of
        ' the same invariant name, so the .config's system.data section is asked first.
        Dim rows() As DataRow = CType(System.Configuration.ConfigurationManager.GetSection("system.data"), DataSet).Tables(0).Select("InvariantName = '" & providerName & "'")
        _factory = If(rows.Length > 0, DbProviderFactories.GetFactory(rows(rows.Length - 1)), DbProviderFactories.GetFactory(providerName))
    End Sub

    Public ReadOnly Property Factory As DbProviderFactory
        Get
            Return _factory
        End Get
    End Property

End Class

End Namespace
