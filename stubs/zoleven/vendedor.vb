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
            Using frmTela As sa_glo_Componentes.frmCapturaLista = sa_cad_Vendedor.negVendedor.fnTelaConsulta(lstVendedores)
                If frmTela.ShowDialog() = DialogResult.OK AndAlso frmTela.ItemSelecionado IsNot Nothing Then
                    Dim objVendedor As sa_cad_Vendedor.basVendedor = CType(frmTela.ItemSelecionado, sa_cad_Vendedor.basVendedor)
                    p_intCodVendedor = objVendedor.Codvend
                    p_strNomeVendedor = objVendedor.Nome
                End If
            End Using
        Catch ex As Exception
            p_intRetorno = 1
            p_strMensagem = ex.Message
        End Try
    End Sub

End Class
