Imports System.IO
Imports System.Threading
Imports BancoDados
Imports Configuracao
Imports sa_cad_Produto

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The product lookup's columns, the register's taxation and equivalence screens, and an equivalence made there found by
''' the lookup, on company 1 of a database of their own (created from database/ with its price type and unit, brought up
''' to date by 015). Screens open under Xvfb.
''' </summary>
Public Class ConsultaEquivalenciaTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_Produto.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    Public Sub New()
        Config.Empresa = 1
        Config.Usuario = "ADMIN"
    End Sub

    ''' <summary>A product of company 1 saved as the register saves it.</summary>
    Private Shared Sub sbProduto(ByVal p_strCodigo As String)
        Call New negProduto(1, "ADMIN").fnPersistir(New basProduto With {.Empresa = 1, .Coditem = p_strCodigo, .Dscitem = "PRODUTO " & p_strCodigo, .Unditem = "UN",
                                                                           .Qtditatu = 6, .Prcitem = 10, .Dtinc = "20240101", .Dtatu = "20240101", .Hratu = "120000"})
    End Sub

    Private Shared Function fnControle(ByVal p_frmTela As Form, ByVal p_strNome As String) As Control
        Return p_frmTela.Controls.Find(p_strNome, True).Single
    End Function

    Private Shared Sub sbClica(ByVal p_frmTela As Form, ByVal p_strBotao As String)
        p_frmTela.BeginInvoke(New Action(Sub() CType(fnControle(p_frmTela, p_strBotao), Button).PerformClick()))
    End Sub

    ''' <summary>
    ''' Opens a screen with p_sbAbre; each tick of a timer answers a message box with Yes or OK, or runs the next step on
    ''' the screen shown last; after the last step the screens close. Returns the texts of the message boxes.
    ''' </summary>
    Private Shared Function fnPercorreTelas(ByVal p_sbAbre As Action, ByVal ParamArray p_sbPassos() As Action(Of Form)) As List(Of String)
        Dim lstMensagens As New List(Of String)
        Dim intPasso As Integer = 0
        Dim objTimer As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler objTimer.Tick, Sub()
                                      Dim lstTelas As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList
                                      If lstTelas.Count = 0 Then Exit Sub
                                      Dim frmTela As Form = lstTelas.Last
                                      ' Mono's message box draws its text itself, from the field msgbox_text.
                                      Dim objTexto As Reflection.FieldInfo = frmTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                      If objTexto IsNot Nothing Then
                                          lstMensagens.Add(CStr(objTexto.GetValue(frmTela)))
                                          Dim btnResposta As Button = frmTela.Controls.OfType(Of Button).First(Function(b) {"YES", "SIM", "OK"}.Contains(b.Text.Replace("&", "").ToUpper))
                                          frmTela.BeginInvoke(New Action(Sub() btnResposta.PerformClick()))
                                      ElseIf intPasso < p_sbPassos.Length Then
                                          intPasso += 1
                                          p_sbPassos(intPasso - 1)(frmTela)
                                      Else
                                          objTimer.Stop()
                                          lstTelas.Reverse()
                                          lstTelas.ForEach(Sub(f) f.Close())
                                      End If
                                  End Sub
        objTimer.Start()
        Try
            p_sbAbre()
        Finally
            objTimer.Dispose()
            ' The screens' reads keep the stand-in's shared transaction open; it is ended here.
            Dim objDados As New Dados
            objDados.fnExecutaComando("Select 1")
            objDados.sbFazCommit()
        End Try
        Return lstMensagens
    End Function

    ''' <summary>The captions of the columns the lookup shows, with the first row's values, sorted (Mono's DisplayIndex
    ''' does not move the other columns as .NET's does, so the order shown is Mono's).</summary>
    Private Shared Function fnColunasVisiveis(ByVal p_grdGrade As DataGridView) As String()
        Return p_grdGrade.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).
            Select(Function(c) c.HeaderText & "=" & Convert.ToString(p_grdGrade.Rows(0).Cells(c.Index).Value).Trim).OrderBy(Function(c) c).ToArray
    End Function

    ''' <summary>
    ''' The product lookup shows the columns of IN_OrdemCampos, by default code, equivalence, description, unit, price and
    ''' stock, each found by its bound property.
    ''' </summary>
    <Fact>
    Public Sub Pesquisa_de_produto_mostra_as_colunas_da_configuracao()
        sbProduto("000301")
        Call New negEquivalencia(1, "ADMIN").sbPersistir(New basEquivalencia With {.Empresa = 1, .Codequiv = "000301", .Tipo = 1, .Coditem = "000301",
                                                                                     .Unditem = "UN", .Qtdund = 1, .Valor = 10, .Dscitem = "PRODUTO 000301"})
        Dim strColunas As String() = Nothing
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.fnChamarTelaCaptura(1, "ADMIN"),
            Sub(frmTela) strColunas = fnColunasVisiveis(CType(fnControle(frmTela, "grdProdutos"), DataGridView)))

        Assert.Empty(lstMensagens)
        Assert.Equal({"Codigo do item=000301", "Codigo equivalencia=000301", "Descrição=PRODUTO 000301", "Unidade do item=UN", "Valor=10,00", "Estoque=6"}.OrderBy(Function(c) c), strColunas)
    End Sub

    ''' <summary>The register's taxation screen opens with the product's situations, the default one at least.</summary>
    <Fact>
    Public Sub Tela_de_tributacao_abre_com_as_situacoes()
        sbProduto("000302")
        Dim intSituacoes As Integer = 0
        Dim strCabecalho As String = ""
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", "000302"),
            Sub(frmTela) sbClica(frmTela, "bntTributacoes"),
            Sub(frmTributacao)
                Dim grdSituacoes As DataGridView = CType(fnControle(frmTributacao, "grdSituacoes"), DataGridView)
                intSituacoes = grdSituacoes.Rows.Count
                strCabecalho = grdSituacoes.Columns(2).HeaderText
                frmTributacao.Close()
            End Sub,
            Sub(frmTela) frmTela.Close())

        Assert.Empty(lstMensagens)
        Assert.Equal("Descrição", strCabecalho)
        Assert.True(intSituacoes > 0)
    End Sub

    ''' <summary>
    ''' Two equivalences made on the register's equivalence screen are stored available (DISPON 0); the last row of its
    ''' grid is deleted, and the lookup lists the one left.
    ''' </summary>
    <Fact>
    Public Sub Equivalencia_feita_na_tela_e_encontrada_na_pesquisa()
        sbProduto("000303")
        Dim sbNova As Func(Of String, Action(Of Form)) = Function(strCodigo) Sub(frmEquivalencias)
                                                                                 fnControle(frmEquivalencias, "txtEquivalencia").Text = strCodigo
                                                                                 frmEquivalencias.ValidateChildren()
                                                                                 sbClica(frmEquivalencias, "btnSalvar")
                                                                             End Sub
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", "000303"),
            Sub(frmTela) sbClica(frmTela, "btnEquivalencias"),
            Sub(frmEquivalencias) sbClica(frmEquivalencias, "btnNovo"),
            sbNova("303001"),
            Sub(frmEquivalencias) sbClica(frmEquivalencias, "btnNovo"),
            sbNova("303002"),
            Sub(frmEquivalencias)
                ' The user clicks the last row, then Excluir.
                Dim grdEquivalencias As DataGridView = CType(fnControle(frmEquivalencias, "grdEquivalencias"), DataGridView)
                grdEquivalencias.CurrentCell = grdEquivalencias.Rows(1).Cells(0)
                GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grdEquivalencias, {New DataGridViewCellEventArgs(0, 1)})
                sbClica(frmEquivalencias, "btnExcluir")
            End Sub)

        Assert.Equal({"Não há empresas configuradas para replicação.", "Equivalência incluida com sucesso.",
                      "Não há empresas configuradas para replicação.", "Equivalência incluida com sucesso.",
                      "Deseja realmente excluir esta equivalencia?", "Não há empresas configuradas para a exclusão.", "Equivalencia excluida com sucesso."}, lstMensagens.ToArray)

        Dim lstCodigos As New List(Of String)
        fnPercorreTelas(Sub() negProduto.fnChamarTelaCaptura(1, "ADMIN"),
            Sub(frmTela)
                For Each objLinha As DataGridViewRow In CType(fnControle(frmTela, "grdProdutos"), DataGridView).Rows
                    lstCodigos.Add(objLinha.Cells("Equivalencia").Value.ToString.Trim)
                Next
            End Sub)
        Assert.Contains("303001", lstCodigos)
        Assert.DoesNotContain("303002", lstCodigos)
    End Sub

End Class
