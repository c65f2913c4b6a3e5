Imports sa_cad_TipoMovimento
Imports sa_cad_CFOP
Imports sa_cad_Produto
Imports sa_cad_fornecedor
Imports sa_cad_Empresa
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_cad_Cliente
Imports sa_cad_Grupo
Imports BancoDados
Imports Configuracao


Partial Public Class frmImportacao
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Atualiza o código Tipo de Movimento do CFOP
    ''' </summary>
    ''' <param name="p_strCodTpMov"></param>
    ''' <remarks></remarks>
    Private Sub sbAtualizarCodTipoMov(p_strCodTpMov As String)
        Try

            ' An empty code keeps the current movement type. The binding is still reset, so the
            ' controls show the document's value again.
            If p_strCodTpMov <> "" Then
                objDocumento.Tpmov = p_strCodTpMov
            End If

            ' Atualizar binding do documento
            objBindingDocumento.ResetBindings(False)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Valida o tipo de movimento e CFOP digitado
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbValidarTipoMovimento()
        Try

            If txtTipoMov.Text <> "" Then

                ' Carregar tipo de movimento
                objTipoMovimento = objNegTipoMovimento.fnConsultaTipoMovimentoExtendido(Config.Empresa, objDocumento.Tpmov)

                ' The lookup uses the bound Tpmov, not the text box. The typed value must already
                ' have been pushed into the document.
                If objTipoMovimento IsNot Nothing Then

                    ' Atualizar binding
                    txtTipoMovDescricao.Text = objTipoMovimento.Descricao

                Else

                    ' Mostra mensagem
                    MostraMsg.sbMsgOk("Tipo de movimento não encontrado!", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)

                    ' Limpar descrição
                    txtTipoMovDescricao.Text = ""
                    ' Resetting to 0 prevents an unknown movement type code from staying on the
                    ' document after the warning.
                    objDocumento.Tpmov = 0

                    ' Atualizar binding do documento
                    objBindingDocumento.ResetBindings(False)

                    ' Pular para o campo tipo de movimento
                    txtTipoMov.Focus()

                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao atualizar Tipo de Movimento.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Valida o CFOP digitado
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbValidarCFOP()
        Try

            ' Verificar se é apenas números
            Dim strCFOP As String = Globais.fnVerificaCFOP(txtCFOP.Text)

            ' Verificar se o CFOP começa com padrão de entrada
            If strCFOP <> "" Then

                ' Verificar se o primeiro número é 1 ou 2 ou 3
                If txtCFOP.Text.StartsWith("1") OrElse txtCFOP.Text.StartsWith("2") OrElse txtCFOP.Text.StartsWith("3") Then

                    ' Verificar se o tipo de movimento tem obrigações
                    If objTipoMovimento IsNot Nothing AndAlso objTipoMovimento.CFOP.FindAll(Function(Item) Item.Cfop = objDocumento.Natoper).Count > 0 Then

                        objDocumento.Nomenop = strCFOP

                        ' Atualizar binding do documento
                        objBindingDocumento.ResetBindings(False)

                        ' Leaving here skips the clearing at the end of the method, which is
                        ' reached by every rejection path.
                        Exit Sub

                    Else

                        ' Verificar se não tem obrigações no tipo de movimento
                        If objTipoMovimento IsNot Nothing AndAlso objTipoMovimento.CFOP.Count = 0 Then

                            objDocumento.Nomenop = strCFOP

                            ' Atualizar binding do documento
                            objBindingDocumento.ResetBindings(False)

                            Exit Sub

                        Else

                            ' Mostra mensagem
                            MostraMsg.sbMsgOk("O CFOP não é relacionado com o tipo de movimento selecionado.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)

                        End If

                    End If

                Else

                    ' Mostra mensagem
                    MostraMsg.sbMsgOk("O CFOP não é de Entrada!", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)

                End If

            Else

                ' Mostra mensagem
                MostraMsg.sbMsgOk("CFOP não encontrado!", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)

            End If

            ' This runs after any rejection: non-numeric, not starting with 1, 2 or 3, or not
            ' related to the movement type. Both the code and its description are cleared.
            objDocumento.Nomenop = ""
            objDocumento.Natoper = 0

            ' Atualizar binding do documento
            objBindingDocumento.ResetBindings(False)

        Catch ex As Exception
            Throw New Exception("Erro ao atualizar CFOP.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Atualiza o código CFOP
    ''' </summary>
    ''' <param name="p_strCFOP"></param>
    ''' <remarks></remarks>
    Private Sub sbAtualizarCFOP(p_strCFOP As String)
        Try

            ' An empty code keeps the current CFOP. The binding is still reset, so the controls
            ' show the document's value again.
            If p_strCFOP <> "" Then
                objDocumento.Natoper = p_strCFOP
            End If

            ' Atualizar binding do documento
            objBindingDocumento.ResetBindings(False)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Atualiza os campos ao referenciar um produto
    ''' </summary>
    ''' <param name="p_objProduto"></param>
    ''' <remarks></remarks>
    Private Sub sbAtualizarItem(p_objProduto As basProdutoCompleto)
        Try

            ' Verificar se produto está preenchido
            If p_objProduto IsNot Nothing Then

                ' Limpar campos do item
                sbLimparCamposItem()

                objItem.Clfisipi = p_objProduto.Clasfiscal                                                                  ' Classificação fiscal
                objItem.CSTICMS = p_objProduto.Sittrib                                                                      ' Situação tributária
                objItem.Valipi = p_objProduto.Ipi                                                                           ' IPI
                objItem.Qtdmat = 1                                                                                          ' Quantidade
                objItem.Valunit = p_objProduto.Prcitem                                                                      ' Preço unitário
                ' Equivalencias.First throws when the product has no equivalence. The catch below
                ' then wraps that error. The unit, quantity per unit and Codmat always come from
                ' the first equivalence.
                objItem.Qtdund = p_objProduto.Equivalencias.First.Qtdund                                                    ' Quantidade da unidade
                objItem.Undmat = p_objProduto.Equivalencias.First.Unditem                                                   ' Unidade
                objItem.Dscmat = p_objProduto.Dscitem.Trim                                                                  ' Descrição do item
                ' The number is one above the highest item number in the list. With items 1, 2 and 3
                ' already listed, the new item is numbered 4.
                objItem.Item = If(objDocumento.Itens.Count > 0, objDocumento.Itens.Max(Function(Item) Item.Item), 0) + 1 ' Número sequencial do item
                objItem.Codmat2 = p_objProduto.Coditem.Trim                                                                 ' Código do item
                objItem.Codmat = p_objProduto.Equivalencias.First.Codequiv                                                  ' Código do equivalente
                objItem.Natoper = p_objProduto.Natoper

                ' Calcular valor total do produto
                sbAtualizarValorTotalItem()

                ' Atualizar binding de item
                objBindingItem.ResetBindings(False)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao atualizar produto.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Atualiza o código Fornecedor
    ''' </summary>
    ''' <param name="p_strFornecedor"></param>
    ''' <remarks></remarks>
    Private Sub sbAtualizarCodigoFornecedor(p_strFornecedor As String)
        Try

            ' An empty code keeps the current supplier. Only the controls are refreshed.
            If p_strFornecedor <> "" Then
                objDocumento.Codfc = p_strFornecedor
            End If

            ' Atualizar binding do documento
            objBindingDocumento.ResetBindings(False)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Valida o CFOP digitado
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbValidarCFOPItem()
        Try

            ' Verificar se é apenas números
            Dim strCFOP As String = Globais.fnVerificaCFOP(txtItemCFOP.Text)

            ' Verificar se o CFOP começa com padrão de entrada
            If strCFOP <> "" Then


                ' Verificar se o primeiro número é 1 ou 2 ou 3
                If txtItemCFOP.Text.StartsWith("1") OrElse txtItemCFOP.Text.StartsWith("2") OrElse txtItemCFOP.Text.StartsWith("3") Then

                    ' Verificar se o tipo de movimento tem obrigações
                    If objTipoMovimento IsNot Nothing AndAlso (objTipoMovimento.CFOP.FindAll(Function(Item) Item.Cfop = objItem.Natoper).Count > 0 OrElse objTipoMovimento.CFOP.Count = 0) Then

                        Exit Sub

                    Else

                        ' Mostra mensagem
                        MostraMsg.sbMsgOk("O CFOP não é relacionado com o tipo de movimento selecionado.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)

                    End If


                Else

                    ' Mostra mensagem
                    MostraMsg.sbMsgOk("O CFOP não é de Entrada!", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)

                End If

            Else

                ' Mostra mensagem
                MostraMsg.sbMsgOk("CFOP não encontrado!", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)

            End If

            ' This runs for every rejected item CFOP and resets it to 0.
            objItem.Natoper = 0

            ' Atualizar binding do item
            objBindingItem.ResetBindings(False)

        Catch ex As Exception
            Throw New Exception("Erro ao atualizar CFOP do Item.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Atualiza o código Vendedor
    ''' </summary>
    ''' <param name="p_strCodVendedor"></param>
    ''' <remarks></remarks>
    Private Sub sbAtualizarCodigoVendedor(p_strCodVendedor As String)
        Try

            ' An empty code keeps the current buyer. Only the controls are refreshed.
            If p_strCodVendedor <> "" Then
                objDocumento.Vendedor = p_strCodVendedor
            End If

            ' Atualizar binding do documento
            objBindingDocumento.ResetBindings(False)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Atualizar total do item
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbAtualizarValorTotalItem()
        Try

            ' The total is quantity times unit price minus the item discount. For example, 3 ×
            ' 10.50 − 1.50 = 30.00.
            objItem.Valtotal = (CDbl(objItem.Qtdmat) * CDbl(objItem.Valunit)) - CDbl(objItem.Valdesc)

            ' Atualizar binding de item
            objBindingItem.ResetBindings(False)

        Catch ex As Exception
            Throw New Exception("Erro ao atualizar campos do item.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Carrega data grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbCarregarDataGrid()

        Try
            ' Carrega itens no documento
            objItens = objDocumento.Itens.Select(Function(Item) New basItemDocumentoResumo(Item)).ToList

            objBindingItens.DataSource = objItens
            grdItens.DataSource = objBindingItens

            objBindingItens.ResetBindings(False)
            grdItens.AutoResizeColumns()

            ' Renomear colunas do grid dos itens
            sbRenomearColunasGrid()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar grid.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Valida o total de nota
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbValidarValorDesconto()
        Try

            ' fnToDbl reads the decimal comma, so "150,75" compares as 150.75.
            If fnToDbl(txtDesconto.Text) > fnToDbl(txtTotalNota.Text) Then
                MostraMsg.sbMsgOk("O valor máximo de desconto não pode ser maior que nota.", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta)
                ' An excessive discount is reset to 0, not capped at the note total. The footer
                ' totals are not recalculated on this path.
                objDocumento.Valdesc = 0
                objBindingDocumento.ResetBindings(False)
            Else

                ' Atualizar valores dos totais do documento
                sbAtualizarCamposDocumento()

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao validar valor do desconto.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inicializa os campos na tela
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbCarregarTela()
        Try

            ' Configurar Tópico 1
            Titulo1.Empresa = Config.Empresa
            ' The version shown is the file version of the running assembly, not the product
            ' version.
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)

            ' Carrega grid de itens
            sbCarregarDataGrid()

            ' Atribuir textbox ao campos
            txtFornecedorDescricao.DataBindings.Add("Text", objBindingDocumento, "Nomefc")
            txtCFOPDescricao.DataBindings.Add("Text", objBindingDocumento, "Nomenop")
            txtTipoMov.DataBindings.Add("Text", objBindingDocumento, "Tpmov")
            txtFornecedor.DataBindings.Add("Text", objBindingDocumento, "Codfc")
            txtCFOP.DataBindings.Add("Text", objBindingDocumento, "Natoper")
            dtEntSaida.DataBindings.Add("Value", objBindingDocumento, "Dtesdoc")
            dtEmissao.DataBindings.Add("Value", objBindingDocumento, "Dtemdoc")
            txtDepartamento.DataBindings.Add("Text", objBindingDocumento, "Depto")
            txtComprador.DataBindings.Add("Text", objBindingDocumento, "Vendedor")
            txtTotalItens.DataBindings.Add("Text", objBindingDocumento, "Totitens")
            txtOutrasDespesas.DataBindings.Add("Text", objBindingDocumento, "Valdespacess")
            txtBaseICMSST.DataBindings.Add("Text", objBindingDocumento, "Baseicmssub")
            txtImportacao.DataBindings.Add("Text", objBindingDocumento, "Impimposto")
            txtSeguro.DataBindings.Add("Text", objBindingDocumento, "Valseguro")
            txtValorICMS.DataBindings.Add("Text", objBindingDocumento, "Valicms")
            txtDesconto.DataBindings.Add("Text", objBindingDocumento, "Valdesc")
            txtValorFrete.DataBindings.Add("Text", objBindingDocumento, "Valfrete")
            txtBaseICMS.DataBindings.Add("Text", objBindingDocumento, "Baseicms")
            txtTotalNota.DataBindings.Add("Text", objBindingDocumento, "Valtotnota")
            txtTotalProduto.DataBindings.Add("Text", objBindingDocumento, "Valtotprod")
            txtValorIPI.DataBindings.Add("Text", objBindingDocumento, "Valipi")
            txtValorICMSST.DataBindings.Add("Text", objBindingDocumento, "Valicmssub")

            ' Atualizar binding de documento
            objBindingDocumento.ResetBindings(False)

            ' Dar bind para os controles de Item
            txtItemClasseFiscal.DataBindings.Add("Text", objBindingItem, "Clfisipi")
            txtItemOutrasDespesas.DataBindings.Add("Text", objBindingItem, "Valdespacess")
            txtItemValorICMSS.DataBindings.Add("Text", objBindingItem, "Valicmss")
            txtItemBaseICMSS.DataBindings.Add("Text", objBindingItem, "Baseicmss")
            txtItemBaseICMS.DataBindings.Add("Text", objBindingItem, "Baseicms")
            txtItemValorICMS.DataBindings.Add("Text", objBindingItem, "Valicms")
            txtItemPercICMS.DataBindings.Add("Text", objBindingItem, "Percicms")
            txtItemValorDesconto.DataBindings.Add("Text", objBindingItem, "Valdesc")
            txtItemValorSeguro.DataBindings.Add("Text", objBindingItem, "Valseguro")
            txtItemValorFrete.DataBindings.Add("Text", objBindingItem, "Valfrete")
            txtItemValorIPI.DataBindings.Add("Text", objBindingItem, "Valipi")
            txtItemBaseIPI.DataBindings.Add("Text", objBindingItem, "Baseipi")
            txtItemPercIPI.DataBindings.Add("Text", objBindingItem, "Percipi")
            txtItemTotalProduto.DataBindings.Add("Text", objBindingItem, "Valtotal")
            txtItemQuantidadeVenda.DataBindings.Add("Text", objBindingItem, "Qtdmat")
            txtItemPrecoUnitario.DataBindings.Add("Text", objBindingItem, "Valunit")
            txtItemQuantidade.DataBindings.Add("Text", objBindingItem, "Qtdund")
            txtItemUnidade.DataBindings.Add("Text", objBindingItem, "Undmat")
            txtItemDescricao.DataBindings.Add("Text", objBindingItem, "Dscmat")
            txtItemCodigo.DataBindings.Add("Text", objBindingItem, "Codmat")
            txtItem.DataBindings.Add("Text", objBindingItem, "Item")
            txtItemCFOP.DataBindings.Add("Text", objBindingItem, "Natoper")
            txtCustoProd.DataBindings.Add("Text", objBindingItem, "CustoCtb")

            ' Alimentar Codigo da Situação Tributaria
            cbItemCodigoSitTributaria.DataSource = New String() {"00 - Tributada integralmente",
                                            "10 - Tributada e com cobrança do ICMS por substituição tributária",
                                            "20 - Com redução de base de cálculo",
                                            "30 - Isenta ou não tributada e com cobrança do ICMS por substituição tributária",
                                            "40 - Isenta",
                                            "41 - Não tributada",
                                            "50 - Suspensão",
                                            "51 - Diferimento",
                                            "60 - ICMS cobrado anteriormente por substituição tributária",
                                            "70 - Com redução de base de cálculo e cobrança do ICMS por substituição tributária",
                                            "90 - Outras"}

            ' DataSource
            cbItemCodigoSitTributaria.DataBindings.Add("SelectedIndex", objBindingItem, "CSTICMS")

            ' Atualiza Bing Comprador
            sbValidarComprador()

            ' Atualiza o Departamento
            sbAtualizarDepartamento()

            ' Carregar tipo de movimento
            sbValidarTipoMovimento()

            ' Atualizar item
            objBindingItem.ResetBindings(False)

            ' The cost field is editable only when the document's Tipofc is "1".
            blnEntrada = IIf(objDocumento.Tipofc = "1", True, False)

            txtCustoProd.Enabled = blnEntrada
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exclui um item do documento
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbExcluirItem()

        Try

            ' With no rows there is nothing to delete, and the method returns silently.
            If grdItens.RowCount > 0 Then

                Dim intItem As Integer = grdItens.CurrentRow.Index

                If MostraMsg.sbMsgSimNao("Realmente deseja excluir o item " & objItens(intItem).Descricao & "?", negDocumento.NomeDaAplicacao, ImagemMsg.Alerta, 0) = vbYes Then

                    ' Atualizar grid
                    objItens.RemoveAt(intItem)
                    ' The grid list is the source of truth. The document's item list is rebuilt
                    ' from it before the footer is refreshed, and the item fields are cleared
                    ' last.
                    objBindingItens.ResetBindings(False)

                    ' Atualizar itens do documento
                    sbAtualizarItensDocumento()

                    ' Atualizar rodapé
                    sbAtualizarCamposDocumento()

                    ' Limpar dados da tela
                    sbLimparCamposItem()

                    MostraMsg.sbMsgOk("Seu item foi excluído com sucesso!", negDocumento.NomeDaAplicacao, ImagemMsg.Informacao)

                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao excluir item.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inclui item no grid de itens
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbIncluirItem()
        Try

            If objItem IsNot Nothing Then

                ' The management cost is copied from the accounting cost before the summary row is
                ' built, so the row carries the same value for both.
                objItem.Custoger = objItem.Custoctb

                ' Gravar objItem no grid
                objItens.Add(New basItemDocumentoResumo(objItem))
                ' The same sequence is used for include, change and delete: refresh the grid,
                ' rebuild the document items, refresh the footer, then clear the item.
                objBindingItens.ResetBindings(False)

                ' Atualizar itens do documento
                sbAtualizarItensDocumento()

                ' Atualizar rodapé
                sbAtualizarCamposDocumento()

                ' Limpar campos do item
                sbLimparCamposItem()

                MostraMsg.sbMsgOk("Seu novo item foi incluído com sucesso!", negDocumento.NomeDaAplicacao, ImagemMsg.Informacao)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao incluir item.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Altera o item selecionado no grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbAlterarItem()

        Try

            ' With no rows there is nothing to change, and objItem is left as it is.
            If grdItens.RowCount > 0 Then

                ' Obter a linha selecionada do grid
                Dim intItem As Integer = grdItens.CurrentRow.Index

                ' This overwrites whichever row is current now. objItem should be the item
                ' captured from this same row by sbCapturarItem.
                objItens(intItem) = New basItemDocumentoResumo(objItem)
                objBindingItens.ResetBindings(False)

                ' Atualizar itens do documento
                sbAtualizarItensDocumento()

                ' Atualizar rodapé
                sbAtualizarCamposDocumento()

                ' Limpar campos do item
                sbLimparCamposItem()

                MostraMsg.sbMsgOk("Seu item foi alterado com sucesso!", negDocumento.NomeDaAplicacao, ImagemMsg.Informacao)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar item.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sai da tela
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbSair()
        Try

            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Captura informações do item selecionado
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbCapturarItem()
        Try

            ' This row index reads objDocumento.Itens, while delete and change use the same index
            ' on objItens. That only works because sbAtualizarItensDocumento rebuilds the document
            ' list from objItens in the same order.
            Dim intItem As Integer = grdItens.CurrentRow.Index

            ' Buscar o item selecionado
            objItem = New basItemDocumentoTela(objDocumento.Itens(intItem))

            ' Atualizar binding com o item selecionado
            objBindingItem.DataSource = objItem
            objBindingItem.ResetBindings(False)

        Catch ex As Exception
            Throw New Exception("Erro ao capturar item.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Busca o código do tipo de movimento na tela de captura
    ''' </summary>
    ''' <param name="p_blnEntrada"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnBuscaTpMov(p_blnEntrada As Boolean) As String
        Try

            ' Busca tipo de movimento na tela de captura
            objTipoMovimento = New basTipoMovimentoExtendido(negTipoMovimento.fnAbreTelaCaptura(Config.Empresa,
                                                                                                Config.Usuario,
                                                                                                p_blnEntrada,
                                                                                                Not p_blnEntrada))

            If objTipoMovimento IsNot Nothing Then
                fnBuscaTpMov = objTipoMovimento.Codigo
            Else
                fnBuscaTpMov = ""
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar tipo de movimento.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Busca o Código do Fornecedor na tela de captura
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnBuscaFornecedor() As String
        Try

            ' Busca fornecedor na tela de captura
            Dim objLstFornecedor As List(Of basTBFOR) = negFornecedor.fnChamaTelaCaptura(Config.Empresa, Config.Usuario)

            ' Only the first selected supplier is used. An empty selection returns "".
            If objLstFornecedor.Count > 0 Then
                objFornecedor = objLstFornecedor.First
            Else
                objFornecedor = Nothing
            End If

            If objFornecedor IsNot Nothing Then
                fnBuscaFornecedor = objFornecedor.Codforn
            Else
                fnBuscaFornecedor = ""
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar Fornecedor.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Buscar código do Vendedor
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnBuscaVendedor() As String
        Try

            ' Busca o codigo do Vendedor
            Dim objConsultaVendedor As sa_cad_Vendedor.basVendedor = sa_cad_Vendedor.negVendedor.fnChamaTelaConsulta(Config.Empresa, Config.Usuario, True)

            If objConsultaVendedor IsNot Nothing Then
                fnBuscaVendedor = objConsultaVendedor.Codvend
            Else
                fnBuscaVendedor = ""
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar vendedor.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Captura informações de um produto ao pesquisar pela descrição
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnConsultaProdutos() As basProdutoCompleto
        Try

            Dim objEquivalencia As basEquivalencia = negProduto.fnChamarTelaCaptura()

            ' Nothing is returned when no product is picked in the capture screen. Only the first
            ' product found for the chosen item code is used.
            If objEquivalencia IsNot Nothing Then

                Dim objLstProduto As List(Of basProdutoCompleto) = objNegProduto.fnConsultaItemCompleto(Config.Empresa, objEquivalencia.Coditem)

                If objLstProduto IsNot Nothing Then

                    Return objLstProduto.First

                End If

            End If

            ' Se não encontrar nenhum registro
            Return Nothing

        Catch ex As Exception
            Throw New Exception("Erro ao tentar capturar o produto.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Busca o código do CFOP na tela de captura
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnBuscaCFOP() As String
        Try

            ' Busca CFOP na tela de captura
            Dim objTelaCaptura As basCFOP

            ' Verificar se o tipo de movimento tem obrigações
            If objTipoMovimento.CFOP.Count > 0 Then

                ' Verificar se é saída de Tipo de Movimento
                If 0 = negCFOP.enm_TipoCFOP.Saida Then

                    ' Abrir a tela de captura do CFOP somente com cfop de saída
                    objTelaCaptura = negCFOP.sbAbreTelaCaptura(Config.Empresa,
                                                                Config.Usuario,
                                                                objDocumento.Tpmov,
                                                                negCFOP.enm_TipoCFOP.Saida)
                Else

                    ' Abrir a tela de captura do CFOP somente com cfop de entrada
                    objTelaCaptura = negCFOP.sbAbreTelaCaptura(Config.Empresa,
                                                                Config.Usuario,
                                                                objDocumento.Tpmov,
                                                                negCFOP.enm_TipoCFOP.Entrada)

                End If


            Else

                ' Verificar se é saída de Tipo de Movimento
                If 0 = negCFOP.enm_TipoCFOP.Saida Then

                    ' Abrir a tela de captura do CFOP somente com cfop de saída
                    objTelaCaptura = negCFOP.sbAbreTelaCaptura(Config.Empresa,
                                                                Config.Usuario,
                                                                negCFOP.enm_TipoCFOP.Saida)
                Else

                    ' Abrir a tela de captura do CFOP somente com cfop de entrada
                    objTelaCaptura = negCFOP.sbAbreTelaCaptura(Config.Empresa,
                                                                  Config.Usuario,
                                                                  negCFOP.enm_TipoCFOP.Entrada)

                End If

            End If

            ' An empty return means nothing was chosen. The sbAtualizar* methods treat "" as "keep
            ' the current value".
            If objTelaCaptura IsNot Nothing Then
                fnBuscaCFOP = objTelaCaptura.Codigo
            Else
                fnBuscaCFOP = ""
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao buscar CFOP.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Inicializar campos do item com valores padrões
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbLimparCamposItem()
        Try

            ' Criar objeto item
            objItem = New basItemDocumentoTela

            ' Atualizar binding de item
            objBindingItem.DataSource = objItem
            objBindingItem.ResetBindings(False)

        Catch ex As Exception
            Throw New Exception("Erro ao limpar campos do item.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Incializar campos do documento com valores padrões
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbLimparCamposDocumento()
        Try

            ' Criar objeto documento
            objDocumento = New basDocumentoTela

            ' Atualizar binding do documento
            objBindingDocumento.DataSource = objDocumento
            objBindingDocumento.ResetBindings(False)

        Catch ex As Exception
            Throw New Exception("Erro ao limpar campos do documento.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Atualiza os itens do documento
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbAtualizarItensDocumento()
        Try

            ' The document's items are replaced wholesale by new objects built from the grid list.
            ' Earlier references to the old list no longer reflect the screen.
            objDocumento.Itens = objItens.Select(Function(Item) New basItemDocumento(Item)).ToList

        Catch ex As Exception
            Throw New Exception("Erro ao atualizar os itens do documento.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Faturar o documento
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbFaturarDocumento()
        Try

            ' Abrir a tela de duplicatas
            sbAbreTelaDuplicatas()

            ' Duplicatas1 stays Nothing when the installments screen produces none. In that case
            ' nothing is saved and the document stays editable.
            If objDocumento.Duplicatas1 IsNot Nothing Then

                ' Alterar status do documento
                objDocumento.Status = enm_Status.Faturado
                ' Uma compra: do fornecedor, e cada item com o tipo de movimento do documento
                objDocumento.Tipofc = "0"
                objDocumento.Itens.ForEach(Sub(objItemDocumento) objItemDocumento.Tpmov = objDocumento.Tpmov)
                ' Lançada hoje, com a data de entrada da tela
                objDocumento.Dtatdoc = fnConverterData(Now)
                objDocumento.Dtesdoc = dtEntSaida.Value

                ' Inserir documento
                objDocumento.Seq = objNegDocumento.fnInsereDoc(New basDocumentoExtendido(objDocumento))

                ' Mostra mensagem
                MostraMsg.sbMsgOk("Documento Faturado com sucesso! Número do documento: " & objDocumento.Seq, negDocumento.NomeDaAplicacao, ImagemMsg.Informacao)
                Titulo1.Texto = "Número do documento: " & objDocumento.Seq

                ' Iterar duplicatas do documento
                For intLinha As Integer = 0 To objDocumento.Duplicatas1.Count - 1

                    ' Atribuir valores
                    objDocumento.Duplicatas1(intLinha).Seq = objDocumento.Seq
                    ' The order number of each installment is the document sequence number, not a
                    ' separate counter.
                    objDocumento.Duplicatas1(intLinha).Numped = objDocumento.Seq
                    objDocumento.Duplicatas1(intLinha).Statusvertis = "PENDENTE"

                    ' Inserir Duplicata
                    objNegCredito.sbPersistir(objDocumento.Duplicatas1(intLinha))

                Next

                ' Desabilitar campos após faturamento
                sbDesabilitarCampos()

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao faturar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Desabilitar campos da tela após o faturamento
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbDesabilitarCampos()
        Try

            ' Desabilitar campos (grupos)
            GroupBox1.Enabled = False
            GroupBox5.Enabled = False

            ' Desabilitar campos (rodapé)
            grdItens.Enabled = False
            txtTipoMov.Enabled = False
            txtFornecedor.Enabled = False
            txtCFOP.Enabled = False
            dtEmissao.Enabled = False
            dtEntSaida.Enabled = False

            ' Desabilitar botões
            btnDuplicatas.Enabled = False
            btnFaturar.Enabled = False
            btnAlterar.Enabled = False
            btnIncluir.Enabled = False
            btnExcluir.Enabled = False
            btnObservacao.Enabled = False

        Catch ex As Exception
            Throw New Exception("Erro ao desabilitar campos.", ex)
        End Try
    End Sub

End Class
