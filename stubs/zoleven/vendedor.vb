Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for the legacy VB6 COM server zoleven.vendedor, the seller picker the registers open, which can't be had
''' here; CreateObject finds it by its ProgId. ZProcessa shows the company's sellers (sa_cad_Vendedor) and hands back
''' through its arguments the code and name chosen (0 and "" when none), with return 0, or 1 and the error text.
''' </summary>
<ProgId("zoleven.vendedor"), ComVisible(True)>
Public Class vendedor

    Public Sub ZProcessa(ByVal p_intEmpresa As Short, ByVal p_strUsuario As String, ByVal p_strFiltro As String, ByVal p_intTipoOperacao As Short,
                         ByRef p_intCodVendedor As Integer, ByRef p_strNomeVendedor As String, ByRef p_intComplemento As Integer,
                         ByRef p_intRetorno As Short, ByRef p_strMensagem As String)
        Try
            p_intCodVendedor = 0
            p_strNomeVendedor = ""
            p_intRetorno = 0
            Dim lstVendedores As List(Of sa_cad_Vendedor.basVendedor) = New sa_cad_Vendedor.negVendedor(p_intEmpresa, p_strUsuario).fnConsulta01(p_intEmpresa)
            Using frmTela As New sa_cad_Vendedor.frmConsultaVendedor(lstVendedores)
                If frmTela.ShowDialog() = DialogResult.OK AndAlso frmTela.Vendedor IsNot Nothing Then
                    p_intCodVendedor = frmTela.Vendedor.Codvend
                    p_strNomeVendedor = frmTela.Vendedor.Nome
                End If
            End Using
        Catch ex As Exception
            p_intRetorno = 1
            p_strMensagem = ex.Message
        End Try
    End Sub

End Class
