' Emits an NFC-e sale and returns an XML summary of the outcome. It builds a fiscal document from
' the sale, or loads an existing one, then computes taxes, assigns the note number and series,
' persists the document and its note header, sends it for authorization and acts on the returned
' situation code. The sale object is persisted several times as its Status moves from Documento to
' Envio and then to Ok, Contingencia or Erro, so the stored status matches the last stage reached.
' Class fields objCaixa, dblTroco and blnPossuiAgrupamento are read and set here, and
' blnPossuiAgrupamento is cleared after each send. Sales with status RecebimentosDiversos are
' never sent and never numbered; they only print a receipt and generate financials.
Imports System.Xml.Serialization
Imports System.IO
Imports Newtonsoft.Json
Imports sa_glo_Componentes
Imports System.Xml.Schema
Imports System.Xml.Linq
Imports Configuracao
Imports Configuracao.Config
Imports System.Data.SqlClient
Imports sa_glo_FuncoesGlobais
Imports <xmlns:xnsproc="http://www.portalfiscal.inf.br/nfe">
Partial Public Class negNFCE

  ''' <summary>
  ''' p_blnCompleta, p_strMensagem and the logo path only affect printing. p_strOperacao only
  ''' decides whether a successful sale ends as Contingencia or Ok. p_strObservacaoAdicional goes
  ''' both into the document's Obs and into the send call. The returned XDocument carries the
  ''' situation code, the message, the authorized NF-e XML and the authority's reply.
  ''' </summary>
  Public Function fnEmitirNFCE(ByVal p_objNFCE As basNFCEExtendida, ByVal p_blnImprimir As Boolean,
                           ByVal p_blnCompleta As Boolean, ByVal p_strMensagem As String,
                           ByVal p_strLogotipo As String, ByVal p_strOperacao As String,
                             ByVal p_strObservacaoAdicional As String) As XDocument

    Try

      Dim objNegVendedor As New sa_cad_Vendedor.negVendedor(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
      Dim objListaVendedor As New List(Of sa_cad_Vendedor.basVendedor)
      Dim strNomeVendedor As String

      ' Empty skeleton of the result. It is replaced by the reply from fnEmitirNFCE's send step,
      ' except for RecebimentosDiversos sales. Those keep an empty SITUACAO, which is what routes
      ' them to the final Else branch further down.
      Dim xmlRetorno As New XDocument(
   New XElement("RETORNO",
    New XElement("DADOS",
     New XElement("XMLNFE", ""),
     New XElement("RETORNOSEFAZ", "")),
    New XElement("SITUACAO", ""),
    New XElement("MENSAGEM", "")))

      Dim objDocumento As sa_log_Documento.basDocumentoExtendido
      'preenchimento do objNegocioDocumento

      If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
        ' RecebimentosDiversos is preserved through every status change in this method, because
        ' later branches test it to skip sending and numbering.
        p_objNFCE.Status = enm_StatusNFCE.Documento
      End If

      ' Stores the Documento stage before any document work, so a failure below leaves the sale
      ' marked at that stage.
      Me.fnPersistir(New basNFCE(p_objNFCE))

      ' Seqdoc 0 means no fiscal document exists yet, and one is built here from the sale.
      ' Otherwise the existing document is loaded and adjusted in the Else branch.
      If p_objNFCE.Seqdoc = 0 Then
        objDocumento = New sa_log_Documento.basDocumentoExtendido With {.Empresa = p_objNFCE.Empresa, .Seq = 0,
                                                      .Tpmov = p_objNFCE.Tipomovimento, .Numnf = p_objNFCE.Numnfce,
                                                     .Serienf = p_objNFCE.Serienfce, .Tipofc = 1, ''NOTA FISCAL PARA CLIENTE
                                                     .Codfc = p_objNFCE.Cliente, .CPFCNPJFC = p_objNFCE.CPFCNPJ,
                                                                       .Numped = 0, .Vendedor = p_objNFCE.Vendedor,
                                                                        .Natoper = 0,
                                                                       .Valacres = globais.fnArredondar(p_objNFCE.Valoracrescimo, 2),
                                                                       .Valdesc = Globais.fnArredondar(p_objNFCE.Valordesconto, 2),
                                                                        .Valtotprod = globais.fnArredondar(p_objNFCE.Valorprodutos, 2),
                                                                        .Valtotnota = globais.fnArredondar(p_objNFCE.Valortotal, 2),
                                                                        .Totitens = p_objNFCE.Itens.Count,
                                                                        .Totdup = 0, .Dtatdoc = p_objNFCE.Datainicio, .Hratdoc = p_objNFCE.Horainicio,
                                                                        .Dtemdoc = p_objNFCE.Datainicio,
                                                                          .Dtesdoc = p_objNFCE.Datainicio, .Status = "3", .Numpdv = p_objNFCE.Numeropdv,
                                                                          .NumCupom = p_objNFCE.Id, .Obs = p_strObservacaoAdicional,
                                                                           .Statusvertis = "PENDENTE", .Statuscalces = "PENDENTE", .Resfrete = "1"}

        ' Counts only accepted items, so item numbers stay contiguous. Sale items OK, cancelled,
        ' OK become document items 1 and 2.
        Dim intItem As Integer = 0

        For Each objItemNFCE In p_objNFCE.Itens

          ' Items whose Status is anything other than "OK" are left out of the document entirely,
          ' including its item numbering.
          If objItemNFCE.Status = "OK" Then

            intItem = intItem + 1

            ' The sale item's Codequiv goes into Codmat and its Codmat into Codmat2. Money values
            ' are rounded to 2 places, and all tax fields start at zero for the tax calculation to
            ' fill.
            objDocumento.Itens.Add(New sa_log_Documento.basItemDocumento With {.Empresa = objDocumento.Empresa, .Seq = objDocumento.Seq,
                                                                       .Numnf = objDocumento.Numnf, .Serienf = objDocumento.Serienf,
                                                                       .Item = intItem, .Codmat = objItemNFCE.Codequiv, .Codmat2 = objItemNFCE.Codmat,
                                                                       .Dscmat = objItemNFCE.Descricao, .Undmat = objItemNFCE.Unidade, .Valunit = Globais.fnArredondar(objItemNFCE.Valorunitario, 2),
                                                                       .Qtdund = objItemNFCE.Qtdunidade, .Qtdmat = objItemNFCE.Quantidade, .Percipi = 0,
                                                                       .Percicms = 0, .Sittrib = 0, .Status = 3,
                                                                       .Valacresc = globais.fnArredondar(objItemNFCE.Valoracrescimos, 2),
                                                                       .Valdesc = globais.fnArredondar(objItemNFCE.Valordesconto, 2),
                                                                       .Percicmss = 0, .Tpmov = objDocumento.Tpmov, .Grpmat = "",
                                                                       .Dtatdoc = objDocumento.Dtatdoc, .Hratdoc = objDocumento.Hratdoc,
                                                                     .Valtotal = globais.fnArredondar(objItemNFCE.Valortotal, 2),
                                                                       .Dtemdoc = objDocumento.Dtemdoc, .Valicmss = 0, .Baseicms = 0,
                                                                       .Valicms = 0, .Baseicmss = 0, .Baseipi = 0, .Valipi = 0, .Natoper = objItemNFCE.CFOP, .Codsittrib = "",
                                                                       .Valitem = Globais.fnArredondar(objItemNFCE.Valorfinal, 2),
                                                                       .Precovenda = CInt(Configuracao.Config.IN_PrecoVenda), .Cstpis = "",
                                                                       .Aliquotapis = 0, .Basepis = 0, .Valpis = 0, .Basesubpis = 0, .Valsubpis = 0, .Cstcofins = "",
                                                                       .Aliquotacofins = 0, .Basecofins = 0, .Valcofins = 0, .Basesubcofins = 0, .Valsubcofins = 0})
          End If

        Next

        ' A sale with a customer code takes address and name from that customer. Code 0 falls back
        ' to the configured walk-in customer.
        If p_objNFCE.Cliente <> 0 Then

          objNegCliente = New sa_cad_Cliente.negCliente(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
          Dim objCliente As sa_cad_Cliente.basCliente

          objCliente = objNegCliente.fnConsultaUnico(Configuracao.Config.Empresa, CStr(p_objNFCE.Cliente))

          If objCliente Is Nothing Then
            ' The message tells a missing walk-in customer apart from a missing regular customer,
            ' since the sale's customer code may be the walk-in code itself.
            Throw New Exception(IIf(p_objNFCE.Cliente = Configuracao.Config.IN_ClienteAvulsoNFCE,
                   "Cliente avulso não cadastrado",
                   "Cliente não cadastrado"))
          End If
          objDocumento.Endereco = objCliente.Endereco
          objDocumento.Bairro = objCliente.Bairro
          objDocumento.Cidade = objCliente.Cidade
          objDocumento.Uf = objCliente.Uf
          objDocumento.Pais = objCliente.Pais
          objDocumento.Cep = objCliente.Cep
          objDocumento.Cxapostal = objCliente.Cxapostal
          objDocumento.Codcidade = objCliente.Codcidade
          objDocumento.Nomefc = objCliente.Razsocial

          objNegCliente = Nothing

        Else

          ' Even without a customer, the document needs a name and address, so the configured
          ' walk-in customer must exist or the emission aborts.
          objNegCliente = New sa_cad_Cliente.negCliente(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

          'Dados do cliente avulso
          Dim objCliente As sa_cad_Cliente.basCliente
          objCliente = objNegCliente.fnConsultaUnico(Configuracao.Config.Empresa, Configuracao.Config.IN_ClienteAvulsoNFCE)

          If objCliente Is Nothing Then
            Throw New Exception("Cliente avulso não cadastrado")
          End If

          objDocumento.Nomefc = objCliente.Razsocial
          objDocumento.Endereco = objCliente.Endereco
          objDocumento.Bairro = objCliente.Bairro
          objDocumento.Cidade = objCliente.Cidade
          objDocumento.Uf = objCliente.Uf
          objDocumento.Pais = objCliente.Pais
          objDocumento.Cep = objCliente.Cep
          objDocumento.Cxapostal = objCliente.Cxapostal
          objDocumento.Codcidade = objCliente.Codcidade
        End If
      Else

        ' An existing document, for example one created from an order, is reloaded with its items
        ' so it can be renumbered and re-taxed for the NFC-e.
        objDocumento = Me.objNegocioDocumento.fnConsultaDocumentoCompleto(Config.Empresa, p_objNFCE.Seqdoc)

        If objDocumento Is Nothing Then
          Throw New Exception("Dorcumento: " & p_objNFCE.Seqdoc & " não encontrado.")
        End If

        ' The sale keeps its own salesperson; the document's salesperson is used only when the
        ' sale has none.
        If p_objNFCE.Vendedor = 0 And objDocumento.Vendedor <> 0 Then
          p_objNFCE.Vendedor = objDocumento.Vendedor
        End If

        Dim objNegProduto = New sa_cad_Produto.negProduto(Configuracao.Config.Empresa, Config.Usuario)
        Dim objLstProdutos As List(Of sa_cad_Produto.basProduto)
        For Each objItens In objDocumento.Itens
          ' Item operation codes are rebuilt only when the movement type's Nfemiss is not "55".
          If objDocumento.TipoMovimento.Nfemiss.Trim() <> "55" Then

            ' The product's Natoper is preferred. With none found, the item's current code keeps
            ' everything after its first digit. A product Natoper of 102 gives 5102, and an item
            ' code 6102 without a product also gives 5102.
            objLstProdutos = objNegProduto.fnConsulta01(Configuracao.Config.Empresa, objItens.Codmat2)

            If objLstProdutos.Count > 0 Then
              objItens.Natoper = "5" & objLstProdutos.First.Natoper
            Else
              objItens.Natoper = "5" & CStr(objItens.Natoper).Substring(1)
            End If


            ' fnVerificaCFOP returning an empty description means the built code is unknown, so
            ' the fixed fallback 5102 is used.
            If globais.fnVerificaCFOP(objItens.Natoper) = "" Then
              objItens.Natoper = "5102"
            End If

          End If
          ' For documents coming from an order, an item with no final value takes its total, so
          ' the tax calculation has a base.
          If objDocumento.Numped <> 0 Then
            If objItens.Valorfinal = 0 Then
              objItens.Valorfinal = objItens.Valtotal
            End If

          End If
        Next

        ' When the header has no discount or surcharge, item-level values are cleared so they
        ' cannot disagree with the header totals.
        If objDocumento.Valdesc = 0 Then objDocumento.Itens.ForEach(Sub(n) n.Valdesc = 0)
        If objDocumento.Valacres = 0 Then objDocumento.Itens.ForEach(Sub(n) n.Valacresc = 0)

        ' The header operation code mirrors the first item. First throws if the document has no
        ' items.
        objDocumento.Natoper = objDocumento.Itens.First.Natoper

      End If
      'este filtro tem como objetivo realizar o cálculo dos impostos dos itens que possuem agrupamento
      'filtrando seu originar(pedido ou cupom)

      If blnPossuiAgrupamento = True Then

        ' Only the first item with an empty Codmat is removed. Exit For is required because
        ' changing the list inside For Each makes the next iteration throw.
        For Each objItem In objDocumento.Itens
          If objItem.Codmat = "" Then
            objDocumento.Itens.Remove(objItem)
            Exit For
          End If
        Next

        ' Both branches run the same tax calculation. The grouping flag only decides whether a
        ' blank-code item is dropped first.
        objDocumento = Me.objnegCalculo.fnCalculaImpostosDocumento(objDocumento)

      Else

        objDocumento = Me.objnegCalculo.fnCalculaImpostosDocumento(objDocumento)

      End If

      ' Read again from the document returned by the tax calculation, so header code and
      ' description follow the calculated items.
      objDocumento.Natoper = objDocumento.Itens.First.Natoper
      objDocumento.Nomenop = Globais.fnVerificaCFOP(objDocumento.Natoper)
      ' Reloads the movement type; First throws if the type code has no record.
      objDocumento.TipoMovimento = Me.objNegocioDocumento.NegTipoMovimento.fnConsulta01(Configuracao.Config.Empresa,
                                                                                       objDocumento.Tpmov).First

      ' OrElse stops before the numeric comparison, so an empty number string is never converted.
      ' Both empty and "0" count as not yet numbered.
      If objDocumento.Numnf.Trim = "" OrElse objDocumento.Numnf = 0.0 Then

        If Not p_objNFCE.Status = enm_StatusNFCE.RecebimentosDiversos Then

          Dim objNotaFiscal As sa_log_Documento.basHeaderNotaFiscal

          ' A movement type with an origin shares its origin's numbering sequence. Codorigem 0
          ' means it numbers on its own type.
          If objDocumento.TipoMovimento.Codorigem = 0 Then

            ' sbAtualizaHeader supplies the next note number and series for that movement type.
            objNotaFiscal = Me.objNegHeaderNotaFiscal.sbAtualizaHeader(Configuracao.Config.Empresa, objDocumento.Tpmov)

          Else
            objNotaFiscal = Me.objNegHeaderNotaFiscal.sbAtualizaHeader(Configuracao.Config.Empresa, objDocumento.TipoMovimento.Codorigem)

          End If

          objDocumento.Numnf = objNotaFiscal.Numnf
          objDocumento.Serienf = objNotaFiscal.Serienf
          ' The coupon number is set to the note number, so the number must be numeric or CInt
          ' throws.
          objDocumento.NumCupom = CInt(objNotaFiscal.Numnf)
          objDocumento.Numpdv = p_objNFCE.Numeropdv

          ' Items carry their own number and series, so they are kept in step with the header.
          For Each objItem In objDocumento.Itens
            objItem.Numnf = objDocumento.Numnf
            objItem.Serienf = objDocumento.Serienf
          Next

        End If

      End If

      If p_objNFCE.Seqdoc = 0 Then
        ' A new document is inserted here, and the returned sequence links the sale to it. The
        ' sale is then persisted again so that link is stored.
        p_objNFCE.Seqdoc = Me.objNegocioDocumento.fnInsereDoc(objDocumento, "NFCE")
        NegLog.sbGravaLog(Config.Usuario, "Log Documento gerado SEQ " & objDocumento.Seq, "log gerado depois da execução de zoleest.dll", "NFCE", "fnEmitirNFCE", False, 0)
        objDocumento.Seq = p_objNFCE.Seqdoc
        Me.fnPersistir(New basNFCE(p_objNFCE))

      Else
        ' An existing document is updated in place, header first and then each item.
        Me.objNegocioDocumento.sbPersistir(New sa_log_Documento.basDocumento(objDocumento))
        For Each objItem In objDocumento.Itens
          Me.objNegocioDocumento.NegItens.sbPersistir(objItem)
        Next

      End If

      ' The sale records the final note number and series, whether newly assigned or already
      ' present.
      p_objNFCE.Numnfce = objDocumento.Numnf
      p_objNFCE.Serienfce = objDocumento.Serienf

      ' Everything from here on needs a stored document. With Seqdoc still 0, the method returns
      ' the empty skeleton.
      If p_objNFCE.Seqdoc > 0 Then

        If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
          p_objNFCE.Status = enm_StatusNFCE.Envio
        End If

        ' Stores the Envio stage before sending, so an interrupted send leaves the sale marked as
        ' sent but unresolved.
        Me.fnPersistir(New basNFCE(p_objNFCE))

        ' Credits are built from the sale's payments.
        objDocumento.Creditos = Me.fnCriaTBCRE(p_objNFCE)

        ' Totdup counts only credits with a nonzero installment number. Credits with Numparc 0, 1
        ' and 2 give Totdup 2.
        objDocumento.Totdup = objDocumento.Creditos.FindAll(Function(c) c.Numparc <> 0).Count
        'cria nota fiscal
        objDocumento.NotaFiscal = New sa_log_Documento.basNotaFiscalDocumento With {.Empresa = objDocumento.Empresa, .Seq = objDocumento.Seq,
                 .Tpmov = objDocumento.Tpmov, .Serienf = objDocumento.Serienf, .Numnf = objDocumento.Numnf, .Dtemissao = objDocumento.Dtemdoc,
                 .Codfc = objDocumento.Codfc, .Natoper = objDocumento.Natoper, .Nomenop = objDocumento.Nomenop, .Localicms = objDocumento.Localicms,
                 .Valicms = objDocumento.Valicms, .Baseicms = objDocumento.Baseicms, .Aliqicms = 0, .Valicmssub = objDocumento.Valicmssub, .Baseicmssub = objDocumento.Baseicmssub,
                 .Aliqicmssub = 0, .Baseisento = objDocumento.Valtotprod - objDocumento.Baseicms, .Valipi = objDocumento.Valipi, .Baseipi = objDocumento.Baseipi,
                 .Aliqipi = 0, .Valiss = objDocumento.Valiss, .Baseiss = 0, .Aliqiss = 0, .Valdesc = objDocumento.Valdesc,
                 .Valacresc = objDocumento.Valacres, .Valprod = objDocumento.Valtotprod, .Valseguro = objDocumento.Valseguro, .Valfrete = objDocumento.Valfrete,
                 .Valnota = objDocumento.Valtotnota, .Status = 0, .Dtcanc = "", .Valdespacess = objDocumento.Valdespacess, .Impimposto = objDocumento.Impimposto,
                 .Imppis = objDocumento.Imppis, .Impcofins = objDocumento.Impcofins, .Valdesczona = objDocumento.Valdesczona}

        'cria status da nota fiscal
        objDocumento.StatusNotaFiscal = New sa_log_Documento.basStatusNotaFiscal With {.Empresa = objDocumento.Empresa,
                                                                               .Tpmov = objDocumento.Tpmov,
                                                                               .Tmhnf = objDocumento.Tpmov,
                                                                               .Numnf = objDocumento.Numnf,
                                                                               .Serienf = objDocumento.Serienf,
                                                                               .Numsl = "", .Serselo = "",
                                                                               .Valornf = objDocumento.Valtotnota,
                                                                               .Dtproc = objDocumento.Dtemdoc, .Numdoc = objDocumento.Seq,
                                                                               .Primitem = 1,
                                                                               .Ultitem = objDocumento.Itens.Count,
                                                                               .Qtditens = objDocumento.Itens.Count,
                                                                               .Tamdescr = 0, .Status = 0, .Dtinc = objDocumento.Dtatdoc,
                                                                               .Hrinc = objDocumento.Hratdoc, .Dtatu = objDocumento.Dtatdoc,
                                                                               .Hratu = objDocumento.Hratdoc}
        ' Only the note header record is persisted here.
        Me.objNegocioDocumento.NegNotaFiscal.sbPersistir(objDocumento.NotaFiscal)



        'negocio caixa
        objCaixa = objNegCaixa.fnConsulta01(Config.Empresa, p_objNFCE.Id_caixa, p_objNFCE.Numeropdv)

        ' Keeps only change (Troco) transactions of this cashier session and PDV, rebuilding each
        ' as basCaixa from its XML. The first one's value becomes dblTroco, or 0 if there is none.
        Me.objCaixa = (From caixa In objCaixa
                               Where (caixa.Tipotransacao = enmTipoTransacao.Troco)
                               Select New basCaixa(caixa.fnToXml)
                               ).ToList
        If Me.objCaixa.Count > 0 Then
          dblTroco = Me.objCaixa.First.Valortransacao
        Else
          dblTroco = 0
        End If

        If p_objNFCE.Status <> enm_StatusNFCE.RecebimentosDiversos Then
          ' Contingency mode is chosen when the sale's contingencia flag is exactly "SIM"; any
          ' other value sends in normal mode.
          xmlRetorno = Me.fnEnviaEmissao(objDocumento, IIf(p_objNFCE.contingencia = "SIM", True, False), IIf(p_objNFCE.contingencia = "SIM", EnumModoEletronicoCertificado.Contigencia, EnumModoEletronicoCertificado.Normal), p_objNFCE, p_strObservacaoAdicional)
        End If

        ' The grouping flag is class state, so it is cleared after each emission to keep it from
        ' affecting the next one.
        blnPossuiAgrupamento = False


        ' "00" is the success path: the authorized XML is stored, the sale is finished and
        ' printing and financials run. "11" leaves the sale at Envio. Any other code is an error,
        ' except for RecebimentosDiversos sales.
        If xmlRetorno.<RETORNO>.<SITUACAO>.Value = "00" Then

          Dim objXmlNFE As New sa_log_Documento.basXmlNFE

          objXmlNFE.Empresa = Configuracao.Config.Empresa
          ' The access key is read through nfeProc/protNFe/infProt/chNFe. If any element is
          ' missing, the resulting exception goes to the outer Catch, after the note header was
          ' already stored.
          objXmlNFE.Chvnfe = xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.First.
                         Element(GetXmlNamespace(xnsproc) + "nfeProc").Element(GetXmlNamespace(xnsproc) + "protNFe").Element(GetXmlNamespace(xnsproc) + "infProt").Element(GetXmlNamespace(xnsproc) + "chNFe").Value
          ' The NF-e XML record takes the sale's NFC-e number as its Numped.
          objXmlNFE.Numped = p_objNFCE.Numnfce
          objXmlNFE.Seq = objDocumento.Seq
          objXmlNFE.Numnf = objDocumento.Numnf
          objXmlNFE.Serienf = objDocumento.Serienf
          ' Stores only the content of XMLNFE, without the RETORNO wrapper.
          objXmlNFE.Xmlnfe = New XDocument(xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.First.Elements)
          objXmlNFE.Status = 0
          objXmlNFE.Tpmov = objDocumento.Tpmov
          objXmlNFE.Tipofc = objDocumento.Tipofc
          objXmlNFE.Codfc = objDocumento.Codfc
          objXmlNFE.Datainclusao = globais.fnConverterData(Now)
          objXmlNFE.Horainclusao = globais.fnConverterHora(Now)
          objXmlNFE.Usuario = Configuracao.Config.Usuario
          Me.objNegocioDocumento.NegXmlNFE.sbPersistir(objXmlNFE)


          ' The caller's operation text, not the send mode, decides which final status an
          ' authorized sale gets.
          If p_strOperacao = "Contingência" Then
            p_objNFCE.Status = enm_StatusNFCE.Contingencia
          Else
            p_objNFCE.Status = enm_StatusNFCE.Ok
          End If

          p_objNFCE.Chavenfce = xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.First.
                 Element(GetXmlNamespace(xnsproc) + "nfeProc").Element(GetXmlNamespace(xnsproc) + "protNFe").Element(GetXmlNamespace(xnsproc) + "infProt").Element(GetXmlNamespace(xnsproc) + "chNFe").Value
          p_objNFCE.Data = globais.fnConverterData(Now)
          p_objNFCE.Hora = globais.fnConverterHora(Now)
          p_objNFCE.Tipomovimento = objDocumento.Tpmov
          p_objNFCE.Mensagem = ""
          ' The sale is persisted with its key, timestamp and a cleared message before the
          ' document status changes, so it is marked done even if later steps fail.
          Me.fnPersistir(p_objNFCE)


          Me.objNegocioDocumento.sbPersistir(New sa_log_Documento.basDocumento(objDocumento))
          ' Marks the document with status "G" and its accessory records with "1" once
          ' authorization succeeds.
          Me.objNegocioDocumento.sbAtualizarStatus(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, "G")
          Me.objNegocioDocumento.sbAtualizarStatusAcessorios(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, 0, "1")

          Dim strDataHora As String
          Dim imgLogotipo As Image

          If p_blnImprimir = True Then

            strDataHora = (globais.fnFormatarData(Now()) + " " + globais.fnFormatarHora(Now()))

            ' A configured logo file is used only if the path is non-blank and the file exists;
            ' otherwise the built-in resource logo is used.
            If Not p_strLogotipo.Trim = "" AndAlso File.Exists(p_strLogotipo) Then

              imgLogotipo = New Bitmap(p_strLogotipo)

            Else
              imgLogotipo = My.Resources.Logotipo

            End If

            Try


              ' Repeats the change lookup inside the print block, so dblTroco is current for
              ' printing and any failure there is reported as a print error.
              objCaixa = objNegCaixa.fnConsulta01(Configuracao.Config.Empresa, p_objNFCE.Id_caixa, p_objNFCE.Numeropdv)

              Me.objCaixa = (From caixa In objCaixa
                                     Where (caixa.Tipotransacao = enmTipoTransacao.Troco)
                                     Select New basCaixa(caixa.fnToXml)
                                     ).ToList

              If Me.objCaixa.Count > 0 Then
                dblTroco = Me.objCaixa.First.Valortransacao
              Else
                dblTroco = 0
              End If


              ' A salesperson code with no record prints an empty name instead of failing.
              objListaVendedor = objNegVendedor.fnConsulta01(Configuracao.Config.Empresa, p_objNFCE.Vendedor)

              If objListaVendedor.Count > 0 Then
                strNomeVendedor = objListaVendedor.First.Nome
              Else
                strNomeVendedor = ""
              End If


              ' Movement types without the NFE flag print the NFC-e layout with the print options.
              ' NFE types close the waiting message and print the NF-e layout with the document
              ' sequence.
              If objDocumento.TipoMovimento.NFE = False Then
                Me.sbImprimir(New XDocument(xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.First.Elements),
                              p_blnCompleta, False, False, "",
                            p_strMensagem, strDataHora, imgLogotipo, strNomeVendedor)


              Else

                MostraMsg.sbFinalizaMsgAguarde()
                Me.sbImprimirNFE(New XDocument(xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.First.Elements), imgLogotipo, objDocumento.Seq)

              End If

            Catch ex As Exception
              ' A print failure does not undo the authorization. It only changes the situation to
              ' "23" with a message and logs the exception, so the caller can tell that the note
              ' is valid but printing failed.
              xmlRetorno.<RETORNO>.<SITUACAO>.Value = "23"
              xmlRetorno.<RETORNO>.<MENSAGEM>.Value = "NFE emitida porém com erro na impressão. favor verificar o LOG"
              p_objNFCE.Mensagem = xmlRetorno.<RETORNO>.<STATUS>.Value & " - " & xmlRetorno.<RETORNO>.<MENSAGEM>.Value
              NegLog.sbGravaLog(Config.Usuario, ex)
            End Try

            Try
              ' Payment receipts print in their own Try, so a failure here does not hide a
              ' successful note print, and the reverse.
              sbImprimeComprovantes(p_objNFCE.Impressoes, p_objNFCE.Numeropdv, imgLogotipo, False, p_objNFCE)
            Catch ex As Exception
              xmlRetorno.<RETORNO>.<SITUACAO>.Value = "23"
              xmlRetorno.<RETORNO>.<MENSAGEM>.Value = "NFE emitida porém com erro na impressão dos comprovantes. favor verificar o LOG"
              p_objNFCE.Mensagem = xmlRetorno.<RETORNO>.<STATUS>.Value & " - " & xmlRetorno.<RETORNO>.<MENSAGEM>.Value
              NegLog.sbGravaLog(Config.Usuario, ex)
            End Try

            ' The logo is disposed after both print attempts, whether or not either failed.
            imgLogotipo.Dispose()

          End If
          'executa o financeiro, caso dê erro no financeiro não pode dar erro na nfc-e
          Try
            ' The document is reloaded before generating financials, so that step works from the
            ' persisted state, including the status updates just written.
            objDocumento = Me.objNegocioDocumento.fnConsultaDocumentoCompleto(objDocumento.Empresa, objDocumento.Seq)

            Using negFin As New sa_fin_Financeiro.negFinanceiro(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
              negFin.sbGeraFinanceiro(objDocumento)
            End Using
          Catch ex As Exception
            xmlRetorno.<RETORNO>.<SITUACAO>.Value = "23"
            ' Appends to the existing message instead of replacing it, so an earlier print warning
            ' is kept next to the financial one.
            xmlRetorno.<RETORNO>.<MENSAGEM>.Value = xmlRetorno.<RETORNO>.<MENSAGEM>.Value & vbNewLine & "Nota finalizada porém com erro no financeiro faver verificar log."
            NegLog.sbGravaLog(Config.Usuario, ex)
          End Try


        ElseIf xmlRetorno.<RETORNO>.<SITUACAO>.Value = "11" Then

          ' Situation "11" keeps the sale at Envio with the returned message and a fresh
          ' timestamp, leaving it to be resolved later.
          p_objNFCE.Status = enm_StatusNFCE.Envio
          p_objNFCE.Mensagem = xmlRetorno.<RETORNO>.<SITUACAO>.Value & " - " & xmlRetorno.<RETORNO>.<MENSAGEM>.Value
          p_objNFCE.Data = globais.fnConverterData(Now)
          p_objNFCE.Hora = globais.fnConverterHora(Now)
          Me.fnPersistir(p_objNFCE)

        Else

          ' RecebimentosDiversos sales reach this branch because no send happened and SITUACAO is
          ' still empty. They are treated as completed and not as errors.
          If p_objNFCE.Status = enm_StatusNFCE.RecebimentosDiversos Then

            Dim objNFCEImpressoes As New List(Of sa_pdv_Recebimento.basNFCEImpressoes)
            Dim objNegRecebimentosDiversos As New sa_pdv_Recebimento.negRecebimentosDiversos(Config.Empresa, Config.Usuario)
            Dim objRecebimentosDiversos As New List(Of sa_pdv_Recebimento.basRecebimentosDiversos)

            ' Builds a single receipt record awaiting print. All following lines are added to this
            ' one record, so First and Last point to the same entry.
            objNFCEImpressoes.Add(New sa_pdv_Recebimento.basNFCEImpressoes With {.Empresa = Config.Empresa, .Id_nfce = p_objNFCE.Id, .Numeropdv = p_objNFCE.Numeropdv,
                             .Status = sa_pdv_Recebimento.enm_StatusNFCEImpressao.AguadarImpressao, .Tipo = "Recebimentos Diversos"})

            objRecebimentosDiversos = objNegRecebimentosDiversos.fnConsulta01(Config.Empresa, p_objNFCE.Id, p_objNFCE.Numeropdv)

            ' The receipt starts with the sale total, followed by each received document and its
            ' value.
            objNFCEImpressoes.First.Dados.Add("Valor Total: R$ " & globais.fnFormataValorMonetario(p_objNFCE.Valortotal, False, False))

            For Each objRecebimentoDiverso In objRecebimentosDiversos

              objNFCEImpressoes.Last.Dados.Add("Documento: " & objRecebimentoDiverso.Numdocumento)
              objNFCEImpressoes.Last.Dados.Add("Valor: " & globais.fnFormataValorMonetario(objRecebimentoDiverso.Valor, True, False))

            Next

            For Each objXMLCredito In objDocumento.Creditos

              ' Payment type comes from TpPagRec in each credit's coupon XML. The trimmed text is
              ' compared numerically against the cases, and codes without a case add no line.
              If objXMLCredito.Xmlcupom.Elements("XmlCupom").Elements("TpPagRec").Value IsNot Nothing Then  'codigos da tags do XMLPAGAMENTO

                Select Case objXMLCredito.Xmlcupom.Elements("XmlCupom").Elements("TpPagRec").Value.Trim

                  Case 5 'dinheiro

                    If objXMLCredito.Numparc <> 0 Then
                      objNFCEImpressoes.Last.Dados.Add("Tipo de Pagamento: " & "Dinheiro")
                    End If

                  Case 6, 7 ' cheque

                    If objXMLCredito.Numparc <> 0 Then
                      objNFCEImpressoes.Last.Dados.Add("Tipo de Pagamento: " & "Cheque")
                    End If

                  Case 8 ' cartão

                    ' An empty financing type means debit card, whatever the installment number.
                    ' Otherwise installment 0 means credit card, and financing type "A" with
                    ' installments means administrator credit. Any other value adds nothing.
                    If objXMLCredito.Xmlcupom.Elements("XmlCupom").Elements("Cartao").Elements("CupomCartao").Elements("TipoFianciamento").Value.Trim = "" Then

                      objNFCEImpressoes.Last.Dados.Add("Tipo de Pagamento: " & "Cartao de Debito")

                    Else

                      If objXMLCredito.Numparc = 0 Then

                        objNFCEImpressoes.Last.Dados.Add("Tipo de Pagamento: " & "Cartao de Credito")

                      ElseIf objXMLCredito.Xmlcupom.Elements("XmlCupom").Elements("Cartao").Elements("CupomCartao").Elements("TipoFianciamento").Value.Trim = "A" Then

                        objNFCEImpressoes.Last.Dados.Add("Tipo de Pagamento: " & "Credito Administradora")

                      End If

                    End If
                  Case 9 ' ticket

                    If objXMLCredito.Numparc <> 0 Then
                      objNFCEImpressoes.Last.Dados.Add("Tipo de Pagamento: " & "Ticket")
                    End If

                  Case 13 ' troca

                    If objXMLCredito.Numparc <> 0 Then
                      objNFCEImpressoes.Last.Dados.Add("Tipo de Pagamento: " & "Troca")
                    End If

                End Select

              End If

            Next

            ' Receipt printing here is not wrapped in its own Try, so a print failure goes to the
            ' outer Catch before the status updates below.
            Call sbImprimeComprovantes(objNFCEImpressoes, p_objNFCE.Numeropdv, "", False, p_objNFCE)

            ' Forces the success code so the caller treats the receipt operation as completed.
            xmlRetorno.<RETORNO>.<SITUACAO>.Value = "00"
            Me.objNegocioDocumento.sbAtualizarStatus(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, "G")
            Me.objNegocioDocumento.sbAtualizarStatusAcessorios(Config.Empresa, p_objNFCE.Seqdoc, 0, "1")

            Try


              ' Financials are generated from the document in memory, without reloading. A failure
              ' only sets situation "23" and logs the exception.
              Using negFin As New sa_fin_Financeiro.negFinanceiro(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                negFin.sbGeraFinanceiro(objDocumento)
              End Using
            Catch ex As Exception
              xmlRetorno.<RETORNO>.<SITUACAO>.Value = "23"
              xmlRetorno.<RETORNO>.<MENSAGEM>.Value = "Nota finalizada porém com erro no financeiro faver verificar log."
              NegLog.sbGravaLog(Config.Usuario, ex)
            End Try

          Else
            ' Error path for a rejected or failed send.
            NegLog.sbGravaLog(Config.Usuario, "Log de erro no envio da NFCE " & objDocumento.Seq, "log gerado antes da atualização de TBDOCNE",
                       "NFCE", "fnEmitirNFCE", False, 0)

            ' The electronic note record is updated only if the document already has one. It gets
            ' status 13, the returned status and message, and the current date and time.
            If Not objDocumento.NotaFiscalEletronica Is Nothing Then
              objDocumento.NotaFiscalEletronica.Sttrnfe = 13
              objDocumento.NotaFiscalEletronica.Sttrerro = xmlRetorno.<RETORNO>.<STATUS>.Value
              objDocumento.NotaFiscalEletronica.Msgerro = xmlRetorno.<RETORNO>.<MENSAGEM>.Value
              objDocumento.NotaFiscalEletronica.Datanfe = globais.fnConverterData(Now)
              objDocumento.NotaFiscalEletronica.Horanfe = globais.fnConverterHora(Now)
              Me.objNegocioDocumento.NegNotaEletronicaFiscal.sbPersistir(objDocumento.NotaFiscalEletronica)
            End If

            ' The sale is marked Erro with the returned message and a fresh timestamp, so it can
            ' be found and handled again.
            p_objNFCE.Status = enm_StatusNFCE.Erro
            p_objNFCE.Mensagem = xmlRetorno.<RETORNO>.<STATUS>.Value & " - " & xmlRetorno.<RETORNO>.<MENSAGEM>.Value
            p_objNFCE.Data = globais.fnConverterData(Now)
            p_objNFCE.Hora = globais.fnConverterHora(Now)

            Try
              ' The key is read first from a receipt-query reply (retConsReciNFe) and then from a
              ' direct send reply (retEnviNFe). If neither path exists, the exception skips the
              ' persist below and goes to the outer Catch.
              p_objNFCE.Chavenfce = xmlRetorno.<RETORNO>.<DADOS>.<RETORNOSEFAZ>.First.
                         Element(GetXmlNamespace(xnsproc) + "retConsReciNFe").Element(GetXmlNamespace(xnsproc) + "protNFe").
                         Element(GetXmlNamespace(xnsproc) + "infProt").Element(GetXmlNamespace(xnsproc) + "chNFe").Value
            Catch ex As Exception
              p_objNFCE.Chavenfce = xmlRetorno.<RETORNO>.<DADOS>.<RETORNOSEFAZ>.First.
                         Element(GetXmlNamespace(xnsproc) + "retEnviNFe").Element(GetXmlNamespace(xnsproc) + "protNFe").
                         Element(GetXmlNamespace(xnsproc) + "infProt").Element(GetXmlNamespace(xnsproc) + "chNFe").Value
            End Try


            ' Stores the error state together with the key, so the rejected sale can still be
            ' identified.
            Me.fnPersistir(p_objNFCE)

          End If

        End If

      End If


      ' The caller decides from SITUACAO and MENSAGEM: "00" success, "11" pending, "23" valid note
      ' with a follow-up failure, and any other value an error.
      Return xmlRetorno

    Catch ex As Exception
      ' Any failure in the steps above propagates to the caller, after whatever was already
      ' persisted.
      Throw ex
    End Try

  End Function

End Class
