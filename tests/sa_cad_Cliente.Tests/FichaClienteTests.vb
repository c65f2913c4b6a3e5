' Prints a client's record sheet from the search screen and checks the PDF text. The maintenance
' screen saves a client without seller, and seller 1, the complement and the trade name are then
' written straight to the database. The grid row is clicked and the selected-client menu item
' fired, and the printed text is found by the trade name.
Imports Configuracao

Partial Public Class negClienteTests

    ''' <summary>Ficha do cliente (Imprimir > Cliente selecionado, F3, na consulta) de um cliente que a manutenção gravou sem
    ''' vendedor nem representante: sai impressa, sem vendedor, mesmo com um vendedor 1 cadastrado, e com o complemento.</summary>
    <Fact>
    Public Sub Ficha_do_cliente_sem_vendedor_impressa_pela_consulta()
        Config.IN_CodEmpresa = 1
        Assert.Contains("Sucesso", fnDigitaCliente("55566677000183", "ARMAZEM SEM VENDEDOR"))
        Dim objDados As New BancoDados.Dados
        ' The sheet must still leave this seller out, as the last assertions check.
        objDados.sbExecutaComando("Insert Into TBVEN (EMPRESA, CODVEND, NOME) Values (1, 1, 'VENDEDOR UM')")
        objDados.sbExecutaComando("Update TBCLI Set COMPLEMENTO = 'SALA 3', NOMEFANT = 'EMPORIO DA PRACA' Where RAZSOCIAL = 'ARMAZEM SEM VENDEDOR'")
        objDados.sbFazCommit()

        Dim dtmInicio As Date = Now.AddSeconds(-1)
        Dim lstMensagens As List(Of String) = fnImprimeDaTela(AddressOf negCliente.sbChamarTelaConsulta, "frmConsulta",
            Sub(frmConsulta)
                ' A linha do cliente clicada, e a ficha pedida.
                Dim grdClientes As DataGridView = frmConsulta.Controls.Find("grdClientes", True).OfType(Of DataGridView).First
                Dim drwLinha As DataGridViewRow = grdClientes.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) c.FormattedValue IsNot Nothing AndAlso c.FormattedValue.ToString.Contains("ARMAZEM SEM VENDEDOR")))
                grdClientes.CurrentCell = drwLinha.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                ' OnCellClick is protected, so reflection invokes it to raise the grid's cell
                ' click as a mouse would. Setting CurrentCell alone does not raise that event.
                GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grdClientes, {New DataGridViewCellEventArgs(grdClientes.CurrentCell.ColumnIndex, drwLinha.Index)})
                CType(frmConsulta.GetType.GetField("_ClienteSelecionadoToolStripMenuItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmConsulta), ToolStripMenuItem).PerformClick()
            End Sub)

        Dim strTexto As String = fnTextoImpresso(dtmInicio, "EMPORIO DA PRACA")
        ' The collected message-box texts become the failure message when no printed text was
        ' found.
        Assert.True(strTexto <> "", String.Join(", ", lstMensagens))
        Assert.DoesNotContain("VENDEDOR UM", strTexto)
        Assert.Matches("Complemento:\s+SALA 3", strTexto)
        Assert.Matches("Nome Fantasia:\s+EMPORIO DA PRACA", strTexto)
    End Sub

End Class
