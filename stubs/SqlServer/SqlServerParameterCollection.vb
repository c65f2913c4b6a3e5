' Stand-in for SQL Server (stubs/SqlServer): the command's parameters.
Imports System.Data.Common

Public Class SqlServerParameterCollection
    Inherits DbParameterCollection

    Private ReadOnly lstParametros As New List(Of DbParameter)

    Public Overrides ReadOnly Property Count As Integer
        Get
            Return lstParametros.Count
        End Get
    End Property

    Public Overrides ReadOnly Property SyncRoot As Object
        Get
            Return lstParametros
        End Get
    End Property

    Public Overrides Function Add(ByVal value As Object) As Integer
        ' Nothing is stored as an entry here, and a parameter held by another collection is not
        ' refused; SqlClient throws for both.
        lstParametros.Add(CType(value, DbParameter))
        Return lstParametros.Count - 1
    End Function

    Public Overrides Sub AddRange(ByVal values As Array)
        For Each objValor As Object In values
            Add(objValor)
        Next
    End Sub

    Public Overrides Sub Clear()
        lstParametros.Clear()
    End Sub

    Public Overrides Function Contains(ByVal value As Object) As Boolean
        Return lstParametros.Contains(TryCast(value, DbParameter))
    End Function

    Public Overrides Function Contains(ByVal value As String) As Boolean
        Return IndexOf(value) >= 0
    End Function

    Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
        CType(lstParametros, ICollection).CopyTo(array, index)
    End Sub

    Public Overrides Function GetEnumerator() As IEnumerator
        Return lstParametros.GetEnumerator
    End Function

    Public Overrides Function IndexOf(ByVal value As Object) As Integer
        Return lstParametros.IndexOf(TryCast(value, DbParameter))
    End Function

    Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
        Return lstParametros.FindIndex(Function(p) String.Equals(p.ParameterName.TrimStart("@"c), parameterName.TrimStart("@"c), StringComparison.OrdinalIgnoreCase))
    End Function

    Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
        lstParametros.Insert(index, CType(value, DbParameter))
    End Sub

    Public Overrides Sub Remove(ByVal value As Object)
        lstParametros.Remove(TryCast(value, DbParameter))
    End Sub

    Public Overrides Sub RemoveAt(ByVal index As Integer)
        lstParametros.RemoveAt(index)
    End Sub

    Public Overrides Sub RemoveAt(ByVal parameterName As String)
        RemoveAt(IndexOf(parameterName))
    End Sub

    Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
        Return lstParametros(index)
    End Function

    Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
        ' An unknown name makes IndexOf give -1, so the list throws ArgumentOutOfRangeException,
        ' where SqlClient throws IndexOutOfRangeException.
        Return lstParametros(IndexOf(parameterName))
    End Function

    Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
        lstParametros(index) = value
    End Sub

    Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
        lstParametros(IndexOf(parameterName)) = value
    End Sub

End Class
