' Exercises the shared components under real WinForms. A small form checks that a Botao click
' reaches a handler wired with Handles. fnResponde answers modal message boxes by clicking their
' buttons from a timer on the same message loop. The log test writes one error and reads it back
' as the last line of the log file.
Imports System.IO
Imports sa_glo_Componentes

''' <summary>Telas abertas sob Xvfb (xvfb-run -a dotnet test).</summary>
Public Class ComponentesTests

    Private Class frmTeste
        Inherits Form
        Friend WithEvents btnSalvar As New Botao With {.Texto = "&Salvar", .AlinharImagem = Botao.eAlinhar.Direita, .AlinharTexto = Botao.eAlinhar.Esquerda}
        Public Cliques As Integer

        Public Sub New()
            Controls.Add(btnSalvar)
        End Sub

        Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
            Cliques += 1
        End Sub
    End Class

    <Fact>
    Public Sub CliqueDoBotaoChegaAoTratadorDaTela()
        Using objTela As New frmTeste
            objTela.Show()
            objTela.btnSalvar.Focus()
            ' Shown and focused first so the click lands on a visible control; expecting exactly 1
            ' also catches a doubled event.
            objTela.btnSalvar.PerformClick()
            Assert.Equal(1, objTela.Cliques)
        End Using
    End Sub

    ''' <summary>Um timer da própria fila de mensagens clica no botão da caixa aberta.</summary>
    Private Function fnResponde(p_strBotao As String, p_fnMostra As Func(Of Object), Optional p_strDigitado As String = Nothing) As Object
        ' A WinForms Timer ticks on this thread's message loop, which keeps pumping while
        ' p_fnMostra blocks in the modal box, so ticks before the box appears find nothing and
        ' simply retry.
        Dim objTimer As New Timer With {.Interval = 300}
        AddHandler objTimer.Tick,
            Sub()
                For Each objTela As Form In Application.OpenForms.Cast(Of Form).ToList
                    Dim lstControles = objTela.Controls.Cast(Of Control)()
                    Dim btnAlvo As Button = lstControles.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = p_strBotao)
                    If btnAlvo Is Nothing Then Continue For
                    ' Stopped before the click so a later tick can't press a second box.
                    objTimer.Stop()
                    If p_strDigitado IsNot Nothing Then lstControles.OfType(Of TextBox).First.Text = p_strDigitado
                    btnAlvo.PerformClick()
                Next
            End Sub
        objTimer.Start()
        Try
            Return p_fnMostra()
        Finally
            objTimer.Dispose()
        End Try
    End Function

    <Fact>
    Public Sub MensagensDevolvemARespostaDoUsuario()
        Assert.Equal(MsgBoxResult.No, fnResponde("No", Function() MostraMsg.sbMsgSimNao("Deseja excluir?", "Teste", ImagemMsg.Pergunta, 0)))
        Assert.Equal("123", fnResponde("Ok", Function() MostraMsg.sbMsgPrompt("Código", "Teste", True, False, 4), "123"))
    End Sub

    <Fact>
    Public Sub LogGravaORegistro()
        ' The GUID makes the message unique, so reading the file's last line can't match an entry
        ' left by another run.
        Dim strMarca As String = Guid.NewGuid.ToString
        NegLog.sbGravaLog("USUARIOTESTE", New InvalidOperationException("Falha " & strMarca))
        Dim strLinha As String = File.ReadAllLines(NegLog.ArquivoLog).Last
        Assert.Contains("USUARIOTESTE", strLinha)
        Assert.Contains("ERRO", strLinha)
        Assert.Contains("Falha " & strMarca, strLinha)
    End Sub

End Class
