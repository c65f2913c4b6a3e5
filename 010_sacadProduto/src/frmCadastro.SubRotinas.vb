Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_seg_Seguranca
Imports Configuracao

Imports System.ComponentModel
Imports sa_glo_QtdRegTabelas


Partial Public Class frmCadastro
    Inherits System.Windows.Forms.Form

#Region " Objetos Pesquisa "

#End Region

#Region " Sub-Rotinas "

#Region " Captura Imagem "
    Private Sub sbCapturaImagem()
        Try
            ' The photo file is named after the product code, so a blank or zero code (a product
            ' not yet saved) stops here with a message instead of opening the dialog.
            If Globais.fnToDbl(objProdutoTela.Coditem) <> 0 Then
                Dim op As New OpenFileDialog
                op.Title = "Abrir imagem para o produto."
                op.Filter = "Imagem Bitmap (.bmp)|*.bmp"
                If op.ShowDialog = DialogResult.OK Then
                    Me.pctImagemProduto.Load(op.FileName)
                    ' The configured folder has doubled backslashes collapsed, and the photo is
                    ' stored as "<trimmed code>.bmp" in it. A later photo for the same code
                    ' targets the same file name. GDI+ gets the full path in this system's form.
                    Me.pctImagemProduto.Image.Save(IO.Path.GetFullPath(Config.IN_NomeFoto.Replace("\\", "\") & "\" & objProdutoTela.Coditem.Trim & ".bmp"))
                    ' The control is pointed at the stored copy rather than the file the user
                    ' picked, and writes it to Foto (a picture box is never validated), before the
                    ' pending binding edit is committed.
                    Me.pctImagemProduto.ImageLocation = IO.Path.GetFullPath(Config.IN_NomeFoto.Replace("\\", "\") & "\" & objProdutoTela.Coditem.Trim & ".bmp")
                    Me.pctImagemProduto.DataBindings("ImageLocation").WriteValue()
                    objDataBiding.EndEdit()
                End If
                op = Nothing
            Else
                MostraMsg.sbMsgOk("Favor informar o código do produto para assim poder associar uma foto.", "Produto", ImagemMsg.Informacao)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar o centro de custo.", ex)
        End Try
    End Sub
#End Region

#Region " Chama Telas "

#Region " Associação às garantias "
    Private Sub sbChamaAssociacaoGarantia()
    End Sub
#End Region

#Region " Grupos "
    ''' <summary>008's group maintenance screen, as the menu opens it.</summary>
    Private Sub sbChamaCadastroGrupos()
        Call New sa_cad_Grupo.NegGrupo(Config.Empresa, Config.Usuario).sbAbreTelaManutencaoGrupo(Config.Empresa, Config.Usuario)
    End Sub
#End Region

#Region "Metas "
    Private Sub sbChamaCadastroMeta()
    End Sub
#End Region

#Region "Distribuição de custos "
    Private Sub sbChamaCadastroDistribuicao()
    End Sub
#End Region

#Region " Produto Servico "
    Private Sub sbChamaCadastroProdutoServico()
    End Sub
#End Region

#Region " Tipo Papel "
    Private Sub sbChamaCadastroTipoPapel()
    End Sub
#End Region

#Region " Preco Maximo "
    Private Sub sbChamaCadastroPrecoMaximo()
    End Sub

    Private Sub sbChamaCustoPeloFornecedor(ByVal p_blnUltimo As Boolean)
    End Sub
#End Region

#Region " Altera Gondola "
    Private Sub sbChamaAlteraGondola()
    End Sub
#End Region

#Region " Lotes "
    Private Sub sbChamaTelaLote()
    End Sub

    Private Sub sbChamaTelaHistoricoLote()
    End Sub
#End Region

#Region " Equivalencias "
    Private Sub sbChamaTelaEquivalencias()
        Try
            ' Repeats while the user answers anything but No to the retry prompt. A non-empty user
            ' leaves through Exit Do, so the prompt is only shown after a failed check.
            Do
                Dim frmNovo As frmEquivalencias
                Dim strUsuario As String

                'Verifica a permissão do usuário
                If negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "PJOLEMAT", "EQUIV") = False Then
                    strUsuario = negSeguranca.fnLogin("PJOLEMAT", "EQUIV")
                Else
                    strUsuario = Config.Usuario
                End If

                ' An empty user name means neither the stored user nor the login gave permission.
                If strUsuario <> "" Then
                    frmNovo = New frmEquivalencias(objNegocio, objProdutoTela, objUnidades, objTiposDePreco)
                    frmNovo.ShowDialog()
                    frmNovo.Dispose()
                    ' The dialog's product replaces the screen copy. Its equivalences are also
                    ' copied to the loaded product so both objects stay in step.
                    objProdutoTela = frmNovo.Produto
                    objProduto.Equivalencias = objProdutoTela.Equivalencias
                    frmNovo = Nothing
                    Exit Do
                End If
            Loop While MostraMsg.sbMsgSimNao("Usuário sem permissão. Deseja tentar novamente?", "Produto", ImagemMsg.Informacao, 0) <> MsgBoxResult.No
        Catch ex As Exception
            Throw New Exception("Erro ao chamar a tela de Equivalencias.", ex)
        End Try
    End Sub
#End Region

#Region " Tributacoes "
    Private Sub sbChamaTelaTributacoes()
        Dim frmNovo As frmTributacaoProduto

        Try
            frmNovo = New frmTributacaoProduto(objNegocio, objProdutoTela)
            frmNovo.ShowDialog()
            frmNovo.Dispose()
            objProdutoTela = frmNovo.Produto
            frmNovo = Nothing
        Catch ex As Exception
            Throw New Exception("Erro ao chamar a tela de Tributações.", ex)
        End Try
    End Sub
#End Region

#Region " Outras Telas "
    Private Sub sbChamaTelaVendas()
    End Sub

    Private Sub sbChamaTelaCompras()
    End Sub

    Private Sub sbChamaTelaInformacoes()
    End Sub

    Private Sub sbChamaTelaGerencial()
    End Sub

    Private Sub sbChamaTelaMovimentacao()
    End Sub

    Private Sub sbChamaTelaItemFornecedor()
    End Sub
#End Region

#End Region

#Region " Navegar "
    Private Sub sbNavegar(ByVal p_enmDirecao As enm_gloDirecaoNavegacao)
        Dim objProdutoExtendido As basProdutoExtendido

        Try
            ' Nothing happens unless pending changes on the current record are resolved first.
            If fnVerificaAlteracoes() = True Then
                'Tenta navegar
                objProdutoExtendido = objNegocio.fnNavegar(Config.Empresa, objProduto.Coditem, p_enmDirecao)

                'Verifica se trouxe um produto. Se foi inicio ou fim pode ser que ele traga nothing
                'pois não existe mais valores inferiores ou superiores neste caso
                If objProdutoExtendido Is Nothing = False Then
                    'Joga novamente os valores do produto na rotina
                    objProduto = objProdutoExtendido
                    ' A new screen wrapper is built for every loaded product. ResetBindings(True)
                    ' makes bound controls reread it as a new object, not just new values.
                    objProdutoTela = New basProdutoExtendidoTela(objProduto)
                    objDataBiding.DataSource = objProdutoTela
                    objDataBiding.ResetBindings(True)

                    ' Once a record is loaded, its code can no longer be edited.
                    txtCodigo.Enabled = False
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao navegar.", ex)
        Finally

        End Try
    End Sub
#End Region

#Region " Pesquisar "
    Private Sub sbPesquisar(p_enmTipo As enm_TipoPesquisaProduto)
        Dim strTermo As String
        Dim objFiltros As basFiltros
        ' Starts as an empty list so the count check below is valid when the prompt is left blank
        ' or the search type has no case.
        Dim objProdutos As New List(Of basProduto)

        Try
            If fnVerificaAlteracoes() = True Then
                'Cria um novo filtro
                objFiltros = New basFiltros

                'Chama a pesquisa
                Select Case p_enmTipo
                    Case enm_TipoPesquisaProduto.Codigo
                        strTermo = MostraMsg.sbMsgPrompt("Pesquisa por código do produto.", "Produto", True, False, CInt(Config.IN_TamCodigoItem))

                        'Verifica se a preenchido o cógido 
                        If strTermo.Trim <> "" Then
                            ' Zero padding for product codes depends on configuration. For
                            ' example, with a size of 6, "42" becomes "000042". Equivalence codes
                            ' below are always padded.
                            If Config.IN_ZeroCodigoItem.Trim.ToUpper = "SIM" Then
                                strTermo = strTermo.PadLeft(CInt(Config.IN_TamCodigoItem), "0"c)
                            End If

                            'Filtra as propriedades que o usuario informou
                            objFiltros.Codigo = strTermo

                            'Chama a rotina
                            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")

                            objProdutos = objNegocio.fnConsultaFiltros(Config.Empresa, objFiltros)
                        End If
                    Case enm_TipoPesquisaProduto.Descricao
                        strTermo = MostraMsg.sbMsgPrompt("Pesquisa por descrição do produto.", "Produto", False, True, 700)

                        'Verifica se a preenchido o cógido 
                        If strTermo.Trim <> "" Then
                            'Filtra as propriedades que o usuario informou
                            objFiltros.DescricaoProduto = strTermo

                            'Chama a rotina
                            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
                            objProdutos = objNegocio.fnConsultaFiltros(Config.Empresa, objFiltros)
                        End If
                    Case enm_TipoPesquisaProduto.DescricaoAlt
                        strTermo = MostraMsg.sbMsgPrompt("Pesquisa por descrição alternativa do produto.", "Produto", False, True, 64)

                        'Verifica se a preenchido o cógido 
                        If strTermo.Trim <> "" Then
                            'Filtra as propriedades que o usuario informou
                            objFiltros.DescricaoAlternativa = strTermo

                            'Chama a rotina
                            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
                            objProdutos = objNegocio.fnConsultaFiltros(Config.Empresa, objFiltros)
                        End If
                    Case enm_TipoPesquisaProduto.Equivalencia
                        strTermo = MostraMsg.sbMsgPrompt("Pesquisa por equivalência.", "Produto", False, True, CInt(Config.IN_TamanhoCodigo))

                        'Verifica se a preenchido o cógido 
                        If strTermo.Trim <> "" Then
                            'Completa o código com zeros
                            strTermo = strTermo.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)

                            'Chama a rotina
                            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
                            objProdutos = objNegocio.fnConsultaEquivalencia(Config.Empresa, strTermo)
                        End If
                    Case enm_TipoPesquisaProduto.Referencia
                        strTermo = MostraMsg.sbMsgPrompt("Pesquisa por código de referência.", "Produto", False, True, 50)

                        'Verifica se a preenchido o cógido 
                        If strTermo.Trim <> "" Then
                            'Filtra as propriedades que o usuario informou
                            objFiltros.ReferenciaProduto = strTermo

                            'Chama a rotina
                            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
                            objProdutos = objNegocio.fnConsultaFiltros(Config.Empresa, objFiltros)
                        End If
                    Case Else
                End Select

                ' When several products match, only the first one returned is loaded.
                If objProdutos.Count > 0 Then
                    'Joga novamente os valores do produto na rotina
                    objProduto = objNegocio.fnMontaExtendido(objProdutos.First)
                    objProdutoTela = New basProdutoExtendidoTela(objProduto)
                    objDataBiding.DataSource = objProdutoTela
                    objDataBiding.ResetBindings(True)

                    txtCodigo.Enabled = False
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar", ex)
        Finally
            ' Runs on every path, including when no wait message was started because the term was
            ' blank.
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Errors are shown to the user instead of raised, and e.Cancel is never set, so focus can
    ''' still leave the field.
    ''' </summary>
    Private Sub txtCodigo_Validating(sender As Object, e As CancelEventArgs) Handles txtCodigo.Validating
        Try
            sbTrataCodigo()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

End Class
