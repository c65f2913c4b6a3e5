Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for the legacy VB6 COM server zolerep.repcomercial, the commercial representative picker the client
''' register opens, which can't be had here; CreateObject finds it by its ProgId. ZProcessa shows the company's
''' representatives (sa_cad_RepComercial) and hands back through its arguments the code and name chosen (0 and ""
''' when none), with the error text in the last argument when the list can't be read.
''' </summary>
<ProgId("zolerep.repcomercial"), ComVisible(True)>
Public Class repcomercial

    Public Sub ZProcessa(ByVal p_intEmpresa As Short, ByVal p_strUsuario As String, ByVal p_strFiltro As String, ByVal p_intTipoOperacao As Short,
                         ByVal p_strComplemento As String, ByRef p_intCodRepresentante As Integer, ByRef p_strNomeRepresentante As String,
                         ByVal p_intRetorno As Short, ByRef p_strMensagem As String)
        Try
            p_intCodRepresentante = 0
            p_strNomeRepresentante = ""
            Dim lstRepresentantes As List(Of sa_cad_RepComercial.basRepComercial) = New sa_cad_RepComercial.negRepComercial(p_intEmpresa, p_strUsuario).
                fnConsultaTodos().FindAll(Function(objRepresentante) objRepresentante.Empresa = p_intEmpresa)
            Using frmTela As New sa_glo_Componentes.frmCapturaLista("Representantes comerciais", lstRepresentantes,
                                                sa_glo_Componentes.frmCapturaLista.fnColuna("Código", "Codrepcom"), sa_glo_Componentes.frmCapturaLista.fnColuna("Razão social", "Razsocial", True))
                If frmTela.ShowDialog() = DialogResult.OK AndAlso frmTela.ItemSelecionado IsNot Nothing Then
                    Dim objRepresentante As sa_cad_RepComercial.basRepComercial = CType(frmTela.ItemSelecionado, sa_cad_RepComercial.basRepComercial)
                    p_intCodRepresentante = objRepresentante.Codrepcom
                    p_strNomeRepresentante = objRepresentante.Razsocial
                End If
            End Using
        Catch ex As Exception
            p_strMensagem = ex.Message
        End Try
    End Sub

End Class
