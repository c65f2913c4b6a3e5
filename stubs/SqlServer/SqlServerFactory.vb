' Stand-in for SQL Server (stubs/SqlServer): the provider's factory. Dados selects it with the setting
' IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer" (an assembly-qualified factory type).
Imports System.Data.Common

Public NotInheritable Class SqlServerFactory
    Inherits DbProviderFactory

    Public Shared ReadOnly Instance As New SqlServerFactory

    Public Overrides Function CreateConnection() As DbConnection
        Return New SqlServerConnection
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New SqlServerCommand
    End Function

    Public Overrides Function CreateParameter() As DbParameter
        Return New SqlServerParameter
    End Function

    Public Overrides Function CreateDataAdapter() As DbDataAdapter
        Return New SqlServerDataAdapter
    End Function

    Public Overrides Function CreateConnectionStringBuilder() As DbConnectionStringBuilder
        Return New DbConnectionStringBuilder
    End Function

End Class
