' Turns an authorized electronic invoice XML (an nfeProc document) into a purchase-order object.
' The constructor prepares the repositories, the configuration lock, the company record and the
' product logic. fnCriaPedido first validates the XML. It then optionally merges the items of
' orders already linked to the invoice into the objItensPedido field. Next it reads the access
' key, number, series, state, supplier and recipient. It builds the order header, installments and
' items, computes the IPI base and resolves associations, in that order.
Imports BancoDados
Imports PedidoCompra
Imports sa_glo_Componentes
Imports sa_cad_fornecedor
Imports sa_cad_Empresa
Imports sa_cad_Produto
Imports sa_glo_FuncoesGlobais
Imports sa_cad_TipoMovimento
Imports sa_seg_Seguranca
Imports Configuracao
Imports System.Xml
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Xml.Linq
Imports Calculo
Imports Impressao

Partial Public Class NegXmlNfe

    Private XmlNFe As XDocument
    Private RepositorioXMLNFe As RepXmlNfe
    Private RepositorioPec As IPec
    Private RepositorioPecIt As IPecIt
    ''' <summary>
    ''' Holds what Config.fnAtivarLock returned, and is set only when this instance activated the
    ''' lock. Otherwise it stays Nothing.
    ''' </summary>
    Private Lockconfig As String
    ''' <summary>
    ''' Replaced on every fnCriaPedido call, either with the condensed clones of the linked orders'
    ''' items or with Nothing. It is instance state shared with the other members of this partial
    ''' class.
    ''' </summary>
    Private objItensPedido As clsPecIt()
    Dim objFornecedor As basTBFOR
    Dim objEmpresa As basEmpresa
    Dim intEmpresa As Integer
    Dim strUsuario As String
    ''' <summary>
    ''' Set to False in the constructor and only read when passed to the XML validation.
    ''' </summary>
    Dim blnXmlOnline As Boolean
    Private objNegProduto As negProduto

    Public Sub New(p_Empresa As Integer, p_Usuario As String)

        Try

            Me.RepositorioXMLNFe = New RepXmlNfe
            Me.RepositorioPec = FacPec.fnConstruir
            Me.RepositorioPecIt = FacPecIt.fnConstruir

            ' When no lock is active, the configuration is reset to the given company and user and
            ' the lock is taken. Otherwise it is reset with zero and an empty user. Either way,
            ' the company loaded below comes from Config.Empresa rather than from p_Empresa.
            If Config.LockAtivo = False Then

                Call Config.sbLimparConfig(p_Empresa, p_Usuario)
                Me.Lockconfig = Config.fnAtivarLock

            Else

                Call Config.sbLimparConfig(0, "")

            End If

            Dim objNegEmpresa As New negEmpresa(Config.Empresa, Config.Usuario)
            objEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
            objNegEmpresa = Nothing

            ' Unlike objEmpresa, the product logic and the stored company and user come straight
            ' from the parameters.
            objNegProduto = New sa_cad_Produto.negProduto(p_Empresa, p_Usuario)
            intEmpresa = p_Empresa
            strUsuario = p_Usuario
            blnXmlOnline = False

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Function fnCriaPedido(p_EntradaXml As XDocument, p_CodComp As Integer, p_Depto As Integer,
                                 p_UsoConsumo As Boolean, p_objPedidosConc() As clsPedidoCompra, p_blnVerificaDescontos As Boolean,
                                 p_pedidos As String, p_intTipoMovimento As Integer) As clsPedidoCompra

        Try

            Dim clsPedido As New clsPedidoCompra
            ' Validation runs before any parsing, so an invalid entry throws before any state
            ' changes.
            NegValidarXmlNfe.sbValidarXmlEntrada(p_EntradaXml, Me.blnXmlOnline)

            Dim ObjXml As New clsXmlNfe
            ObjXml.Numped = 0
            Dim i As Integer

            ' Flattens the items of every linked order into one array, growing it by one slot per
            ' item. For example, orders with 3 and 2 items give 5 entries before condensing. If
            ' every order has no items, PedItens stays Nothing when it is condensed.
            If p_objPedidosConc IsNot Nothing Then

                Dim PedItens() As clsPecIt = Nothing
                Dim y As Integer

                For i = 0 To p_objPedidosConc.Length - 1
                    For y = 0 To p_objPedidosConc(i).Itens.Length - 1
                        If PedItens IsNot Nothing Then
                            ReDim Preserve PedItens(PedItens.Length)
                        Else
                            ReDim PedItens(0)
                        End If
                        PedItens(PedItens.Length - 1) = p_objPedidosConc(i).Itens(y).Clone
                    Next
                Next

                objItensPedido = fnCondensarItens(PedItens)

            Else

                objItensPedido = Nothing

            End If

            ' Removes the default NF-e namespace declaration by text replacement and reparses the
            ' result. Without this, every element would sit in that namespace and the unqualified
            ' names used below, such as "nfeProc", would match nothing.
            p_EntradaXml = XDocument.Parse(p_EntradaXml.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", ""))
            Dim elementos As IEnumerable(Of XElement)
            Dim elementos2 As IEnumerable(Of XElement)
            Dim elementos3 As IEnumerable(Of XElement)


            elementos = p_EntradaXml.Elements("nfeProc")

            ' In Visual Basic, Value on a sequence of elements returns the first element's value,
            ' or Nothing when the sequence is empty. Every Nothing check in this method relies on
            ' that to detect an absent tag.
            If elementos.Value Is Nothing Then
                Throw New Exception("XML sem a Tag nfeProc.")
            End If


            ObjXml.Xmlnfe = p_EntradaXml
            elementos = ObjXml.Xmlnfe.Elements("nfeProc")
            elementos2 = elementos.Elements("protNFe")
            elementos3 = elementos2.Elements("infProt")
            ' The access key is read from the authorization protocol part (protNFe/infProt), not
            ' from the invoice body.
            ObjXml.Chvnfe = elementos3.Elements("chNFe").Value.ToString.Trim

            ObjXml.Tipofc = 1
            elementos = ObjXml.Xmlnfe.Elements("nfeProc")
            elementos2 = elementos.Elements("NFe")
            elementos3 = elementos2.Elements("infNFe")
            Dim elementos4 As IEnumerable(Of XElement) = elementos3.Elements("ide")
            ObjXml.Numnf = elementos4.Elements("nNF").Value.ToString.Trim
            ObjXml.Serienf = elementos4.Elements("serie").Value.ToString.Trim
            clsPedido.Uf = fnBuscarEstado(elementos4.Elements("cUF").Value.ToString.Trim)

            elementos = ObjXml.Xmlnfe.Elements("nfeProc")
            elementos2 = elementos.Elements("NFe")
            elementos3 = elementos2.Elements("infNFe")
            elementos4 = elementos3.Elements("emit")
            ' The issuer is identified by CNPJ when present, otherwise by CPF, and always together
            ' with its IE. The repository's return code is checked after the recipient is read.
            If elementos4.Elements("CNPJ").Value IsNot Nothing Then
                ObjXml.Codfc = Me.RepositorioXMLNFe.fnBuscaCodFornecedor(elementos4.Elements("CNPJ").Value.ToString.Trim, elementos4.Elements("IE").Value.ToString.Trim)
            Else
                ObjXml.Codfc = Me.RepositorioXMLNFe.fnBuscaCodFornecedor(elementos4.Elements("CPF").Value.ToString.Trim, elementos4.Elements("IE").Value.ToString.Trim)
            End If


            elementos = ObjXml.Xmlnfe.Elements("nfeProc")
            elementos2 = elementos.Elements("NFe")
            elementos3 = elementos2.Elements("infNFe")
            elementos4 = elementos3.Elements("emit")
            If elementos4.Elements("CNPJ").Value IsNot Nothing Then
                clsPedido.CNPJ = elementos4.Elements("CNPJ").Value.ToString.Trim
            Else
                clsPedido.CNPJ = elementos4.Elements("CPF").Value.ToString.Trim
            End If


            clsPedido.InscEstad = elementos4.Elements("IE").Value.ToString.Trim

            elementos = ObjXml.Xmlnfe.Elements("nfeProc")
            elementos2 = elementos.Elements("NFe")
            elementos3 = elementos2.Elements("infNFe")
            elementos4 = elementos3.Elements("dest")
            If elementos4.Elements("CNPJ").Value IsNot Nothing Then
                clsPedido.CNPJDest = elementos4.Elements("CNPJ").Value.ToString.Trim
            Else
                clsPedido.CNPJDest = elementos4.Elements("CPF").Value.ToString.Trim
            End If

            ' A code of 0 means no supplier was found. A code of -1 means the supplier exists but
            ' its state registration does not match.
            If ObjXml.Codfc = 0 Then
                Throw New Exception("Fornecedor não cadastrado " & vbCrLf &
                                    "CNPJ: " & clsPedido.CNPJ &
                                    " IE: " & p_EntradaXml.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("emit").Elements("IE").Value.ToString.Trim)
            End If
            If ObjXml.Codfc = -1 Then 'IE invalida
                Throw New Exception("Fornecedor cadastrado porem com Inscrição estadual divergente ou inexistente" & vbCrLf &
                                    " CNPJ: " & clsPedido.CNPJ &
                                    " IE: " & p_EntradaXml.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("emit").Elements("IE").Value.ToString.Trim)
            End If

            ObjXml.Tpmov = 0
            ObjXml.Status = 0
            ' Time is stored as HHmmss and date as yyyyMMdd, both zero-padded. For example,
            ' 9:05:07 gives "090507".
            ObjXml.Horainclusao = Format(Now.Hour, "00") & Format(Now.Minute, "00") & Format(Now.Second, "00")
            ObjXml.Datainclusao = Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00")
            ObjXml.Usuario = Config.Usuario
            ObjXml.Empresa = Config.Empresa

            ' The header is built from the XML, and its invoice number and series are then
            ' overwritten with the values read above.
            clsPedido.Pedido = Me.fnMontaPedido(ObjXml.Xmlnfe)

            clsPedido.Pedido.Numnf = ObjXml.Numnf
            clsPedido.Pedido.Serienf = ObjXml.Serienf

            elementos = ObjXml.Xmlnfe.Elements("nfeProc")
            elementos2 = elementos.Elements("NFe")
            elementos3 = elementos2.Elements("infNFe")
            elementos4 = elementos3.Elements("ide")

            ' When dEmi is missing, the date comes from dhEmi. Its first ten characters
            ' (yyyy-MM-dd) lose their dashes and leave eight digits.
            If elementos4.Elements("dEmi").Value Is Nothing Then
                Dim texto As String
                texto = elementos4.Elements("dhEmi").Value.ToString.Trim
                clsPedido.Pedido.Dtemiss = texto.Substring(0, 10).Replace("-", "")
            Else
                clsPedido.Pedido.Dtemiss = elementos4.Elements("dEmi").Value.ToString.Trim.Replace("-", "")
            End If

            clsPedido.Pedido.Tpmov = p_intTipoMovimento
            clsPedido.Pedido.Codcomp = p_CodComp
            clsPedido.Pedido.Depto = p_Depto
            clsPedido.Pedido.Codfor = ObjXml.Codfc
            ' Order date and expected delivery date are both set to the inclusion date.
            clsPedido.Pedido.Dataped = ObjXml.Datainclusao
            clsPedido.Pedido.Horaped = ObjXml.Horainclusao
            clsPedido.Pedido.Dtprevent = ObjXml.Datainclusao
            clsPedido.XmlNfe = ObjXml

            Try

                elementos = ObjXml.Xmlnfe.Elements("nfeProc")
                elementos2 = elementos.Elements("NFe")
                elementos3 = elementos2.Elements("infNFe")
                elementos4 = elementos3.Elements("cobr")

                ' With no cobr tag, a single installment is created. It uses the placeholder date
                ' "88888888" and the order total Valped as its value.
                If elementos4.Value Is Nothing Then

                    ReDim clsPedido.Duplicatas(0)
                    clsPedido.Duplicatas(0) = New clsTbCre

                    clsPedido.Duplicatas(0).Empresa = Config.Empresa
                    clsPedido.Duplicatas(0).DataParc = "88888888"
                    clsPedido.Duplicatas(0).NumParc = 1
                    clsPedido.Duplicatas(0).NumPed = 0
                    clsPedido.Duplicatas(0).TipoPed = 1
                    clsPedido.Duplicatas(0).NumDup = ""
                    clsPedido.Duplicatas(0).ValParc = clsPedido.Pedido.Valped

                Else

                    elementos4 = elementos3.Elements("cobr")

                    If elementos4.Elements("dup").Value IsNot Nothing Then

                        ' The upper bound is the count minus one, so 3 dup tags fill indices 0 to
                        ' 2 with NumParc 1 to 3. The array grows one slot per pass.
                        Dim v_intDuplucatas As Integer = elementos4.Elements("dup").Count - 1

                        For i = 0 To v_intDuplucatas
                            ReDim Preserve clsPedido.Duplicatas(i)
                            clsPedido.Duplicatas(i) = New clsTbCre
                            clsPedido.Duplicatas(i).Empresa = Config.Empresa
                            clsPedido.Duplicatas(i).DataParc = elementos4.Elements("dup").ElementAtOrDefault(i).Elements("dVenc").Value.ToString.Trim.Replace("-", "")
                            clsPedido.Duplicatas(i).NumParc = i + 1
                            clsPedido.Duplicatas(i).NumPed = 0
                            clsPedido.Duplicatas(i).TipoPed = 1
                            clsPedido.Duplicatas(i).NumDup = ""
                            ' The XML uses a dot as the decimal separator. Replacing it with a
                            ' comma lets CDbl read "123.45" as 123.45 under a culture whose
                            ' decimal separator is a comma.
                            clsPedido.Duplicatas(i).ValParc = CDbl(elementos4.Elements("dup").ElementAtOrDefault(i).Elements("vDup").Value.ToString.Trim.Replace(".", ","))
                        Next
                    Else


                        ' A cobr tag with no dup children falls back to the same single
                        ' placeholder installment.
                        ReDim clsPedido.Duplicatas(0)
                        clsPedido.Duplicatas(0) = New clsTbCre

                        clsPedido.Duplicatas(0).Empresa = Config.Empresa
                        clsPedido.Duplicatas(0).DataParc = "88888888"
                        clsPedido.Duplicatas(0).NumParc = 1
                        clsPedido.Duplicatas(0).NumPed = 0
                        clsPedido.Duplicatas(0).TipoPed = 1
                        clsPedido.Duplicatas(0).NumDup = ""
                        clsPedido.Duplicatas(0).ValParc = clsPedido.Pedido.Valped

                    End If

                End If

            Catch ex As Exception

                ' Any failure while reading the installments, such as an unparsable value,
                ' discards the partial array and falls back to the single placeholder installment.
                ReDim clsPedido.Duplicatas(0)
                clsPedido.Duplicatas(0) = New clsTbCre
                clsPedido.Duplicatas(0).Empresa = Config.Empresa
                clsPedido.Duplicatas(0).DataParc = "88888888"
                clsPedido.Duplicatas(0).NumParc = 1
                clsPedido.Duplicatas(0).NumPed = 0
                clsPedido.Duplicatas(0).TipoPed = 1
                clsPedido.Duplicatas(0).NumDup = ""
                clsPedido.Duplicatas(0).ValParc = clsPedido.Pedido.Valped

            End Try

            ' Items are built after the header because fnMontaItens receives the order header. The
            ' IPI base is then computed from those items.
            clsPedido.Itens = fnMontaItens(ObjXml.Xmlnfe, clsPedido.Pedido, p_blnVerificaDescontos)
            clsPedido.Pedido.Baseipi = fnCalculaBaseIPI(clsPedido.Itens)

            ' The association step returns the order object that is handed back, replacing the one
            ' built above.
            clsPedido = Me.fnBuscaAssociacoes(clsPedido, p_UsoConsumo, p_pedidos)

            Return clsPedido

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
