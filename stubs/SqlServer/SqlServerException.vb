' Stand-in for SQL Server (stubs/SqlServer): the server's error, with SQL Server's error number
' (2627 duplicate key, 208 invalid object, 207 invalid column, 515 null into a NOT NULL column, 102 syntax).
Imports System.Data.Common

<Serializable>
Public Class SqlServerException
    Inherits DbException

    Public ReadOnly Property Number As Integer

    Public Sub New(ByVal p_intNumero As Integer, ByVal p_strMensagem As String, Optional ByVal p_objInterna As Exception = Nothing)
        MyBase.New(p_strMensagem, p_objInterna)
        Number = p_intNumero
    End Sub

End Class
