' Stand-in for SQL Server (stubs/SqlServer): the data adapter; DbDataAdapter fills from the command's reader.
Imports System.Data.Common

Public Class SqlServerDataAdapter
    Inherits DbDataAdapter

End Class
