Imports System.Data.Common

Namespace DataAccess

''' <summary>
''' Finds the provider factory registered (machine.config or the application's .config,
''' system.data/DbProviderFactories) under an invariant name such as System.Data.OleDb.
''' </summary>
Friend Class AssemblyProvider

    Private _factory As DbProviderFactory = Nothing

    Public Sub New(ByVal providerName As String)
        _factory = DbProviderFactories.GetFactory(providerName)
    End Sub

    Public ReadOnly Property Factory As DbProviderFactory
        Get
            Return _factory
        End Get
    End Property

End Class

End Namespace
