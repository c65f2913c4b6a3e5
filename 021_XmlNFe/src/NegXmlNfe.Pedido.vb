' Links NF-e XML documents to purchase orders: it checks the issuer against the supplier records,
' loads a stored document together with its order header and items, reports or updates the order
' tied to an access key, and builds a new order header from the invoice totals. The methods that
' read invoice fields use unqualified XML axis names, and this file imports no XML namespace, so
' they only match elements without a namespace. fnVerificaFornecedor and fnCarregaPedido strip the
' portal default namespace themselves, while fnMontaPedido reads its argument as given. Data
' passes from the repository classes into clsXmlNfe, clsPedidoCompra, clsPec and clsPecIt objects,
' and failed lookups surface as exceptions everywhere except fnVerificaFornecedor.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Xml.Linq

Imports BancoDados
Imports sa_cad_Empresa
Imports sa_cad_Produto
Imports sa_cad_fornecedor
Imports Calculo
Imports PedidoCompra
Imports sa_glo_Browser
Imports Newtonsoft.Json

Partial Public Class NegXmlNfe

    ''' <summary>
    ''' Validates the incoming document, then returns the supplier code found for the emitter's CNPJ
    ''' and IE, or -1 when anything fails.
    ''' </summary>
    Public Function fnVerificaFornecedor(p_EntradaXml As XDocument) As Long
        Try
            NegValidarXmlNfe.sbValidarXmlEntrada(p_EntradaXml, blnXmlOnline)

            Dim ObjXmlNfe As XDocument

            ' Only the exact declaration text is removed; if it is written differently (for
            ' example with single quotes), the elements keep the namespace, the lookups below find
            ' nothing and the method returns -1.
            ObjXmlNfe = XDocument.Parse(p_EntradaXml.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", ""))

            ' A missing emit CNPJ or IE gives a Value of Nothing, so ToString throws; that
            ' exception, like a validation or repository failure, ends in -1.
            Return RepositorioXMLNFe.fnBuscaCodFornecedor(ObjXmlNfe.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value.ToString.Trim(),
                                                          ObjXmlNfe.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value.ToString.Trim())
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Loads in a fixed order: the stored XML record by key and order number, then the order
    ''' header, then its items, and finally the emitter CNPJ and IE. It throws at the first stage
    ''' that returns Nothing.
    ''' </summary>
    Public Function fnCarregaPedido(p_ChaveNfe As String, p_NumPed As Long) As clsPedidoCompra
        Try
            Dim ObjPedidoCompra As New clsPedidoCompra

            ObjPedidoCompra.XmlNfe = RepositorioXMLNFe.fnBuscaXmlNfe(p_ChaveNfe, p_NumPed)

            If ObjPedidoCompra.XmlNfe IsNot Nothing Then
                Dim objPedido() As PedidoCompra.clsPec
                ' The header is looked up by the Numped stored in the XML record rather than by
                ' p_NumPed, and only its first element is kept.
                objPedido = RepositorioPec.fnConsulta01(Configuracao.Config.Empresa, ObjPedidoCompra.XmlNfe.Numped)

                If objPedido IsNot Nothing Then
                    ObjPedidoCompra.Pedido = objPedido(0)

                    Dim objPedidoItens() As PedidoCompra.clsPecIt
                    ' Items are fetched by the header's own Numped, so they always belong to the
                    ' header just assigned.
                    objPedidoItens = RepositorioPecIt.fnConsulta01(Configuracao.Config.Empresa, ObjPedidoCompra.Pedido.Numped)

                    If objPedidoItens IsNot Nothing Then
                        ObjPedidoCompra.Itens = objPedidoItens
                        ' The stored document carries the portal namespace; it is read without it, as the import reads it.
                        Dim xmlNfe As XDocument = XDocument.Parse(ObjPedidoCompra.XmlNfe.Xmlnfe.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", ""))
                        ObjPedidoCompra.CNPJ = xmlNfe.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value.ToString.Trim()
                        ObjPedidoCompra.InscEstad = xmlNfe.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value.ToString.Trim()
                    Else
                        Throw New Exception("Itens do pedido não encontrados. NumPed: " & ObjPedidoCompra.XmlNfe.Numped)
                    End If
                Else
                    Throw New Exception("Pedido não encontrado. NumPed: " & ObjPedidoCompra.XmlNfe.Numped)
                End If
            Else
                Throw New Exception("Xml de NF-e não encontrado. Chave: " & p_ChaveNfe)
            End If

            Return ObjPedidoCompra

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the order number stored for the key, or an empty string when no record exists. If
    ''' the order header has Status 1, it first updates the record, passing "1". Example: with
    ''' Numped 345 and Status 1, it calls sbAlteraXmlNfe(key, 345, "1") and returns an empty string;
    ''' with any other status it returns "345".
    ''' </summary>
    Public Function fnConsultaPedido(p_ChaveNfe As String) As String
        Try
            Dim strNumPed As String = ""

            Dim objPedidoCompra As clsXmlNfe = RepositorioXMLNFe.fnBuscaXmlNfe(p_ChaveNfe)

            If objPedidoCompra IsNot Nothing Then
                ' Pedido de Compra
                strNumPed = objPedidoCompra.Numped

                Dim objPedido() As PedidoCompra.clsPec
                ' CInt throws on a non-numeric Numped. When no header is found, the number is
                ' still returned unchanged.
                objPedido = RepositorioPec.fnConsulta01(Configuracao.Config.Empresa, CInt(strNumPed))
                If objPedido IsNot Nothing Then
                    If objPedido(0).Status = 1 Then
                        RepositorioXMLNFe.sbAlteraXmlNfe(p_ChaveNfe, CInt(strNumPed), CStr(1))
                        strNumPed = ""
                    End If
                End If
            Else
                strNumPed = ""
            End If

            Return strNumPed

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored XDocument for the key, or Nothing when no record matches.
    ''' </summary>
    Public Function fnBuscaPedido(p_ChaveNfe As String) As XDocument
        Try
            Dim objPedidoNfe As XDocument = Nothing

            Dim objPedidoCompra As clsXmlNfe = RepositorioXMLNFe.fnBuscaXmlNfe(p_ChaveNfe)

            If objPedidoCompra IsNot Nothing Then
                objPedidoNfe = objPedidoCompra.Xmlnfe
            End If

            Return objPedidoNfe

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a new order header from an invoice document. Most fields get fixed defaults; the
    ''' supplier name, carrier, totals, item count, first CFOP and notes come from the XML. The
    ''' document must already be free of the default namespace for these axis lookups to match.
    ''' </summary>
    Private Function fnMontaPedido(p_EntradaXml As XDocument) As PedidoCompra.clsPec
        Try
            Dim objPedido As New PedidoCompra.clsPec

            objPedido.Empresa = Configuracao.Config.Empresa
            objPedido.Numped = 0
            objPedido.Dataped = ""
            objPedido.Horaped = ""
            objPedido.Numcomp = 0
            objPedido.Codfor = 0
            objPedido.Nomefor = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value.ToString.Trim()

            objPedido.Numpedfor = "0"


            ' The carrier is identified by CNPJ first and by CPF only when no CNPJ exists. An
            ' empty string replaces a missing IE, and a carrier with neither CNPJ nor CPF gets
            ' code 0.
            If p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<CNPJ>.Value IsNot Nothing Then

                If p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<IE>.Value IsNot Nothing Then

                    objPedido.Codtrans = RepositorioXMLNFe.fnBuscaCodTransportadora(p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<CNPJ>.Value.
                                                                                        ToString.Trim(),
                                                                                    p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<IE>.Value.
                                                                                        ToString.Trim())
                Else
                    objPedido.Codtrans = RepositorioXMLNFe.fnBuscaCodTransportadora(p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<CNPJ>.Value.
                                                                                        ToString.Trim(),
                                                                                    "")

                End If

            Else

                If p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<CPF>.Value IsNot Nothing Then

                    If p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<IE>.Value IsNot Nothing Then

                        objPedido.Codtrans = RepositorioXMLNFe.fnBuscaCodTransportadora(p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<CPF>.Value.
                                                                                            ToString.Trim(),
                                                                                        p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<IE>.Value.
                                                                                            ToString.Trim())
                    Else
                        objPedido.Codtrans = RepositorioXMLNFe.fnBuscaCodTransportadora(p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<transp>.<transporta>.<CPF>.Value.
                                                                                            ToString.Trim(),
                                                                                        "")

                    End If

                Else
                    objPedido.Codtrans = 0

                End If

            End If

            objPedido.Depto = 0
            objPedido.Resfrete = "0"
            ' The decimal point becomes a comma, e.g. a vICMS of "1234.56" is stored as "1234,56".
            ' Any missing ICMSTot total makes Value Nothing, so ToString throws, as on the other
            ' total lines below.
            objPedido.Icms = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vICMS>.Value.ToString().Replace(".", ",")
            objPedido.Valped = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value.ToString().Replace(".", ",")
            ' Counts the det elements, so the item total equals the number of invoice lines.
            objPedido.Totitens = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<det>.Count()

            objPedido.Seqdoc = 1

            objPedido.Tptrans = "2"
            objPedido.Fax = ""
            objPedido.Contato = ""

            objPedido.Dtprevent = ""
            objPedido.Dtprevent2 = ""
            objPedido.Dtprevent3 = ""
            objPedido.Dtprevent4 = ""
            objPedido.Origemped = 0

            objPedido.Status = "9"

            ' When infCpl is present, it is trimmed and stripped of double quotes, single quotes
            ' and ampersands; e.g. Lote "A" & B's becomes Lote A  Bs. When it is absent, the notes
            ' are empty.
            If p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<infCpl>.Value IsNot Nothing Then

                objPedido.Obs = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<infCpl>.Value.ToString.Trim()
                objPedido.Obs = objPedido.Obs.Replace("""", "")
                objPedido.Obs = objPedido.Obs.Replace("'", "")
                objPedido.Obs = objPedido.Obs.Replace("&", "")

            Else
                objPedido.Obs = ""

            End If

            ' The operation nature is taken from the first item's CFOP only; a value such as
            ' "5102" becomes 5102, while non-numeric text throws.
            objPedido.Natoper = CType(p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(0).Elements("prod").<CFOP>.Value.ToString.Trim(), Integer)

            objPedido.Valfrete = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vFrete>.Value.ToString().Replace(".", ",")
            objPedido.Valseguro = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vSeg>.Value.ToString().Replace(".", ",")
            objPedido.Valacresc = 0
            objPedido.Valdesc = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vDesc>.Value.ToString().Replace(".", ",")
            objPedido.Dtent = ""
            objPedido.Dtcoleta = ""
            objPedido.Dtemiss = ""
            objPedido.Dtatual = ""
            objPedido.Hratual = ""
            objPedido.Percomiss = 0
            objPedido.Percomp = 0
            objPedido.Dtpgto = ""
            objPedido.Sttr = 0
            objPedido.Baseipi = 0
            ' The ICMS and substitution bases and the IPI and ST values use the same comma
            ' conversion, but the IPI base is fixed at 0 even though the IPI value is read.
            objPedido.Baseicms = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vBC>.Value.ToString().Replace(".", ",")
            objPedido.Basesub = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vBCST>.Value.ToString().Replace(".", ",")
            objPedido.Valipi = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vIPI>.Value.ToString().Replace(".", ",")
            objPedido.Valsub = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vST>.Value.ToString().Replace(".", ",")
            objPedido.Valfretefob = 0
            objPedido.Flagdigita = "0"
            objPedido.Valdespacess = p_EntradaXml.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vOutro>.Value.ToString().Replace(".", ",")
            objPedido.Seq = 0
            objPedido.Numempenho = ""
            objPedido.Simples = "0"
            objPedido.Opcaocusto = "0"

            Return objPedido

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
