' Drives the cash-movement menu through its filter form and its result form, then clicks print
' after setting the database provider to a name that cannot be loaded. It records any exception
' that escapes the click and the text of each message box shown. The provider setting is shared
' static configuration, so Finally restores it before the form closes, and later tests keep the
' working provider.
Imports Configuracao

Partial Public Class RelatorioPdvTests

    ''' <summary>
    ''' The cash movement searched, then printed while the database can't be reached (its provider is missing): the
    ''' screen shows the error, and the print button raises nothing.
    ''' </summary>
    <Fact>
    Public Sub Movimentacao_de_caixa_mostra_o_erro_da_impressao()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        Dim lstMensagens As New List(Of String)
        Dim strErro As String = ""
        Dim strProvedor As String = Config.IN_ProvedorBanco

        fnNaTela(Sub() objNegocio.sbChamaMenu("MNU_MOVIMENTACAOCAIXA"),
                 Sub(frmTela)
                     Select Case frmTela.GetType.FullName
                         Case "sa_pdv_Relatorio.frmFiltroCaixas"
                             frmTela.Controls.Find("txtEmpresaInicial", True).First.Text = "1"
                             CType(frmTela.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                         Case "sa_pdv_Relatorio.frmMovimentacaoCaixas"
                             CType(frmTela.Controls.Find("btnPesquisarMovimentos", True).First, Button).PerformClick()
                             Try
                                 ' The search has already run, so only the printing path meets the
                                 ' unusable provider.
                                 Config.IN_ProvedorBanco = "Nenhum"
                                 CType(frmTela.Controls.Find("btnImprimir", True).First, Button).PerformClick()
                             Catch ex As Exception
                                 strErro = ex.GetType.Name
                             Finally
                                 Config.IN_ProvedorBanco = strProvedor
                                 frmTela.Close()
                             End Try
                     End Select
                 End Sub,
                 Sub(frmMensagem) lstMensagens.Add(CStr(frmMensagem.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(frmMensagem))))

        ' An empty name means the click let nothing escape: the failure must surface only as a
        ' message.
        Assert.Equal("", strErro)
        Assert.Contains(lstMensagens, Function(m) m.Contains("Data Provider"))
    End Sub

End Class
