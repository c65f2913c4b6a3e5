' Reconciles NF-e invoice XML against purchase orders and records an invoice as a new purchase
' order. fnVerificaEmpresa checks that the invoice recipient is the configured company.
' fnBuscaPedidos loads the company's orders with their items, and fnCondensarItens merges invoice
' items by material code. fnCalculaConciliacao then consumes received quantities against order
' lines, and fnRecalculaPedidos rebuilds the order totals from what remains. fnCriaPedidoDeCompra
' copies the chosen associations onto the items, numbers and inserts the order, releases it
' through a late-bound COM component, and stores the XML record. All database access goes through
' repositories scoped by Configuracao.Config.Empresa.
Imports XmlNFe.RepositorioXML
Imports sa_glo_FuncoesGlobais.FuncoesGlobais
Imports BancoDados.TiposBase
Imports PedidoCompra
Imports sa_cad_fornecedor.Fornecedor
Imports sa_cad_Produto.Produto
Imports sa_cad_Empresa.Empresa
Imports sa_glo_Componentes.ControleComponentes
Imports sa_seg_Seguranca
Imports sa_cad_TipoMovimento
Imports sa_glo_Browser
Imports Impressao.clsImpressao
Imports Calculo
Imports System.Xml
Imports Newtonsoft.Json

Partial Public Class NegXmlNfe
    ''' <summary>
    ''' Returns True only when the trimmed recipient document (CNPJ, or CPF when CNPJ is absent)
    ''' equals the trimmed company CNPJ from the repository. Validation runs first, so an input it
    ''' rejects never reaches the comparison.
    ''' </summary>
    Public Function fnVerificaEmpresa(ByVal p_EntradaXml As XDocument) As Boolean
        Try
            Dim blnRetorno As Boolean = False
            Dim strCNPJEMpresa As String = RepositorioXMLNFe.fnBuscaCNPJEmpresa
            Dim strXML As String

            NegValidarXmlNfe.sbValidarXmlEntrada(p_EntradaXml, blnXmlOnline)

            ' Removing the default namespace declaration puts the elements in the empty namespace,
            ' so the unqualified XML axis properties below (doc.<nfeProc> and so on) can match
            ' them. Without this step every lookup would return an empty sequence.
            strXML = p_EntradaXml.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", "")
            Dim doc As XDocument
            Dim strCnpjCpF As String
            doc = XDocument.Parse(strXML)

            ' Value on an axis returns Nothing when no matching element exists. This rejects any
            ' document whose root element is not nfeProc.
            If doc.<nfeProc>.Value Is Nothing Then
                Throw New Exception("xml sem a tag <nfeProc>")
            End If

            ' CNPJ takes precedence over CPF. If dest has neither tag, the CPF Value is Nothing
            ' and the ToString call throws, which the catch rethrows.
            If doc.<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value IsNot Nothing Then
                strCnpjCpF = doc.<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value.ToString.Trim
            Else
                strCnpjCpF = doc.<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value.ToString.Trim
            End If

            If strCNPJEMpresa.Trim = strCnpjCpF.Trim Then
                blnRetorno = True
            End If
            Return blnRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Searches only by equivalent code, with the four other filters blank, and returns the first
    ''' candidate. A Nothing result becomes an exception whose message includes the code searched
    ''' for.
    ''' </summary>
    Public Function fnBuscaProduto(ByVal p_CodigoEquiv As String) As clsItemAssociado
        Try
            Dim ItensEncontrados() As clsItemAssociado
            ItensEncontrados = RepositorioXMLNFe.fnBuscaProdutos(p_CodigoEquiv, "", "", "", "")
            If ItensEncontrados Is Nothing Then
                Throw New Exception("Produto não encontrado: " & p_CodigoEquiv)
            End If
            Return ItensEncontrados(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Itens and Associacoes are parallel arrays: entry i of Associacoes decides the product and
    ''' CSTs for item i. On success it returns "order number,sequence". Any failure after numbering
    ''' tries to cancel that number and then rethrows.
    ''' </summary>
    Public Function fnCriaPedidoDeCompra(ByVal p_PedidoCompra As clsPedidoCompra, ByVal p_intNumPedOrigem As Integer, ByVal p_xmlConciliacao As XDocument) As String
        Dim strRetorno, strMensagemErroImp As String
        Dim intIndexItens As Integer
        Dim strNumPed As String = ""
        Dim PedidoImp As clsPedidoCompra
        Try
            strNumPed = ""
            strMensagemErroImp = ""

            PedidoImp = p_PedidoCompra

            'Atribuições adicionais no PedidoImp
            For intIndexItens = 0 To PedidoImp.Itens.Length - 1
                ' ItemSelecionado is an index into ItensPossiveis. The selected candidate supplies
                ' the description, both codes, the unit and, further down, the group of this item.
                PedidoImp.Itens(intIndexItens).Dscmat = PedidoImp.Associacoes(intIndexItens).ItensPossiveis(PedidoImp.Associacoes(intIndexItens).ItemSelecionado).Descricao
                PedidoImp.Itens(intIndexItens).Codmat = PedidoImp.Associacoes(intIndexItens).ItensPossiveis(PedidoImp.Associacoes(intIndexItens).ItemSelecionado).Codigo
                PedidoImp.Itens(intIndexItens).Codmat2 = PedidoImp.Associacoes(intIndexItens).ItensPossiveis(PedidoImp.Associacoes(intIndexItens).ItemSelecionado).CodigoMaterial
                PedidoImp.Itens(intIndexItens).Undmat = PedidoImp.Associacoes(intIndexItens).ItensPossiveis(PedidoImp.Associacoes(intIndexItens).ItemSelecionado).Unidade
                'sb Natop
                PedidoImp.Itens(intIndexItens).Natoper = PedidoImp.Itens(0).Natoper
                'sb Pis
                If Not PedidoImp.Associacoes(intIndexItens).PISProduto Then
                    ' The association's chosen PIS CST replaces the item's only when PISProduto is
                    ' False. Otherwise the item keeps the CST it already carried.
                    PedidoImp.Itens(intIndexItens).CSTPis = PedidoImp.Associacoes(intIndexItens).CSTsPISPossiveis(PedidoImp.Associacoes(intIndexItens).CSTPISSelecionado).Trim
                End If
                'sb Cofins
                If Not PedidoImp.Associacoes(intIndexItens).COFINSProduto Then
                    PedidoImp.Itens(intIndexItens).CSTCofins = PedidoImp.Associacoes(intIndexItens).CSTsCofinsPossiveis(PedidoImp.Associacoes(intIndexItens).CSTCofinsSelecionado).Trim
                End If
                'sb Grupo
                PedidoImp.Itens(intIndexItens).Grpmat = PedidoImp.Associacoes(intIndexItens).ItensPossiveis(PedidoImp.Associacoes(intIndexItens).ItemSelecionado).Grupo.Trim

                'Verificar CST Pis Zerar todos valores se necessário
                If Not (PedidoImp.Itens(intIndexItens).CSTPis = "01" Or PedidoImp.Itens(intIndexItens).CSTPis = "02" Or PedidoImp.Itens(intIndexItens).CSTPis = "03" Or
                    PedidoImp.Itens(intIndexItens).CSTPis = "49" Or PedidoImp.Itens(intIndexItens).CSTPis = "50" Or PedidoImp.Itens(intIndexItens).CSTPis = "51" Or PedidoImp.Itens(intIndexItens).CSTPis = "52" Or
                    PedidoImp.Itens(intIndexItens).CSTPis = "53" Or PedidoImp.Itens(intIndexItens).CSTPis = "54" Or PedidoImp.Itens(intIndexItens).CSTPis = "55" Or PedidoImp.Itens(intIndexItens).CSTPis = "56" Or
                    PedidoImp.Itens(intIndexItens).CSTPis = "60" Or PedidoImp.Itens(intIndexItens).CSTPis = "61" Or PedidoImp.Itens(intIndexItens).CSTPis = "62" Or PedidoImp.Itens(intIndexItens).CSTPis = "63" Or
                    PedidoImp.Itens(intIndexItens).CSTPis = "64" Or PedidoImp.Itens(intIndexItens).CSTPis = "65" Or PedidoImp.Itens(intIndexItens).CSTPis = "66" Or PedidoImp.Itens(intIndexItens).CSTPis = "67" Or
                    PedidoImp.Itens(intIndexItens).CSTPis = "98" Or PedidoImp.Itens(intIndexItens).CSTPis = "99") Then
                    ' Only the CSTs listed above keep their PIS values. For any other code, for
                    ' example "06" or a blank CST, the base, rate, value and both substitution
                    ' fields become zero. The comparison is an exact string match.
                    PedidoImp.Itens(intIndexItens).BasePis = 0
                    PedidoImp.Itens(intIndexItens).AliquotaPis = 0
                    PedidoImp.Itens(intIndexItens).ValPis = 0
                    PedidoImp.Itens(intIndexItens).ValSubPis = 0
                    PedidoImp.Itens(intIndexItens).BaseSubPis = 0
                End If

                'Verificar CST Cofins Zerar todos valores se necessário
                If Not (PedidoImp.Itens(intIndexItens).CSTCofins = "01" Or PedidoImp.Itens(intIndexItens).CSTCofins = "02" Or PedidoImp.Itens(intIndexItens).CSTCofins = "03" Or
                    PedidoImp.Itens(intIndexItens).CSTCofins = "49" Or PedidoImp.Itens(intIndexItens).CSTCofins = "50" Or PedidoImp.Itens(intIndexItens).CSTCofins = "51" Or PedidoImp.Itens(intIndexItens).CSTCofins = "52" Or
                    PedidoImp.Itens(intIndexItens).CSTCofins = "53" Or PedidoImp.Itens(intIndexItens).CSTCofins = "54" Or PedidoImp.Itens(intIndexItens).CSTCofins = "55" Or PedidoImp.Itens(intIndexItens).CSTCofins = "56" Or
                    PedidoImp.Itens(intIndexItens).CSTCofins = "60" Or PedidoImp.Itens(intIndexItens).CSTCofins = "61" Or PedidoImp.Itens(intIndexItens).CSTCofins = "62" Or PedidoImp.Itens(intIndexItens).CSTCofins = "63" Or
                    PedidoImp.Itens(intIndexItens).CSTCofins = "64" Or PedidoImp.Itens(intIndexItens).CSTCofins = "65" Or PedidoImp.Itens(intIndexItens).CSTCofins = "66" Or PedidoImp.Itens(intIndexItens).CSTCofins = "67" Or
                    PedidoImp.Itens(intIndexItens).CSTCofins = "98" Or PedidoImp.Itens(intIndexItens).CSTCofins = "99") Then
                    ' Same rule as for PIS, applied to the five COFINS fields according to
                    ' CSTCofins.
                    PedidoImp.Itens(intIndexItens).BaseCofins = 0
                    PedidoImp.Itens(intIndexItens).AliquotaCofins = 0
                    PedidoImp.Itens(intIndexItens).ValCofins = 0
                    PedidoImp.Itens(intIndexItens).ValSubCofins = 0
                    PedidoImp.Itens(intIndexItens).BaseSubCofins = 0
                End If
            Next
            'Criação do Pedido no banco de dados
            PedidoImp.Pedido.Natoper = PedidoImp.Itens(0).Natoper
            ' The new number is the company's last order number plus one, or 1 when the company
            ' has no orders. For example, a last Numped of "1532" gives "1533". Numped must be
            ' numeric text for CDbl to succeed.
            Dim PecTemp As PedidoCompra.clsPec = RepositorioPec.fnConsultaUltimo(Configuracao.Config.Empresa)
            Dim strUltimoNum As String
            If Not PecTemp Is Nothing Then
                strUltimoNum = PecTemp.Numped
            Else
                strUltimoNum = CStr(0)
            End If

            strNumPed = CStr(CDbl(strUltimoNum) + 1)
            PedidoImp.Pedido.Numped = strNumPed
            PedidoImp.Pedido.Numcomp = strNumPed
            PedidoImp.Pedido.Origemped = p_intNumPedOrigem
            ' Date is stored as an eight-digit year-month-day string and time as a six-digit
            ' hour-minute-second string. The XML record below reuses the same stamps.
            PedidoImp.Pedido.Dtatual = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
            PedidoImp.Pedido.Hratual = Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00")
            PedidoImp.XmlNfe.Datainclusao = PedidoImp.Pedido.Dtatual
            PedidoImp.XmlNfe.Horainclusao = PedidoImp.Pedido.Hratual
            ' The header is inserted first. Each item and each installment row then receives the
            ' same number, converted to Integer, before its own insert.
            RepositorioPec.sbInserir(PedidoImp.Pedido)
            For intIndexItens = 0 To PedidoImp.Itens.Length - 1
                PedidoImp.Itens(intIndexItens).Numped = CInt(strNumPed)
                RepositorioPecIt.sbInserir(PedidoImp.Itens(intIndexItens))
            Next
            ' Duplicatas and DuplicatasDt are read through Length, so both must be arrays; an
            ' empty array simply inserts nothing.
            For intIndexItens = 0 To PedidoImp.Duplicatas.Length - 1
                PedidoImp.Duplicatas(intIndexItens).NumPed = CInt(strNumPed)
                RepositorioXMLNFe.sbInsereDuplicata(PedidoImp.Duplicatas(intIndexItens))
            Next
            For intIndexItens = 0 To PedidoImp.DuplicatasDt.Length - 1
                PedidoImp.DuplicatasDt(intIndexItens).Numped = CInt(strNumPed)
                RepositorioXMLNFe.sbInsereDuplicataDt(PedidoImp.DuplicatasDt(intIndexItens))
            Next
            'Inicio Carregar Classe Doc.Geral Não implementa os debitos virtuais
            strRetorno = fnGerarDoc(PedidoImp)
            ' The result's first two characters are a status code. "99" aborts with the whole
            ' string as the message, and the catch then cancels the number. Otherwise, skipping
            ' the code and one separator character leaves the sequence, so "00-123" yields "123".
            If strRetorno.Substring(0, 2) = "99" Then
                Throw New Exception(strRetorno)
            End If
            strRetorno = strRetorno.Substring(3)

            PedidoImp.XmlNfe.Numped = strNumPed
            PedidoImp.XmlNfe.Seq = strRetorno
            PedidoImp.XmlNfe.Tpmov = PedidoImp.Pedido.Tpmov
            ' The XML record is linked to both the new order number and the returned sequence,
            ' stored with Status "0", and carries the reconciliation document passed in.
            PedidoImp.XmlNfe.Status = "0"
            PedidoImp.XmlNfe.Conciliacao = p_xmlConciliacao
            RepositorioXMLNFe.sbInsereXmlNfe(PedidoImp.XmlNfe)

            strMensagemErroImp = strNumPed & "," & strRetorno
            Return strMensagemErroImp
        Catch ex As Exception
            ' strNumPed is set once the new number is computed. Any failure after that point
            ' asks the repository to cancel that number, even if the header insert had not run
            ' yet.
            If strNumPed <> "" Then
                ' sbCancelaPedido swallows its own errors, so the exception rethrown below is
                ' always the one that caused this failure.
                sbCancelaPedido(strNumPed)
            End If
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Creates the COM object by its ProgID through late binding and returns whatever ZLiberaPedido
    ''' returns. The call passes the company, the current user and the order number, with an empty
    ''' extra text, True for the release flag, 0 as the default and an empty movement-type list.
    ''' </summary>
    Private Function fnGerarDoc(ByVal p_PedidoCompra As clsPedidoCompra) As String
        Dim PedCompDll As Object
        Try
            Dim strNumPed As String = p_PedidoCompra.Pedido.Numped
            Dim strTiposMov As String = ""
            Dim intPadrao As Short = 0
            Dim strAdic As String = ""
            Dim shtCodEmp As Short = Configuracao.Config.Empresa
            Dim strUsuarioAtual As String = Configuracao.Config.Usuario
            Dim blnLiberaBstPedido As Boolean = True
            PedCompDll = CreateObject("Zolepec.pedcompra")
            fnGerarDoc = PedCompDll.ZLiberaPedido(shtCodEmp, strUsuarioAtual, strAdic, strNumPed, blnLiberaBstPedido, intPadrao, strTiposMov)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Any exception from the repository is discarded, so calling this from a Catch block cannot
    ''' replace the error being handled.
    ''' </summary>
    Private Sub sbCancelaPedido(ByVal p_NumPed As String)
        Try
            RepositorioXMLNFe.sbCancelaPedido(p_NumPed)
        Catch ex As Exception
            'Silenciando Erro
        End Try
    End Sub
    ''' <summary>
    ''' Sums Baseipi over every item. An empty array gives 0.
    ''' </summary>
    Private Function fnCalculaBaseIPI(ByVal p_Itens() As PedidoCompra.clsPecIt) As Double
        Try
            Dim dblRetorno As Double = 0
            For intIndex As Integer = 0 To p_Itens.Length - 1
                dblRetorno = dblRetorno + p_Itens(intIndex).Baseipi
            Next
            Return dblRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reduces to MVA × percentage / 100. For example, MVA 40 and ICMS-ST 18 give 0.40 × 0.18 × 100
    ''' = 7.2.
    ''' </summary>
    Private Function fnCalculaPecICMSS(ByVal p_dblMVA As Double, ByVal p_PercIcmss As Double) As Double
        Try
            Return (p_dblMVA / 100) * (p_PercIcmss / 100) * 100
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Dates are formatted as yyyyMMdd text before querying. The status filter "'2','3'" is passed
    ''' as a quoted list. A non-blank starting number selects the overload that also takes the
    ''' number range. Orders whose item lookup returns Nothing, or whose header Totitens is 0, are
    ''' dropped. The result is Nothing when the query finds nothing or every order is dropped.
    ''' </summary>
    Public Function fnBuscaPedidos(ByVal p_datDataInicial As Date, ByVal p_datDatafinal As Date, ByVal p_strNumPedInicial As String, ByVal p_strNumPedFinal As String, ByVal p_strCodigoFornecedor As String) As clsPedidoCompra()
        Try
            Dim PedidosImp() As clsPedidoCompra = Nothing
            Dim PedidosFinal() As clsPedidoCompra
            Dim intIndex As Integer
            Dim PedidosPec() As clsPec
            Dim strDataInicial As String = Format(p_datDataInicial.Year, "0000") & Format(p_datDataInicial.Month, "00") & Format(p_datDataInicial.Day, "00")
            Dim strDataFinal As String = Format(p_datDatafinal.Year, "0000") & Format(p_datDatafinal.Month, "00") & Format(p_datDatafinal.Day, "00")
            If p_strNumPedInicial.Trim <> "" Then
                PedidosPec = RepositorioPec.fnConsulta01(Configuracao.Config.Empresa, strDataInicial, strDataFinal, p_strNumPedInicial, p_strNumPedFinal, "'2','3'", p_strCodigoFornecedor)
            Else
                PedidosPec = RepositorioPec.fnConsulta01(Configuracao.Config.Empresa, strDataInicial, strDataFinal, "'2','3'", p_strCodigoFornecedor)
            End If
            If Not PedidosPec Is Nothing Then
                ReDim PedidosImp(PedidosPec.Length - 1)
                For intIndex = 0 To PedidosPec.Length - 1
                    PedidosImp(intIndex) = New clsPedidoCompra
                    PedidosImp(intIndex).Pedido = PedidosPec(intIndex)
                    PedidosImp(intIndex).Itens = RepositorioPecIt.fnConsulta01(Configuracao.Config.Empresa, PedidosPec(intIndex).Numped)
                    If PedidosImp(intIndex).Itens Is Nothing Or PedidosPec(intIndex).Totitens = 0 Then
                        PedidosImp(intIndex) = Nothing
                    End If
                Next
                PedidosFinal = Nothing
                For intIndex = 0 To PedidosImp.Length - 1
                    If PedidosImp(intIndex) IsNot Nothing Then
                        If PedidosFinal Is Nothing Then
                            ' The first kept order creates a one-slot array. Each later one grows
                            ' it by one slot, because ReDim Preserve to Length adds exactly one
                            ' index.
                            ReDim PedidosFinal(0)
                        Else
                            ReDim Preserve PedidosFinal(PedidosFinal.Length)
                        End If
                        PedidosFinal(PedidosFinal.Length - 1) = PedidosImp(intIndex)
                    End If
                Next
                PedidosImp = PedidosFinal
            End If
            Return PedidosImp
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Works on the caller's array: duplicates are set to Nothing and Qtdmat values are changed in
    ''' place. Items with the same Codmat fold into the earliest surviving one, and zero-quantity
    ''' items are removed. For example, [A qty 2, B qty 0, A qty 3] becomes [A qty 5]. When nothing
    ''' survives, the result is a one-element array holding Nothing, not an empty array.
    ''' </summary>
    Public Function fnCondensarItens(ByVal p_Itens() As PedidoCompra.clsPecIt) As PedidoCompra.clsPecIt()
        Try
            Dim ItensFinal(0) As PedidoCompra.clsPecIt
            Dim intIndex, intIndex2 As Integer
            For intIndex = 0 To p_Itens.Length - 1
                If Not p_Itens(intIndex) Is Nothing Then
                    For intIndex2 = 0 To p_Itens.Length - 1
                        'Se o código for igual E os indexes não forem iguais
                        'E a quantidade de Itens for maior que Zero
                        If Not p_Itens(intIndex2) Is Nothing Then
                            ' A zero-quantity duplicate fails this test because of the Qtdmat
                            ' check. It is then caught by the ElseIf and removed without adding
                            ' anything.
                            If (p_Itens(intIndex).Codmat = p_Itens(intIndex2).Codmat) And
                                (intIndex <> intIndex2) And
                                p_Itens(intIndex2).Qtdmat <> 0 Then
                                p_Itens(intIndex).Qtdmat = p_Itens(intIndex).Qtdmat + p_Itens(intIndex2).Qtdmat
                                p_Itens(intIndex2) = Nothing
                            ElseIf p_Itens(intIndex2).Qtdmat = 0 And intIndex <> intIndex2 Then
                                p_Itens(intIndex2) = Nothing
                            End If
                        End If
                    Next
                End If
            Next
            For intIndex = 0 To p_Itens.Length - 1
                If Not p_Itens(intIndex) Is Nothing Then
                    If ItensFinal(0) Is Nothing Then
                        ItensFinal(0) = p_Itens(intIndex)
                    Else
                        ReDim Preserve ItensFinal(ItensFinal.Length)
                        ItensFinal(ItensFinal.Length - 1) = p_Itens(intIndex)
                    End If
                End If
            Next
            Return ItensFinal
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the repository's unit quantity for this material code and unit.
    ''' </summary>
    Public Function fnBuscaQuantidadeDaUnidade(ByVal p_Codigo As String, ByVal p_Unidade As String) As Integer
        Try
            Return RepositorioXMLNFe.fnBuscaQuantidadeDaUnidade(p_Codigo, p_Unidade)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Works on the caller's arrays: PedidosRetorno is the same array as p_Pedidos, and p_itens
    ''' quantities are consumed in place. An order line matches an invoice item when either code
    ''' pair is equal, the trimmed upper-case units are equal, and both unit-quantity lookups agree.
    ''' Both lookups run for every item pair before the match test.
    ''' </summary>
    Public Function fnCalculaConciliacao(ByVal p_Pedidos() As clsPedidoCompra, ByVal _
                                         p_itens() As PedidoCompra.clsPecIt) As clsPedidoCompra()
        Try
            Dim intPedido, intItem, intIndex, int2 As Integer
            Dim PedidosRetorno() As clsPedidoCompra = p_Pedidos
            Dim TempIntUnidadeRetorno, TempIntUnidadeParam As Integer
            For intItem = 0 To p_itens.Length - 1 'itens do Param
                For intPedido = 0 To PedidosRetorno.Length - 1 'pedidos do DB
                    For int2 = 0 To PedidosRetorno(intPedido).Itens.Length - 1 'Itens do DB
                        TempIntUnidadeRetorno = RepositorioXMLNFe.fnBuscaQuantidadeDaUnidade(PedidosRetorno(intPedido).Itens(int2).Codmat.Trim, PedidosRetorno(intPedido).Itens(int2).Undmat.Trim.ToUpper)
                        TempIntUnidadeParam = RepositorioXMLNFe.fnBuscaQuantidadeDaUnidade(p_itens(intItem).Codmat.Trim, p_itens(intItem).Undmat.Trim.ToUpper)
                        If (PedidosRetorno(intPedido).Itens(int2).Codmat.Trim = p_itens(intItem).Codmat.Trim Or PedidosRetorno(intPedido).Itens(int2).Codmat2.Trim = p_itens(intItem).Codmat2.Trim) And
                            PedidosRetorno(intPedido).Itens(int2).Undmat.Trim.ToUpper = p_itens(intItem).Undmat.Trim.ToUpper And
                            TempIntUnidadeRetorno = TempIntUnidadeParam Then

                            ' Received quantity flows across matching lines in order. For example,
                            ' order lines of 10 and 4 and an invoice Qtdrec of 12: the first line
                            ' goes to the else branch and closes, leaving Qtdrec 2. The second
                            ' line then drops to 2 and Qtdrec becomes 0. Later matches subtract 0
                            ' and leave the remaining lines unchanged.
                            If PedidosRetorno(intPedido).Itens(int2).Qtdmat = p_itens(intItem).Qtdrec Then
                                PedidosRetorno(intPedido).Itens(int2).Qtdmat = 0
                                PedidosRetorno(intPedido).Itens(int2).Qtdrec = 0
                                PedidosRetorno(intPedido).Itens(int2).Valrec = 0
                                p_itens(intItem).Qtdrec = 0
                            ElseIf PedidosRetorno(intPedido).Itens(int2).Qtdmat > p_itens(intItem).Qtdrec Then
                                PedidosRetorno(intPedido).Itens(int2).Qtdmat = PedidosRetorno(intPedido).Itens(int2).Qtdmat - p_itens(intItem).Qtdrec
                                p_itens(intItem).Qtdrec = 0
                            Else
                                ' Ordered 5 and received 8: the order line closes and the invoice
                                ' item's Qtdmat gets the surplus 3. Its Qtdrec also gets the
                                ' surplus in this branch.
                                p_itens(intItem).Qtdmat = p_itens(intItem).Qtdrec - PedidosRetorno(intPedido).Itens(int2).Qtdmat
                                p_itens(intItem).Qtdrec = p_itens(intItem).Qtdmat
                                PedidosRetorno(intPedido).Itens(int2).Qtdmat = 0
                                PedidosRetorno(intPedido).Itens(int2).Qtdrec = 0
                                PedidosRetorno(intPedido).Itens(int2).Valrec = 0
                            End If
                        End If
                    Next
                Next
            Next
            ' Totals are rebuilt from the reduced quantities. Every returned order is then marked
            ' with Status "3" and Tptrans "1".
            PedidosRetorno = fnRecalculaPedidos(PedidosRetorno)
            For intIndex = 0 To PedidosRetorno.Length - 1
                PedidosRetorno(intIndex).Pedido.Status = "3"
                PedidosRetorno(intIndex).Pedido.Tptrans = "1"
            Next
            Return PedidosRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Clears the header totals, then adds up only items with Qtdmat &gt; 0. Valped is Qtdmat ×
    ''' Valunit. The other totals add the item fields as stored, without scaling by the remaining
    ''' quantity. Totitens counts the lines added. For example, lines of 2 × 10.0 and 0 × 5.0 give
    ''' Valped 20 and Totitens 1. The same array is modified and returned.
    ''' </summary>
    Private Function fnRecalculaPedidos(ByVal p_pedidos() As clsPedidoCompra) As clsPedidoCompra()
        Try
            Dim intPedido, intItem As Integer
            Dim Pedidos() As clsPedidoCompra = p_pedidos

            For intPedido = 0 To Pedidos.Length - 1
                Pedidos(intPedido).Pedido.Valped = 0
                Pedidos(intPedido).Pedido.Valdesc = 0
                Pedidos(intPedido).Pedido.Totitens = 0
                Pedidos(intPedido).Pedido.Valfrete = 0
                Pedidos(intPedido).Pedido.Valfretefob = 0
                Pedidos(intPedido).Pedido.Valseguro = 0
                Pedidos(intPedido).Pedido.Valsub = 0
                Pedidos(intPedido).Pedido.Valdespacess = 0
                Pedidos(intPedido).Pedido.Icms = 0
                Pedidos(intPedido).Pedido.Valipi = 0
                Pedidos(intPedido).Pedido.Valipi = 0
                For intItem = 0 To Pedidos(intPedido).Itens.Length - 1
                    If Pedidos(intPedido).Itens(intItem).Qtdmat > 0 Then
                        Pedidos(intPedido).Pedido.Valped = Pedidos(intPedido).Pedido.Valped + (Pedidos(intPedido).Itens(intItem).Qtdmat * Pedidos(intPedido).Itens(intItem).Valunit)
                        Pedidos(intPedido).Pedido.Valdesc = Pedidos(intPedido).Pedido.Valdesc + Pedidos(intPedido).Itens(intItem).Valdesc
                        Pedidos(intPedido).Pedido.Totitens = Pedidos(intPedido).Pedido.Totitens + 1
                        Pedidos(intPedido).Pedido.Valfrete = Pedidos(intPedido).Pedido.Valfrete + Pedidos(intPedido).Itens(intItem).Valfrete
                        Pedidos(intPedido).Pedido.Valfretefob = Pedidos(intPedido).Pedido.Valfretefob + Pedidos(intPedido).Itens(intItem).Valfretefob
                        Pedidos(intPedido).Pedido.Valseguro = Pedidos(intPedido).Pedido.Valseguro + Pedidos(intPedido).Itens(intItem).Valseguro
                        Pedidos(intPedido).Pedido.Valsub = Pedidos(intPedido).Pedido.Valsub + Pedidos(intPedido).Itens(intItem).Valsub
                        Pedidos(intPedido).Pedido.Icms = Pedidos(intPedido).Pedido.Icms + Pedidos(intPedido).Itens(intItem).Valicms
                        Pedidos(intPedido).Pedido.Valipi = Pedidos(intPedido).Pedido.Valipi + Pedidos(intPedido).Itens(intItem).Valipi
                        Pedidos(intPedido).Pedido.Valdespacess = Pedidos(intPedido).Pedido.Valdespacess + Pedidos(intPedido).Itens(intItem).Valdespacess
                    End If
                Next
            Next
            Return Pedidos
        Catch ex As Exception
            Throw ex
        End Try

    End Function
End Class
