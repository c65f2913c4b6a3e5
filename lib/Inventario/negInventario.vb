''' <summary>
''' The inventory of a company on a date (yyyyMMdd): each product's stock on that day is its current
''' stock (TBMAT.QTDITATU) less the entries and plus the exits of the documents issued after the date.
''' </summary>
Public Class negInventario

    Private intEmpresa As Integer
    Private strData As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strData As String)
        intEmpresa = p_intEmpresa
        strData = p_strData
    End Sub

    ''' <summary>
    ''' The products with stock on the date, of the group p_strGrupo (every group when blank). No product
    ''' with stock: an exception whose message starts with "Sem dados".
    ''' </summary>
    Public Function fnExecutarInventario(ByVal p_strGrupo As String) As basInventario
        Try
            Dim objInventario As basInventario = New repInventario_SqlServer().fnConsulta01(intEmpresa, strData, p_strGrupo)
            If objInventario.Itens.Count = 0 Then Throw New Exception("Sem dados de estoque em " & strData & ".")
            Return objInventario
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
