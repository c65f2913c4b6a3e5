' Builds, for each item of a purchase entry, the choices a user picks from when linking the item
' to a product and its fiscal codes: candidate products, CFOP codes and PIS and COFINS CST codes,
' each with a preselected index. fnBuscaAssociacoes drives this, writing into p_Entrada in place
' so that Associacoes(i) always lines up with Itens(i), and calls fnBuscaCFOP to build each item's
' CFOP list. Product candidates come from the linked purchase orders when any are found, or else
' from a product search in RepositorioXMLNFe. The remaining public functions pass straight through
' to RepositorioXMLNFe, and fnBuscarEstado turns a numeric state code into a state abbreviation.
Imports System.Xml.Serialization
Imports Newtonsoft.Json
Imports System.Xml.Linq
Imports PedidoCompra
Imports sa_cad_fornecedor
Imports Configuracao
Imports sa_glo_FuncoesGlobais

Partial Public Class NegXmlNfe

    ''' <summary>
    ''' Fills p_Entrada.Associacoes for every item and returns the same p_Entrada instance. A
    ''' selected index of -1 means no default is chosen, while 0 or more points into the matching
    ''' list on the same clsAssociacoes. p_UsoConsumo swaps the default CFOP and the PIS/COFINS
    ''' defaults for fixed choices.
    ''' </summary>
    Private Function fnBuscaAssociacoes(p_Entrada As clsPedidoCompra, p_UsoConsumo As Boolean, p_pedidos As String) As clsPedidoCompra
        Try
            Dim _Fornecedor As sa_cad_fornecedor.basTBFOR
            Dim _NegFor As sa_cad_fornecedor.negFornecedor
            Dim _ItensPossiveis() As clsItemAssociado
            Dim i As Integer

            _NegFor = New sa_cad_fornecedor.negFornecedor
            ' The supplier record is loaded once and used for every item. Its Codforn filters
            ' candidates by supplier, and its Simples field decides the PIS/COFINS defaults
            ' further down.
            _Fornecedor = _NegFor.fnConsultarFornecedor(Config.Empresa, p_Entrada.Pedido.Codfor)

            Dim lstItemAssoc As List(Of clsItemAssociado)
            Dim lstItemAssocFiltro As List(Of clsItemAssociado)
            Dim lstItemAssocFor As List(Of clsItemAssociado)
            Dim arrItemAssocFor() As clsItemAssociado
            Dim lstItemAssocProduto As List(Of clsItemAssociado) = New List(Of clsItemAssociado)

            ' i has not been assigned yet, so it is still 0 and the first item is passed together
            ' with p_pedidos. The result is one shared pool that every item below is filtered
            ' from.
            arrItemAssocFor = fnBuscaItemPedidos(p_Entrada.Itens(i), p_pedidos)

            ' Nothing from the lookup is kept as Nothing. This is what later sends every item to
            ' the fnBuscaProdutos fallback.
            If arrItemAssocFor IsNot Nothing Then
                lstItemAssoc = arrItemAssocFor.ToList
            Else
                lstItemAssoc = Nothing
            End If

            ' One pass per item. If Itens is empty, Associacoes is never resized here.
            For i = 0 To p_Entrada.Itens.Length - 1
                ' Grows Associacoes by one slot on each pass, so after the loop it has exactly
                ' Itens.Length entries, one per item index.
                ReDim Preserve p_Entrada.Associacoes(i)
                p_Entrada.Associacoes(i) = New clsAssociacoes

                If lstItemAssoc IsNot Nothing Then
                    ' Matches on the trimmed item code against CodigoMaterial as stored. The
                    ' description match below is tried only when no code matches.
                    lstItemAssocFiltro = lstItemAssoc.FindAll(Function(x) x.CodigoMaterial = p_Entrada.Itens(i).Codmat.Trim)
                    lstItemAssocFor = New List(Of clsItemAssociado)

                    If lstItemAssocFiltro.Count < 1 Then
                        ' Replace runs a single pass, so a run of two spaces becomes one, but
                        ' three spaces still leave two. The pool description is only trimmed, not
                        ' collapsed.
                        lstItemAssocFiltro = lstItemAssoc.FindAll(Function(x) x.Descricao.Trim = p_Entrada.Itens(i).Dscmat.Replace("  ", " ").Trim)
                    End If

                    Dim strCodMat As String = "0"

                    ' Entries for the supplier are added only when the item matched by code or
                    ' description. An item with no match keeps an empty list.
                    If lstItemAssocFiltro.Count > 0 Then
                        ' Takes every pool entry for this supplier, whatever its material, so
                        ' other products from the same supplier also become candidates.
                        lstItemAssocFor = lstItemAssoc.FindAll(Function(x) x.CodigoFornecedor = _Fornecedor.Codforn)
                        strCodMat = lstItemAssocFiltro(0).CodigoMaterial
                    End If

                    ' Except drops entries already in the filtered list and yields each remaining
                    ' entry once. The matched entries therefore stay first and the supplier extras
                    ' follow.
                    lstItemAssocFiltro.AddRange(lstItemAssocFor.Except(lstItemAssocFiltro).ToList)
                    lstItemAssocFiltro.AddRange(lstItemAssoc.FindAll(Function(x) x.CodigoFornecedor = _Fornecedor.Codforn And x.CodigoMaterial = p_Entrada.Itens(i).Codmat.Trim).Except(lstItemAssocFiltro).ToList)

                    ' An empty array is not Nothing, so an item that matched nothing in a
                    ' non-empty pool does not reach the fnBuscaProdutos fallback.
                    _ItensPossiveis = lstItemAssocFiltro.ToArray
                Else
                    _ItensPossiveis = Nothing
                End If

                ' The fallback searches by trimmed code, description, unit and group. It runs only
                ' when the order lookup returned Nothing, and it must run before Grpmat is cleared
                ' below.
                If _ItensPossiveis Is Nothing Then _ItensPossiveis = RepositorioXMLNFe.fnBuscaProdutos(p_Entrada.Itens(i).Codmat.Trim, p_Entrada.Itens(i).Dscmat.Trim, p_Entrada.Itens(i).Undmat.Trim, p_Entrada.Itens(i).Grpmat.Trim, p_pedidos)

                'Inclusao dos itens associados e itens associados ao fornecedor
                lstItemAssocProduto = RepositorioXMLNFe.fnBuscaProdutoAssociado(_Fornecedor.Codforn, p_Entrada.Itens(i).Codmat.Trim)

                ' The supplier/product association list is placed first and the other candidates
                ' are appended after it. Index 0 therefore always selects its first entry, and -1
                ' leaves the choice open when it is empty.
                If lstItemAssocProduto.Count > 0 Then
                    p_Entrada.Associacoes(i).ItemSelecionado = 0
                Else
                    p_Entrada.Associacoes(i).ItemSelecionado = -1
                End If

                If _ItensPossiveis IsNot Nothing Then
                    lstItemAssocProduto.AddRange(_ItensPossiveis.ToList)
                End If

                ReDim p_Entrada.Associacoes(i).ItensPossiveis(lstItemAssocProduto.ToArray.Length - 1)
                p_Entrada.Associacoes(i).ItensPossiveis = lstItemAssocProduto.ToArray

                ' Grpmat is cleared only after it has been used in the product search above.
                p_Entrada.Itens(i).Grpmat = ""

                'CFOP
                p_Entrada.Associacoes(i).CFOPsPossiveis = fnBuscaCFOP(p_Entrada.Itens(i).Natoper, p_Entrada.Pedido.Tpmov)

                ' Outside use-and-consumption the first CFOP is preselected. In the fallback list
                ' that is the item's own CFOP with the direction digit changed, for example "5102"
                ' becomes "2102"… more precisely "5102" becomes "1102".
                If Not p_UsoConsumo Then
                    p_Entrada.Associacoes(i).CFOPSelecionado = 0
                Else
                    ' Index 6 only makes sense against the 8-entry fallback list from fnBuscaCFOP,
                    ' where it holds the type digit followed by "556", for example "1556". In the
                    ' 9-entry fallback list for 101 and 102 that code is at index 7. Any other
                    ' list length selects the second entry instead.
                    If p_Entrada.Associacoes(i).CFOPsPossiveis.Length = 8 Then
                        p_Entrada.Associacoes(i).CFOPSelecionado = 6
                    ElseIf p_Entrada.Associacoes(i).CFOPsPossiveis.Length = 9 AndAlso Not (p_Entrada.Pedido.Tpmov > 0) Then
                        p_Entrada.Associacoes(i).CFOPSelecionado = 7
                    Else
                        p_Entrada.Associacoes(i).CFOPSelecionado = 1
                    End If
                End If

                'CST Pis
                ReDim p_Entrada.Associacoes(i).CSTsPISPossiveis(21)

                ' The 22 codes sit in ascending order, so the indices used below map to these
                ' values: 15 is "70", 16 is "71", 17 is "72", 18 is "73", 19 is "74", 20 is "75"
                ' and 21 is "98".
                p_Entrada.Associacoes(i).CSTsPISPossiveis(0) = "50"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(1) = "51"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(2) = "52"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(3) = "53"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(4) = "54"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(5) = "55"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(6) = "56"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(7) = "60"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(8) = "61"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(9) = "62"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(10) = "63"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(11) = "64"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(12) = "65"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(13) = "66"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(14) = "67"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(15) = "70"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(16) = "71"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(17) = "72"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(18) = "73"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(19) = "74"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(20) = "75"
                p_Entrada.Associacoes(i).CSTsPISPossiveis(21) = "98"


                ' The company's Simples value is checked first, then the supplier's. The item's
                ' own CST from the document decides only when neither one matches.
                If Not p_UsoConsumo Then
                    Select Case objEmpresa.Simples
                        Case "1", "0", "2"
                            ' For Simples values "1", "0" and "2" the company always preselects
                            ' "70" and does not take PIS from the product, whatever the document
                            ' says.
                            p_Entrada.Associacoes(i).CSTPISSelecionado = 15
                            p_Entrada.Associacoes(i).PISProduto = False
                        Case Else
                            ' fnToDbl lets a numeric text such as "1" or "1.0" count as 1 for the
                            ' supplier's Simples.
                            If Globais.fnToDbl(_Fornecedor.Simples) = 1 Then
                                p_Entrada.Associacoes(i).CSTPISSelecionado = 15
                                p_Entrada.Associacoes(i).PISProduto = False

                            Else
                                ' The document CST is trimmed before matching, so "07 " still
                                ' selects index 16, which is "71".
                                Select Case p_Entrada.Itens(i).CSTPis.Trim

                                    ' For "01" to "04" nothing is preselected and PISProduto is
                                    ' set instead. The codes "05" to "09" each map to a fixed
                                    ' entry in the list.
                                    Case "01"
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = -1
                                        p_Entrada.Associacoes(i).PISProduto = True
                                    Case "02"
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = -1
                                        p_Entrada.Associacoes(i).PISProduto = True
                                    Case "03"
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = -1
                                        p_Entrada.Associacoes(i).PISProduto = True
                                    Case "04"
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = -1
                                        p_Entrada.Associacoes(i).PISProduto = True
                                    Case "05"
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = 20
                                        p_Entrada.Associacoes(i).PISProduto = False
                                    Case "06"
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = 18
                                        p_Entrada.Associacoes(i).PISProduto = False
                                    Case "07"
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = 16
                                        p_Entrada.Associacoes(i).PISProduto = False
                                    Case "08"
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = 19
                                        p_Entrada.Associacoes(i).PISProduto = False
                                    Case "09"
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = 17
                                        p_Entrada.Associacoes(i).PISProduto = False
                                    ' Any code not listed, including an empty one, is treated like
                                    ' "01" to "04": no preselection, and PIS comes from the
                                    ' product.
                                    Case Else
                                        p_Entrada.Associacoes(i).CSTPISSelecionado = -1
                                        p_Entrada.Associacoes(i).PISProduto = True

                                End Select

                            End If

                    End Select

                Else
                    ' Use-and-consumption entries always preselect "71" and skip the company,
                    ' supplier and document checks.
                    p_Entrada.Associacoes(i).CSTPISSelecionado = 16
                    p_Entrada.Associacoes(i).PISProduto = False

                End If

                'CST Cofins
                ReDim p_Entrada.Associacoes(i).CSTsCofinsPossiveis(21)

                ' The COFINS list holds the same codes in the same order as PIS. The indices
                ' chosen below therefore name the same codes, with the same rules.
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(0) = "50"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(1) = "51"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(2) = "52"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(3) = "53"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(4) = "54"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(5) = "55"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(6) = "56"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(7) = "60"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(8) = "61"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(9) = "62"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(10) = "63"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(11) = "64"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(12) = "65"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(13) = "66"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(14) = "67"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(15) = "70"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(16) = "71"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(17) = "72"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(18) = "73"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(19) = "74"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(20) = "75"
                p_Entrada.Associacoes(i).CSTsCofinsPossiveis(21) = "98"

                ' Uses the same decision path as PIS. The only difference is that the item's
                ' COFINS CST is read instead of its PIS CST.
                If Not p_UsoConsumo Then
                    Select Case objEmpresa.Simples
                        Case "1", "0", "2"
                            p_Entrada.Associacoes(i).CSTCofinsSelecionado = 15
                            p_Entrada.Associacoes(i).COFINSProduto = False
                        Case Else
                            If Globais.fnToDbl(_Fornecedor.Simples) = 1 Then
                                p_Entrada.Associacoes(i).CSTCofinsSelecionado = 15
                                p_Entrada.Associacoes(i).COFINSProduto = False

                            Else
                                ' Trimmed like the PIS code. "05" gives index 20, "06" gives 18,
                                ' "07" gives 16, "08" gives 19 and "09" gives 17.
                                Select Case p_Entrada.Itens(i).CSTCofins.Trim

                                    Case "01"
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = -1
                                        p_Entrada.Associacoes(i).COFINSProduto = True
                                    Case "02"
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = -1
                                        p_Entrada.Associacoes(i).COFINSProduto = True
                                    Case "03"
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = -1
                                        p_Entrada.Associacoes(i).COFINSProduto = True
                                    Case "04"
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = -1
                                        p_Entrada.Associacoes(i).COFINSProduto = True
                                    Case "05"
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = 20
                                        p_Entrada.Associacoes(i).COFINSProduto = False
                                    Case "06"
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = 18
                                        p_Entrada.Associacoes(i).COFINSProduto = False
                                    Case "07"
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = 16
                                        p_Entrada.Associacoes(i).COFINSProduto = False
                                    Case "08"
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = 19
                                        p_Entrada.Associacoes(i).COFINSProduto = False
                                    Case "09"
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = 17
                                        p_Entrada.Associacoes(i).COFINSProduto = False
                                    Case Else
                                        p_Entrada.Associacoes(i).CSTCofinsSelecionado = -1
                                        p_Entrada.Associacoes(i).COFINSProduto = True
                                End Select

                            End If

                    End Select
                Else
                    ' Use-and-consumption preselects "71" for COFINS, matching the PIS choice.
                    p_Entrada.Associacoes(i).CSTCofinsSelecionado = 16
                    p_Entrada.Associacoes(i).COFINSProduto = False
                End If

            Next

            ' The returned object is the same one passed in, now filled.
            Return p_Entrada

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the CFOP choices for an item. p_CFOP is the document's CFOP and p_TpMov is the
    ''' order's movement type. The caller picks its default by index, so the order of entries
    ''' matters.
    ''' </summary>
    Private Function fnBuscaCFOP(p_CFOP As String, p_TpMov As Integer) As String()
        Try
            Dim strRetorno() As String

            ' A positive movement type replaces the whole fallback with the CFOPs related to that
            ' type in the configured company, in the order the lookup returns them.
            If p_TpMov > 0 Then
                Dim neg As sa_cad_TipoMovimento.negTipoMovimento

                neg = New sa_cad_TipoMovimento.negTipoMovimento(Config.Empresa, Config.Usuario)
                strRetorno = neg.fnConsultaCFOPRelacionados(Config.Empresa, p_TpMov).ToArray
            Else
                Dim strTipo As String

                ' The first digit is swapped, 5 to 1, 6 to 2 and 7 to 3, turning an outbound code
                ' into its matching inbound one. Any other first digit is kept. p_CFOP needs at
                ' least 4 characters, or Substring throws.
                If p_CFOP.Substring(0, 1) = "5" Then
                    strTipo = "1"
                ElseIf p_CFOP.Substring(0, 1) = "6" Then
                    strTipo = "2"
                ElseIf p_CFOP.Substring(0, 1) = "7" Then
                    strTipo = "3"
                Else
                    strTipo = p_CFOP.Substring(0, 1)
                End If

                ReDim strRetorno(0)
                strRetorno(0) = ""

                ' The first entry keeps the last three digits, except that 404 and 405 become 403
                ' and 105 becomes 102. For example, "6404" gives "2403".
                If p_CFOP.Substring(1, 3) = "405" Or p_CFOP.Substring(1, 3) = "404" Then
                    strRetorno(0) = strTipo & "403"
                ElseIf p_CFOP.Substring(1, 3) = "105" Then
                    strRetorno(0) = strTipo & "102"
                Else
                    strRetorno(0) = strTipo & p_CFOP.Substring(1, 3)
                End If

                ' Any code whose second digit is 4 gets only the two extra entries 406 and 407,
                ' making 3 in all.
                If p_CFOP.Substring(1, 1) = "4" Then
                    ReDim Preserve strRetorno(2)

                    strRetorno(1) = strTipo & "406"
                    strRetorno(2) = strTipo & "407"
                ElseIf p_CFOP.Substring(1, 3) = "101" Then
                    ReDim Preserve strRetorno(8)

                    strRetorno(1) = strTipo & "102"
                    strRetorno(2) = strTipo & "551"
                    strRetorno(3) = strTipo & "552"
                    strRetorno(4) = strTipo & "553"
                    strRetorno(5) = strTipo & "554"
                    strRetorno(6) = strTipo & "555"
                    strRetorno(7) = strTipo & "556"
                    strRetorno(8) = strTipo & "557"
                ElseIf p_CFOP.Substring(1, 3) = "102" Then
                    ReDim Preserve strRetorno(8)

                    strRetorno(1) = strTipo & "101"
                    strRetorno(2) = strTipo & "551"
                    strRetorno(3) = strTipo & "552"
                    strRetorno(4) = strTipo & "553"
                    strRetorno(5) = strTipo & "554"
                    strRetorno(6) = strTipo & "555"
                    strRetorno(7) = strTipo & "556"
                    strRetorno(8) = strTipo & "557"
                Else

                    ' Every other code gets its converted form followed by 551 to 557, giving 8
                    ' entries, with 556 at index 6.
                    ReDim Preserve strRetorno(7)

                    strRetorno(1) = strTipo & "551"
                    strRetorno(2) = strTipo & "552"
                    strRetorno(3) = strTipo & "553"
                    strRetorno(4) = strTipo & "554"
                    strRetorno(5) = strTipo & "555"
                    strRetorno(6) = strTipo & "556"
                    strRetorno(7) = strTipo & "557"

                End If


            End If


            ' The fallback path always returns at least 3 entries.
            Return strRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks up the buyer name by code through the repository and returns its result unchanged.
    ''' </summary>
    Public Function fnBuscaNomeComprador(ByVal p_codigo As String) As String
        Try
            Return RepositorioXMLNFe.fnBuscaNomeComprador(p_codigo)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the department for a buyer code, as given by the repository's fnBuscaDepartamentor.
    ''' </summary>
    Public Function fnBuscaDepartamento(ByVal p_CodigoComprador As String) As String
        Try
            Return RepositorioXMLNFe.fnBuscaDepartamentor(p_CodigoComprador)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Asks the repository whether the numeric CFOP is valid. There is no local handling, so its
    ''' exceptions reach the caller directly.
    ''' </summary>
    Public Function fnValidaCFOP(codigo As Integer) As Boolean
        Return RepositorioXMLNFe.fnValidaCFOP(codigo)
    End Function

    ''' <summary>
    ''' Asks the repository whether the state abbreviation is valid, passing it along as given.
    ''' </summary>
    Public Function fnValidaUF(UF As String) As Boolean
        Return RepositorioXMLNFe.fnValidaUF(UF)
    End Function


    ''' <summary>
    ''' Turns a two-digit numeric state code, as used in NF-e, into the state abbreviation. The
    ''' input is trimmed first, so " 35" gives "SP". A null input throws.
    ''' </summary>
    Private Function fnBuscarEstado(p_CodUf As String) As String
        Try
            Dim _Retorno As String = ""

            Select Case p_CodUf.Trim.ToUpper
                Case "11"
                    _Retorno = "RO"
                Case "12"
                    _Retorno = "AC"
                Case "13"
                    _Retorno = "AM"
                Case "14"
                    _Retorno = "RR"
                Case "15"
                    _Retorno = "PA"
                Case "16"
                    _Retorno = "AP"
                Case "17"
                    _Retorno = "TO"
                Case "21"
                    _Retorno = "MA"
                Case "22"
                    _Retorno = "PI"
                Case "23"
                    _Retorno = "CE"
                Case "24"
                    _Retorno = "RN"
                Case "25"
                    _Retorno = "PB"
                Case "26"
                    _Retorno = "PE"
                Case "27"
                    _Retorno = "AL"
                Case "28"
                    _Retorno = "SE"
                Case "29"
                    _Retorno = "BA"
                Case "31"
                    _Retorno = "MG"
                Case "32"
                    _Retorno = "ES"
                Case "33"
                    _Retorno = "RJ"
                Case "35"
                    _Retorno = "SP"
                Case "41"
                    _Retorno = "PR"
                Case "42"
                    _Retorno = "SC"
                Case "43"
                    _Retorno = "RS"
                Case "50"
                    _Retorno = "MS"
                Case "51"
                    _Retorno = "MT"
                Case "52"
                    _Retorno = "GO"
                Case "53"
                    _Retorno = "DF"
                ' Any code not listed, including an empty string, gives "EX".
                Case Else
                    _Retorno = "EX"
            End Select

            Return _Retorno


        Catch ex As Exception
            Throw ex
        End Try


    End Function

End Class
