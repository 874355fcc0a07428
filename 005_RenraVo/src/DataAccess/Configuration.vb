' Reads data access settings from the application configuration: the appSettings key
' "defaultConnection" names a connectionStrings entry, and the members here return that entry's
' provider name or connection string. The module constructor runs before the first member is used.
' It adds a provider row to the system.data factory table when no row with the same invariant name
' exists, so a factory lookup by that name can succeed.
Imports System.Configuration


Namespace DataAccess

Friend Module Configuration

    Private Const DEFAULT_CONNECTION_KEY As String = "defaultConnection"

    ReadOnly Property DefaultConnection As String
        Get
            Return ConfigurationManager.AppSettings(DEFAULT_CONNECTION_KEY)
        End Get
    End Property

    ''' <summary>
    ''' Gets the DB provider name from the config file.
    ''' Uses the Configuration.DefaultConnection value for the connection string name.
    ''' </summary>
    ReadOnly Property ProviderName As String
        Get
            ' ConnectionStrings returns Nothing for a name that is not configured, so these
            ' members throw when the key or the entry is missing.
            Return ConfigurationManager.ConnectionStrings(DefaultConnection).ProviderName
        End Get
    End Property

    ReadOnly Property ConnectionString As String
        Get
            Return ConfigurationManager.ConnectionStrings(DefaultConnection).ConnectionString
        End Get
    End Property

    Function GetConnectionString(ByVal connectionName As String) As String
        Return ConfigurationManager.ConnectionStrings(connectionName).ConnectionString
    End Function

    ' Returns provider name from the config file
    ' Providers can be specific at the connection level (ConnectionString.ProviderName).
    Function GetProviderName(ByVal connectionName As String) As String

        ' In Visual Basic a string compared with = Nothing is also true for an empty string, so
        ' both Nothing and "" return Nothing without a lookup.
        If connectionName = Nothing Then
            Return Nothing
        End If

        'Provider name
        Return ConfigurationManager.ConnectionStrings(connectionName).ProviderName

    End Function


    Sub New()

        Const PROVIDER_INV_NAME As String = "MySql.Data.MySqlClient"
        Const PROVIDER_DES_NAME As String = ".Net Framework Data Provider for MySQL"
        Const PROVIDER_NAME As String = "MySQL Data Provider"
        Const PROVIDER_TYPE As String = "MySql.Data.MySqlClient.MySqlClientFactory, MySql.Data, Version=6.1.0.0, Culture=neutral, PublicKeyToken=c5687fc88969c44d"

        Dim toApend As Boolean = True
        Dim mysqlProviders As DataSet = TryCast(ConfigurationManager.GetSection("system.data"), DataSet)

        ' Scans the section's first table for the constant invariant name; a match means the
        ' provider is already registered, so no duplicate row is added.
        For Each providerRow As DataRow In mysqlProviders.Tables(0).Rows
            If TryCast(providerRow("InvariantName"), String) = PROVIDER_INV_NAME Then
                toApend = False
                Exit For
            End If
        Next

        If toApend Then
            mysqlProviders.Tables(0).Rows.Add(PROVIDER_NAME, PROVIDER_DES_NAME, PROVIDER_INV_NAME, PROVIDER_TYPE)
        End If

    End Sub


End Module

End Namespace
