' Drives the group, level, report, negative-stock and capture screens end to end against a
' database that the shared constructor prepares once. Each screen test hands fnPercorreTela an
' opener and a series of step lambdas. Its timer ticks inside the modal screen's message loop,
' answering boxes and feeding the steps one per tick. The collected texts are asserted in order,
' and business objects then read back what was saved. fnGrupo builds group records with fixed
' filler values, and fnControle and sbClica find controls by name and click them once the current
' tick has returned. All tests share one database, so rows added by one test are visible to the
' others.
Imports System.IO
Imports BancoDados
Imports Configuracao
Imports sa_cad_Grupo

''' <summary>
''' The group register of 008 on the SQL Server stand-in, in a database of its own created from database/ and
''' brought to the last version by the 015 update, as at the program's start. Screens open under Xvfb.
''' </summary>
Public Class NegGrupoTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_Grupo.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        ' Runs once before the first test builds an instance, so every test of the class works on
        ' the updated database.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    ''' <summary>
    ''' Fills a group record with fixed values; callers vary only code, type and level, and the
    ''' check of Sttr in the negative-stock test relies on the 5 set here.
    ''' </summary>
    Private Shared Function fnGrupo(ByVal p_strCodigo As String, ByVal p_intTipo As Integer, ByVal p_strNivel As String) As basGrupo
        Return New basGrupo() With {.Empresa = 1, .Codigo = p_strCodigo, .Dscgrp = "GRUPO " & p_strCodigo, .Sttr = 5, .Tipo = p_intTipo,
                                    .Tpnivel = "A", .Mpdobem = 1, .ContaCliente = 0, .Nivel = p_strNivel, .Mensagem = "", .Foto = "",
                                    .Dtatu = "20240101", .Hratu = "120000", .Dtinc = "20240101", .Hrinc = "120000", .Etapas = ""}
    End Function

    ''' <summary>
    ''' Opens a screen with p_sbAbre and, on the ticks of a timer of its own message loop, answers each message box
    ''' with OK, closes a print preview, and otherwise runs the next step on the screen named p_strTela; after the
    ''' last step it closes the screen. Returns the texts of the message boxes and dialogs in order ("Visualização"
    ''' for a preview). A step clicks through sbClica, after its tick, so that the next ticks answer what it opens.
    ''' </summary>
    Private Shared Function fnPercorreTela(ByVal p_strTela As String, ByVal p_sbAbre As Action, ByVal ParamArray p_sbPassos() As Action(Of Form)) As List(Of String)
        Dim lstMensagens As New List(Of String)
        Dim intPasso As Integer = 0
        ' A WinForms timer ticks on the UI thread inside the modal loop that p_sbAbre enters, so
        ' its handler can touch the open forms directly.
        Dim objTimer As New Timer With {.Interval = 300}
        AddHandler objTimer.Tick,
            Sub()
                Dim lstTelas As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList
                ' Until the target screen is open, ticks do nothing, so no step runs before the
                ' form exists.
                Dim frmTela As Form = lstTelas.FirstOrDefault(Function(f) f.GetType.Name = p_strTela)
                If frmTela Is Nothing Then Exit Sub
                ' A preview counts as one message and is closed without running a step on that
                ' tick.
                Dim frmVisualizacao As Form = lstTelas.OfType(Of PrintPreviewDialog).FirstOrDefault
                If frmVisualizacao IsNot Nothing Then lstMensagens.Add("Visualização") : frmVisualizacao.Close() : Exit Sub
                For Each objTela As Form In lstTelas
                    ' Any open form with an OK button is treated as a box to answer, the print
                    ' dialog included; the ampersand is stripped so "&OK" also matches.
                    Dim btnOk As Button = objTela.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "").ToUpper = "OK")
                    If btnOk Is Nothing Then Continue For
                    ' Mono's message box draws its text itself, from the field msgbox_text.
                    Dim objCampo As Reflection.FieldInfo = objTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    ' Forms without that field, such as the print dialog, are recorded by their
                    ' caption, which is why the report test expects "Print".
                    lstMensagens.Add(If(objCampo Is Nothing, objTela.Text, CStr(objCampo.GetValue(objTela))))
                    btnOk.PerformClick()
                    ' Stops after one box, so a step never runs on the same tick as an answered
                    ' box.
                    Exit Sub
                Next
                ' intPasso counts the steps already run; with four steps, the fifth tick that
                ' finds no box or preview closes the screen.
                If intPasso < p_sbPassos.Length Then
                    intPasso += 1
                    p_sbPassos(intPasso - 1)(frmTela)
                Else
                    ' The timer is stopped first so no further tick fires while the screen closes.
                    objTimer.Stop()
                    frmTela.Close()
                End If
            End Sub
        objTimer.Start()
        Try
            ' Blocks until the screen closes; its modal loop is what delivers the ticks.
            p_sbAbre()
        Finally
            ' Disposing in Finally stops the timer even if opening the screen throws, so it cannot
            ' tick into later tests.
            objTimer.Dispose()
        End Try
        Return lstMensagens
    End Function

    Private Shared Sub sbClica(ByVal p_frmTela As Form, ByVal p_strBotao As String)
        ' BeginInvoke queues the click to run after the tick handler returns; a click that opens a
        ' modal box from inside the handler would block it, and no later tick could answer that
        ' box.
        p_frmTela.BeginInvoke(New Action(Sub() CType(fnControle(p_frmTela, p_strBotao), sa_glo_Componentes.Botao).PerformClick()))
    End Sub

    Private Shared Function fnControle(ByVal p_frmTela As Form, ByVal p_strNome As String) As Control
        ' Searches nested containers too; Single throws if the name is missing or repeated,
        ' failing the test at once.
        Return p_frmTela.Controls.Find(p_strNome, True).Single
    End Function

    <Fact>
    Public Sub Tela_do_menu_inclui_so_com_nivel_existente_altera_e_exclui()
        ' Level 1 of type 2 must exist before the screen opens, so that the include in the second
        ' step is accepted.
        Call New negNivel(1, "ADMIN").sbInserir(New basNivel() With {.Empresa = 1, .Tipo = 2, .Codigo = 1, .Dscgrp = "NIVEL 1", .Tamgrp = "2",
                                                                     .Dtinc = "20240101", .Hrinc = "120000", .Dtatu = "20240101", .Hratu = "120000"})
        Dim strGravado As New List(Of String)
        Dim lstMensagens As List(Of String) = fnPercorreTela("frmManutencaoGrupo", Sub() Call New NegGrupo(1, "ADMIN").sbAbreTelaManutencaoGrupo(1, "ADMIN"),
            Sub(frmTela)
                CType(fnControle(frmTela, "cbGrupo"), ComboBox).SelectedItem = 2
                fnControle(frmTela, "txtCodigo").Text = "901"
                fnControle(frmTela, "txtNome").Text = "TELA"
                ' Level 9 was never set up, so this include is refused with the first expected
                ' message.
                fnControle(frmTela, "txtNivel").Text = "9"
                sbClica(frmTela, "btnIncluir")
            End Sub,
            Sub(frmTela)
                fnControle(frmTela, "txtNivel").Text = "1"
                sbClica(frmTela, "btnIncluir")
            End Sub,
            Sub(frmTela)
                ' Read through a new business object while the screen is still open, so the check
                ' sees the stored row, not the screen's fields.
                Dim objGrupo As basGrupo = New NegGrupo(1, "ADMIN").fnConsulta01(1, 2, "901").Single
                strGravado.Add(objGrupo.Dscgrp & " " & objGrupo.Nivel)
                fnControle(frmTela, "txtNome").Text = "TELA ALTERADA"
                sbClica(frmTela, "btnAlterar")
            End Sub,
            Sub(frmTela)
                strGravado.Add(New NegGrupo(1, "ADMIN").fnConsulta01(1, 2, "901").Single.Dscgrp)
                sbClica(frmTela, "btnExcluir")
            End Sub)

        ' The order follows the steps, because each step's click raises one box, which is answered
        ' on a later tick.
        Assert.Equal({"Nível de Grupo inexistente.", "Grupo incluído com sucesso.", "Grupo alterado com sucesso.", "Grupo excluído com sucesso."}, lstMensagens.ToArray)
        Assert.Equal({"TELA 1", "TELA ALTERADA"}, strGravado.ToArray)
        Assert.Empty(New NegGrupo(1, "ADMIN").fnConsulta01(1, 2, "901"))
    End Sub

    ''' <summary>The maintenance grid lists the groups of the type; a click on a row picks the group that is altered or deleted.</summary>
    <Fact>
    Public Sub Tela_do_menu_altera_e_exclui_o_grupo_clicado_na_grade()
        ' Level 5 of type 3 must exist so the three groups inserted next, all at level "5", are
        ' accepted.
        Call New negNivel(1, "ADMIN").sbInserir(New basNivel() With {.Empresa = 1, .Tipo = 3, .Codigo = 5, .Dscgrp = "NIVEL 5", .Tamgrp = "4",
                                                                     .Dtinc = "20240101", .Hrinc = "120000", .Dtatu = "20240101", .Hratu = "120000"})
        Dim objNeg As New NegGrupo(1, "ADMIN")
        For Each strCodigo As String In {"3001", "3002", "3003"}
            objNeg.sbInserir(fnGrupo(strCodigo, 3, "5"))
        Next
        ' Stays -1 if the first step never runs, which makes the row-count assertion fail.
        Dim intLinhas As Integer = -1
        ' A click on the row of the code, as the mouse gives it to the grid.
        Dim sbClicaLinha = Sub(p_frmTela As Form, p_strCodigo As String)
                               Dim grdGrupos As DataGridView = CType(fnControle(p_frmTela, "grdGrupos"), DataGridView)
                               For Each objLinha As DataGridViewRow In grdGrupos.Rows
                                   ' The cell value is trimmed before the comparison, so padded
                                   ' codes still match.
                                   If CStr(objLinha.Cells("Codigo").Value).Trim <> p_strCodigo Then Continue For
                                   ' OnCellClick is protected, so reflection calls it with column
                                   ' 0 and the row index, raising CellClick as a mouse click
                                   ' would.
                                   GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grdGrupos, {New DataGridViewCellEventArgs(0, objLinha.Index)})
                               Next
                           End Sub
        Dim lstMensagens As List(Of String) = fnPercorreTela("frmManutencaoGrupo", Sub() objNeg.sbAbreTelaManutencaoGrupo(1, "ADMIN"),
            Sub(frmTela)
                CType(fnControle(frmTela, "cbGrupo"), ComboBox).SelectedItem = 3
                ' Counted after type 3 is selected, when the grid has been filled for that type.
                intLinhas = CType(fnControle(frmTela, "grdGrupos"), DataGridView).Rows.Count
                sbClicaLinha(frmTela, "3002")
                fnControle(frmTela, "txtNome").Text = "GRUPO ESCOLHIDO"
                ' With no MP box checked the group is saved with MP do bem 0.
                CType(fnControle(frmTela, "chkMPBemItens"), CheckBox).Checked = False
                sbClica(frmTela, "btnAlterar")
            End Sub,
            Sub(frmTela)
                sbClicaLinha(frmTela, "3003")
                sbClica(frmTela, "btnExcluir")
            End Sub)

        Assert.Equal({"Grupo alterado com sucesso.", "Grupo excluído com sucesso."}, lstMensagens.ToArray)
        ' The grid is expected to hold one row more than the stored groups of type 3; with three
        ' groups, that is four rows.
        Assert.Equal(objNeg.fnConsultaTipo(1, 3).Count + 1, intLinhas)
        Assert.Equal("GRUPO ESCOLHIDO", objNeg.fnConsulta01(1, 3, "3002").Single.Dscgrp)
        Assert.Equal(0, objNeg.fnConsulta01(1, 3, "3002").Single.Mpdobem)
        ' 3001 was never clicked and keeps the description fnGrupo gave it, which shows the click
        ' picked the row that was altered.
        Assert.Equal("GRUPO 3001", objNeg.fnConsulta01(1, 3, "3001").Single.Dscgrp)
        Assert.Empty(objNeg.fnConsulta01(1, 3, "3003"))
    End Sub

    ''' <summary>A level's short form comes back from its own JSON, and a level from JSON with a null text field.</summary>
    <Fact>
    Public Sub Nivel_e_resumo_voltam_do_json()
        Dim objNivel As New basNivel() With {.Empresa = 1, .Tipo = 2, .Codigo = 7, .Dscgrp = "NIVEL 7", .Tamgrp = "3"}
        ' Round trip: the short form is serialised and read back, and its four fields are compared
        ' as text.
        Dim objResumo As basNivelResumo = basNivelResumo.fnDeserializar(New basNivelResumo(objNivel).fnSerializar)
        Assert.Equal({"7", "2", "NIVEL 7", "3"}, {CStr(objResumo.Codigo), CStr(objResumo.Tipo), objResumo.Descricao, objResumo.Tamanho})
        ' The keys are upper case and DTATU is null; deserialising must still fill Dscgrp.
        Assert.Equal("NIVEL 7", basNivel.fnDeserializar("{""CODIGO"":7,""DSCGRP"":""NIVEL 7"",""DTATU"":null}").Dscgrp)
    End Sub

    <Fact>
    Public Sub Estrutura_de_niveis_inclui_recusa_repetido_altera_e_exclui()
        Dim strGravado As String = ""
        Dim lstMensagens As List(Of String) = fnPercorreTela("frmEstruturaDosNiveis", Sub() Call New negNivel(1, "ADMIN").sbAbreTelaEstruturaDeNiveis(1, "ADMIN"),
            Sub(frmTela)
                CType(fnControle(frmTela, "cbGrupo"), ComboBox).SelectedItem = 4
                fnControle(frmTela, "txtCodigo").Text = "1"
                fnControle(frmTela, "txtTamanho").Text = "2"
                fnControle(frmTela, "txtDescricao").Text = "NIVEL TELA"
                ' The next step clicks Incluir again with the same fields, so code 1 is refused as
                ' a repeat.
                sbClica(frmTela, "btnIncluir")
            End Sub,
            Sub(frmTela) sbClica(frmTela, "btnIncluir"),
            Sub(frmTela)
                fnControle(frmTela, "txtDescricao").Text = "NIVEL ALTERADO"
                sbClica(frmTela, "btnAlterar")
            End Sub,
            Sub(frmTela)
                ' Read before the deletion, so the altered description can still be checked
                ' afterwards.
                strGravado = New negNivel(1, "ADMIN").fnConsulta01(1, 4, 1).Single.Dscgrp
                sbClica(frmTela, "btnExcluir")
            End Sub)

        Assert.Equal({"Nível incluído com sucesso.", "Código de Nível já existente.", "Nível alterado com sucesso.", "Nível excluído com sucesso."}, lstMensagens.ToArray)
        Assert.Equal("NIVEL ALTERADO", strGravado)
        Assert.Empty(New negNivel(1, "ADMIN").fnConsulta01(1, 4, 1))
    End Sub

    <Fact>
    Public Sub Relatorio_por_nivel_valida_a_faixa_e_visualiza()
        Dim objNeg As New NegGrupo(1, "ADMIN")
        ' Groups at levels 1 to 3 of type 3 give the report rows to print within the range 1 to 2.
        For Each strNivel As String In {"1", "2", "3"}
            objNeg.sbInserir(fnGrupo("3" & strNivel, 3, strNivel))
        Next
        Dim lstMensagens As List(Of String) = fnPercorreTela("frmRelatorioGrupo", Sub() objNeg.sbAbreTelaRelatorioGrupo(1, "ADMIN"),
            Sub(frmTela)
                CType(fnControle(frmTela, "cbGrupo"), ComboBox).SelectedItem = 3
                ' An initial level above the final one is refused before any print dialog opens.
                fnControle(frmTela, "txtInicial").Text = "2"
                fnControle(frmTela, "txtFinal").Text = "1"
                sbClica(frmTela, "btnImprimir")
            End Sub,
            Sub(frmTela)
                fnControle(frmTela, "txtInicial").Text = "1"
                fnControle(frmTela, "txtFinal").Text = "2"
                sbClica(frmTela, "btnImprimir")
            End Sub)

        ' "Print" is the print dialog, answered with OK before the preview.
        Assert.Equal({"Nível inicial maior que Nível final.", "Print", "Visualização"}, lstMensagens.ToArray)
    End Sub

    <Fact>
    Public Sub Bloqueio_de_estoque_negativo_marca_os_produtos_do_grupo()
        Dim objNeg As New NegGrupo(1, "ADMIN")
        ' Group 42 gets no products and 41 gets two, so marking 49, 42 and 41 gives three distinct
        ' messages in that order.
        objNeg.sbInserir(fnGrupo("41", 4, "1"))
        objNeg.sbInserir(fnGrupo("42", 4, "1"))
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, GRPITEM, FLAGGRP, STTR) Values (1, 'PB1', '41', '0', 0)")
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, GRPITEM, FLAGGRP, STTR) Values (1, 'PB2', '41', '0', 0)")
        objDados.sbFazCommit()
        ' Builds one step per code, so the three steps type different codes.
        Dim sbMarca As Func(Of String, Action(Of Form)) = Function(p_strCodigo) Sub(frmTela)
                                                                                     fnControle(frmTela, "txtCodigo").Text = p_strCodigo
                                                                                     sbClica(frmTela, "btnMarcar")
                                                                                 End Sub
        Dim lstMensagens As List(Of String) = fnPercorreTela("frmBloqueiaEstoqueNegativo", Sub() objNeg.sbAbreTelaBloqueiaEstoqueNegativo(1, "ADMIN"),
                                                             sbMarca("49"), sbMarca("42"), sbMarca("41"))

        Assert.Equal({"Grupo inexistente.", "Não há produtos cadastrados nesse grupo.", "Grupo marcado com sucesso."}, lstMensagens.ToArray)
        Dim objProdutos As DataTable = objDados.fnExecutaComando("Select FLAGGRP, STTR From TBMAT Where EMPRESA = 1 And GRPITEM = '41'").Tables(0)
        ' Both products of group 41 carry flag 1 after the marking.
        Assert.All(objProdutos.Rows.Cast(Of DataRow), Sub(r) Assert.Equal("1", CStr(r("FLAGGRP"))))
        ' The marked group ends with Sttr 1, while 42, refused for having no products, keeps the 5
        ' from fnGrupo.
        Assert.Equal(1, objNeg.fnConsulta01(1, 4, "41").Single.Sttr)
        Assert.Equal(5, objNeg.fnConsulta01(1, 4, "42").Single.Sttr)
        objDados.sbFechaBanco()
    End Sub

    <Fact>
    Public Sub Captura_de_grupo_pesquisa_na_arvore_e_devolve_o_codigo()
        Dim objNeg As New NegGrupo(1, "ADMIN")
        Dim objPai As basGrupo = fnGrupo("1", 1, "1")
        ' The level-1 parent is given type "S"; its children 101 and 102 sit at level 2.
        objPai.Tpnivel = "S"
        objNeg.sbInserir(objPai)
        objNeg.sbInserir(fnGrupo("101", 1, "2"))
        objNeg.sbInserir(fnGrupo("102", 1, "2"))
        Dim intLinhas As Integer = -1
        Dim objCapturado As basGrupo = Nothing
        ' The result is kept through the closure, since the capture call returns only once the
        ' modal screen closes.
        fnPercorreTela("frmConsultaGrupo", Sub() objCapturado = NegGrupo.fnAbreTelaCaptura(1, "ADMIN", 1),
            Sub(frmTela)
                ' The description search starts at the level-1 groups and lists the analytic ones below them.
                fnControle(frmTela, "txtPesquisa").Text = "grupo 1"
                sbClica(frmTela, "btnPesquisar")
            End Sub,
            Sub(frmTela)
                intLinhas = CType(fnControle(frmTela, "grdGrupos"), DataGridView).Rows.Count
                ' The capture takes the code typed into txtGrupo1, not a grid row.
                fnControle(frmTela, "txtGrupo1").Text = "102"
                sbClica(frmTela, "btnCapturar")
            End Sub)

        Assert.Equal(2, intLinhas)
        Assert.Equal("102", objCapturado.Codigo)
        Assert.Equal("GRUPO 102", objCapturado.Dscgrp)
    End Sub

    <Fact>
    Public Sub Captura_multipla_devolve_os_grupos_selecionados_do_tipo()
        Dim objNeg As New NegGrupo(1, "ADMIN")
        ' Makes sure at least one group of type 3 exists; other tests may add more, so the
        ' expected list is read back rather than written out.
        objNeg.sbInserir(fnGrupo("34", 3, "1"))
        Dim lstCapturados As List(Of basGrupo) = Nothing
        fnPercorreTela("frmConsultaMultiplaGrupo", Sub() lstCapturados = NegGrupo.fnAbreTelaCapturaMultipla(1, "ADMIN", 3),
            Sub(frmTela) sbClica(frmTela, "btnSelecionarTodos"),
            Sub(frmTela) sbClica(frmTela, "btnFinalizar"))

        ' Both sides are sorted, since the screen need not return the groups in stored order.
        Assert.Equal(objNeg.fnConsultaTipo(1, 3).Select(Function(g) g.Codigo).OrderBy(Function(c) c), lstCapturados.Select(Function(g) g.Codigo).OrderBy(Function(c) c))
        Assert.All(lstCapturados, Sub(g) Assert.Equal(3, g.Tipo))
    End Sub

End Class
