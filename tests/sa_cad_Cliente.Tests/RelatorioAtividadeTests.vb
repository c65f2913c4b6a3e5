' Seeds one activity and saves four clients whose activity alternates between it and none. It then
' opens the search screen through fnImprimeDaTela, runs a search and clicks the activity report
' item, and counts the headings in the PDF text that fnTextoImpresso reads back.
Imports System.Text.RegularExpressions
Imports Configuracao

Partial Public Class negClienteTests

    ''' <summary>The search screen's report by activity (F9): clients of one activity, apart in client order, print under
    ''' one heading, as do those without activity.</summary>
    <Fact>
    Public Sub Relatorio_por_atividade_imprime_cada_atividade_uma_vez()
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando("Insert Into TBATV (EMPRESA, CODIGO, DESCRICAO) Values (1, '23', 'MERCEARIA')")
        objDados.sbFazCommit()
        For intCliente As Integer = 1 To 4
            Dim objCliente As basCliente = fnNovoCliente("7766655500010" & intCliente, "ALTERNADO " & intCliente)
            ' Clients 1 and 3 get activity 23 and clients 2 and 4 get none, so in code order the
            ' groups interleave as 23, none, 23, none.
            objCliente.Atividade = If(intCliente Mod 2 = 1, "23", "")
            Call New negCliente(1, "ADMIN").sbPersistir(objCliente)
        Next
        Config.IN_CodEmpresa = 1

        Dim dtmInicio As Date = Now.AddSeconds(-1)
        fnImprimeDaTela(AddressOf negCliente.sbChamarTelaConsulta, "frmConsulta",
                        Sub(frmConsulta)
                            CType(frmConsulta.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                            CType(frmConsulta.GetType.GetField("_PorAtividadeToolStripMenuItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmConsulta), ToolStripMenuItem).PerformClick()
                        End Sub)

        Dim strTexto As String = fnTextoImpresso(dtmInicio, "ALTERNADO 4")
        ' A report that started a new heading on each change of activity would print each of these
        ' headings twice.
        Assert.Equal(1, Regex.Matches(strTexto, "23 - MERCEARIA").Count)
        Assert.Equal(1, Regex.Matches(strTexto, "SEM ATIVIDADE").Count)
    End Sub

End Class
