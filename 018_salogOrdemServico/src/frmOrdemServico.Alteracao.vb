' Lets the user edit an existing service order and then runs printing and modal helper screens.
' sbAlterarOS copies the screen fields into objOrdemServico. Unless the new status is a
' cancellation, it validates the technician and, for non-PENDENTE orders, the items. It then asks
' for a note in frmInfoAtu, saves through objNegocio and writes a history record holding that note
' and the new status. With the workshop option on, closing an order as FINALIZADA COM PENDENCIA
' also makes sbAlterarOS2 insert a PENDENTE follow-up order; sbMudarParaUtilizadosItensOS and
' sbAlteraDesc adjust its copied items first. The remaining methods open print and modal screens
' and copy their results back into form fields.
Option Explicit On
Imports sa_glo_Componentes
Imports sa_seg_Seguranca.negSeguranca
Imports sa_log_Documento.negDocumentoComercial
Imports sa_log_AtendimentoCliente.negcliOperador
Imports sa_cad_TipoMovimento
Imports sa_cad_Cliente
Imports sa_cad_Vendedor
Imports sa_cad_Empresa
Imports sa_glo_FuncoesGlobais
Imports sa_cad_Produto
Imports System.Data.SqlClient
Imports sa_est_Estoque.negEstoque
Imports sa_Impressao
Imports Configuracao

Partial Friend Class frmOrdemServico
    Inherits System.Windows.Forms.Form

    Public Sub sbAlterarOS()
        Try
            Dim objHistoricoNegocio As negordemServicoHistorico
            Dim objHistoricoBas As basordemServicoHistorico
            Dim strInformacao As String
            Dim objInformacao As frmInfoAtu
            objHistoricoNegocio = New negordemServicoHistorico(Config.Empresa, Config.Usuario)
            objHistoricoBas = New basordemServicoHistorico()
            objInformacao = New frmInfoAtu
            ' An order stored as FINALIZADA COM PENDENCIA is locked against edits. First needs at
            ' least one row back for the code.
            If Me.objNegocio.fnChecaFinalizadoComPendencia(Me.txtCodigo.Text).First.Status = "FINALIZADA COM PENDENCIA" Then
                MostraMsg.sbMsgOk("O.S. Não pode ser alterada com status: FINALIZADO COM PENDENCIA.", "Ordem de Serviço", ImagemMsg.Alerta)
            Else
                Me.objOrdemServico.Idordemservico = Me.txtCodigo.Text
                Me.objOrdemServico.Dtabertura = sa_glo_FuncoesGlobais.Globais.fnConverterData(Me.dtpDataCriacao.Value)
                ' The change stamp is kept as compact text: yyyyMMdd for the date and, below,
                ' HHmmss for the time.
                Me.objOrdemServico.Dtatu = Format(Now, "yyyyMMdd")
                ' HH is the 24-hour clock, so 14:05:09 is stored as 140509.
                Me.objOrdemServico.Hratu = Format(Now, "HHmmss")
                ' Both combos need a selection, because SelectedItem being Nothing makes ToString
                ' throw.
                Me.objOrdemServico.Retorno = Me.cmbRetorno.SelectedItem.ToString
                Me.objOrdemServico.Categoria = Me.cmbCategoria.SelectedItem.ToString
                Me.objOrdemServico.Empresa = Config.Empresa
                ' A blank code field is stored as 0 instead of being parsed. Non-numeric text
                ' makes Integer.Parse throw, and the outer Catch passes that to the caller.
                If Me.txtCodigoCliente.Text <> "" Then
                    Me.objOrdemServico.Codcli = Integer.Parse(Me.txtCodigoCliente.Text)
                Else
                    Me.objOrdemServico.Codcli = 0
                End If
                If Me.txtAtendente.Text <> "" Then
                    Me.objOrdemServico.CodAtendente = Integer.Parse(Me.txtAtendente.Text)
                Else
                    Me.objOrdemServico.CodAtendente = 0
                End If
                If Me.txtVendedor.Text <> "" Then
                    Me.objOrdemServico.CodVendedor = Integer.Parse(Me.txtVendedor.Text)
                Else
                    Me.objOrdemServico.CodVendedor = 0
                End If
                Me.objOrdemServico.Observacao = Me.txtObservacao.Text.Trim
                ' Starts True so that, when item validation is skipped, it does not block the
                ' save.
                Dim blnRetorno As Boolean = True
                ' Items are validated only when the loaded order is not PENDENTE and the target
                ' status is not a cancellation. Example: a loaded PENDENTE order moving to
                ' FINALIZADA skips fnValidaItens.
                If objOrdemServicoCompleta.Status <> "PENDENTE" And Me.cmbStatus.SelectedItem.ToString <> "CANCELADA" And Me.cmbStatus.SelectedItem.ToString <> "ENTREGUE CANCELADO" Then
                    blnRetorno = Me.fnValidaItens(objOrdemServicoCompleta)
                End If
                ' The two cancellation statuses bypass both checks. Any other status needs the
                ' technician check and the item result both True. If the note dialog is not
                ' confirmed with OK, nothing is saved.
                If Me.cmbStatus.SelectedItem.ToString = "CANCELADA" OrElse Me.cmbStatus.SelectedItem.ToString = "ENTREGUE CANCELADO" OrElse (Me.fnValidarTecnico(objOrdemServicoCompleta) And blnRetorno) Then
                    If objInformacao.ShowDialog = DialogResult.OK Then
                        ' Reloads the stored order into objNegocio.objOrdemServico, so the
                        ' branches below compare the selected status with the persisted one, not
                        ' with the screen.
                        Me.objNegocio.sbCarergarOrdemServico(Me.objOrdemServico.Idordemservico)
                        ' Taken only when moving into FINALIZADA from another stored status.
                        ' Unlike the other branches, this one does not copy the document sequence
                        ' and number fields from the reloaded record.
                        If Me.cmbStatus.SelectedItem.ToString = "FINALIZADA" And Me.objNegocio.objOrdemServico.Status.Trim <> "FINALIZADA" Then
                            'Carrega a Informação
                            Me.objOrdemServico.Status = Me.cmbStatus.SelectedItem.ToString
                            strInformacao = objInformacao.Informacao
                            Me.objNegocio.sbAlterar(Me.objOrdemServico, Me.objOrdemServicoItm)
                            objHistoricoBas.Descricao = strInformacao
                            objHistoricoBas.Status = Me.objOrdemServico.Status
                            objHistoricoBas.Idordemservico = Me.objOrdemServico.Idordemservico
                            objHistoricoNegocio.sbInserir(objHistoricoBas)
                            MostraMsg.sbMsgOk("O.S. Atualizada com Sucesso.", "Ordem de Serviço", ImagemMsg.Sucesso)
                            Me.sbCarregarTela()
                        ElseIf (Me.cmbStatus.SelectedItem.ToString = "ENTREGUE" Or Me.cmbStatus.SelectedItem.ToString = "ENTREGUE CONCLUIDO") And Me.objNegocio.objOrdemServico.Status.Trim <> "ENTREGUE" And Me.objNegocio.objOrdemServico.Status.Trim <> "ENTREGUE CONCLUIDO" Then
                            If Me.objNegocio.fnVerificaPagamento(Me.objOrdemServico) Then
                                ' The document sequences and order numbers come from the reloaded
                                ' record, so sbAlterar writes back the stored values rather than
                                ' the ones on the screen object.
                                Me.objOrdemServico.SeqDocComercio = Me.objNegocio.objOrdemServico.SeqDocComercio
                                Me.objOrdemServico.SeqDocServico = Me.objNegocio.objOrdemServico.SeqDocServico
                                Me.objOrdemServico.NumPedComercio = Me.objNegocio.objOrdemServico.NumPedComercio
                                Me.objOrdemServico.NumPedServico = Me.objNegocio.objOrdemServico.NumPedServico
                                'Carrega a Informação
                                Me.objOrdemServico.Status = Me.cmbStatus.SelectedItem.ToString
                                strInformacao = objInformacao.Informacao
                                Me.objNegocio.sbAlterar(Me.objOrdemServico, Me.objOrdemServicoItm)
                                objHistoricoBas.Descricao = strInformacao
                                objHistoricoBas.Status = Me.objOrdemServico.Status
                                objHistoricoBas.Idordemservico = Me.objOrdemServico.Idordemservico
                                objHistoricoNegocio.sbInserir(objHistoricoBas)
                                MostraMsg.sbMsgOk("O.S. Atualizada com Sucesso.", "Ordem de Serviço", ImagemMsg.Sucesso)
                                Me.sbCarregarTela()
                            Else
                                MostraMsg.sbMsgOk("Status não pode ser alterado para entregue devido a emissão de documento fiscal não realizado.", "Ordem de Serviço", ImagemMsg.Alerta)

                                Me.sbCarregarTela()
                            End If
                        Else
                            ' Every other change lands here. That includes re-saving the current
                            ' status, for example choosing FINALIZADA on an order already stored
                            ' as FINALIZADA.
                            Me.objOrdemServico.SeqDocComercio = Me.objNegocio.objOrdemServico.SeqDocComercio
                            Me.objOrdemServico.SeqDocServico = Me.objNegocio.objOrdemServico.SeqDocServico
                            Me.objOrdemServico.NumPedComercio = Me.objNegocio.objOrdemServico.NumPedComercio
                            Me.objOrdemServico.NumPedServico = Me.objNegocio.objOrdemServico.NumPedServico
                            'Carrega a Informação
                            Me.objOrdemServico.Status = Me.cmbStatus.SelectedItem.ToString
                            strInformacao = objInformacao.Informacao
                            Me.objNegocio.sbAlterar(Me.objOrdemServico, Me.objOrdemServicoItm)
                            objHistoricoBas.Descricao = strInformacao
                            objHistoricoBas.Status = Me.objOrdemServico.Status
                            objHistoricoBas.Idordemservico = Me.objOrdemServico.Idordemservico
                            objHistoricoNegocio.sbInserir(objHistoricoBas)
                            Dim result As Integer
                            ' A follow-up order is created only when the workshop option is SIM
                            ' and the new status is FINALIZADA COM PENDENCIA. The user is then
                            ' shown the code returned for it.
                            If Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" And Me.cmbStatus.SelectedItem.ToString = "FINALIZADA COM PENDENCIA" Then
                                result = sbAlterarOS2(strInformacao)
                                If Me.cmbStatus.SelectedItem.ToString = "FINALIZADA COM PENDENCIA" Then
                                    MostraMsg.sbMsgOk("O.S. Atualizada com Sucesso. Uma nova OS foi criada com o codigo " & result & "", "Ordem de Serviço", ImagemMsg.Sucesso)
                                Else
                                    MostraMsg.sbMsgOk("O.S. Atualizada com Sucesso.", "Ordem de Serviço", ImagemMsg.Sucesso)
                                End If

                            Else
                                MostraMsg.sbMsgOk("O.S. Atualizada com Sucesso.", "Ordem de Serviço", ImagemMsg.Sucesso)
                            End If
                            Me.sbCarregarTela()
                        End If

                    End If
                    objInformacao.Dispose()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds a follow-up order from the one on screen and returns the code fnInserir assigns. The
    ''' header from fnFinalizadoComPendencia is reset to PENDENTE, linked back through OSorigem and
    ''' given the note as its problem. The items are reread from storage and adjusted before
    ''' insertion. It is called after the original order has already been saved.
    ''' </summary>
    Public Function sbAlterarOS2(ByRef p_strAtu As String) As Integer
        Dim objOSsaida As basordemServico
        Dim lstItens As List(Of basordemServicoItm)
        Dim result As Integer
        Try
            ' The code text is converted implicitly to Integer, so a non-numeric code throws here.
            Dim lngSeq As Integer = Me.txtCodigo.Text
            objOSsaida = Me.objNegocio.fnFinalizadoComPendencia(lngSeq).First
            objOSsaida.Status = "PENDENTE"
            objOSsaida.OSorigem = Me.txtCodigo.Text
            lstItens = Me.objNegOSitem.fnConsultaItem(lngSeq)
            ' Items are adjusted in place, so the list passed to fnInserir carries these changes.
            Me.sbMudarParaUtilizadosItensOS(lstItens)
            objOSsaida.Problema = p_strAtu
            Me.sbAlteraDesc(p_strAtu, lstItens)
            result = Me.objNegocio.fnInserir(objOSsaida, lstItens)

        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Only the first item with an empty Coditem gets the note as its description. Return stops the
    ''' loop there, and a list without such an item is left unchanged.
    ''' </summary>
    Public Sub sbAlteraDesc(ByVal p_strAtu As String, ByRef objLista As List(Of basordemServicoItm))
        Try
            For Each ObjItem As basordemServicoItm In objLista
                If ObjItem.Coditem = "" Then
                    ObjItem.Descricao = p_strAtu
                    Return
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Normalises copied items in place: NAO becomes SIM and 0 becomes an empty string. Any other
    ''' value is left as it is.
    ''' </summary>
    Public Sub sbMudarParaUtilizadosItensOS(ByRef objLista As List(Of basordemServicoItm))
        Try
            For Each ObjItem As basordemServicoItm In objLista
                If ObjItem.Utilizado = "NAO" Then
                    ObjItem.Utilizado = "SIM"
                End If
                If ObjItem.Utilizado = "0" Then
                    ObjItem.Utilizado = ""
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds an item summary to objOrdemServicoItm only when sbValidaItem passes, then clears the
    ''' item inputs. The summary is built from the serial number and seal-situation fields.
    ''' </summary>
    Public Function fnIncluirItem() As String
        Try
            If Me.sbValidaItem Then
                Dim objItem As basordemServicoItm
                objItem = New basordemServicoItm()
                objItem.Numeroserie = Me.txtNSerie.Text
                objItem.Situacaolacre = Me.cmbLacre.SelectedItem.ToString
                Me.objOrdemServicoItm.Add(New basordemServicoItmResumo(objItem))
                objItem.NumeroLacre = Me.txtNLacre.Text
                Me.sbLimparItem()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Uses whatever file name sfdImpressao currently holds. The dialog is not opened here, so its
    ''' FileName must be set before the call.
    ''' </summary>
    Public Sub sbImprimirEntrada()
        Try
            Dim strArquivo As String
            strArquivo = Me.sfdImpressao.FileName
            Me.objNegocio.sbImprimirOsEntrada(Me.objOrdemServicoCompleta, strArquivo)
            MostraMsg.sbMsgOk("Impressão gerada com sucesso.", "Ordem de Serviço", ImagemMsg.Sucesso)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the entry print, producing the exit document from the loaded full order.
    ''' </summary>
    Public Sub sbImprimirSaida()
        Try
            Dim strArquivo As String
            strArquivo = Me.sfdImpressao.FileName
            Me.objNegocio.sbImprimirOsSaida(Me.objOrdemServicoCompleta, strArquivo)
            MostraMsg.sbMsgOk("Impressão gerada com sucesso.", "Ordem de Serviço", ImagemMsg.Sucesso)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Prints from the loaded full order alone, with no output file name passed.
    ''' </summary>
    Public Sub sbImprimeIpem()
        Try
            Me.objNegocio.sbImprimeOsIpem(Me.objOrdemServicoCompleta)
            MostraMsg.sbMsgOk("Impressão gerada com sucesso.", "Ordem de Serviço", ImagemMsg.Sucesso)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The information screen's ordemServico replaces the form's object however the dialog was
    ''' closed, so any edits made there come back.
    ''' </summary>
    Public Sub sbChamaTelaInformacao()
        Dim objTela As frmInformacao
        Try
            objTela = New frmInformacao(Me.objOrdemServico, Me.strModo)
            objTela.ShowDialog()
            Me.objOrdemServico = objTela.ordemServico
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        Finally
            objTela = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The same as the other overload, but also passes p_focus to the information screen.
    ''' </summary>
    Public Sub sbChamaTelaInformacao(ByVal p_focus As String)
        Dim objTela As frmInformacao
        Try
            objTela = New frmInformacao(Me.objOrdemServico, p_focus, Me.strModo)
            objTela.ShowDialog()
            Me.objOrdemServico = objTela.ordemServico
            objTela.Dispose()
        Catch ex As Exception
            Throw ex
        Finally
            objTela = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' After the modal items screen closes, strAlteraOS takes its alterarOS value and
    ''' sbPreencherValor is rerun for the current code.
    ''' </summary>
    Public Sub sbChamaTelaItens(ByVal strStatus As String)
        Dim objTela As frmItensOS
        Try
            objTela = New frmItensOS(Config.Empresa, Config.Usuario, CInt(txtCodigo.Text))
            objTela.Status = strStatus
            objTela.ShowDialog()
            Me.strAlteraOS = objTela.alterarOS
            objTela.Dispose()
            Me.sbPreencherValor(Me.txtCodigo.Text)
        Catch ex As Exception
            Throw ex
        Finally
            objTela = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' txtCodigoCliente is enabled only once fnChecaSeguranca returns. An exception from it leaves
    ''' the field unchanged and is rethrown.
    ''' </summary>
    Public Sub sbChamaTelaSeguranca()
        Try
            fnChecaSeguranca(Config.Empresa, Config.Usuario, "PJOLEEMF", "NFAMB")
            Me.txtCodigoCliente.Enabled = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Assigns the new dialog to the form's frmCondPag member and shows it modally. Afterwards the
    ''' selected payment type is copied into strTpSelecionado.
    ''' </summary>
    Public Sub sbChamaTelaCondPag(ByVal p_Valor As Double, ByVal p_tpCondPag As String, ByVal p_blnPago As Boolean, ByVal p_intSeq As Integer)
        Try
            frmCondPag = New frmCondPag(Configuracao.Config.Empresa, Config.Usuario, p_Valor, p_tpCondPag, p_blnPago, p_intSeq)
            frmCondPag.ShowDialog()
            If Not frmCondPag Is Nothing Then
                Me.strTpSelecionado = frmCondPag.strTpSelecionado
                frmCondPag.Dispose()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
