' Handles the client maintenance form's button clicks, combo changes and key filtering. Each
' handler catches any exception and shows it through sbMsgErro with the current user. The agenda
' and carrier screens open only when objCliente has a nonzero Codcliente; otherwise a warning is
' shown. Situation changes depend on call order: the combo's Click sets blnClickCombo, and the
' next SelectedIndexChanged copies the index into objCliente.Sitcli only if the
' "PJOLECLI"/"ALTSIT" permission check passes.
Imports Configuracao
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_seg_Seguranca
Partial Friend Class frmManutencao
    Inherits System.Windows.Forms.Form

    Private Sub txtInscricaoEstadual_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtInscricaoEstadual.KeyPress
        Try
            ' Assigning the result back to e.KeyChar lets fnSoValor decide which character the
            ' text box actually receives.
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnSalvar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSalvar.Click
        Try
            sbSalvarCliente()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnContatos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContatos.Click
        Try
            sbChamarTelaContatos()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub sbChamarTelaAgenda()
        Try
            ' A zero code is treated as a client not yet inserted, so the user is told to save
            ' first.
            If objCliente.Codcliente <> 0 Then
                negCliente.sbChamarTelaAgenda(Empresa, Usuario, objCliente)
            Else
                sbMsgOk("O cliente precisa ser inserido antes de adicionar uma agenda.", "Manutenção de Clientes", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            ' The original error is kept as the inner exception and reported by btnAgenda_Click.
            Throw New Exception("Erro ao abrir tela agenda", ex)
        End Try
    End Sub

    Private Sub btnAgenda_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAgenda.Click
        Try
            sbChamarTelaAgenda()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub sbChamarTelaTransportadora(p_intEmpresa As Integer, p_intCodCliente As Integer)
        Try
            If objCliente.Codcliente <> 0 Then
                negCliente.sbChamarTelaTransportadora(p_intEmpresa, p_intCodCliente)
            Else
                sbMsgOk("O cliente precisa ser inserido antes de adicionar uma transportadora.", "Manutenção de Clientes", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btnTransportadoras_Click(sender As Object, e As EventArgs) Handles btnTransportadoras.Click
        Try
            ' The code passed comes from the text box, while the guard checks
            ' objCliente.Codcliente. CInt throws on empty or non-numeric text, which the Catch
            ' below reports.
            sbChamarTelaTransportadora(Empresa, CInt(txtCodigoCliente.Text))
        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub cmbInscricaoEstadual_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTipoInscricao.SelectedIndexChanged
        Try
            sbInscEstadual()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub cmbSituacao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSituacao.SelectedIndexChanged
        Try
            If blnClickCombo = True Then
                If (objCliente IsNot Nothing) Then
                    If (fnChecaSeguranca(Empresa, Usuario, "PJOLECLI", "ALTSIT") = True) Then
                        ' The index is stored as text, so index 2 becomes "2". Clearing the flag
                        ' stops later index changes from writing until the next click. If
                        ' permission is denied, the flag stays set.
                        objCliente.Sitcli = CStr(cmbSituacao.SelectedIndex)
                        blnClickCombo = False
                    End If
                End If
            End If
        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub cmbSituacao_Click(sender As Object, e As EventArgs) Handles cmbSituacao.Click
        Try
            ' Marks the next index change as user-driven for cmbSituacao_SelectedIndexChanged.
            blnClickCombo = True
        Catch ex As Exception
        End Try
    End Sub
End Class
