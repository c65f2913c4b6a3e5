' Lists the pending NFC-e notes of the configured company and lets the user tick rows and process
' them. Both constructors set up the business objects, load the grid through fnCarregarGrid and
' default DialogResult to Cancel. The Emitir button runs sbEmitirNotas. For each ticked row it
' reloads the extended record into the shared objNFCeExtendida field and then either resends the
' note in contingency or cancels or inutilizes it. It gathers the failures and reloads the grid.
' The grid holds each note object in a cell Tag, and the checkbox is read from cell index 0.
Imports sa_glo_Componentes.MostraMsg
Public Class frmContingencia

    Private objNegPdv As sa_pdv_PDV.negPDV
    Private objNegNFCE As negNFCE
    Private objNFCeExtendida As basNFCEExtendida
    ''' <summary>
    ''' Notes from the last fnCarregarGrid call, after invalid ones are removed; its order matches
    ''' the grid rows.
    ''' </summary>
    Private objBasNFCE As List(Of basNFCE)

    ''' <summary>
    ''' Uses the caller's business objects, so state changed here is seen by the caller. Any
    ''' failure, including during the grid load, surfaces only as a generic message.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByRef p_objNegPdv As sa_pdv_PDV.negPDV, ByRef p_objNegNFCE As negNFCE, p_ObjNFCEExtendida As basNFCEExtendida)
        Try
            ' This call is required by the designer.
            InitializeComponent()
            objNegPdv = p_objNegPdv
            objNegNFCE = p_objNegNFCE
            objNFCeExtendida = p_ObjNFCEExtendida
            ' Add any initialization after the InitializeComponent() call.
            fnCarregarGrid()
            DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            Throw New Exception("Não foi possível carregar a tela.")
        End Try
    End Sub

    ''' <summary>
    ''' Builds its own business objects for the given company and user, then loads the grid the same
    ''' way as the other constructor.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            ' This call is required by the designer.
            InitializeComponent()
            objNegPdv = New sa_pdv_PDV.negPDV(p_intEmpresa, p_strUsuario)
            objNegNFCE = New negNFCE(p_intEmpresa, p_strUsuario)
            objNFCeExtendida = New basNFCEExtendida
            ' Add any initialization after the InitializeComponent() call.
            fnCarregarGrid()
            DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            Throw New Exception("Não foi possível carregar a tela.")
        End Try
    End Sub

    Private Sub btnEmitir_Click(sender As Object, e As EventArgs) Handles btnEmitir.Click
        Try
            sbEmitirNotas()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub chkMarcar_CheckedChanged(sender As Object, e As EventArgs) Handles chkMarcar.CheckedChanged
        Try
            sbMarcarTodos(chkMarcar.Checked)
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Escape and Ctrl+S both close the form. Each test compares KeyCode first and then compares
    ''' the Boolean result with True. Exceptions raised here are swallowed.
    ''' </summary>
    Private Sub frmContingencia_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape = True Then
                sbSair()
            ElseIf e.KeyCode = Keys.S = True AndAlso e.Modifiers = Keys.Control = True Then
                sbSair()
            ElseIf e.KeyCode = Keys.P = True Then
                If e.Modifiers = Keys.Shift = True Then
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub fnCarregarGrid()
        Try
            ' Collected first and removed after the loop, because removing from objBasNFCE while
            ' enumerating it with For Each would throw.
            Dim lstNotasInvalidas = New List(Of basNFCE)
            lblAmbiente.Text = IIf(Configuracao.Config.IN_AmbienteNFCE = Configuracao.enm_AmbienteNFCE.Producao, "Produção", "Homologação")
            objBasNFCE = objNegNFCE.fnConsultaPendencias(Configuracao.Config.Empresa, 0)
            grdContingencia.Rows.Clear()

            For Each objNFCE In objBasNFCE
                ' A note is dropped when it has client 0 and an empty CPFCNPJ, or when it has the
                ' configured walk-in client and a CPFCNPJ of "0".
                If objNFCE.Cliente = 0 AndAlso objNFCE.CPFCNPJ = "" Then
                    lstNotasInvalidas.Add(objNFCE)
                ElseIf objNFCE.Cliente = Configuracao.Config.IN_ClienteAvulsoNFCE AndAlso objNFCE.CPFCNPJ = "0" Then
                    lstNotasInvalidas.Add(objNFCE)
                End If
            Next
            If lstNotasInvalidas.Count > 0 Then
                ' RemoveAll drops every element for which Contains returns True. For example, 5
                ' pending notes with 2 invalid leave 3 rows, and lblQtdNotas shows 3.
                objBasNFCE.RemoveAll(AddressOf lstNotasInvalidas.Contains)
            End If

            lblQtdNotas.Text = objBasNFCE.Count
            For Each objNota In objBasNFCE
                Dim intLinha As Integer = grdContingencia.Rows.Add()
                grdContingencia.Rows(intLinha).Cells("Sel").Value = False
                grdContingencia.Rows(intLinha).Cells("pdv").Value = objNota.Numeropdv
                grdContingencia.Rows(intLinha).Cells("operador").Value = objNota.Operador
                grdContingencia.Rows(intLinha).Cells("nota").Value = objNota.Numnfce
                ' Notes awaiting cancellation are shown as "Can./Inu.". Every other status is
                ' shown as "Cont.".
                grdContingencia.Rows(intLinha).Cells("Status").Value = If(objNota.Status = enm_StatusNFCE.CancelamentoPendente, "Can./Inu.", "Cont.")
                grdContingencia.Rows(intLinha).Cells("valor").Value = objNota.Valortotal
                grdContingencia.Rows(intLinha).Cells("data").Value = sa_glo_FuncoesGlobais.Globais.fnFormatarData(objNota.Datainicio)
                grdContingencia.Rows(intLinha).Cells("hora").Value = sa_glo_FuncoesGlobais.Globais.fnFormatarHora(objNota.Horainicio)
                ' The note object is kept in the Tag so sbEmitirNotas can get it back without
                ' querying again. That method reads it from cell index 8, so "obj" must stay at
                ' that position.
                grdContingencia.Rows(intLinha).Cells("obj").Tag = objNota
                grdContingencia.Rows(intLinha).Cells("mensagem").Value = objNota.Mensagem
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    Private Sub sbEmitirNotas()
        Try
            Dim intLinha As Integer
            Dim linhaMarcada As Boolean
            ' This first pass only finds out whether any row is ticked, so a warning can be shown
            ' instead of doing nothing.
            For intLinha = 0 To grdContingencia.Rows.Count - 1
                If grdContingencia.Rows(intLinha).Cells(0).Value = True Then
                    linhaMarcada = True
                End If
            Next intLinha
            If linhaMarcada Then
                Dim lstErros = New List(Of String)
                For intLinha = 0 To grdContingencia.Rows.Count - 1
                    If grdContingencia.Rows(intLinha).Cells(0).Value = True Then
                        Dim objNota As basNFCE = grdContingencia.Rows(intLinha).Cells(8).Tag
                        ' The extended record is fetched again for each row and overwrites the
                        ' shared field, so later steps act on this row's current stored state.
                        objNFCeExtendida = objNegNFCE.fnConsultaExtendido(Configuracao.Config.Empresa, objNota.Id, objNegPdv.PdvSelecionado.Numeropdv)
                        If objNFCeExtendida.Status <> enm_StatusNFCE.CancelamentoPendente Then
                            Dim XmlEnvio As XDocument = objNegNFCE.fnEnviaContingencia(objNota.Seqdoc, objNFCeExtendida, False, True, "", "")
                            ' Only the situations "00" and "150" count as success. Any other value
                            ' is added to the error list.
                            If XmlEnvio.<RETORNO>.<SITUACAO>.Value <> "00" AndAlso XmlEnvio.<RETORNO>.<SITUACAO>.Value <> "150" Then
                                lstErros.Add(XmlEnvio.<RETORNO>.<SITUACAO>.Value)
                            End If
                        Else
                            'Verificar com a sefaz se a nota foi autorizada. Se foi, Cancelar conforme a notas de saida.
                            Try
                                ' If this query returns normally, the note is treated as
                                ' authorized and must be cancelled. If it throws, control goes to
                                ' the outer Catch, which inutilizes the number instead.
                                objNegNFCE.fnConsultaProtocoloNCFe(objNFCeExtendida, Configuracao.Config.IN_AmbienteNFCE)

                                'Se consultar e chegar aqui, ta autorizada. Precisa Cancelar.
                                objNFCeExtendida.Status = enm_StatusNFCE.CancelamentoPendente
                                ' The pending-cancellation status is saved before contacting
                                ' Sefaz, so the note stays pending if the cancellation fails or
                                ' throws.
                                objNegNFCE.fnPersistir(objNFCeExtendida)

                                If objNegNFCE.fnCancelarNFCESefaz(objNFCeExtendida, "Erro no envio da NFC-e, " + objNFCeExtendida.Mensagem, Nothing, False) = True Then
                                    objNFCeExtendida.Status = enm_StatusNFCE.Cancelado
                                    objNegNFCE.fnPersistir(objNFCeExtendida)
                                Else
                                    'Se nao conseguiu cancelar, inutiliza.
                                    Try
                                        ' The steps run in this order: inutilize, mark Cancelado,
                                        ' cancel the document, persist. If an earlier step throws,
                                        ' the later ones are skipped, and Cancelado may exist only
                                        ' in memory.
                                        objNegNFCE.fnInutilizarNumeracao(objNFCeExtendida.Seqdoc, objNFCeExtendida.Numnfce, objNFCeExtendida.Serienfce)
                                        objNFCeExtendida.Status = enm_StatusNFCE.Cancelado
                                        objNegNFCE.fnCancelarDocumento(objNFCeExtendida.Seqdoc, objNFCeExtendida.Numnfce, objNFCeExtendida.Serienfce)
                                        objNegNFCE.fnPersistir(objNFCeExtendida)
                                    Catch ex As Exception
                                        lstErros.Add(ex.Message)
                                    End Try
                                End If
                            Catch ex1 As Exception
                                Try
                                    ' Se tentar consultar protocolo e nao conseguir, inutiliza.
                                    objNegNFCE.fnInutilizarNumeracao(objNFCeExtendida.Seqdoc, objNFCeExtendida.Numnfce, objNFCeExtendida.Serienfce)
                                    objNFCeExtendida.Status = enm_StatusNFCE.Cancelado
                                    objNegNFCE.fnCancelarDocumento(objNFCeExtendida.Seqdoc, objNFCeExtendida.Numnfce, objNFCeExtendida.Serienfce)
                                    objNegNFCE.fnPersistir(objNFCeExtendida)
                                Catch ex As Exception
                                    ' The message of the failed protocol query is recorded, not
                                    ' the message of the inutilization failure.
                                    lstErros.Add(ex1.Message)
                                End Try
                            End Try
                        End If
                    End If
                Next intLinha
                ' Only the number of errors affects the message. The collected texts themselves
                ' are not shown.
                If lstErros.Count > 0 Then
                    sbMsgOk("Algumas notas foram processadas com erro.", "Pendências", sa_glo_Componentes.ImagemMsg.Anexo)
                Else
                    sbMsgOk("Notas processadas com sucesso.", "Pendências")
                End If
                ' The grid is reloaded from the stored pending list so the rows reflect the states
                ' persisted above. Ticks are cleared because the rows are rebuilt.
                fnCarregarGrid()
            Else
                sbMsgOk("Favor marcar uma ou mais notas a serem processadas.", "Pendências", sa_glo_Componentes.ImagemMsg.Anexo)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sets the checkbox in cell index 0 of every row to the given value. The header checkbox calls
    ''' this on every change, so unticking it clears all rows.
    ''' </summary>
    Private Sub sbMarcarTodos(p_blnMarcar As Boolean)
        Try
            Dim i As Integer
            For i = 0 To grdContingencia.Rows.Count - 1
                grdContingencia.Rows(i).Cells(0).Value = p_blnMarcar
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao marcar/desmarcar tudo.", ex)
        End Try
    End Sub
End Class
