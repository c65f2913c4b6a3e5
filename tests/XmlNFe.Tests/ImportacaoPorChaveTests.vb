' Drives the XML importer's Windows Forms screens with no user present. fnConduz runs an action
' that opens screens while a timer hands each visible screen to the head of a queue of steps named
' by form type, and sbClica presses buttons once a step has returned. The orders and settings a
' test needs are inserted through Dados first. Results are read back from the database, from
' message texts collected along the way, or from controls and PedidosSelecionados by late binding.
' Steps must be listed in the order the screens appear, because fnConduz requires the queue to end
' empty.
Imports System.IO
Imports BancoDados
Imports XmlNFe

''' <summary>
''' The importer screen (frmImportarXml) as a user works it from NegXmlNfe.sbAbreTelaImportadorXml: the note taken
''' by its access key ("Código de barras"), from the entry folder or from the portal, linked to an open purchase order,
''' confirmed with its conciliation, and reopened from the search of imported notes.
''' </summary>
Partial Public Class NegXmlNfeTests

    ''' <summary>
    ''' Runs p_objAcao, which opens the screens; meanwhile a timer runs each step in turn on the newest visible screen once
    ''' its type is the step's (a step that opens a modal screen does it through BeginInvoke); a screen that no step
    ''' fits, or whose step fails, is closed. Message texts are kept.
    ''' </summary>
    Private Shared Function fnConduz(p_objAcao As Action, ParamArray p_objPassos() As Tuple(Of String, Action(Of Form))) As List(Of String)
        ' Texts of the message boxes met, in the order seen, returned to the caller.
        Dim lstMensagens As New List(Of String)
        ' Steps are consumed front to back, and only the head is ever compared with the screen on
        ' top.
        Dim objFila As New Queue(Of Tuple(Of String, Action(Of Form)))(p_objPassos)
        ' Counts the ticks on which the top screen fits no step. At 300 ms per tick, passing 60
        ' ticks takes about 18 seconds before the screen is closed, so a dialog nobody expects
        ' cannot hang the test.
        Dim intEspera As Integer = 0
        ' A Windows Forms timer ticks through the UI thread's message loop, which keeps running
        ' inside the modal loops of screens that p_objAcao shows. This is what lets the steps run
        ' while the action is blocked.
        Dim objTimer As New Timer With {.Interval = 300}
        AddHandler objTimer.Tick, Sub()
                                      ' The last visible form in Application.OpenForms is taken as
                                      ' the one the user would face.
                                      Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                      If frmTela Is Nothing Then Return
                                      ' With no step left, or with the head meant for another
                                      ' type, the tick only waits.
                                      If objFila.Count = 0 OrElse frmTela.GetType.Name <> objFila.Peek.Item1 Then
                                          intEspera += 1
                                          If intEspera > 60 Then frmTela.Close()
                                          Return
                                      End If
                                      ' A match resets the wait, so each screen gets its own 60
                                      ' ticks.
                                      intEspera = 0
                                      ' The message text is read by reflection from the non-public
                                      ' msgbox_text field before the step's click can close the
                                      ' box.
                                      If frmTela.GetType.Name = "MessageBoxForm" Then lstMensagens.Add(CStr(frmTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmTela)))
                                      Try
                                          ' The step is dequeued before it runs, so a failing step
                                          ' is never retried. Its screen is closed, and the next
                                          ' step waits for whatever screen comes next.
                                          objFila.Dequeue.Item2.Invoke(frmTela)
                                      Catch ex As Exception
                                          frmTela.Close()
                                      End Try
                                  End Sub
        objTimer.Start()
        ' When the action returns, the timer is disposed, and any step still queued fails the
        ' assert below.
        p_objAcao()
        objTimer.Dispose()
        Assert.Empty(objFila)
        Return lstMensagens
    End Function

    ''' <summary>
    ''' The name is compared with GetType.Name of the screen on top, not with its caption.
    ''' </summary>
    Private Shared Function fnPasso(p_strTela As String, p_objAcao As Action(Of Form)) As Tuple(Of String, Action(Of Form))
        Return Tuple.Create(p_strTela, p_objAcao)
    End Function

    ''' <summary>Clicks the button (by name or text) once the current step has returned.</summary>
    Private Shared Sub sbClica(p_frmTela As Form, p_strBotao As String)
        ' Searches the form's direct controls, then every nested control named p_strBotao, keeping
        ' the button controls. The first whose Name or Text equals p_strBotao wins, so a message
        ' box's "Yes" works like a control name. First throws when nothing matches, and fnConduz
        ' then closes the screen.
        Dim objBotao As IButtonControl = p_frmTela.Controls.Cast(Of Control).Concat(p_frmTela.Controls.Find(p_strBotao, True)).OfType(Of IButtonControl).
            First(Function(b) CType(b, Control).Name = p_strBotao OrElse CType(b, Control).Text = p_strBotao)
        ' The click is posted with BeginInvoke so that it runs after the tick ends. Otherwise a
        ' click that opens another screen would keep the tick busy until that screen closed, and
        ' no later step could run.
        p_frmTela.BeginInvoke(Sub() objBotao.PerformClick())
    End Sub

    ''' <summary>The importer with buyer 4 and entry movement 101, then its key screen, where the key is typed.</summary>
    Private Shared Function fnPassosChave(p_strChave As String) As Tuple(Of String, Action(Of Form))()
        ' Buyer and movement are typed into their boxes, and the non-public
        ' sbVerificaTipoMovimento is run by reflection before btLeitura opens the key screen. On
        ' that screen the key is also set through BeginInvoke, so whatever the text change starts
        ' runs outside the tick.
        Return {fnPasso("frmImportarXml", Sub(f)
                                              f.Controls.Find("txComprador", True).First.Text = "4"
                                              f.Controls.Find("txTipoMovimento", True).First.Text = "101"
                                              f.GetType.GetMethod("sbVerificaTipoMovimento", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {})
                                              sbClica(f, "btLeitura")
                                          End Sub),
                fnPasso("frmCodigoBarra", Sub(f) f.BeginInvoke(Sub() f.Controls.Find("txChaveNfe", True).First.Text = p_strChave))}
    End Function

    ''' <summary>
    ''' Does nothing when buyer 4 already exists, so several tests can call it. The buyer, movement
    ''' 101 and its CFOP 1102 link are inserted and committed together, which lets the TBVEN count
    ''' alone decide.
    ''' </summary>
    Private Shared Sub sbCadastraCompradorEMovimento()
        Dim objDados As New Dados
        If objDados.fnExecutaComando("SELECT COUNT(*) FROM TBVEN WHERE EMPRESA = 1 AND CODVEND = 4").Tables(0).Rows(0)(0) = 0 Then
            objDados.sbExecutaComando("INSERT INTO TBVEN (EMPRESA, CODVEND, NOME, DEPTO) VALUES (1, 4, 'COMPRADOR QUATRO', '2')")
            objDados.sbExecutaComando("INSERT INTO TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS) VALUES (1, '101', '1', '55')")
            objDados.sbExecutaComando("INSERT INTO SATBGLD_REL_TPMOV_CFOP (EMPRESA, TPMOV, CFOP, STATUS) VALUES (1, 101, 1102, 0)")
            objDados.sbFazCommit()
        End If
    End Sub

    <Fact>
    Public Sub Nota_da_pasta_ligada_a_pedido_recebido_em_parte_baixa_o_pedido_e_reabre_com_o_preco_unitario_conciliado()
        sbCadastraCompradorEMovimento()
        Dim objDados As New Dados
        ' An open order of 20 of the product at 2,50; the note (its 10 at 2,50) waits in the entry folder.
        objDados.sbExecutaComando("INSERT INTO TBPEC (EMPRESA, NUMPED, DATAPED, DTEMISS, CODFOR, NOMEFOR, STATUS, TOTITENS, VALPED, TPMOV) VALUES (1, 600, @D, @D, 77, 'FORNECEDOR TESTE LTDA', '2', 50, 50, 101)",
                                  New Dictionary(Of String, Object) From {{"@D", Format(Now, "yyyyMMdd")}})
        ' 20 units ordered at 2,50, total 50, with none received yet.
        objDados.sbExecutaComando("INSERT INTO TBPECIT (EMPRESA, NUMPED, ITEM, CODMAT, CODMAT2, DSCMAT, UNDMAT, GRPMAT, QTDMAT, QTDREC, VALUNIT, VALTOTAL) VALUES (1, 600, 1, '000123', '000123', 'PARAFUSO 10MM', 'UN', '01', 20, 0, 2.5, 50)")
        objDados.sbFazCommit()
        ' Replacing 1234 in CHAVE gives this test a key of its own, and the note file below
        ' carries it.
        Dim strChave As String = CHAVE.Replace("1234", "1236")
        ' The entry folder sits under the root of the drive the application starts from, so the
        ' key screen finds the note there.
        Dim strPasta As String = Path.Combine(Path.GetPathRoot(Application.StartupPath), "Elroro", "XmlNfeEntrada")
        Directory.CreateDirectory(strPasta)
        XDocument.Parse(fnNFe().ToString.Replace(CHAVE, strChave)).Save(Path.Combine(strPasta, "nota-1236.xml"))

        ' Screens in order: importer and key, Yes to linking an order, search, tick order 600 and
        ' Ok, release the XML, leave the duplicates, confirm the conciliation, Ok to the result,
        ' close the importer.
        Dim lstMensagens = fnConduz(Sub() Call New NegXmlNfe(1, "ADMIN").sbAbreTelaImportadorXml(1, "ADMIN"),
            fnPassosChave(strChave).Concat({
            fnPasso("MessageBoxForm", Sub(f) sbClica(f, "Yes")),
            fnPasso("frmBuscaPedidos", Sub(f) sbClica(f, "btnPesquisar")),
            fnPasso("frmBuscaPedidos", Sub(f)
                                           ' Column 1 holds the order number and column 0 the tick
                                           ' box. Single fails the step unless order 600 is listed
                                           ' exactly once.
                                           CType(f.Controls.Find("grdPedidos", True).First, DataGridView).Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(1).Value) = "600").Cells(0).Value = True
                                           sbClica(f, "btOk")
                                       End Sub),
            fnPasso("frmImportarXml", Sub(f) sbClica(f, "btLiberarXml")),
            fnPasso("frmDuplicatas", Sub(f) sbClica(f, "btSair")),
            fnPasso("frmConciliacao", Sub(f) sbClica(f, "btOk")),
            fnPasso("MessageBoxForm", Sub(f) sbClica(f, "OK")),
            fnPasso("frmImportarXml", Sub(f) f.Close())}).ToArray)
        ' Only the beginning of the message is checked, so text after it does not matter.
        Assert.Contains(lstMensagens, Function(m) m.StartsWith("Pedido criado com sucesso."))

        ' The order keeps open what wasn't received, so it is offered again for 10.
        Assert.Equal(10.0, CDbl(objDados.fnExecutaComando("SELECT QTDMAT FROM TBPECIT WHERE EMPRESA = 1 AND NUMPED = 600").Tables(0).Rows(0)(0)))

        ' Reopened from the search (double-click), the import shows its supplier and its conciliation the unit price received.
        Dim strVistos As String = ""
        ' A second run opens the search of imported notes, lists them, and opens this test's
        ' import from its row.
        fnConduz(Sub() Call New NegXmlNfe(1, "ADMIN").sbAbreTelaConsultaXml(1, "ADMIN"),
            fnPasso("frmConsultaXml", Sub(f) sbClica(f, "btConsultar")),
            fnPasso("frmConsultaXml", Sub(f)
                                          Dim grdXmls As DataGridView = f.Controls.Find("grdXmls", True).First
                                          ' Column 4 of grdXmls holds the access key.
                                          Dim intLinha As Integer = grdXmls.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(4).Value) = strChave).Index
                                          ' The non-public double-click handler is called by
                                          ' reflection with a cell event for column 0 of that row.
                                          ' It is posted with BeginInvoke so that frmVisualizar
                                          ' opens after this tick.
                                          f.BeginInvoke(Sub() f.GetType.GetMethod("grdXmls_CellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {grdXmls, New DataGridViewCellEventArgs(0, intLinha)}))
                                      End Sub),
            fnPasso("frmVisualizar", Sub(f)
                                         ' The supplier's CNPJ shown on the view begins the
                                         ' collected text.
                                         strVistos = f.Controls.Find("txCnpjEmit", True).First.Text
                                         sbClica(f, "btnConciliacao")
                                     End Sub),
            fnPasso("frmConciliacao", Sub(f)
                                          Dim objLinha As DataGridViewRow = CType(f.Controls.Find("grdConcilia", True).First, DataGridView).Rows(0)
                                          ' Cells 7 and 8 of the first conciliation row are
                                          ' appended. The assert expects 2,5 and 25, the unit
                                          ' price and the 10 units received times 2,50.
                                          strVistos &= " " & objLinha.Cells(7).Value & " " & objLinha.Cells(8).Value
                                          f.Close()
                                      End Sub),
            fnPasso("frmVisualizar", Sub(f) f.Close()),
            fnPasso("frmConsultaXml", Sub(f) f.Close()))
        ' The decimal comma comes from the culture the values are turned into text with.
        Assert.Equal("99.888.777/0001-66 2,5 25", strVistos)
    End Sub

    <Fact>
    Public Sub Chave_fora_da_pasta_vem_do_portal_e_outra_nao_e_encontrada()
        ' Buyer 4 and movement 101 are needed before the importer's first step types them.
        sbCadastraCompradorEMovimento()
        ' The SEFAZ stand-in keeps each note it authorised as its nfeProc, <key>.xml, where the portal's download reads it.
        Dim strChave As String = CHAVE.Replace("1234", "1237")
        ' SEFAZ_STANDIN_DIR points at a fresh GUID folder, and the note is saved there as key.xml
        ' rather than in the entry folder. The key screen must therefore get it from the portal
        ' download.
        Dim strNotas As String = Path.Combine(Path.GetTempPath, "XmlNFe.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strNotas)
        Environment.SetEnvironmentVariable("SEFAZ_STANDIN_DIR", strNotas)
        XDocument.Parse(fnNFe().ToString.Replace(CHAVE, strChave)).Save(Path.Combine(strNotas, strChave & ".xml"))

        Dim strLida As String = ""
        ' Screens in order: key typed, No to linking, key read from the importer, key screen again
        ' with a key no note has, Ok to the not-found message, leave, close.
        Dim lstMensagens = fnConduz(Sub() Call New NegXmlNfe(1, "ADMIN").sbAbreTelaImportadorXml(1, "ADMIN"),
            fnPassosChave(strChave).Concat({
            fnPasso("MessageBoxForm", Sub(f) sbClica(f, "No")),
            fnPasso("frmImportarXml", Sub(f)
                                          ' The importer's key box is read before btLeitura is
                                          ' pressed again.
                                          strLida = f.Controls.Find("TxChaveNfe", True).First.Text
                                          sbClica(f, "btLeitura")
                                      End Sub),
            fnPasso("frmCodigoBarra", Sub(f) f.BeginInvoke(Sub() f.Controls.Find("txChaveNfe", True).First.Text = CHAVE.Replace("1234", "9999"))),
            fnPasso("MessageBoxForm", Sub(f) sbClica(f, "OK")),
            fnPasso("frmCodigoBarra", Sub(f) sbClica(f, "btSair")),
            fnPasso("frmImportarXml", Sub(f) f.Close())}).ToArray)
        ' Compared after Trim, so spaces around the key in the box do not count.
        Assert.Equal(strChave, strLida.Trim)
        ' Only these two boxes may appear, in this order. Any other message box would lengthen the
        ' list and fail the assert.
        Assert.Equal({"Deseja associar algum pedido de compra a este XML?", "Xml da NF-e não encontrado."}, lstMensagens)
    End Sub

    <Fact>
    Public Sub Busca_de_pedidos_sem_resultado_esvazia_a_grade_e_a_tela_fecha()
        ' An open order of the supplier placed today, which the order search lists as it opens.
        Dim objDados As New Dados
        ' Order 620 has 10 units at 2,50, total 25, dated today so the search lists it on opening.
        objDados.sbExecutaComando("INSERT INTO TBPEC (EMPRESA, NUMPED, DATAPED, DTEMISS, CODFOR, NOMEFOR, STATUS, TOTITENS, VALPED, TPMOV) VALUES (1, 620, @D, @D, 77, 'FORNECEDOR TESTE LTDA', '2', 10, 25, 1)",
                                  New Dictionary(Of String, Object) From {{"@D", Format(Now, "yyyyMMdd")}})
        ' The order's single item has QTDREC 0, so nothing of it has been received.
        objDados.sbExecutaComando("INSERT INTO TBPECIT (EMPRESA, NUMPED, ITEM, CODMAT, CODMAT2, DSCMAT, UNDMAT, GRPMAT, QTDMAT, QTDREC, VALUNIT, VALTOTAL) VALUES (1, 620, 1, '000123', '000123', 'PARAFUSO 10MM', 'UN', '01', 10, 0, 2.5, 25)")
        objDados.sbFazCommit()

        ' Then a search of a number no order has, and the screen is left (Ok and Escape both go through sbSair). The
        ' importer that opens it keeps the company in use.
        Dim objNegocio As New NegXmlNfe(1, "ADMIN")
        ' Holds the grid's row count before and after the empty search.
        Dim lstLinhas As New List(Of Integer)
        Dim strErro As String = ""
        ' The form is built by its full type name from the NegXmlNfe assembly, with "77" as its
        ' one argument, the CODFOR of the order above.
        Using frmBusca As Form = CType(Activator.CreateInstance(GetType(NegXmlNfe).Assembly.GetType("XmlNFe.frmBuscaPedidos"), "77"), Form)
            Dim fnLinhas = Function(f As Form) CType(f.Controls.Find("grdPedidos", True).First, DataGridView).RowCount
            ' ShowDialog blocks until the form closes, and the steps run inside its message loop.
            Dim lstMensagens = fnConduz(Sub() frmBusca.ShowDialog(),
                fnPasso("frmBuscaPedidos", Sub(f)
                                               lstLinhas.Add(fnLinhas(f))
                                               f.Controls.Find("txNumPedInicial", True).First.Text = "99999"
                                               sbClica(f, "btnPesquisar")
                                           End Sub),
                fnPasso("MessageBoxForm", Sub(f) sbClica(f, "OK")),
                fnPasso("frmBuscaPedidos", Sub(f)
                                               lstLinhas.Add(fnLinhas(f))
                                               Try
                                                   ' sbSair is non-public, so it is invoked by
                                                   ' reflection. Its exception arrives wrapped in
                                                   ' TargetInvocationException, and the inner message
                                                   ' is kept so the assert can show it.
                                                   f.GetType.GetMethod("sbSair", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {})
                                               Catch ex As Reflection.TargetInvocationException
                                                   strErro = ex.InnerException.Message
                                               End Try
                                           End Sub))
            Assert.Equal({"A consulta não obteve resultados."}, lstMensagens)
            Assert.Equal("", strErro)
            ' At least order 620 was listed on opening, and the search for 99999 left the grid
            ' empty.
            Assert.True(lstLinhas(0) > 0)
            Assert.Equal(0, lstLinhas(1))
            ' Read by late binding. Leaving through sbSair must leave no orders selected.
            Assert.Null(CType(frmBusca, Object).PedidosSelecionados)
        End Using
    End Sub

    <Fact>
    Public Sub Pedido_marcado_na_grade_ordenada_pelo_total_e_o_que_a_busca_devolve()
        ' Two open orders of the supplier placed today: 630 of 5,00 and 631 of 90,00.
        Dim objDados As New Dados
        ' Order 630 has a total of 5 and order 631 a total of 90, each with one item of quantity 1
        ' priced at its total.
        For Each objLinha In {New Object() {630, 5}, New Object() {631, 90}}
            Dim dicPedido As New Dictionary(Of String, Object) From {{"@D", Format(Now, "yyyyMMdd")}, {"@NUM", objLinha(0)}, {"@VAL", objLinha(1)}}
            objDados.sbExecutaComando("INSERT INTO TBPEC (EMPRESA, NUMPED, DATAPED, DTEMISS, CODFOR, NOMEFOR, STATUS, TOTITENS, VALPED, TPMOV) VALUES (1, @NUM, @D, @D, 77, 'FORNECEDOR TESTE LTDA', '2', 1, @VAL, 1)", dicPedido)
            objDados.sbExecutaComando("INSERT INTO TBPECIT (EMPRESA, NUMPED, ITEM, CODMAT, CODMAT2, DSCMAT, UNDMAT, GRPMAT, QTDMAT, QTDREC, VALUNIT, VALTOTAL) VALUES (1, @NUM, 1, '000123', '000123', 'PARAFUSO 10MM', 'UN', '01', 1, 0, @VAL, @VAL)", dicPedido)
        Next
        objDados.sbFazCommit()

        ' Both searched by number, the grid sorted by the total from the highest (a click on its header), 630 ticked, Ok.
        Dim objNegocio As New NegXmlNfe(1, "ADMIN")
        ' Built like the previous test's form, with supplier code 77.
        Using frmBusca As Form = CType(Activator.CreateInstance(GetType(NegXmlNfe).Assembly.GetType("XmlNFe.frmBuscaPedidos"), "77"), Form)
            fnConduz(Sub() frmBusca.ShowDialog(),
                fnPasso("frmBuscaPedidos", Sub(f)
                                               f.Controls.Find("txNumPedInicial", True).First.Text = "630"
                                               f.Controls.Find("txNumPedFinal", True).First.Text = "631"
                                               sbClica(f, "btnPesquisar")
                                           End Sub),
                fnPasso("frmBuscaPedidos", Sub(f)
                                               Dim grdPedidos As DataGridView = f.Controls.Find("grdPedidos", True).First
                                               ' Sorting column 4 from the highest puts 631 first,
                                               ' so rows no longer follow insertion order, and the
                                               ' tick is placed by the number in column 1.
                                               grdPedidos.Sort(grdPedidos.Columns(4), ComponentModel.ListSortDirection.Descending)
                                               grdPedidos.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(1).Value) = "630").Cells(0).Value = True
                                               sbClica(f, "btOk")
                                           End Sub))
            ' Late-bound read. Only 630 may come back, so the ticked row still maps to its own
            ' order after sorting.
            Dim objSelecionados() As clsPedidoCompra = CType(frmBusca, Object).PedidosSelecionados
            Assert.Equal({"630"}, objSelecionados.Select(Function(p) CStr(p.Pedido.Numped)))
        End Using
    End Sub

End Class
