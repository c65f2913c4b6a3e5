Imports System.Windows.Forms
Imports BancoDados
Imports sa_cad_Producao

Partial Public Class negProducaoLoteTests

    ''' <summary>Configuração da produção: seta para a direita no tipo de movimento de saída abre a lista dos tipos de saída;
    ''' o tipo escolhido nela fica na caixa depois que a lista fecha.</summary>
    <Fact>
    Public Sub Configuracao_guarda_o_tipo_de_movimento_escolhido_na_lista()
        Configuracao.Config.Empresa = 1
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, EMITE, FLGDUP, FLGFC, RECEMISS, TIPOPEDIDO, TPSERCOM) Values (1, 620, '2', '1', '2', '00', '1', '2', '0', '1', '2')", False)
        objDados.sbFechaBanco()
        Dim strEscolhido As String = Nothing
        Dim lstListas As New List(Of String)
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                     If frmTela Is Nothing OrElse frmTela.Tag IsNot Nothing Then Return
                                     frmTela.Tag = "visto"
                                     Select Case frmTela.GetType.Name
                                         Case "frmConfiguracao"
                                             Dim txtTMSaida As Control = frmTela.Controls.Find("txtTMSaida", True)(0)
                                             frmTela.BeginInvoke(New Action(Sub()
                                                                                txtTMSaida.Focus()
                                                                                GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtTMSaida, {New KeyEventArgs(Keys.Right)})
                                                                                strEscolhido = txtTMSaida.Text
                                                                                frmTela.Close()
                                                                            End Sub))
                                         Case "frmPesquisaTipoMovimento"
                                             Dim grdLista As DataGridView = frmTela.Controls.OfType(Of DataGridView).First
                                             lstListas.AddRange(grdLista.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                                             grdLista.CurrentCell = grdLista.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "620").Cells(0)
                                             frmTela.BeginInvoke(New Action(AddressOf frmTela.AcceptButton.PerformClick))
                                         Case Else
                                             frmTela.Close()
                                     End Select
                                 End Sub
        tmrTela.Start()
        Try
            negProducaoLote.sbChamarTelaConfiguracao(1, "TESTE")
        Finally
            tmrTela.Stop()
        End Try

        Assert.Contains("620", lstListas)
        Assert.Equal("620", strEscolhido)
    End Sub

End Class
