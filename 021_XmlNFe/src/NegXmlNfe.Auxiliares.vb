' Business-layer part of the XML NFe class that mostly forwards calls to RepositorioXMLNFe,
' RepositorioPec and RepositorioPecIt and rethrows their exceptions. It reconciles edited purchase
' orders against an origin copy, looks up associated order items, queries imported XMLs, saves
' supplier-material associations per company and opens the modal import and query forms. State is
' shared through instance fields: objItensPedido feeds the item search, and blnXmlOnline is set by
' sbValidaXmlOnline. Association saving is the one path that logs its error instead of throwing
' it.
Imports System.IO.Ports
Imports BancoDados.TabelasAuxiliares
Imports System.Xml.Serialization
Imports XmlNFe.clsItemXmlNfe
Imports System.Threading.Thread
Imports Configuracao
Imports sa_glo_Componentes
Imports sa_cad_Empresa.NegTabelasCadEmpresa
Imports PedidoCompra
Imports System.Windows.Forms.VisualStyles
Imports sa_glo_FuncoesGlobais

Partial Public Class NegXmlNfe

#Region "Rotina novas "


#End Region
#Region "Pedidos da conciliação"
    ''' <summary>
    ''' Pairs p_Pedidos with p_PedidosOrigem by index, so the origin array must hold at least as
    ''' many orders in the same order. Only orders reported as changed are written: the header
    ''' first, then every item of that order. Example: with two orders where only the second has a
    ''' different Qtdrec, the second header and all of its items are updated, and the first is not
    ''' touched.
    ''' </summary>
    Public Sub sbAtualizaPedidosConciliacao(p_Pedidos As clsPedidoCompra(), p_PedidosOrigem As clsPedidoCompra())
        Try
            For i = 0 To p_Pedidos.Length - 1
                If fnVerificaPedidoalterado(p_Pedidos(i), p_PedidosOrigem(i)) Then
                    RepositorioPec.sbAlterar(p_Pedidos(i).Pedido)
                    For j = 0 To p_Pedidos(i).Itens.Length - 1
                        RepositorioPecIt.sbAlterar(p_Pedidos(i).Itens(j))
                    Next
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Compares Qtdrec and Qtdmat item by item at the same index, so the origin order must have at least
    ''' as many items in the same order. It stops at the first difference, and an order with no
    ''' items counts as unchanged.
    ''' </summary>
    Private Function fnVerificaPedidoalterado(p_objPedido As clsPedidoCompra, p_objPedidoOrigem As clsPedidoCompra) As Boolean
        Try
            Dim l_blnStatus As Boolean = False
            For i = 0 To p_objPedido.Itens.Length - 1
                ' Because Or evaluates both comparisons, a difference in either received quantity
                ' or material quantity marks the order as changed.
                If p_objPedido.Itens(i).Qtdrec <> p_objPedidoOrigem.Itens(i).Qtdrec Or p_objPedido.Itens(i).Qtdmat <> p_objPedidoOrigem.Itens(i).Qtdmat Then
                    l_blnStatus = True
                    Exit For
                End If
            Next
            Return l_blnStatus
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnBuscaNomeEmpresa() As String
        Try
            Return RepositorioXMLNFe.fnBuscaNomeEmpresa
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Needs both Pedido and XmlNfe set on the order. It links the document sequence to the order's
    ''' movement type and to the invoice series, number and access key.
    ''' </summary>
    Public Sub sbInsereDocNE(p_SEQDoc As Integer, p_PedidoCompra As clsPedidoCompra)
        Try
            RepositorioXMLNFe.sbInsereDocNE(p_SEQDoc, p_PedidoCompra.Pedido.Tpmov, p_PedidoCompra.XmlNfe.Serienf, p_PedidoCompra.XmlNfe.Numnf, p_PedidoCompra.XmlNfe.Chvnfe)
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The search is driven by the instance field objItensPedido, not by the arguments' items. When
    ''' that field is Nothing, the function returns Nothing without querying.
    ''' </summary>
    Private Function fnBuscaItemPedidos(p_Item As clsPecIt, p_pedidos As String) As clsItemAssociado()
        Try
            Dim l_objItensPedido As clsItemAssociado() = Nothing
            NegLog.sbGravaLog(Config.Usuario, "inicio da função que busca os itens dos pedidos associados", "inicio da função fnBuscaItemPedidos", NameOf(xmlnfe), NameOf(fnBuscaAssociacoes), False)
            If objItensPedido IsNot Nothing Then
                Dim l_objItens As clsItemAssociado() = New clsItemAssociado(objItensPedido.Length - 1) {}
                l_objItensPedido = New clsItemAssociado(objItensPedido.Length - 1) {}
                ' The product query filters by the trimmed code, description, unit and group of
                ' only the first loaded item, restricted to the orders in p_pedidos. If any of
                ' those four fields is Nothing, Trim throws, and that exception is rethrown.
                Dim l_Produtos = RepositorioXMLNFe.fnBuscaProdutos(objItensPedido(0).Codmat.Trim, objItensPedido(0).Dscmat.Trim, objItensPedido(0).Undmat.Trim, objItensPedido(0).Grpmat.Trim, p_pedidos)
                ReDim l_objItensPedido(l_Produtos.Length)
                l_objItensPedido = l_Produtos
            End If
            NegLog.sbGravaLog(Config.Usuario, "final da função que busca os itens dos pedidos associados", "final da função fnBuscaItemPedidos", NameOf(xmlnfe), NameOf(fnBuscaAssociacoes), False)
            Return l_objItensPedido
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnBuscaICMS(p_intCodigo As Integer) As Double
        Try
            Return RepositorioXMLNFe.fnBuscaICMS(p_intCodigo)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Consulta dos XML importados"
    ''' <summary>
    ''' Passes every filter through unchanged as strings and flags, and returns all matching
    ''' imported XML rows for the listing screen.
    ''' </summary>
    Public Function fnBuscaXmlNfeExibicao(p_strDtIni As String, p_strDtFim As String,
                          p_strNumNfIni As String, p_strNumNfFim As String,
                          p_strNumPedIni As String, p_strNumPedFim As String,
                          p_strNumDocIni As String, p_strNumDocFim As String,
                          p_blnStatusOk As Boolean, p_blnStatusCanc As Boolean,
                          p_strFornecedores As String, p_strChaveNFe As String) As clsXmlNfeExibicao()
        Try
            Return RepositorioXMLNFe.fnBuscaXmlNfeExibicao(p_strDtIni, p_strDtFim, p_strNumNfIni, p_strNumNfFim, p_strNumPedIni,
                                                                                        p_strNumPedFim, p_strNumDocIni, p_strNumDocFim,
                                                                                        p_blnStatusOk, p_blnStatusCanc, p_strFornecedores,
                                                                                        p_strChaveNFe)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Overload that returns a single display record for one order number and NFe key, rather than
    ''' an array.
    ''' </summary>
    Public Function fnBuscaXmlNfeExibicao(p_strNumPed As String, p_strChaveNFe As String) As clsXmlNfeExibicao
        Try
            Return RepositorioXMLNFe.fnBuscaXmlNfeExibicao(p_strNumPed, p_strChaveNFe)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Associação de itens"

    ''' <summary>
    ''' When Config.IN_EmpresaGera has entries, the association is written once per listed company.
    ''' For example, three companies give three writes. Otherwise, a single write is made for the
    ''' current Config.Empresa, converted to string.
    ''' </summary>
    Public Sub sbPersistirAssociacao(p_objItem As clsItemAssociado, p_intCodForn As Integer, p_strCodMatForn As String)
        Try
            If Config.IN_EmpresaGera.Count > 0 Then
                For Each l_intEmpresa In Config.IN_EmpresaGera
                    RepositorioXMLNFe.sbPersistirAssociacao(p_objItem, p_intCodForn, p_strCodMatForn, l_intEmpresa)
                Next
            Else
                RepositorioXMLNFe.sbPersistirAssociacao(p_objItem, p_intCodForn, p_strCodMatForn, Config.Empresa.ToString)
            End If
        Catch ex As Exception
            ' Errors are only logged, so the caller never sees the failure. If a write fails
            ' partway through the company loop, the companies already written keep their
            ' association.
            NegLog.sbGravaLog(Config.Usuario, "Erro ao persistir a associação em TBMATFO.", "parâmetros: codmat-" + p_objItem.CodigoMaterial.Trim + " CodForn-" + CStr(p_intCodForn) + " CodMatForn-" + p_strCodMatForn.Trim + " CodEquiv-" + p_objItem.Codigo.Trim + ". erro: " + ex.Message, NameOf(xmlnfe), NameOf(sbPersistirAssociacao), True)
        End Try

    End Sub

#End Region

#Region "Telas"

    ''' <summary>
    ''' Opens the form modally, then disposes it explicitly, because a form shown with ShowDialog is
    ''' not disposed when it closes. sbAbreTelaConsultaXml and sbAbreTelaImportadorXmlSimlificado
    ''' follow the same pattern.
    ''' </summary>
    Public Sub sbAbreTelaImportadorXml(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim l_frm As New frmImportarXml(p_intEmpresa, p_strUsuario)
            l_frm.ShowDialog()
            l_frm.Dispose()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Public Sub sbAbreTelaConsultaXml(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim l_frm As New frmConsultaXml(p_intEmpresa, p_strUsuario)
            l_frm.ShowDialog()
            l_frm.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbAbreTelaImportadorXmlSimlificado(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim l_frm As New frmImportarXmlSimplificado(p_intEmpresa, p_strUsuario)
            l_frm.ShowDialog()
            l_frm.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "XML online"
    ''' <summary>
    ''' Only stores the flag in the instance field blnXmlOnline. No check is made here.
    ''' </summary>
    Public Sub sbValidaXmlOnline(p_blnXmlOnline As Boolean)
        Try
            Me.blnXmlOnline = p_blnXmlOnline
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
