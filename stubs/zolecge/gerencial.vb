Imports System.Runtime.InteropServices
Imports BancoDados

''' <summary>
''' Stand-in for the legacy VB6 COM server zolecge.gerencial, the screen of an item's stock movements, which can't be
''' had here; CreateObject finds it by its ProgId. ZProcessaGerencial lists the item's lines (TBDOCIT CODMAT2) in the
''' documents (TBDOC) not cancelled, in date order: date, document, movement, out when its type's FLGES is "2" (TBPNF)
''' and in otherwise (as stubs/Zoleest moves the stock), note, name, quantity and unit value.
''' </summary>
<ProgId("zolecge.gerencial"), ComVisible(True)>
Public Class gerencial

    Public Sub ZProcessaGerencial(p_strEmpresa As String, p_strUsuario As String, p_strFiltro As String, p_strOpcao As String,
                                  p_strDataInicial As String, p_strDataFinal As String, p_strCodItem As String)
        Dim objDados As New Dados
        Dim tabMovimentos As DataTable
        Try
            Dim strComando As String = "Select D.DTEMDOC As DATA, D.SEQ, D.TPMOV, D.NOMENOP As MOVIMENTO,"
            strComando &= " Case When P.FLGES = '2' Then 'SAIDA' Else 'ENTRADA' End As TIPO, D.NUMNF As NOTA, D.NOMEFC As NOME,"
            strComando &= " I.QTDMAT As QUANTIDADE, I.VALUNIT As VALOR"
            strComando &= " From TBDOCIT I Inner Join TBDOC D On D.EMPRESA = I.EMPRESA And D.SEQ = I.SEQ"
            strComando &= " Left Join TBPNF P On P.EMPRESA = D.EMPRESA And P.CODIGO = D.TPMOV"
            strComando &= " Where I.EMPRESA = @EMPRESA And I.CODMAT2 = @CODMAT2 And IsNull(D.STATUS, '') <> '2' Order By D.DTEMDOC, D.SEQ"
            tabMovimentos = objDados.fnExecutaComando(strComando, New Dictionary(Of String, Object) From {
                {"@EMPRESA", CInt(p_strEmpresa)}, {"@CODMAT2", p_strCodItem.Trim}}).Tables(0)
        Catch ex As ExcecaoBancoDados When ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            tabMovimentos = New DataTable
        Finally
            objDados.sbFechaBanco()
        End Try
        Using frmTela As New Form With {.Text = "Movimentação do estoque do item " & p_strCodItem.Trim, .StartPosition = FormStartPosition.CenterParent, .Size = New Size(960, 360)}
            frmTela.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = tabMovimentos, .RowHeadersVisible = False})
            frmTela.ShowDialog()
        End Using
    End Sub

End Class
