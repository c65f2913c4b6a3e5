' Drives the product maintenance screen: it loads and binds the controls, formats the item code,
' and handles new, revert, copy, save, delete and copying changes to other companies. objProduto
' holds the product as last loaded or saved, and objProdutoTela is the edit copy built from it.
' objDataBiding points every bound control at objProdutoTela. Unsaved edits are found by comparing
' the two objects with objProduto.Equals(objProdutoTela), so each action that replaces the record
' first goes through fnVerificaAlteracoes. After a replacement, the code rebuilds objProdutoTela,
' reassigns the BindingSource and calls ResetBindings. Every method that touches objDataBiding
' depends on sbCarregaTela having created it first.
Imports sa_glo_Componentes
Imports sa_fin_PlanoPagamento
Imports sa_cad_fornecedor
Imports sa_glo_FuncoesGlobais
Imports sa_est_Estoque
Imports sa_cad_Grupo
Imports sa_glo_QtdRegTabelas
Imports sa_cad_Empresa
Imports Configuracao
Imports sa_seg_Seguranca

Partial Public Class frmCadastro
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the screen from Config, objProduto and objProdutoTela, so both objects must already
    ''' be set. Bindings are added rather than replaced, so a second call would bind the same
    ''' control properties twice. Later record changes only swap objDataBiding.DataSource.
    ''' </summary>
    Private Sub sbCarregaTela()

        Try

            ' Header slot 1 shows the running assembly's file version and slot 2 shows the
            ' logged-in operator.
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Titulo1.Empresa = Config.Empresa

            ' Cost centre and flex range stay editable unless IN_ElroroIntegrado is exactly "SIM"
            ' and IN_ElroroGold is exactly "NAO". Both comparisons are case-sensitive and
            ' untrimmed.
            If Config.IN_ElroroIntegrado = "SIM" And Config.IN_ElroroGold = "NAO" Then
                txtCentroDeCusto.Enabled = False
                cmbFaixaFlex.Enabled = False
            Else
                txtCentroDeCusto.Enabled = True
                cmbFaixaFlex.Enabled = True
            End If

            ' The combos receive their lists before the SelectedIndex and text bindings below are
            ' added, so each bound index or text points into a filled list.
            sbCarregaCombos()

            objDataBiding = New BindingSource
            objDataBiding.DataSource = objProdutoTela

            ' The code box length follows the code type, which is trimmed and upper-cased here:
            ' EAN8 gives 8, EAN13 gives 13, DUN14 or DUN14EAN13 give 14. Any other type uses
            ' IN_TamCodigoItem.
            Select Case Config.IN_TipoCodigoItem.Trim.ToUpper

                Case "EAN8"

                    txtCodigo.MaxLength = 8

                Case "EAN13"

                    txtCodigo.MaxLength = 13

                Case "DUN14EAN13", "DUN14"

                    txtCodigo.MaxLength = 14

                Case Else

                    txtCodigo.MaxLength = Config.IN_TamCodigoItem

            End Select

            ' Each binding links a control property to an objProdutoTela property named by a
            ' string. A renamed property fails only at run time, when the binding is created.
            txtABCVolume.DataBindings.Add("text", objDataBiding, "ClasABCVol")
            txtABCValor.DataBindings.Add("text", objDataBiding, "ClasABC")
            txtQuantidadeMinima.DataBindings.Add("text", objDataBiding, "EstMin")
            txtMarca.DataBindings.Add("text", objDataBiding, "Marca")
            txtDescricaoAlternativa.DataBindings.Add("text", objDataBiding, "Mensagem")
            txtDescricao.DataBindings.Add("text", objDataBiding, "DscItem")
            txtCodigo.DataBindings.Add("text", objDataBiding, "CodItem")
            txtPrecoPromocional.DataBindings.Add("text", objDataBiding, "PrcProm")
            txtPrecoVenda.DataBindings.Add("text", objDataBiding, "PrcItem")
            txtQuantidadeBloqueados.DataBindings.Add("text", objDataBiding, "QtdItBloq")
            txtQuantidadeDanificados.DataBindings.Add("text", objDataBiding, "QtdItDan")
            txtQuantidadeAtual.DataBindings.Add("text", objDataBiding, "QtdItAtu")
            txtQuantidadeSaida.DataBindings.Add("text", objDataBiding, "QtdItSaida")
            txtQuantidadeEntrada.DataBindings.Add("text", objDataBiding, "QtdItEntr")
            txtQuantidadeAnterior.DataBindings.Add("text", objDataBiding, "QtdItAnt")
            txtCodReferencia.DataBindings.Add("text", objDataBiding, "CodEquiv")
            txtGondola.DataBindings.Add("text", objDataBiding, "Gondola")
            txtDescMax.DataBindings.Add("text", objDataBiding, "PerDesc")
            txtMetaProd.DataBindings.Add("text", objDataBiding, "Meta")
            txtComissao.DataBindings.Add("text", objDataBiding, "PerComis")
            txtBonificacao.DataBindings.Add("text", objDataBiding, "PrcItem2")
            txtCodTicketCar.DataBindings.Add("text", objDataBiding, "CodTicket")
            txtObservacao.DataBindings.Add("text", objDataBiding, "Observacao")
            txtCentroDeCusto.DataBindings.Add("text", objDataBiding, "CCusto")
            txtGarantia.DataBindings.Add("text", objDataBiding, "DtVal")
            ' Each promotion date picker carries two bindings: Checked goes to a flag property and
            ' the text goes to the date property.
            dtpDataInicioPromocao.DataBindings.Add("Checked", objDataBiding, "CheckInicioPromocao")
            dtpDataInicioPromocao.DataBindings.Add("text", objDataBiding, "Dtiprom")
            dtpDataFinalPromocao.DataBindings.Add("Checked", objDataBiding, "CheckFimPromocao")
            dtpDataFinalPromocao.DataBindings.Add("text", objDataBiding, "Dtfprom")
            ' The two lot radio buttons are bound to separate properties, one for each button's
            ' Checked state.
            radObrigaLote.DataBindings.Add("Checked", objDataBiding, "ObrigaLoteBool")
            radNaoObrigaLote.DataBindings.Add("Checked", objDataBiding, "NaoObrigaLoteBool")
            ' These combos store the position in their constant list, not the text. For example,
            ' the origin choice is saved as an index in PrcItem3. Reordering CONST_ORIGEMPRODUTO,
            ' CONST_NATUREZAPRODUTO or CONST_DISPONIBILIDADE would change what stored values mean.
            cmbOrigem.DataBindings.Add("SelectedIndex", objDataBiding, "PrcItem3")
            cmbNatureza.DataBindings.Add("SelectedIndex", objDataBiding, "NaturezaProd")
            cmbDisponibilidade.DataBindings.Add("SelectedIndex", objDataBiding, "Dispon")
            ' Unit and packaging are bound by text, so the selected unit Codigo itself is stored.
            cmbUnidade.DataBindings.Add("text", objDataBiding, "UndItem")
            cmbEmbalagem.DataBindings.Add("text", objDataBiding, "Embal")
            pctImagemProduto.DataBindings.Add("ImageLocation", objDataBiding, "Foto")

            txtDescricaoCentroCusto.Text = ""

            ' The code stays editable only while the product has no real code. "" or "000" leave
            ' it open, because fnToDbl gives 0, while "123" locks it. sbReverter repeats the same
            ' rule.
            If objProduto.Coditem.Trim = "" OrElse Globais.fnToDbl(objProduto.Coditem.Trim) = 0 Then
                txtCodigo.Enabled = True
            Else
                txtCodigo.Enabled = False
            End If

        Catch ex As Exception
            ' The original error is kept as the InnerException under a screen-level message; every
            ' method below does the same.
            Throw New Exception("Erro ao carregar Tela.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Normalises the code typed in txtCodigo according to the configuration. With a barcode type
    ''' and CALCULA, the text goes through the matching check-digit function; with a barcode type
    ''' otherwise, it is left-padded with zeros. For example, EAN13 without CALCULA turns "789" into
    ''' "0000000000789".
    ''' </summary>
    Private Sub sbTrataCodigo()

        Try

            ' This outer test compares the raw configuration value, while the Select Case below
            ' trims and upper-cases it.
            If Config.IN_TipoCodigoItem = "EAN8" Or Config.IN_TipoCodigoItem = "EAN13" Or Config.IN_TipoCodigoItem = "DUN14EAN13" Or Config.IN_TipoCodigoItem = "DUN14" Then

                If Config.IN_TrataCodigoItem.Trim = "CALCULA" Then

                    Select Case Config.IN_TipoCodigoItem.Trim.ToUpper

                        Case "EAN8"

                            txtCodigo.Text = Globais.fnCalculaDigitoEAN8(txtCodigo.Text)

                        Case "EAN13"

                            txtCodigo.Text = Globais.fnCalculaDigitoEAN13(txtCodigo.Text)

                        Case "DUN14EAN13", "DUN14"

                            txtCodigo.Text = Globais.fnCalculaDigitoEAN14(txtCodigo.Text)

                    End Select

                Else

                    Select Case Config.IN_TipoCodigoItem.Trim.ToUpper

                        Case "EAN8"

                            txtCodigo.Text = txtCodigo.Text.PadLeft(8, "0"c)

                        Case "EAN13"

                            txtCodigo.Text = txtCodigo.Text.PadLeft(13, "0"c)

                        Case "DUN14EAN13", "DUN14"

                            txtCodigo.Text = txtCodigo.Text.PadLeft(14, "0"c)

                    End Select

                End If

            Else

                ' For other code types, zero padding happens only when IN_ZeroCodigoItem is "SIM".
                ' With IN_TamCodigoItem 6, "42" becomes "000042"; text already 6 or more
                ' characters long is left as it is.
                If Config.IN_ZeroCodigoItem = "SIM" Then
                    txtCodigo.Text = txtCodigo.Text.PadLeft(Config.IN_TamCodigoItem, "0"c)
                End If

            End If

            ' EndEdit pushes the rewritten text box value into objProdutoTela.Coditem, so the edit
            ' copy matches what is shown.
            objDataBiding.EndEdit()

        Catch ex As Exception
            Throw New Exception("Erro ao tratar codigo do item.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the combo lists. Items.Clear runs before each DataSource assignment. Unit and
    ''' packaging both use the objUnidades list and display its Codigo member.
    ''' </summary>
    Private Sub sbCarregaCombos()

        Try

            cmbNatureza.Items.Clear()
            cmbNatureza.DataSource = CONST_NATUREZAPRODUTO

            cmbOrigem.Items.Clear()
            cmbOrigem.DataSource = CONST_ORIGEMPRODUTO

            cmbDisponibilidade.Items.Clear()
            cmbDisponibilidade.DataSource = CONST_DISPONIBILIDADE

            cmbFaixaFlex.Items.Clear()
            ' Flex ranges are fetched from objNegocio for the current company each time the combos
            ' load.
            cmbFaixaFlex.DataSource = objNegocio.fnBuscaFaixaFlex(Config.Empresa)

            cmbUnidade.Items.Clear()
            cmbUnidade.DataSource = objUnidades
            cmbUnidade.DisplayMember = "Codigo"

            cmbEmbalagem.Items.Clear()
            cmbEmbalagem.DataSource = objUnidades
            cmbEmbalagem.DisplayMember = "Codigo"

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Starts a blank product, but only if fnVerificaAlteracoes lets pending edits be saved or
    ''' dropped. ResetBindings(True) makes every control reread the new edit copy, and the code box
    ''' is opened for input.
    ''' </summary>
    Private Sub sbNovo()

        Try

            If fnVerificaAlteracoes() Then
                objProduto = New basProdutoExtendido
                objProdutoTela = New basProdutoExtendidoTela(objProduto)
                objDataBiding.DataSource = objProdutoTela
                objDataBiding.ResetBindings(True)
                txtCodigo.Enabled = True
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao criar novo produto.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Throws away edits by rebuilding the edit copy from objProduto, which is changed only by
    ''' loading, saving or sbCopiar. The confirmation offers no save, unlike fnVerificaAlteracoes.
    ''' </summary>
    Private Sub sbReverter()

        Try

            If sbMsgSimNao("Deseja reverter as alterações do produto atual?", "Produto", 0) = vbYes Then
                objProdutoTela = New basProdutoExtendidoTela(objProduto)
                objDataBiding.DataSource = objProdutoTela
                objDataBiding.ResetBindings(True)

                If objProduto.Coditem.Trim = "" OrElse Globais.fnToDbl(objProduto.Coditem.Trim) = 0 Then
                    txtCodigo.Enabled = True
                Else
                    txtCodigo.Enabled = False
                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao reverter produto.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Turns the current product into a template for a new one by clearing its code and
    ''' equivalences. objProduto itself is changed, so a later sbReverter returns to this blank-code
    ''' copy, not to the record as loaded.
    ''' </summary>
    Private Sub sbCopiar()

        Try

            If fnVerificaAlteracoes() Then
                objProduto.Coditem = ""
                objProduto.Equivalencias.Clear()
                txtCodigo.Enabled = True
                objProdutoTela = New basProdutoExtendidoTela(objProduto)
                objDataBiding.DataSource = objProdutoTela
                objDataBiding.ResetBindings(True)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao copiar produto.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the code, then the description, then the NCM; each check runs only while the earlier
    ''' ones passed, so the user sees at most one message. The function may also rewrite
    ''' objProdutoTela.Coditem with a check digit.
    ''' </summary>
    Private Function fnValidaCampos() As Boolean

        Try

            Dim blnRetorno As Boolean = True

            Select Case Config.IN_TipoCodigoItem.Trim.ToUpper

                ' The code is checked only for barcode types. A blank, non-numeric or zero code
                ' returns False with no message; for example, "" fails IsNumeric.
                Case "EAN8", "EAN13", "DUN14EAN13", "DUN14"

                    If IsNumeric(objProdutoTela.Coditem.Trim) AndAlso Globais.fnToDbl(objProdutoTela.Coditem.Trim) <> 0 Then
                        ' The EAN test is skipped when the code equals the saved one, so an
                        ' unchanged code is never rejected. For an invalid new code, CHECA rejects
                        ' it, CALCULA rewrites it, and any other setting lets it pass.
                        If Not Globais.fnVerificaEAN(objProdutoTela.Coditem) AndAlso objProdutoTela.Coditem.Trim <> objProduto.Coditem.Trim Then
                            If Config.IN_TrataCodigoItem.Trim = "CHECA" Then
                                sbMsgOk("Favor informar um código " & Config.IN_TipoCodigoItem.Trim & " válido.", "Produto", ImagemMsg.Erro)
                                blnRetorno = False
                            ElseIf Config.IN_TrataCodigoItem.Trim = "CALCULA" Then

                                Select Case Config.IN_TipoCodigoItem.Trim.ToUpper

                                    Case "EAN8"

                                        objProdutoTela.Coditem = Globais.fnCalculaDigitoEAN8(objProdutoTela.Coditem)

                                    Case "EAN13"

                                        objProdutoTela.Coditem = Globais.fnCalculaDigitoEAN13(objProdutoTela.Coditem)

                                    Case "DUN14EAN13", "DUN14"

                                        objProdutoTela.Coditem = Globais.fnCalculaDigitoEAN14(objProdutoTela.Coditem)

                                End Select
                            End If

                        End If
                    Else
                        blnRetorno = False
                    End If

            End Select

            If blnRetorno AndAlso objProdutoTela.Dscitem.Trim = "" Then
                sbMsgOk("Favor informar uma descrição para o produto.", "Produto", ImagemMsg.Erro)
                txtDescricao.Focus()
                blnRetorno = False
            End If

            If blnRetorno Then
                ' The NCM is read from Nbm. It has no field on this screen, so the message sends
                ' the user to the tax screen; a blank or zero value fails.
                If objProdutoTela.Nbm.Trim = "" OrElse Globais.fnToDbl(objProdutoTela.Nbm.Trim) = 0 Then
                    sbMsgOk("Favor informar o NCM do produto, na tela de tributações.", "Produto", ImagemMsg.Erro)
                    blnRetorno = False
                End If
            End If

            Return blnRetorno

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' True lets the caller go on. That happens when nothing changed, when the user chose to save
    ''' and sbSalvar saved the edits, or when the user agreed to lose the edits. False means the user
    ''' cancelled or the save did not go through.
    ''' </summary>
    Private Function fnVerificaAlteracoes() As Boolean

        Try

            Dim blnRetorno As Boolean = False

            If Not objProduto.Equals(objProdutoTela) Then
                If sbMsgSimNao("Deseja salvar as alterações no produto atual?", "Produto", 0) = vbYes Then
                    sbSalvar()
                    ' The result is compared again after sbSalvar. On success, sbSalvar rebuilds
                    ' objProdutoTela from the saved product. On any early exit, such as failed
                    ' validation, a refused login or a "no" to automatic code creation, both
                    ' objects stay as they were, so the caller is stopped.
                    blnRetorno = objProduto.Equals(objProdutoTela)

                ElseIf sbMsgSimNao("As alterações serão perdidas deseja continuar?", "Produto", 0) = vbYes Then
                    blnRetorno = True
                Else
                    blnRetorno = False
                End If
            Else
                blnRetorno = True
            End If

            Return blnRetorno

        Catch ex As Exception
            ' A bare Throw rethrows with the original stack trace, leaving the wrapping to the
            ' calling action.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' The form closes only when fnVerificaAlteracoes returns True; a cancel keeps the form open
    ''' with its edits.
    ''' </summary>
    Private Sub sbSair()

        Try

            If fnVerificaAlteracoes() Then
                Me.Close()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs in stages, each gated by blnContinua: a change check, fnValidaCampos, confirmation when
    ''' the code is blank, then a permission loop that persists, refreshes the screen and offers
    ''' replication. Leaving at any stage keeps the edit copy untouched.
    ''' </summary>
    Private Sub sbSalvar()

        Try


            Dim strUsuario As String = ""

            Dim blnContinua, blnAtualizaPreco As Boolean
            blnContinua = False
            blnAtualizaPreco = False

            If objProduto.Equals(objProdutoTela) Then
                sbMsgOk("Produto sem nenhuma alteração para ser salva.", "Produto", ImagemMsg.Erro)
                blnContinua = False
            Else
                blnContinua = True
            End If

            'Faz trabalhos para validar os campos
            If blnContinua AndAlso Not fnValidaCampos() Then
                blnContinua = False
            End If

            If blnContinua Then

                blnContinua = False

                ' Reads the text box, not objProdutoTela. A blank or zero code asks whether the
                ' product should be saved without one and given a code automatically.
                If Globais.fnToDbl(txtCodigo.Text) = 0 Then
                    If sbMsgSimNao("Código do produto não informado, deseja que o mesmo seja criado automaticamente?", "Produto", 0) = vbYes Then
                        blnContinua = True
                    Else
                        txtCodigo.Focus()
                    End If
                Else
                    blnContinua = True
                End If
            End If

            If blnContinua Then

                Do

                    ' When the operator lacks the "ALT" right on "PJOLEMAT", fnLogin asks for
                    ' another user. An empty result means no authorised login, and the user may
                    ' retry or give up.
                    If Not negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "PJOLEMAT", "ALT") Then
                        strUsuario = negSeguranca.fnLogin("PJOLEMAT", "ALT")
                    Else
                        strUsuario = Config.Usuario
                    End If

                    If strUsuario <> "" Then

                        'Alteração para permitir realizar a alteração de preço com as movimentações
                        If objProduto.Prcitem <> objProdutoTela.Prcitem Then
                            blnAtualizaPreco = True
                        End If

                        ' EndEdit commits a pending edit in the focused control before the edit
                        ' copy is taken. The saved object is then built from it and stamped with
                        ' the current company.
                        objDataBiding.EndEdit()
                        objProduto = New basProdutoExtendido(objProdutoTela)
                        objProduto.Empresa = Config.Empresa

                        If objProduto.Equivalencias.Count > 0 Then
                            'Alteração para exibição de pergunta sobre o preço das equivalências
                            If blnAtualizaPreco AndAlso sbMsgSimNao("Deseja alterar o preço das equivalências?", "Produto", 0) = vbYes Then
                                objProduto = objNegocio.fnAlterarPrecoEquivalencias(objProduto)
                            End If
                        End If

                        ' fnPersistir returns the stored code, including one created for a blank
                        ' code. The authorising user is passed only when it differs from the
                        ' logged-in operator; otherwise the argument is an empty string.
                        objProduto.Coditem = objNegocio.fnPersistir(objProduto, IIf(strUsuario <> Config.Usuario, strUsuario, ""))
                        txtCodigo.Enabled = False
                        objProdutoTela = New basProdutoExtendidoTela(objProduto)
                        objDataBiding.DataSource = objProdutoTela
                        objDataBiding.ResetBindings(True)

                        ' Replication asks first and works from the just-saved objProduto. Its
                        ' errors surface after the save has already been done.
                        sbReplicarParaEmpresas(True, strUsuario)

                        sbMsgOk("Produto salvo com sucesso.", "Produto", ImagemMsg.Informacao)
                        Exit Do

                    Else
                        If sbMsgSimNao("Usuário sem permissão. Deseja tentar novamente?", "Produto", ImagemMsg.Erro, 0) = vbNo Then
                            Exit Do
                        End If
                    End If

                Loop

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao salvar.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the saved product to other companies chosen in a dialog. The Empresas list only tests
    ''' whether IN_EmpresaGera names any company besides the current one and 0. For example, {1, 2,
    ''' 0} in company 1 leaves [2] and continues, while {1} leaves nothing and only shows a message
    ''' when p_blnMostraMensagem is True.
    ''' </summary>
    Private Sub sbReplicarParaEmpresas(ByVal p_blnMostraMensagem As Boolean, ByVal p_strUsuarioLiberacao As String)

        Try

            If Config.IN_EmpresaGera.Count > 0 Then
                Dim Empresas As New List(Of Integer)
                Empresas.AddRange((From Empresa In Config.IN_EmpresaGera Where CType(Empresa, Integer) <> Config.Empresa And CType(Empresa, Integer) <> 0 Select CType(Empresa, Integer)).ToList)

                If Empresas.Count > 0 Then

                    Dim blnExecutarReplica As Boolean = False

                    If p_blnMostraMensagem Then
                        If sbMsgSimNao("Deseja copiar o produto para as outras empresas?", "Produto", 0) = vbYes Then
                            blnExecutarReplica = True
                        End If
                    Else
                        blnExecutarReplica = True
                    End If

                    If blnExecutarReplica Then
                        ' The dialog picks the actual targets and whether price and availability
                        ' are copied. Only OK replicates, and the dialog is disposed either way.
                        Dim frmSelecaoEmpresa As New frmSelecaoEmpresa(Config.Empresa, "Selecionar as empresas para a replicação:")
                        If frmSelecaoEmpresa.ShowDialog = DialogResult.OK Then
                            objNegocio.sbReplicarProdutoEmpresas(objProduto, frmSelecaoEmpresa.Empresas, frmSelecaoEmpresa.ReplicaPreco, frmSelecaoEmpresa.ReplicaDisponibilidade, p_strUsuarioLiberacao)
                        End If
                        frmSelecaoEmpresa.Dispose()
                    End If

                ElseIf p_blnMostraMensagem Then
                    sbMsgOk("Não há empresas configuradas para replicação.", "Produto", ImagemMsg.Erro)
                End If

            ElseIf p_blnMostraMensagem Then
                sbMsgOk("Não há empresas configuradas para replicação.", "Produto", ImagemMsg.Erro)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao replicar.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False only when the delete in other companies was attempted and
    ''' fnDeletarProdutoEmpresas returned False. No target companies, a "no" answer or a cancelled
    ''' dialog all give True, so the product is still deleted in the current company.
    ''' </summary>
    Private Function fnReplicarExclusaoParaEmpresas(ByVal p_blnMostraMensagem As Boolean, ByVal p_strUsuarioLiberacao As String) As Boolean

        Try

            Dim blnRetorno As Boolean = True

            If Config.IN_EmpresaGera.Count > 0 Then
                Dim Empresas As New List(Of Integer)
                ' The company list is filtered the same way as in sbReplicarParaEmpresas and is
                ' used only for the count test.
                Empresas.AddRange((From Empresa In Config.IN_EmpresaGera Where CType(Empresa, Integer) <> Config.Empresa And CType(Empresa, Integer) <> 0 Select CType(Empresa, Integer)).ToList)

                If Empresas.Count > 0 Then

                    Dim blnExecutarReplica As Boolean = False

                    If p_blnMostraMensagem Then
                        If sbMsgSimNao("Deseja excluir o produto nas outras empresas?", "Produto", 0) = vbYes Then
                            blnExecutarReplica = True
                        End If
                    Else
                        blnExecutarReplica = True
                    End If

                    If blnExecutarReplica Then
                        Dim frmSelecaoEmpresa As New frmSelecaoEmpresa(Config.Empresa, "Selecionar as empresas para a exclusão:")
                        If frmSelecaoEmpresa.ShowDialog = DialogResult.OK Then
                            blnRetorno = objNegocio.fnDeletarProdutoEmpresas(objProduto.Coditem, frmSelecaoEmpresa.Empresas, p_strUsuarioLiberacao)
                        End If
                        frmSelecaoEmpresa.Dispose()
                    End If

                ElseIf p_blnMostraMensagem Then
                    sbMsgOk("Não há empresas configuradas para a exclusão.", "Produto", ImagemMsg.Erro)
                End If

            ElseIf p_blnMostraMensagem Then
                sbMsgOk("Não há empresas configuradas para a exclusão.", "Produto", ImagemMsg.Erro)
            End If

            Return blnRetorno

        Catch ex As Exception
            Throw New Exception("Erro ao replicar.", ex)
        End Try

    End Function

    ''' <summary>
    ''' Deletes only a product with a nonzero code that has no movement in its own company, after a
    ''' confirmation and an "EXCLUI" permission check that can be retried. Other companies are
    ''' handled first. The current company's record is removed only when that step returns True,
    ''' then sbNovo clears the screen.
    ''' </summary>
    Private Sub sbExcluir()

        Try
            Dim strUsuario As String = ""

            If Globais.fnToDbl(objProduto.Coditem) <> 0 Then

                If Not objNegocio.fnVerificaMovimentacao(objProduto.Empresa, objProduto.Coditem) Then

                    If sbMsgSimNao("Deseja realmente excluir este produto?", "Produto", 1) = vbYes Then

                        Do

                            If Not negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "PJOLEMAT", "EXCLUI") Then
                                strUsuario = negSeguranca.fnLogin("PJOLEMAT", "EXCLUI")
                            Else
                                strUsuario = Config.Usuario
                            End If

                            If strUsuario <> "" Then
                                'Replica para as outras empresas cadastradas antes de deletar.
                                If fnReplicarExclusaoParaEmpresas(True, strUsuario) Then

                                    ' sbNovo runs fnVerificaAlteracoes before clearing, so unsaved
                                    ' screen edits still prompt after the delete.
                                    objNegocio.sbExcluir(objProduto.Empresa, objProduto.Coditem, IIf(strUsuario <> Config.Usuario, strUsuario, ""))
                                    sbNovo()
                                    sbMsgOk("Produto excluido com sucesso.", "Produto", ImagemMsg.Informacao)
                                Else
                                    sbMsgOk("Exclusão cancelada, o produto possui movimentações em outras empresas.", "Produto", ImagemMsg.Erro)
                                End If

                                Exit Do
                            Else
                                If sbMsgSimNao("Usuário sem permissão. Deseja tentar novamente?", "Produto", ImagemMsg.Erro, 0) = vbNo Then
                                    Exit Do
                                End If
                            End If

                        Loop

                    End If
                Else
                    sbMsgOk("O produto possui movimentações, não é possível excluir o mesmo.", "Produto", ImagemMsg.Erro)
                End If
            Else
                sbMsgOk("Nemnhum produto selecionado para exclusão.", "Produto", ImagemMsg.Erro)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao excluir", ex)
        End Try

    End Sub

    ''' <summary>
    ''' The groups captured in 008's group lookup become the product's: type 1 is its group (Grpitem), types 2 to 4
    ''' fill Grpitem2 to Grpitem4.
    ''' </summary>
    Private Sub sbCapturaGrupo()

        Try
            Dim objGrupos As List(Of basGrupo) = NegGrupo.fnAbreTelaCaptura(Config.Empresa, Config.Usuario)
            ' Nothing from the lookup leaves the product unchanged. Type 1 also stores the whole
            ' group object, and other types are ignored. If two groups share a type, the later one
            ' wins.
            If objGrupos Is Nothing Then Exit Sub
            For Each objGrupo As basGrupo In objGrupos
                Select Case objGrupo.Tipo
                    Case 1
                        objProdutoTela.Grupo = objGrupo
                        objProdutoTela.Grpitem = objGrupo.Codigo
                    Case 2
                        objProdutoTela.Grpitem2 = objGrupo.Codigo
                    Case 3
                        objProdutoTela.Grpitem3 = objGrupo.Codigo
                    Case 4
                        objProdutoTela.Grpitem4 = objGrupo.Codigo
                End Select
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao capturar o grupo.", ex)
        End Try

    End Sub

    Private Sub sbCapturaCentroCusto()

    End Sub

End Class
