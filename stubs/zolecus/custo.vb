Imports System.Runtime.InteropServices
Imports BancoDados

''' <summary>
''' Stand-in for the legacy VB6 COM server zolecus.custo, the screen of an item's cost at a supplier, which can't be had
''' here; CreateObject finds it by its ProgId. ZProcessaCusto lists the item's lines (TBDOCIT CODMAT2) in the purchases
''' of the named supplier: documents (TBDOC) of an entry movement (TBPNF FLGES "1") whose CODFC is the supplier, neither
''' a customer's (TIPOFC "1") nor a transfer (TIPOFC "2"), not cancelled; with date, note, quantity and unit cost, the
''' latest first.
''' </summary>
<ProgId("zolecus.custo"), ComVisible(True)>
Public Class custo

    Public Sub ZProcessaCusto(p_strEmpresa As String, p_strUsuario As String, p_strFiltro As String, p_strOpcao As String, p_strCodItem As String,
                              p_strFornecedor As String, p_strModo As String, p_strValor1 As String, p_strValor2 As String, p_strValor3 As String,
                              p_strValor4 As String, p_strRetorno As String, p_blnConsulta As Boolean)
        Dim objDados As New Dados
        Dim tabCompras As DataTable
        Try
            Dim strComando As String = "Select D.DTEMDOC As DATA, D.NUMNF As NOTA, I.QTDMAT As QUANTIDADE, I.VALUNIT As CUSTO"
            strComando &= " From TBDOC D Inner Join TBDOCIT I On I.EMPRESA = D.EMPRESA And I.SEQ = D.SEQ"
            strComando &= " Inner Join TBPNF P On P.EMPRESA = D.EMPRESA And P.CODIGO = D.TPMOV"
            strComando &= " Where D.EMPRESA = @EMPRESA And D.CODFC = @CODFC And IsNull(D.TIPOFC, '') Not In ('1', '2') And P.FLGES = '1'"
            strComando &= " And IsNull(D.STATUS, '') <> '2' And I.CODMAT2 = @CODMAT2 Order By D.DTEMDOC Desc, D.SEQ Desc"
            tabCompras = objDados.fnExecutaComando(strComando, New Dictionary(Of String, Object) From {
                {"@EMPRESA", CInt(p_strEmpresa)}, {"@CODFC", CInt(p_strFornecedor)}, {"@CODMAT2", p_strCodItem.Trim}}).Tables(0)
        Catch ex As ExcecaoBancoDados When ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            tabCompras = New DataTable
        Finally
            objDados.sbFechaBanco()
        End Try
        Using frmTela As New Form With {.Text = "Custo do item " & p_strCodItem.Trim & " no fornecedor " & p_strFornecedor, .StartPosition = FormStartPosition.CenterParent, .Size = New Size(480, 320)}
            frmTela.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = tabCompras, .RowHeadersVisible = False})
            frmTela.ShowDialog()
        End Using
    End Sub

End Class
