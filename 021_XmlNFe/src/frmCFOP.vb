' Shows a dialog that asks for a four-digit entry CFOP code and accepts it only if its first digit
' agrees with a state check. The state is passed to the constructor and read through the UF
' property. On confirm, a NegXmlNfe instance checks the code and the state. An accepted code is
' stored in CFOP and the form closes. Callers read CFOP afterwards, and it is still 0 if the user
' escaped or never entered an accepted code.
Imports BancoDados
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports Configuracao
Public Class frmCFOP
    ''' <summary>
    ''' Zero means no code was accepted, because only sbConfirmar assigns a nonzero value before
    ''' closing.
    ''' </summary>
    Private intCFOP As Integer = 0
    Dim UF_teste As String

    Public Sub New(ByVal p_Uf As String)
        InitializeComponent()
        UF_teste = p_Uf
    End Sub

    Private Sub frmCFOP_Load(ByVal sender As Object,
                             ByVal e As EventArgs) Handles MyBase.Load
        Try
            sbCarregar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click
        Try
            sbConfirmar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmCFOP_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                sbSair()

            ' Enter runs the same validation as the confirm button, so the user can submit without
            ' clicking.
            Case Keys.Enter
                sbConfirmar()

        End Select
    End Sub


    Private Sub sbCarregar()

        Titulo1.sbAlteraMensagem(1, "Versão: " + FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
        Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
        Titulo1.Empresa = Config.Empresa

    End Sub


    Private Sub sbConfirmar()

        Dim Xml As New NegXmlNfe(Config.Empresa, Config.Usuario)
        ' Anything other than exactly four characters is rejected before NegXmlNfe is consulted,
        ' with the same message as a failed fnValidaCFOP.
        If txtNUMCFOP.Text.Length = 4 Then
            If Xml.fnValidaCFOP(txtNUMCFOP.Text) Then
                ' A leading "1" is accepted only when fnValidaUF returns True, and a leading "2"
                ' only when it returns False.
                If txtNUMCFOP.Text(0) = "1" Then
                    If Xml.fnValidaUF(UF) Then

                        ' The text converts implicitly, so "1102" is stored as 1102.
                        intCFOP = txtNUMCFOP.Text
                        sbSair()
                    Else

                        MostraMsg.sbMsgOk("CFOP incorreto! Informe um CFOP de entrada de fora do estado.", "AVISO", ImagemMsg.Alerta)
                    End If
                ElseIf txtNUMCFOP.Text(0) = "2" Then
                    If Xml.fnValidaUF(UF) = False Then
                        intCFOP = txtNUMCFOP.Text
                        sbSair()
                    Else
                        MostraMsg.sbMsgOk("CFOP incorreto! Informe um CFOP de entrada para dentro do estado.", "AVISO", ImagemMsg.Alerta)
                    End If
                Else
                    MostraMsg.sbMsgOk("CFOP incorreto! Favor inserir um CFOP de entrada.", "AVISO", ImagemMsg.Alerta)
                End If
            Else
                MostraMsg.sbMsgOk("CFOP Inválido! Favor inserir um CFOP de entrada.", "AVISO", ImagemMsg.Alerta)
            End If

        Else
            MostraMsg.sbMsgOk("CFOP Inválido! Favor inserir um CFOP de entrada.", "AVISO", ImagemMsg.Alerta)
        End If
    End Sub

    Private Sub sbSair()
        Me.Close()
    End Sub

    Property CFOP() As Integer
        Get
            CFOP = intCFOP
        End Get
        Set(ByVal Value As Integer)
            intCFOP = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as the constructor's state and may be replaced before confirming, since sbConfirmar
    ''' reads it at that moment.
    ''' </summary>
    Property UF() As String
        Get
            UF = UF_teste
        End Get
        Set(ByVal Value As String)
            UF_teste = Value
        End Set
    End Property

    Private Sub txtNUMCFOP_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNUMCFOP.KeyPress
        ' Lets through only backspace and ASCII 48–57 ('0'–'9'). Any other key is marked handled,
        ' so it never reaches the text box.
        If Asc(e.KeyChar) <> Keys.Back Then
            If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Then
                e.Handled = True
            End If
        End If
    End Sub
End Class
