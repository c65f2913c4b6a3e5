' Drives the NF-e import from end to end against one database that the shared constructor creates
' and updates once for the whole class. It seeds that database with supplier 77, product 000123
' and the link from the supplier's item F-100 to that product. fnNFe supplies a one-item
' authorised note, which most tests alter by string replacement or XML edits, so several of them
' work under a key of their own on the shared rows. Tests call NegXmlNfe directly or create its
' Friend forms by type name through reflection. Dialogs are answered by Windows Forms timers or
' fnConduz steps. The tests then check the rows saved or the values computed.
Imports System.IO
Imports BancoDados
Imports Configuracao
Imports XmlNFe

''' <summary>
''' The import of a supplier's NF-e XML of 021 on the SQL Server stand-in, in a database of its own created from
''' database/ and brought to the last version by the 015 update, as at the program's start: the steps the importer
''' screen's Confirmar runs through NegXmlNfe.
''' </summary>
Public Class NegXmlNfeTests

    ''' <summary>
    ''' The note's access key appears both in infNFe Id and in chNFe. It is the value that TBXMLNFE
    ''' and fnConsultaPedido are looked up by. Other tests replace a substring of it to get distinct
    ''' keys, so their notes do not meet the one the first test stores.
    ''' </summary>
    Private Const CHAVE As String = "35240199888777000166550010000012341000012345"

    ''' <summary>
    ''' Runs once for the class, including its other partial files, before any test. Every test
    ''' therefore shares this database and sees rows that earlier tests committed.
    ''' </summary>
    Shared Sub New()
        ' A new GUID folder on each run makes every run start from an empty place rather than from
        ' a previous run's database.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "XmlNFe.Tests", Guid.NewGuid.ToString("N")))
        ' The database provider is given as an assembly-qualified type name, which the data layer
        ' loads.
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        ' The company in use, which the main window stores when the user picks it.
        Config.IN_CodEmpresa = 1
        ' Brings the newly created database to the last version before the inserts below. Without
        ' it the tables and columns those inserts name may not exist.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        Dim objDados As New Dados
        ' Supplier 77's CGCCPF equals the emitter CNPJ in fnNFe, which is why fnVerificaFornecedor
        ' returns 77 for that note. Changing either value breaks the lookup.
        objDados.sbExecutaComando("INSERT INTO TBFOR (EMPRESA, CODFORN, RAZSOCIAL, CGCCPF, INSCESTAD, UF) VALUES (1, 77, 'FORNECEDOR TESTE LTDA', '99888777000166', '111222333444', 'SP')")
        ' The product 000123 of the company, which the supplier sells as its item F-100 (the association the screen keeps).
        objDados.sbExecutaComando("INSERT INTO TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS, CSTENTRADAPIS, CSTENTRADACOFINS) VALUES (1, '000123', 'PARAFUSO 10MM', 'UN', '01', 0, 0, 0, 0, '50', '50')")
        ' Equivalence row of the product to itself with quantity 1.
        objDados.sbExecutaComando("INSERT INTO TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, CODREF) VALUES (1, '000123', '000123', 'PARAFUSO 10MM', 'UN', '01', 1, 1, '')")
        ' Maps supplier 77's item code F-100, which is the cProd in fnNFe, to product 000123.
        ' Through this row the importer finds the company's product for the note's item.
        objDados.sbExecutaComando("INSERT INTO TBMATFO (EMPRESA, CODITEM, CODFORN, CODITEMFORN, CODEQUIVCOMP, UNIDADE, QTDUND) VALUES (1, '000123', 77, 'F-100', '000123', 'UN', 1)")
        ' Commits the seed rows before any test reads them through its own Dados objects or
        ' through the code under test.
        objDados.sbFazCommit()
    End Sub

    ''' <summary>A supplier's authorised NF-e with one item, sent to company 1 (CNPJ 11222333000181).</summary>
    Private Shared Function fnNFe() As XDocument
        ' The values agree with one another. 10 at 2.50 gives vProd 25.00. ICMS 18% of 25.00 is
        ' 4.50. PIS 1.65% gives 0.4125, shown as 0.41. COFINS 7.6% gives 1.90. The single
        ' duplicate of 25.00 equals vNF, and the protocol carries cStat 100 for the same key.
        Return XDocument.Parse(
            "<nfeProc xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00""><NFe><infNFe Id=""NFe" & CHAVE & """ versao=""4.00"">" &
            "<ide><cUF>35</cUF><natOp>VENDA</natOp><mod>55</mod><serie>1</serie><nNF>1234</nNF><dhEmi>2024-01-15T10:00:00-03:00</dhEmi><tpNF>1</tpNF></ide>" &
            "<emit><CNPJ>99888777000166</CNPJ><xNome>FORNECEDOR TESTE LTDA</xNome><enderEmit><xLgr>RUA B</xLgr><nro>1</nro><xBairro>CENTRO</xBairro><cMun>3550308</cMun><xMun>SAO PAULO</xMun><UF>SP</UF><CEP>01001000</CEP></enderEmit><IE>111222333444</IE><CRT>3</CRT></emit>" &
            "<dest><CNPJ>11222333000181</CNPJ><xNome>EMPRESA EXEMPLO LTDA</xNome></dest>" &
            "<det nItem=""1""><prod><cProd>F-100</cProd><cEAN>SEM GTIN</cEAN><xProd>PARAFUSO 10MM</xProd><NCM>73181500</NCM><CFOP>5102</CFOP><uCom>UN</uCom><qCom>10.0000</qCom><vUnCom>2.5000</vUnCom><vProd>25.00</vProd><cEANTrib>SEM GTIN</cEANTrib><uTrib>UN</uTrib><qTrib>10.0000</qTrib><vUnTrib>2.5000</vUnTrib></prod>" &
            "<imposto><ICMS><ICMS00><orig>0</orig><CST>00</CST><modBC>3</modBC><vBC>25.00</vBC><pICMS>18.00</pICMS><vICMS>4.50</vICMS></ICMS00></ICMS><IPI><cEnq>999</cEnq><IPINT><CST>53</CST></IPINT></IPI>" &
            "<PIS><PISAliq><CST>01</CST><vBC>25.00</vBC><pPIS>1.65</pPIS><vPIS>0.41</vPIS></PISAliq></PIS><COFINS><COFINSAliq><CST>01</CST><vBC>25.00</vBC><pCOFINS>7.60</pCOFINS><vCOFINS>1.90</vCOFINS></COFINSAliq></COFINS></imposto></det>" &
            "<total><ICMSTot><vBC>25.00</vBC><vICMS>4.50</vICMS><vBCST>0.00</vBCST><vST>0.00</vST><vProd>25.00</vProd><vFrete>0.00</vFrete><vSeg>0.00</vSeg><vDesc>0.00</vDesc><vII>0.00</vII><vIPI>0.00</vIPI><vPIS>0.41</vPIS><vCOFINS>1.90</vCOFINS><vOutro>0.00</vOutro><vNF>25.00</vNF></ICMSTot></total>" &
            "<transp><modFrete>9</modFrete></transp><cobr><dup><nDup>001</nDup><dVenc>2024-02-15</dVenc><vDup>25.00</vDup></dup></cobr></infNFe></NFe>" &
            "<protNFe versao=""4.00""><infProt><tpAmb>1</tpAmb><verAplic>SP_NFE_PL009</verAplic><chNFe>" & CHAVE & "</chNFe><dhRecbto>2024-01-15T10:05:00-03:00</dhRecbto><nProt>135240000000001</nProt><cStat>100</cStat><xMotivo>Autorizado o uso da NF-e</xMotivo></infProt></protNFe></nfeProc>")
    End Function

    ''' <summary>
    ''' Runs the Confirmar path step by step: check the company, find the supplier, build the order,
    ''' take the instalments, save. It then checks each table the save writes.
    ''' </summary>
    <Fact>
    Public Sub Importar_xml_grava_pedido_documento_e_xml_da_nota()
        Dim objNegocio As New NegXmlNfe(1, "ADMIN")
        Dim xmlNFe As XDocument = fnNFe()
        Assert.True(objNegocio.fnVerificaEmpresa(xmlNFe))
        ' 77 comes from the supplier seeded in the shared constructor. A value of 0 means the
        ' supplier was not found (see the refusal test).
        Assert.Equal(77L, objNegocio.fnVerificaFornecedor(xmlNFe))
        ' Builds the clsPedidoCompra that the instalments screen and fnCriaPedidoDeCompra then
        ' use. Its Duplicatas and DuplicatasDt are replaced below by what the screen returns.
        Dim objPedido As clsPedidoCompra = objNegocio.fnCriaPedido(xmlNFe, 1, 1, False, Nothing, False, "", 1)
        ' Confirmar first shows the instalments screen, which gives back the instalments and their day counts.
        ' (frmDuplicatas is Friend to the part, so it is created by its name).
        Using frmParcelas As Form = CType(Activator.CreateInstance(GetType(NegXmlNfe).Assembly.GetType("XmlNFe.frmDuplicatas"),
                                          1, "ADMIN", objPedido.Duplicatas, objPedido.Pedido.Valped, New Date(2024, 1, 15), objPedido.DuplicatasDt), Form)
            ' ShowDialog blocks in a modal loop. This Windows Forms timer ticks inside that loop
            ' after 300 ms. It stops itself first so it fires only once, then clicks btSair so the
            ' dialog closes and ShowDialog returns.
            Dim objTimer As New Timer With {.Interval = 300}
            AddHandler objTimer.Tick, Sub()
                                          objTimer.Stop()
                                          ' The control is typed as Control, so PerformClick is
                                          ' reached through late binding on Object.
                                          CType(frmParcelas.Controls.Find("btSair", True).Single, Object).PerformClick()
                                      End Sub
            objTimer.Start()
            frmParcelas.ShowDialog()
            objTimer.Dispose()
            ' The form's type is Friend, so its Duplicatas and DuplicatasDt properties are read
            ' through late binding after the dialog closes.
            objPedido.Duplicatas = CType(frmParcelas, Object).Duplicatas
            objPedido.DuplicatasDt = CType(frmParcelas, Object).DuplicatasDt
        End Using
        ' The return value is comma separated, and its first field is the new order number used by
        ' all queries below.
        Dim strRetorno As String = objNegocio.fnCriaPedidoDeCompra(objPedido, 0, Nothing)

        Dim strNumPed As String = strRetorno.Split(","c)(0)
        Dim objDados As New Dados
        ' The imported note is found by its key. Its SEQ links it to the TBDOC document row
        ' checked further down.
        Dim dtrXml As DataRow = objDados.fnExecutaComando("SELECT NUMPED, SEQ, NUMNF, CODFC, STATUS FROM TBXMLNFE WHERE EMPRESA = 1 AND CHVNFE = '" & CHAVE & "'").Tables(0).Rows(0)
        Assert.Equal(strNumPed, dtrXml("NUMPED").ToString)
        Assert.Equal("1234", dtrXml("NUMNF").ToString.Trim)
        Assert.Equal("77", dtrXml("CODFC").ToString)
        Assert.Equal("0", dtrXml("STATUS").ToString.Trim)
        Dim dtrItem As DataRow = objDados.fnExecutaComando("SELECT QTDMAT, VALUNIT, DSCMAT FROM TBPECIT WHERE EMPRESA = 1 AND NUMPED = " & strNumPed).Tables(0).Rows(0)
        ' The quantity and unit price come from qCom and vUnCom of the note's only item.
        Assert.Equal(10.0, CDbl(dtrItem("QTDMAT")))
        Assert.Equal(2.5, CDbl(dtrItem("VALUNIT")))
        Dim dtrDoc As DataRow = objDados.fnExecutaComando("SELECT CODFC, NUMNF FROM TBDOC WHERE EMPRESA = 1 AND SEQ = " & dtrXml("SEQ").ToString).Tables(0).Rows(0)
        Assert.Equal("77", dtrDoc("CODFC").ToString)
        ' The one instalment of 25.00 comes from the note's single duplicate, with its due date
        ' stored as yyyyMMdd text.
        Dim dtrParcela As DataRow = objDados.fnExecutaComando("SELECT DATAPARC, VALPARC FROM TBCRE WHERE EMPRESA = 1 AND NUMPED = " & strNumPed).Tables(0).Rows(0)
        Assert.Equal("20240215", dtrParcela("DATAPARC").ToString.Trim)
        Assert.Equal(25.0, CDbl(dtrParcela("VALPARC")))
        ' Looking the order up by the note key must give the same number that the save returned.
        ' The stored value is padded, so it is trimmed.
        Assert.Equal(objNegocio.fnConsultaPedido(CHAVE).Trim, strNumPed)

        ' The search of imported notes (frmConsultaXml) finds it among the last year's notes in order.
        Dim objAchados() As clsXmlNfeExibicao = objNegocio.fnBuscaXmlNfeExibicao(Format(Now.AddYears(-1), "yyyyMMdd"), Format(Now, "yyyyMMdd"),
                                                                                 "", "", "", "", "", "", True, False, "", "")
        ' Only requires this note to be among the results with status OK. Notes imported by other
        ' tests of the shared database may appear as well.
        Assert.Contains(objAchados, Function(x) x.Chave = CHAVE AndAlso x.NumPed.ToString = strNumPed AndAlso x.Status = "OK")
    End Sub

    ''' <summary>
    ''' Refusal cases built from the valid note by swapping one CNPJ at a time.
    ''' </summary>
    <Fact>
    Public Sub Nota_de_outro_destinatario_ou_de_fornecedor_nao_cadastrado_e_recusada()
        Dim objNegocio As New NegXmlNfe(1, "ADMIN")
        ' Only the destination CNPJ changes, so fnVerificaEmpresa no longer matches company 1.
        Dim xmlOutraEmpresa As XDocument = XDocument.Parse(fnNFe().ToString.Replace("<CNPJ>11222333000181</CNPJ>", "<CNPJ>55444333000122</CNPJ>"))
        Assert.False(objNegocio.fnVerificaEmpresa(xmlOutraEmpresa))
        Dim xmlOutroFornecedor As XDocument = XDocument.Parse(fnNFe().ToString.Replace("<CNPJ>99888777000166</CNPJ>", "<CNPJ>12345678000195</CNPJ>"))
        ' An emitter CNPJ with no matching TBFOR row gives 0 instead of a supplier code.
        Assert.Equal(0L, objNegocio.fnVerificaFornecedor(xmlOutroFornecedor))
        ' Building the order for that unknown supplier throws, and its message names the missing
        ' supplier.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() objNegocio.fnCriaPedido(xmlOutroFornecedor, 1, 1, False, Nothing, False, "", 1))
        Assert.Contains("Fornecedor não cadastrado", ex.Message)
    End Sub

    <Fact>
    Public Sub Confirmar_com_todos_os_itens_em_remessa_garantia_e_recusado()
        ' The note of the first test under another key on the importer screen (one grid row an item); its only item is marked.
        Dim objPedido As clsPedidoCompra = New NegXmlNfe(1, "ADMIN").fnCriaPedido(XDocument.Parse(fnNFe().ToString.Replace(CHAVE, CHAVE.Replace("1234", "1238"))), 1, 1, False, Nothing, False, "", 1)
        ' frmImportarXml is Friend to its assembly, so it is created by name with the same company
        ' and user as NegXmlNfe.
        Using frmImportador As Form = CType(Activator.CreateInstance(GetType(NegXmlNfe).Assembly.GetType("XmlNFe.frmImportarXml"), 1, "ADMIN"), Form)
            ' Fetches the form's private instance methods by name so they can be invoked without
            ' the UI.
            Dim fnMetodo = Function(p_strNome As String) frmImportador.GetType.GetMethod(p_strNome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' Putting the order into the private oPedidoCompra field lets the screen work on it
            ' without importing a file.
            frmImportador.GetType.GetField("oPedidoCompra", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frmImportador, objPedido)
            Dim grdItens As DataGridView = frmImportador.Controls.Find("grdItens", True).First
            ' One grid row per order item, so row 0 stands for item 0.
            grdItens.Rows.Add(objPedido.Itens.Length)
            grdItens.Rows(0).Cells("chkRemessaGarantia").Value = True

            Dim blnConfirma As Boolean = True
            ' Calls sbVerificaAbatimento through reflection. The fnPasso step answers the message
            ' box it raises with OK, and the shown texts come back in lstMensagens.
            Dim lstMensagens = fnConduz(Sub() blnConfirma = fnMetodo("sbVerificaAbatimento").Invoke(frmImportador, {}),
                                        fnPasso("MessageBoxForm", Sub(f) sbClica(f, "OK")))
            Assert.False(blnConfirma)
            Assert.Equal({"Não é possível marcar todos os itens como ""Remessa Garantia"" ."}, lstMensagens)
            ' Even though confirmation is refused, the marked item's full 25.00 has been counted
            ' as the order's abatement.
            Assert.Equal(25.0, objPedido.Pedido.ValorAbatimento)
        End Using
    End Sub

    <Fact>
    Public Sub Observacao_digitada_fica_ao_voltar_a_tela_e_sai_com_ela()
        Using frmObs As New frmObservacao("", "NOTA 1")
            ' Each activation as a window manager gives it (here there is none).
            Dim sbAtiva = Sub() frmObs.GetType.GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmObs, {EventArgs.Empty})
            frmObs.Show()
            ' The first activation loads the observation passed to the constructor into
            ' txtObsNota.
            sbAtiva()
            Dim txtObsNota As Control = frmObs.Controls.Find("txtObsNota", True).First
            Assert.Equal("NOTA 1", txtObsNota.Text)
            txtObsNota.Text = "ENTREGA NA PORTARIA"
            ' The user goes to another window and comes back to the still open dialog.
            sbAtiva()
            Assert.Equal("ENTREGA NA PORTARIA", txtObsNota.Text)
            ' The exit button is clicked through IButtonControl. Observacao_Nota must then give
            ' back the edited text.
            CType(frmObs.Controls.Find("btSair", True).First, IButtonControl).PerformClick()
            Assert.Equal("ENTREGA NA PORTARIA", frmObs.Observacao_Nota)
        End Using
    End Sub

    <Fact>
    Public Sub Calculo_do_item_usa_a_tributacao_da_situacao_do_produto_e_do_cfop()
        Dim objDados As New Dados
        ' Taxations with ICMS 12, 18 and 7%; situations (id, taxation, default, score, CFOP): 1 is the entries' default,
        ' 2 (CFOP 1102) and 3 (any CFOP) are bound to the product 000123.
        For Each objLinha In {New Object() {1, 12}, New Object() {2, 18}, New Object() {3, 7}}
            ' The taxations' ICMS rates are the only values the assertions below depend on.
            objDados.sbExecutaComando("INSERT INTO SATBFIS_TRIBUTACAO (EMPRESA, ID_TRIBUTACAO, DESCRICAO, TIPO, ALIQUOTA_ICMS) VALUES (1, @ID, 'ICMS', 'ENT', @ICMS)",
                                      New Dictionary(Of String, Object) From {{"@ID", objLinha(0)}, {"@ICMS", objLinha(1)}})
        Next
        ' Each row is id, taxation, default flag, score and CFOP. Only situation 1 is the default,
        ' situation 2 has the highest score and is tied to CFOP 1102, and situation 3 has score 1
        ' and no CFOP.
        For Each objLinha In {New Object() {1, 1, "SIM", 0, ""}, New Object() {2, 2, "NAO", 5, "1102"}, New Object() {3, 3, "NAO", 1, ""}}
            Dim dicSituacao As New Dictionary(Of String, Object) From {{"@ID", objLinha(0)}, {"@TRIB", objLinha(1)}, {"@PADRAO", objLinha(2)}, {"@PONTOS", objLinha(3)}, {"@CFOP", objLinha(4)}}
            objDados.sbExecutaComando("INSERT INTO SATBFIS_SITUACAO (EMPRESA, ID_SITUACAO, ID_TRIBUTACAO, DESCRICAO, OPERACAO, PADRAO, PONTUACAO) VALUES (1, @ID, @TRIB, 'ENTRADA', 'ENT', @PADRAO, @PONTOS)", dicSituacao)
            ' Situations 2 and 3 are bound to product 000123. Situation 1 stays unbound and acts
            ' only as the default.
            If objLinha(0) > 1 Then objDados.sbExecutaComando("INSERT INTO SATBFIS_MATERIAL_SITUACAO (EMPRESA, ID_SITUACAO, CODPRODUTO, NCM) VALUES (1, @ID, '000123', '')", dicSituacao)
            ' Only situation 2 gets a CFOP row. Situation 3, having none, applies whatever the
            ' CFOP.
            If objLinha(4) <> "" Then objDados.sbExecutaComando("INSERT INTO SATBFIS_CFOP_SITUACAO (EMPRESA, ID_SITUACAO, CFOP, TIPO) VALUES (1, @ID, @CFOP, 1)", dicSituacao)
        Next
        objDados.sbFazCommit()
        ' Sends an entry XML of 10 units at 2.5, which is 25.00, for the given product and CFOP to
        ' fnCalc_Tributacao. It parses the VALORICMS from the reply with the invariant culture so
        ' a point decimal reads the same on any machine culture.
        Dim fnIcms = Function(p_strProduto As String, p_strCfop As String) Decimal.Parse(XDocument.Parse(New Calculo.Calculo().fnCalc_Tributacao(1, "ADMIN",
            <ENTRADATRIBUTACAO><OPERACAO>ENT</OPERACAO><CODIGOPRODUTO><%= p_strProduto %></CODIGOPRODUTO><VALORES><VALORUNITARIO>2.5</VALORUNITARIO><QUANTIDADE>10</QUANTIDADE></VALORES><CFOP><%= p_strCfop %></CFOP></ENTRADATRIBUTACAO>.ToString)).
            Descendants("VALORICMS").Single.Value, Globalization.CultureInfo.InvariantCulture)

        ' The item's 25,00 at the rate of the product's situation of highest score that takes its CFOP, else the default.
        Assert.Equal(4.5D, fnIcms("000123", "1.102"))
        ' CFOP 5949 excludes situation 2, so situation 3 at 7% applies and 25.00 × 7% = 1.75. With
        ' CFOP "1.102" the dotted form still matches 1102, so situation 2 at 18% gives 4.50.
        Assert.Equal(1.75D, fnIcms("000123", "5949"))
        ' Product 000999 has no bound situation, so the default situation 1 at 12% applies and
        ' 25.00 × 12% = 3.00.
        Assert.Equal(3D, fnIcms("000999", "1102"))
    End Sub

    <Fact>
    Public Sub Importacao_simplificada_mostra_e_grava_cada_item_com_seu_preco()
        Dim objDados As New Dados
        ' A second product with its supplier code F-200, so the note's added item can be matched
        ' like the first.
        objDados.sbExecutaComando("INSERT INTO TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS, CSTENTRADAPIS, CSTENTRADACOFINS) VALUES (1, '000124', 'PORCA 10MM', 'UN', '01', 0, 0, 0, 0, '50', '50')")
        objDados.sbExecutaComando("INSERT INTO TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, CODREF) VALUES (1, '000124', '000124', 'PORCA 10MM', 'UN', '01', 1, 1, '')")
        objDados.sbExecutaComando("INSERT INTO TBMATFO (EMPRESA, CODITEM, CODFORN, CODITEMFORN, CODEQUIVCOMP, UNIDADE, QTDUND) VALUES (1, '000124', 77, 'F-200', '000124', 'UN', 1)")
        ' Buyer 3 in department 2 and movement type 100 linked to CFOP 1102 are the values typed
        ' on the screen below.
        objDados.sbExecutaComando("INSERT INTO TBVEN (EMPRESA, CODVEND, NOME, DEPTO) VALUES (1, 3, 'COMPRADOR TRES', '2')")
        objDados.sbExecutaComando("INSERT INTO TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS) VALUES (1, '100', '1', '55')")
        objDados.sbExecutaComando("INSERT INTO SATBGLD_REL_TPMOV_CFOP (EMPRESA, TPMOV, CFOP, STATUS) VALUES (1, 100, 1102, 0)")
        objDados.sbFazCommit()
        ' The note of the first test under another key, with a second item: F-200, 3 at 7,00.
        Dim strChave As String = CHAVE.Replace("1234", "1235")
        Dim xmlNFe As XDocument = XDocument.Parse(fnNFe().ToString.Replace(CHAVE, strChave))
        Dim ns As XNamespace = xmlNFe.Root.Name.Namespace
        ' The XElement copy constructor clones the first det, so editing the clone leaves item 1
        ' as it was.
        Dim objItem2 As New XElement(xmlNFe.Descendants(ns + "det").First)
        objItem2.SetAttributeValue("nItem", 2)
        ' Makes the clone item F-200, 3 at 7.00, so vProd becomes 3 × 7.00 = 21.00.
        For Each objValor In {({"cProd", "F-200"}), ({"qCom", "3.0000"}), ({"vUnCom", "7.0000"}), ({"vProd", "21.00"})}
            objItem2.Descendants(ns + objValor(0)).First.Value = objValor(1)
        Next
        xmlNFe.Descendants(ns + "det").First.AddAfterSelf(objItem2)
        ' The file is named after its key, and sbImportarXML reads it as if picked in the file
        ' dialog.
        Dim strArquivo As String = Path.Combine(Path.GetTempPath, strChave & ".xml")
        xmlNFe.Save(strArquivo)

        ' The screen as a user works it: buyer, department and movement type, the file its dialog gives, no purchase
        ' order to link, Confirmar, the instalments screen, the message with the order number.
        Dim lstPrecos As New List(Of String)
        Dim lstMensagens As New List(Of String)
        Dim lstVistas As New List(Of Form)
        ' Every 300 ms the timer handles each visible form not yet in lstVistas. Each screen and
        ' message box is therefore handled once, including those opened inside the nested modal
        ' loops that the import raises.
        Dim objTimer As New Timer With {.Interval = 300}
        AddHandler objTimer.Tick, Sub()
                                      For Each frmTela As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso Not lstVistas.Contains(f)).ToList
                                          lstVistas.Add(frmTela)
                                          ' Looks for a button among the form's direct controls by
                                          ' name or text, and in all nested controls by name.
                                          ' Message box buttons are found by their text, such as
                                          ' "OK" or "No".
                                          Dim fnBotao = Function(p_strNome As String) frmTela.Controls.Cast(Of Control).Concat(frmTela.Controls.Find(p_strNome, True)).OfType(Of IButtonControl).First(Function(b) CType(b, Control).Name = p_strNome OrElse CType(b, Control).Text = p_strNome)
                                          Select Case frmTela.GetType.Name
                                              Case "frmImportarXmlSimplificado"
                                                  Dim frmImportador As Form = frmTela
                                                  frmTela.Controls.Find("txComprador", True).First.Text = "3"
                                                  frmTela.Controls.Find("txDepartamento", True).First.Text = "2"
                                                  frmTela.Controls.Find("txTipoMovimento", True).First.Text = "100"
                                                  ' BeginInvoke defers the import until the Tick
                                                  ' handler has returned. This lets the timer keep
                                                  ' ticking while the import shows frmDuplicatas and
                                                  ' message boxes modally.
                                                  frmTela.BeginInvoke(Sub()
                                                                          Dim fnChama = Sub(p_strMetodo As String, p_objArgumentos As Object()) frmImportador.GetType.GetMethod(p_strMetodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmImportador, p_objArgumentos)
                                                                          fnChama("sbVerificaTipoMovimento", {})
                                                                          fnChama("sbImportarXML", {strArquivo})
                                                                          sa_glo_Componentes.MostraMsg.sbFinalizaMsgAguarde()
                                                                          For Each objLinha As DataGridViewRow In CType(frmImportador.Controls.Find("grdItens", True).First, DataGridView).Rows
                                                                              ' Grid columns 5 and 8 hold the item's unit price
                                                                              ' and total as shown.
                                                                              lstPrecos.Add(objLinha.Cells(5).Value & " " & objLinha.Cells(8).Value)
                                                                          Next
                                                                          ' btLiberarXml runs confirmation. The timer then
                                                                          ' closes frmDuplicatas with btSair and answers the
                                                                          ' message boxes.
                                                                          fnBotao("btLiberarXml").PerformClick()
                                                                          frmImportador.Close()
                                                                      End Sub)
                                              Case "frmDuplicatas"
                                                  fnBotao("btSair").PerformClick()
                                              Case "MessageBoxForm"
                                                  lstMensagens.Add(CStr(frmTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmTela)))
                                                  ' Questions starting with "Deseja" are answered No
                                                  ' and every other message OK. The order-created
                                                  ' message is collected this way for the check below.
                                                  fnBotao(If(lstMensagens.Last.StartsWith("Deseja"), "No", "OK")).PerformClick()
                                          End Select
                                      Next
                                  End Sub
        objTimer.Start()
        ' Returns once the simplified screen is closed by the deferred work above, so the lists
        ' are complete when the timer is disposed.
        Call New NegXmlNfe(1, "ADMIN").sbAbreTelaImportadorXmlSimlificado(1, "ADMIN")
        objTimer.Dispose()

        Assert.Equal({"2,50 25,00", "7,00 21,00"}, lstPrecos)
        Assert.Contains(lstMensagens, Function(m) m.StartsWith("Pedido criado com sucesso."))
        Dim strNumPed As String = New NegXmlNfe(1, "ADMIN").fnConsultaPedido(strChave).Trim
        Dim lstItens = objDados.fnExecutaComando("SELECT CODMAT, VALUNIT, QTDMAT FROM TBPECIT WHERE EMPRESA = 1 AND NUMPED = " & strNumPed & " ORDER BY ITEM").Tables(0).Rows.Cast(Of DataRow).
            Select(Function(r) r("CODMAT").ToString.Trim & " " & CDbl(r("VALUNIT")) & " " & CDbl(r("QTDMAT"))).ToArray
        ' Items are saved in note order with the product each supplier code maps to, the unit
        ' price and the quantity: 2.5 × 10 and 7 × 3.
        Assert.Equal({"000123 2,5 10", "000124 7 3"}, lstItens)
    End Sub

    <Fact>
    Public Sub Item_com_substituicao_tributaria_e_margem_na_nota_leva_o_percentual_da_st()
        ' The note's item under ICMS 10 with the ST margin it was taxed on (pMVAST 40) and the ST rate (18): 40% of 18%.
        Dim xmlNFe As XDocument = XDocument.Parse(fnNFe().ToString.Replace(CHAVE, CHAVE.Replace("1234", "1238")))
        ' Swaps the item's ICMS00 for ICMS10, which carries the ST fields. The namespace must be
        ' repeated on the parsed fragment or it would not be an NF-e element.
        xmlNFe.Descendants(xmlNFe.Root.Name.Namespace + "ICMS00").Single.ReplaceWith(XElement.Parse(
            "<ICMS10 xmlns=""http://www.portalfiscal.inf.br/nfe""><orig>0</orig><CST>10</CST><modBC>3</modBC><vBC>25.00</vBC><pICMS>18.00</pICMS><vICMS>4.50</vICMS>" &
            "<modBCST>4</modBCST><pMVAST>40.00</pMVAST><vBCST>35.00</vBCST><pICMSST>18.00</pICMSST><vICMSST>1.80</vICMSST></ICMS10>"))
        Dim objItem As PedidoCompra.clsPecIt = New NegXmlNfe(1, "ADMIN").fnCriaPedido(xmlNFe, 1, 1, False, Nothing, False, "", 1).Itens(0)
        ' 40% margin of the 18% ST rate gives 0.40 × 18 = 7.2, expected in both Percicmss and
        ' Per3. Doubles are compared to 6 decimals.
        Assert.Equal(7.2, objItem.Percicmss, 6)
        Assert.Equal(7.2, objItem.Per3, 6)
    End Sub

    <Fact>
    Public Sub Conciliacao_leva_a_sobra_de_uma_linha_do_pedido_para_a_seguinte()
        ' An open order of the product in two lines, 5 and 10, as the order search gives it; the note brings 8.
        Dim objDados As New Dados
        ' VALPED 37.5 is the two lines' 15 units at 2.5. The order is dated today so the search
        ' below finds it.
        objDados.sbExecutaComando("INSERT INTO TBPEC (EMPRESA, NUMPED, DATAPED, DTEMISS, CODFOR, NOMEFOR, STATUS, TOTITENS, VALPED, TPMOV) VALUES (1, 610, @D, @D, 77, 'FORNECEDOR TESTE LTDA', '2', 2, 37.5, 1)",
                                  New Dictionary(Of String, Object) From {{"@D", Format(Now, "yyyyMMdd")}})
        ' Both lines are of product 000123 with nothing received yet (QTDREC 0).
        For Each objLinha In {New Object() {1, 5}, New Object() {2, 10}}
            objDados.sbExecutaComando("INSERT INTO TBPECIT (EMPRESA, NUMPED, ITEM, CODMAT, CODMAT2, DSCMAT, UNDMAT, GRPMAT, QTDMAT, QTDREC, VALUNIT, VALTOTAL) VALUES (1, 610, @ITEM, '000123', '000123', 'PARAFUSO 10MM', 'UN', '01', @QTD, 0, 2.5, 0)",
                                      New Dictionary(Of String, Object) From {{"@ITEM", objLinha(0)}, {"@QTD", objLinha(1)}})
        Next
        objDados.sbFazCommit()
        Dim objNegocio As New NegXmlNfe(1, "ADMIN")
        ' Today to today, order 610 only, supplier 77.
        Dim objPedidos() As clsPedidoCompra = objNegocio.fnBuscaPedidos(Today, Today, "610", "610", "77")
        ' The note's item as the conciliation hands it on, under the product it is associated with.
        Dim objItemNota As New PedidoCompra.clsPecIt With {.Codmat = "000123", .Codmat2 = "000123", .Undmat = "UN", .Qtdmat = 8, .Qtdrec = 8}
        objPedidos = objNegocio.fnCalculaConciliacao(objPedidos, {objItemNota})
        ' The first line takes 5 of the 8 and the second the 3 left, so 7 of its 10 stay open.
        Assert.Equal({0.0, 7.0}, objPedidos(0).Itens.Select(Function(i) i.Qtdmat).ToArray)
    End Sub

End Class
