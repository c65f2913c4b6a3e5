' Collects a CPF or CNPJ in a dialog, either typed in or filled from a customer lookup screen, and
' hands it back to the caller. The OK and exit paths (buttons and shortcut keys) all go through
' sbSair, which checks the text's length, stores the document and the matching customer code, and
' sets DialogResult. The Right arrow opens the lookup, which sets objCliente and fills the text
' box. The caller reads CPFCNPJ, CodCliente and StatusOk after the dialog closes.
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes
Imports sa_cad_Cliente
Imports Configuracao


Public Class frmInformaClienteContingencia

    Private strCpfCnpf As String = ""
    ''' <summary>
    ''' "0" means no looked-up customer matches the accepted document; sbSair writes it back
    ''' whenever the text differs from the lookup.
    ''' </summary>
    Private strCodCliente As String = "0"
    ''' <summary>
    ''' Set true by the confirm paths, but sbSair clears it again when validation rejects the text.
    ''' </summary>
    Private blnStatusOk As Boolean
    Private objCliente As basCliente


    Sub New(p_intEmpresa As Integer, p_strUsuario As String)

        Try

            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

        Catch ex As Exception
            Throw

        End Try

    End Sub


    Private Sub frmInformaClienteContingencia_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmInformaClienteContingencia_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try

            ' Escape and Ctrl+S both take the cancel path, while Ctrl+O confirms exactly as the OK
            ' button does.
            If (e.KeyCode = Keys.Escape And e.Modifiers = Keys.None) Then
                sbSair(False)

            ElseIf (e.KeyCode = Keys.S AndAlso e.Modifiers = Keys.Control) Then
                sbSair(False)

            ElseIf (e.KeyCode = Keys.O AndAlso e.Modifiers = Keys.Control) Then
                blnStatusOk = True
                sbSair(True)

            ElseIf e.KeyCode = Keys.Right Then
                sbCapturarCliente()
                ' Marking the key handled keeps the Right arrow from also moving the caret or
                ' focus after the lookup.
                e.Handled = True

            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub txtCpfCnpj_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCpfCnpj.KeyPress
        Try

            ' Each typed character is replaced by what fnSoValor returns before the text box
            ' receives it.
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtCpfCnpj_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCpfCnpj.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbCapturarCliente()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Try
            blnStatusOk = True
            sbSair(True)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click

        Try
            blnStatusOk = False
            sbSair(False)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub


    Private Sub sbCarregarTela()

        Try

            txtCpfCnpj.Focus()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try

    End Sub

    Private Sub sbSair(ByVal p_blnOk As Boolean)

        Try

            ' AndAlso means validation runs only when confirming. Empty text is accepted as is;
            ' otherwise, with CPF selected, "12345678901" (11 characters) passes, and with CNPJ
            ' selected, 14 characters are needed.
            Dim blnValCpfCnpj As Boolean = p_blnOk AndAlso (txtCpfCnpj.Text.Trim = "" OrElse sbValidarCpfCnpj())

            If p_blnOk = False Then
                ' The cancel path closes the form and reports Abort to the caller.
                Me.Close()

                Me.DialogResult = Windows.Forms.DialogResult.Abort

            ElseIf p_blnOk = True AndAlso blnValCpfCnpj = True Then
                strCpfCnpf = txtCpfCnpj.Text

                ' Example: the lookup fills in a customer's document, then the user edits one
                ' digit; the texts no longer match, so the code falls back to "0".
                If objCliente IsNot Nothing AndAlso objCliente.Cgccpf = strCpfCnpf Then
                    strCodCliente = objCliente.Codcliente
                Else
                    strCodCliente = "0"
                End If


                ' On a modally shown form, setting DialogResult closes it.
                Me.DialogResult = Windows.Forms.DialogResult.OK

            ElseIf p_blnOk = True AndAlso blnValCpfCnpj = False Then
                ' On rejected text, the dialog stays open so the user can retype.
                blnStatusOk = False
                MostraMsg.sbMsgOk("CPF/CNPJ Inválido digite novamente!", "Erro", ImagemMsg.Erro)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try

    End Sub

    Private Sub sbCapturarCliente()

        Try

            Dim objClienteNeg As New sa_cad_Cliente.negCliente(Config.Empresa, Config.Usuario)

            ' Each lookup replaces the stored customer, whose document then overwrites the text
            ' box.
            objCliente = objClienteNeg.fnChamarTelaCaptura(Config.Empresa, Config.Usuario)

            txtCpfCnpj.Text = objCliente.Cgccpf

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only the trimmed length is checked, 11 for CPF and 14 otherwise; no check digits are
    ''' computed.
    ''' </summary>
    Private Function sbValidarCpfCnpj() As Boolean

        Dim blnRetorno As Boolean = False

        Try

            If rbCpf.Checked Then
                If txtCpfCnpj.Text.Trim.Length = 11 Then
                    Return True
                End If
            Else

                If txtCpfCnpj.Text.Trim.Length = 14 Then
                    Return True
                End If
            End If

            Return blnRetorno

        Catch ex As Exception
            Throw New Exception("Erro ao validar CPF/CNPJ.", ex)
        End Try

    End Function

    ''' <summary>
    ''' Empty until a confirmed exit passes validation.
    ''' </summary>
    Public ReadOnly Property CPFCNPJ As String
        Get
            Return strCpfCnpf
        End Get
    End Property

    Public ReadOnly Property CodCliente As String
        Get
            Return strCodCliente
        End Get
    End Property

    Public ReadOnly Property StatusOk As Boolean
        Get
            Return blnStatusOk
        End Get
    End Property


End Class
