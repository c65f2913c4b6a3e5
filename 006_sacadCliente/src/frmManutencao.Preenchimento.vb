' Loads the client maintenance form's controls from objCliente, converting its codes into combo
' indexes and check states and rewriting some of its fields along the way. sbPreencherCampos does
' the filling, then looks up the client's tendency badge and shows it through fnCriarImagemBadge
' and sbDefinirImagemBadge. sbCarregarEstados and sbCarregarCidades rebind the state and city
' combos from the current country and state selections. objCliente, objAtividades and
' objPaisesCidades must already be loaded, and the combos must already hold their items, before
' sbPreencherCampos runs. sbPreencherCampos, sbSair and both combo loaders rethrow any failure as
' a new Exception with a Portuguese message and the original as inner exception.
Imports System.Security.Cryptography
Imports sa_cad_vendedor
Imports sa_cad_CadastroGeral
Imports Newtonsoft.Json
Imports sa_glo_PaisesCidades
Imports sa_cad_Empresa
Imports System.ServiceModel
Imports System.Data.SqlClient
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao

Partial Friend Class frmManutencao
    Inherits System.Windows.Forms.Form

#Region "Rotinas432"

    ''' <summary>
    ''' Copies every field of objCliente into the form, deciding which controls are enabled as it
    ''' goes. Several steps read controls set by earlier steps, so the order matters: the
    ''' inscription type logic needs both cmbPessoa and txtInscricaoEstadual already filled.
    ''' </summary>
    Private Sub sbPreencherCampos()
        Try
            Dim objNegocioEmpresa As New negEmpresa(Config.Empresa, Config.Usuario)
            Dim objBasEmpresa As New basEmpresa
            ' Used only at the end to read the client's badge rows by company and client code.
            Dim objBadgeNeg As New negCliente_Badge(Config.Empresa, Config.Usuario)
            Dim objBadgeBas As New List(Of basCliente_Badge)
            Dim objBadgeSingle As New basCliente_Badge
            Dim objImagem As Drawing.Image

            ' The document and person type are locked for a saved client whose document has 11
            ' (CPF) or 14 (CNPJ) characters after trimming, and always in quick registration.
            ' Example: Codcliente 0 with blnCadastroRapido False leaves both editable.
            If (objCliente.Codcliente <> 0 AndAlso (objCliente.Cgccpf.Trim.Length = 11 OrElse objCliente.Cgccpf.Trim.Length = 14)) OrElse (blnCadastroRapido) Then
                txtCPFCNPJ.Enabled = False
                cmbPessoa.Enabled = False
            Else
                txtCPFCNPJ.Enabled = True
                cmbPessoa.Enabled = True
            End If

            ' Contacts need a saved client, so the button stays disabled while the code is 0.
            btnContatos.Enabled = objCliente.Codcliente <> 0

            ' Only "F" and "J" are mapped, to indexes 0 and 1; any other value leaves the combo
            ' where it was, and the inscription logic below then takes neither branch.
            Select Case objCliente.Fisjurid
                Case Is = "F"
                    cmbPessoa.SelectedIndex = 0
                Case Is = "J"
                    cmbPessoa.SelectedIndex = 1
            End Select

            ' ************************************************************
            'Preencher os Textbox com os valores do Business
            '************************************************************

            txtBairro.Text = objCliente.Bairro.Trim
            txtCaixaPostal.Text = objCliente.Cxapostal.Trim
            txtCEP.Text = objCliente.Cep.Trim
            txtCodigoCliente.Text = CStr(objCliente.Codcliente)

            txtComplemento.Text = objCliente.Complemento.Trim
            txtContaContabil.Text = objCliente.Ctacontab.Trim

            ' The document and inscription numbers go through fnRetiraMascara before display.
            txtCPFCNPJ.Text = fnRetiraMascara(objCliente.Cgccpf.Trim)

            ' The commercial inscription wins over the state one; when both are blank the textbox
            ' keeps whatever text it already had.
            If objCliente.Inscredcom.Trim <> "" Then
                txtInscricaoEstadual.Text = fnRetiraMascara(objCliente.Inscredcom.Trim)
            ElseIf objCliente.Inscestad.Trim <> "" Then
                txtInscricaoEstadual.Text = fnRetiraMascara(objCliente.Inscestad.Trim)
            End If

            ' Blank dates leave the labels untouched rather than clearing them.
            If objCliente.DtIncCli.Trim <> "" Then
                lblDtInc.Text = fnFormatarData(objCliente.DtIncCli)
            End If

            If objCliente.Dtatcli.Trim <> "" Then
                lblDtAtuCli.Text = fnFormatarData(objCliente.Dtatcli)
            End If

            ' A natural person gets inscription type index 1, locked, while the number stays
            ' editable. A legal entity gets its type from the text just filled. Example: "isento"
            ' becomes "ISENTO", giving index 2 with the textbox disabled. An empty text gives
            ' index 1, disabled. Any other text gives index 0, enabled.
            If cmbPessoa.SelectedIndex = 0 Then
                cmbTipoInscricao.SelectedIndex = 1
                cmbTipoInscricao.Enabled = False
                txtInscricaoEstadual.Enabled = True
                sbInscEstadual()

            ElseIf cmbPessoa.SelectedIndex = 1 Then
                cmbTipoInscricao.Enabled = True
                If (txtInscricaoEstadual.Text.Trim.ToUpper <> "ISENTO") AndAlso
                    (Not String.IsNullOrEmpty(txtInscricaoEstadual.Text.Trim)) Then
                    cmbTipoInscricao.SelectedIndex = 0
                    txtInscricaoEstadual.Enabled = True

                ElseIf String.IsNullOrEmpty(txtInscricaoEstadual.Text.Trim) Then
                    cmbTipoInscricao.SelectedIndex = 1
                    txtInscricaoEstadual.Enabled = False

                ElseIf txtInscricaoEstadual.Text.Trim.ToUpper = "ISENTO" Then
                    cmbTipoInscricao.SelectedIndex = 2
                    txtInscricaoEstadual.Enabled = False
                End If
            End If

            txtInscricaoMunincipal.Text = fnRetiraMascara(objCliente.Inscmun.Trim)

            txtLogradouro.Text = objCliente.Endereco.Trim

            txtNacionalidade.Text = objCliente.Nacional.Trim
            txtNaturalidade.Text = objCliente.Natural.Trim

            txtNomeFantasia.Text = objCliente.Nomefant.Trim

            ' "S/N" is rewritten to "SN" in objCliente itself, not just on screen; any other value
            ' is stored back trimmed.
            objCliente.Numero = IIf(objCliente.Numero.Trim = "S/N", "SN", objCliente.Numero.Trim)
            txtNumero.Text = objCliente.Numero
            txtProfissao.Text = objCliente.Profissao.Trim
            txtRazSocial.Text = objCliente.Razsocial.Trim

            ' The activity is matched by numeric code, with the stored text converted through
            ' fnToDbl.
            cmbAtividade.SelectedItem = objAtividades.Find(Function(Ativ) Ativ.Codigo = fnToDbl(objCliente.Atividade.Trim))
            ' The country is matched trimmed and case-insensitively. Its SelectedIndex is then
            ' used to index Paises, and the UF index to index Estados, so the combo item order
            ' must match the order of those lists.
            cmbPais.SelectedItem = objPaisesCidades.Paises.Find(Function(Pais) Pais.Pais.Trim.ToUpper = objCliente.Pais.Trim.ToUpper)
            If cmbPais.SelectedIndex >= 0 Then
                cmbUF.SelectedItem = objPaisesCidades.Paises(cmbPais.SelectedIndex).Estados.Find(Function(Estado) Estado.Sigla.Trim.ToUpper = objCliente.Uf.Trim.ToUpper)
                If (cmbUF.SelectedIndex >= 0) Then
                    cmbCidade.SelectedItem = objPaisesCidades.Paises(cmbPais.SelectedIndex).Estados(cmbUF.SelectedIndex).Cidades.Find(Function(Cidade) Cidade.Nomecidade.Trim.ToUpper = objCliente.Cidade.Trim.ToUpper)
                End If
            End If

            ' Without a stored birth date, the picker's current value is converted and written
            ' into objCliente, so the object gets a date even when none was saved.
            If objCliente.Dtnasc.Trim <> "" Then
                dtpDataNascimento.Value = fnConverterData(objCliente.Dtnasc.Trim)
            Else
                objCliente.Dtnasc = fnConverterData(dtpDataNascimento.Value)
            End If

            ' Only "M" and "F" are mapped; other values leave the combo unchanged.
            Select Case objCliente.Sexo
                Case Is = "M"
                    cmbSexo.SelectedIndex = 0
                Case Is = "F"
                    cmbSexo.SelectedIndex = 1
            End Select

            Select Case objCliente.Sitcli
                Case Is = "0"
                    cmbSituacao.SelectedIndex = 0
                Case Is = "1"
                    cmbSituacao.SelectedIndex = 1
                Case Is = "2"
                    cmbSituacao.SelectedIndex = 2
            End Select

            ' Codes "1" to "4" map to indexes 0 to 3 and "9" maps to 4; codes 5 to 8 have no
            ' entry.
            Select Case objCliente.Estcivil
                Case Is = "1"
                    cmbEstadoCivil.SelectedIndex = 0
                Case Is = "2"
                    cmbEstadoCivil.SelectedIndex = 1
                Case Is = "3"
                    cmbEstadoCivil.SelectedIndex = 2
                Case Is = "4"
                    cmbEstadoCivil.SelectedIndex = 3
                Case Is = "9"
                    cmbEstadoCivil.SelectedIndex = 4
            End Select

            ' Codes "1" to "6" map to indexes 0 to 5.
            Select Case objCliente.Escola
                Case Is = "1"
                    cmbEscolaridade.SelectedIndex = 0
                Case Is = "2"
                    cmbEscolaridade.SelectedIndex = 1
                Case Is = "3"
                    cmbEscolaridade.SelectedIndex = 2
                Case Is = "4"
                    cmbEscolaridade.SelectedIndex = 3
                Case Is = "5"
                    cmbEscolaridade.SelectedIndex = 4
                Case Is = "6"
                    cmbEscolaridade.SelectedIndex = 5
            End Select

            ' Phone types 0 to 5 and 9 are kept and every other value, blank included, becomes 0,
            ' so the index computed below always falls inside 0 to 6. Example: "7" becomes 0.
            Select Case objCliente.Tipo1
                Case Is = "0"
                    objCliente.Tipo1 = 0
                Case Is = "1"
                    objCliente.Tipo1 = 1
                Case Is = "2"
                    objCliente.Tipo1 = 2
                Case Is = "3"
                    objCliente.Tipo1 = 3
                Case Is = "4"
                    objCliente.Tipo1 = 4
                Case Is = "5"
                    objCliente.Tipo1 = 5
                Case Is = "9"
                    objCliente.Tipo1 = 9
                Case Else
                    objCliente.Tipo1 = 0
            End Select

            ' Same normalization as Tipo1, for the second phone.
            Select Case objCliente.Tipo2
                Case Is = "0"
                    objCliente.Tipo2 = 0
                Case Is = "1"
                    objCliente.Tipo2 = 1
                Case Is = "2"
                    objCliente.Tipo2 = 2
                Case Is = "3"
                    objCliente.Tipo2 = 3
                Case Is = "4"
                    objCliente.Tipo2 = 4
                Case Is = "5"
                    objCliente.Tipo2 = 5
                Case Is = "9"
                    objCliente.Tipo2 = 9
                Case Else
                    objCliente.Tipo2 = 0
            End Select

            ' Same normalization, for the third phone.
            Select Case objCliente.Tipo3
                Case Is = "0"
                    objCliente.Tipo3 = 0
                Case Is = "1"
                    objCliente.Tipo3 = 1
                Case Is = "2"
                    objCliente.Tipo3 = 2
                Case Is = "3"
                    objCliente.Tipo3 = 3
                Case Is = "4"
                    objCliente.Tipo3 = 4
                Case Is = "5"
                    objCliente.Tipo3 = 5
                Case Is = "9"
                    objCliente.Tipo3 = 9
                Case Else
                    objCliente.Tipo3 = 0
            End Select

            ' Same normalization, for the fourth phone.
            Select Case objCliente.Tipo4
                Case Is = "0"
                    objCliente.Tipo4 = 0
                Case Is = "1"
                    objCliente.Tipo4 = 1
                Case Is = "2"
                    objCliente.Tipo4 = 2
                Case Is = "3"
                    objCliente.Tipo4 = 3
                Case Is = "4"
                    objCliente.Tipo4 = 4
                Case Is = "5"
                    objCliente.Tipo4 = 5
                Case Is = "9"
                    objCliente.Tipo4 = 9
                Case Else
                    objCliente.Tipo4 = 0
            End Select

            ' Type 9 is shown at combo index 6 and types 0 to 5 at their own index, so each phone
            ' type combo needs seven items. Example: Tipo1 "9" gives SelectedIndex 6.
            cmbTipo1.SelectedIndex = IIf(fnToDbl(objCliente.Tipo1) = 9, 6, fnToDbl(objCliente.Tipo1))
            txtDDI1.Text = objCliente.Ddi1
            txtDDD1.Text = objCliente.Ddd1
            txtTelefone1.Text = objCliente.Telefone1
            txtRamal1.Text = objCliente.Ramal1

            cmbTipo2.SelectedIndex = IIf(fnToDbl(objCliente.Tipo2) = 9, 6, fnToDbl(objCliente.Tipo2))
            txtDDI2.Text = objCliente.Ddi2
            txtDDD2.Text = objCliente.Ddd2
            txtTelefone2.Text = objCliente.Telefone2
            txtRamal2.Text = objCliente.Ramal2

            cmbTipo3.SelectedIndex = IIf(fnToDbl(objCliente.Tipo3) = 9, 6, fnToDbl(objCliente.Tipo3))
            txtDDI3.Text = objCliente.Ddi3
            txtDDD3.Text = objCliente.Ddd3
            txtTelefone3.Text = objCliente.Telefone3
            txtRamal3.Text = objCliente.Ramal3

            cmbTipo4.SelectedIndex = IIf(fnToDbl(objCliente.Tipo4) = 9, 6, fnToDbl(objCliente.Tipo4))
            txtDDI4.Text = objCliente.Ddi4
            txtDDD4.Text = objCliente.Ddd4
            txtTelefone4.Text = objCliente.Telefone4
            txtRamal4.Text = objCliente.Ramal4

            txtClasseABC.Text = objCliente.Classabc.Trim
            ' These flags are checked only when the stored value is exactly "1"; ISS retention
            ' instead needs the text "SIM".
            chkEmZonaEspecial.Checked = IIf(objCliente.Sttr = "1", True, False)
            chkFranquia.Checked = IIf(objCliente.Franquia = "1", True, False)
            chkSuperSimples.Checked = IIf(objCliente.Simples = "1", True, False)
            chkConsumidorFinal.Checked = IIf(objCliente.Clientefinal = "1", True, False)
            chkReterISS.Checked = IIf(objCliente.RetemImposto = "SIM", True, False)

            txtCodRepresentanteCom.Text = CStr(objCliente.Codrepcom)
            ' The representative and seller names are not stored on the client; they are fetched
            ' from objNegocio using the codes.
            txtNomeRepresentante.Text = objNegocio.fnConsultaNomeRepresentante(Config.Empresa, objCliente.Codrepcom)

            txtCodVendedor.Text = CStr(objCliente.Codvend)
            txtNomeVendedor.Text = objNegocio.fnConsultaNomeVendedor(Config.Empresa, objCliente.Codvend)

            ' The raw update value is kept in strUltimaAtualizacao. The title's message slot 3
            ' shows it as a date only when it is non-empty and numeric, otherwise just the
            ' caption.
            strUltimaAtualizacao = objCliente.Dtatcli
            If strUltimaAtualizacao <> "" AndAlso IsNumeric(strUltimaAtualizacao) Then
                Titulo.sbAlteraMensagem(3, "Última Atualização: " & fnConverterData(strUltimaAtualizacao))
            Else
                Titulo.sbAlteraMensagem(3, "Última Atualização: ")
            End If

            ' The online CNPJ lookup is unavailable during quick registration.
            btnConsultaCNPJ.Enabled = Not (blnCadastroRapido)

            ' A client with no badge rows shows Prospect. Otherwise only the first row counts,
            ' trimmed and uppercased, and unknown values also fall back to Prospect. Example: "
            ' med " becomes "MED", giving the Med badge.
            If objCliente IsNot Nothing Then
                objBadgeBas = objBadgeNeg.fnConsulta00(objCliente.Empresa, objCliente.Codcliente)
                If objBadgeBas.Count = 0 Then
                    lblTendencia.Text = "Tendência: Prospect"
                    objImagem = fnCriarImagemBadge(My.Resources.badge_Prospect)
                    sbDefinirImagemBadge(objImagem)
                Else

                    Select Case objBadgeBas.First.Tendencia.Trim.ToUpper
                        Case "HIGH"
                            lblTendencia.Text = "Tendência: High"
                            objImagem = fnCriarImagemBadge(My.Resources.badge_High)
                        Case "MED"
                            lblTendencia.Text = "Tendência: Med"
                            objImagem = fnCriarImagemBadge(My.Resources.badge_Med)
                        Case "LOW"
                            lblTendencia.Text = "Tendência: Low"
                            objImagem = fnCriarImagemBadge(My.Resources.badge_Low)
                        Case "NEW"
                            lblTendencia.Text = "Tendência: New"
                            objImagem = fnCriarImagemBadge(My.Resources.badge_New)
                        Case "PROSPECT"
                            lblTendencia.Text = "Tendência: Prospect"
                            objImagem = fnCriarImagemBadge(My.Resources.badge_Prospect)
                        Case Else
                            lblTendencia.Text = "Tendência: Prospect"
                            objImagem = fnCriarImagemBadge(My.Resources.badge_Prospect)
                    End Select

                    sbDefinirImagemBadge(objImagem)
                End If
            End If

        Catch erro As Exception
            Throw New Exception("Erro ao preencher os campos", erro)
        End Try
    End Sub

    ''' <summary>
    ''' Frees the GDI bitmap handle created by GetHbitmap in fnCriarImagemBadge.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("gdi32.dll")>
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Builds an independent Image from a resource bitmap. GetHbitmap creates a GDI bitmap and
    ''' FromHbitmap copies it into a new Image. The Finally block then frees the handle and disposes
    ''' the argument, so callers must pass a bitmap they will not use again. If GetHbitmap fails,
    ''' the handle is still zero and only the dispose runs.
    ''' </summary>
    Private Function fnCriarImagemBadge(ByVal objRecurso As Drawing.Bitmap) As Drawing.Image
        Dim ptrHandle As IntPtr = IntPtr.Zero
        Try
            ptrHandle = objRecurso.GetHbitmap()
            Return Drawing.Image.FromHbitmap(ptrHandle)
        Finally
            ' DeleteObject is in gdi32 on Windows only; Mono's libgdiplus has no such entry.
            If ptrHandle <> IntPtr.Zero AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then DeleteObject(ptrHandle)
            objRecurso.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Puts the new badge in pbTendencia first and only then disposes the old image. It skips the
    ''' dispose when the same instance is passed again, which would otherwise leave the picture box
    ''' holding a disposed image.
    ''' </summary>
    Private Sub sbDefinirImagemBadge(ByVal objImagem As Drawing.Image)
        Dim objAnterior As Drawing.Image = pbTendencia.Image
        pbTendencia.Image = objImagem
        If objAnterior IsNot Nothing AndAlso objAnterior IsNot objImagem Then objAnterior.Dispose()
    End Sub

    ''' <summary>
    ''' Only an unsaved client (code 0) asks for confirmation; answering No cancels the close, while
    ''' saved clients close at once.
    ''' </summary>
    Private Sub sbSair()
        Try
            If objCliente.Codcliente = 0 Then
                If MostraMsg.sbMsgSimNao("Deseja sair sem salvar?", "Cadastro de Clientes", 0) = MsgBoxResult.No Then
                    Return
                End If
            End If

            Me.Close()
        Catch erro As Exception
            Throw New Exception("Erro ao sair", erro)
        End Try
    End Sub

    '********************************************************************************************
    'Rotinas 4020 - Atualização do ComboBoxUF conforme ComboBoxPais
    '********************************************************************************************

    Private Sub sbCarregarEstados()
        ' The bound DataSource is cleared before Items.Clear because WinForms does not allow
        ' changing Items while a DataSource is set. Estados is read late-bound from the selected
        ' country object, and nothing happens until both a list and a selection exist.
        Try
            If cmbPais.DataSource IsNot Nothing And cmbPais.SelectedItem IsNot Nothing Then
                cmbUF.DataSource = Nothing
                cmbUF.Items.Clear()
                cmbUF.DataSource = cmbPais.SelectedItem.Estados
                cmbUF.DisplayMember = "Sigla"
            End If
        Catch erro As Exception
            Throw New Exception("Erro ao carregar a lista de Estados", erro)
        End Try
    End Sub

    '********************************************************************************************
    'Rotinas 4030 - Atualização do ComboBoxCidades conforme ComboBoxUF
    '********************************************************************************************

    Private Sub sbCarregarCidades()
        ' Same rebinding as the state combo, using the selected state's Cidades, with Nomecidade
        ' as the displayed text and CodCIDADE as the value.
        Try
            If cmbUF.DataSource IsNot Nothing And cmbUF.SelectedItem IsNot Nothing Then
                cmbCidade.DataSource = Nothing
                cmbCidade.Items.Clear()
                cmbCidade.DataSource = cmbUF.SelectedItem.Cidades
                cmbCidade.DisplayMember = "Nomecidade"
                cmbCidade.ValueMember = "CodCIDADE"
            End If
        Catch erro As Exception
            Throw New Exception("Erro ao carregar a lista de Cidades", erro)
        End Try
    End Sub
#End Region

End Class
