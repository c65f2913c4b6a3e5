' Stand-in for SQL Server (stubs/SqlServer): a command parameter (@name), handed on to SQLite as it is.
Imports System.Data.Common

Public Class SqlServerParameter
    Inherits DbParameter

    Public Overrides Property DbType As DbType = DbType.String
    Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
    Public Overrides Property IsNullable As Boolean = True
    Public Overrides Property ParameterName As String = ""
    Public Overrides Property Size As Integer
    Public Overrides Property SourceColumn As String = ""
    Public Overrides Property SourceColumnNullMapping As Boolean
    Public Overrides Property Value As Object

    Public Overrides Sub ResetDbType()
        DbType = DbType.String
    End Sub

End Class
