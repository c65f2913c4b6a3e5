' Collects a cash supply amount for one PDV and shift, saves it as a cash transaction and prints a
' receipt for it. The constructor stores the PDV, shift and other context and builds the negCAIXA
' used for the insert. The OK button validates, inserts, prints and then closes, in that order,
' while Escape or Cancel only close. txtValor keeps its text as a two-decimal amount filled from
' the right, like a cash register. After the window closes, callers read SuprimentoRealizado to
' learn whether the record was inserted.
Imports System.Windows.Controls
Imports System.Windows.Input
Imports sa_glo_Componentes
Imports sa_pdv_Recebimento
Imports sa_glo_FuncoesGlobais
Imports sa_cad_Empresa

Class frmSuprimento

    Private intPDV As Integer
    Private intTurno As Integer
    Private objNegCaixa As negCAIXA
    ''' <summary>
    ''' Set only after the insert succeeds; it guards against a second insert and is exposed through
    ''' SuprimentoRealizado.
    ''' </summary>
    Private blnSuprimentoRealizado As Boolean
    Private objnegImpressao As negImpNFCE
    Private strLogotipo As String
    Private objEmpresa As basEmpresa

    Public Sub New(p_intPDV As Integer, p_intTurno As Integer, p_strCaminhoLogo As String, p_objEmpresa As basEmpresa)
        Try
            ' Esta chamada é obrigatória pelo designer.
            Call InitializeComponent()

            ' Adicione qualquer inicialização depois da chamada InitializeComponent().
            intPDV = p_intPDV
            intTurno = p_intTurno
            blnSuprimentoRealizado = False
            strLogotipo = p_strCaminhoLogo
            objEmpresa = p_objEmpresa

            ' The negCAIXA is built from the global company and user configuration and is reused
            ' by sbRealizarSuprimento for the insert.
            objNegCaixa = New negCAIXA(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmSuprimento_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.Key = Key.Escape Then
                Call sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnOk_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnOk.Click
        Try
            Call sbRealizarSuprimento()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnCancelar.Click
        Try
            Call sbSair()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtValor_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txtValor.TextChanged
        'método que replica o tratamento do antigo PDV para digitação de valores
        Dim txtCaixa As TextBox
        Dim strTexto As String = ""

        Try
            txtCaixa = DirectCast(sender, TextBox)

            'se não for valor numérico
            If IsNumeric(txtCaixa.Text) = False Then
                ' Setting Text inside this handler raises TextChanged again, so every branch must
                ' end on text that passes through unchanged, such as "0,00".
                txtCaixa.Text = "0,00"
            Else
                'na rotina auxiliar, em todos textbox de valor monetário está setado para zerar o textbox e adicionar
                'apenas o caracter digitado pelo usuário
                strTexto = txtCaixa.Text

                ' Zero or negative values, for example after the user deletes digits, reset the
                ' box to "0,00".
                If CDbl(strTexto) <= 0 Then
                    'se o usuario apagar tudo
                    txtCaixa.Text = "0,00"
                Else
                    'se o usurio digitar apenas a unidade
                    If strTexto.IndexOf(",") < 0 Then
                        ' A single typed digit becomes cents: typing 5 into the cleared box gives
                        ' "5", and 5 / 100 formats as "0,05". The re-raised event then sees two
                        ' decimals and leaves the text alone.
                        txtCaixa.Text = FormatNumber(CDbl(strTexto) / 100, 2)
                    Else
                        'exemplo digitando o "0" no lugar da primeira casa decimal.
                        'ex: retorno 3,20 e digitou 3,02
                        If strTexto.Split(","c)(1).Length <> 2 Then
                            strTexto = strTexto.Replace(",", "")
                            txtCaixa.Text = FormatNumber(CDbl(strTexto) / 100, 2)
                        End If
                    End If
                End If
            End If

            'deixo o cursor no final da string
            txtCaixa.CaretIndex = txtCaixa.Text.Length + 1
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub grdTitulo_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles grdTitulo.MouseDown
        Try
            ' Exceptions from DragMove, for example when the pressed button is not the left one,
            ' are deliberately ignored.
            Call Me.DragMove()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for a numeric amount greater than zero; otherwise it warns the user and
    ''' returns False.
    ''' </summary>
    Private Function fnCriticaCampos() As Boolean
        Dim blnRetorno As Boolean = False

        Try
            If IsNumeric(txtValor.Text.Trim) AndAlso CDbl(txtValor.Text.Trim) > 0 Then
                blnRetorno = True
            Else
                sa_glo_Componentes.MostraMsg.sbMsgOk("Suprimento inválido.", "AVISO", sa_glo_Componentes.ImagemMsg.Alerta)
            End If

            Return blnRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbRealizarSuprimento()
        Dim objcaixa As basCaixa

        Try
            ' Once a supply has been recorded, pressing OK again only closes the window, so it
            ' cannot insert or print a second time.
            If blnSuprimentoRealizado Then
                Call sbSair()
            ElseIf fnCriticaCampos() Then

                objcaixa = New basCaixa
                objcaixa.Empresa = Configuracao.Config.Empresa
                objcaixa.Id = 0
                objcaixa.Numeropdv = intPDV
                objcaixa.Sequencial = 1
                objcaixa.Turno = intTurno
                objcaixa.Descricao = "SUPRIMENTO"
                objcaixa.Codigotransacao = 800
                objcaixa.Tipotransacao = "5"
                objcaixa.Operacao = "D"
                ' The formatted text, for example "32,05", is parsed back with the current
                ' culture.
                objcaixa.Valortransacao = CDbl(txtValor.Text)
                objcaixa.Data = Globais.fnConverterData(Now)
                objcaixa.Hora = Globais.fnConverterHora(Now)

                ' fnInserir's return value is stored as the record Id before the same object is
                ' passed to printing.
                objcaixa.Id = objNegCaixa.fnInserir(objcaixa)

                ' The flag is set before printing, so if printing fails the insert still counts
                ' and the next OK press just closes.
                blnSuprimentoRealizado = True

                objnegImpressao = New negImpNFCE
                objnegImpressao.sbImprimirSuprimento(objcaixa, intPDV, intTurno)

                Call sbSair()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair()
        Try
            Call Me.Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The setter lets a caller overwrite the flag, and that also changes how the OK button behaves
    ''' afterward.
    ''' </summary>
    Public Property SuprimentoRealizado As Boolean
        Get
            Return blnSuprimentoRealizado
        End Get
        Set(value As Boolean)
            blnSuprimentoRealizado = value
        End Set
    End Property
End Class
