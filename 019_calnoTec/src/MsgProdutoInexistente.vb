' Shows a message dialog whose title bar, border and draggable header are drawn by the form
' itself. Each constructor stores the message and title, turns ImagemMsg values into resource
' images, then calls sbInicializarTela. That method wraps the text through fnFormataMensagem and
' fnQuebraDePalavra, sizes the form around the label, and creates the pen, brush, font and
' alignment that the Paint handler needs. The mouse handlers share xx, yy and Arrastando so the
' form can be dragged by its top 30 pixels. F2 and sbSair close the form.
Imports sa_glo_Componentes

Public Class MsgProdutoInexistente

    ''' <summary>
    ''' Holds the raw text until sbInicializarTela replaces it with the wrapped version shown in
    ''' LbMensagem.
    ''' </summary>
    Dim Mensagem As String
    Dim TamanhoImagem As Size 'Tamanho da imagem que será exibida na borda esquerda da mensagem
    Dim Titulo As String
    Dim CanetaBorda As Pen
    Dim CorTitulo As Brush
    Dim CorBorda As Color
    Dim FonteTitulo As Font
    Dim AlinhamentoTitulo As StringFormat
    ''' <summary>
    ''' Pointer position inside the form at mouse down, so moves can keep the grab point under the
    ''' cursor.
    ''' </summary>
    Dim xx As Integer, yy As Integer
    ''' <summary>
    ''' True only after a left press within the top 30 pixels of a non-maximized form, and cleared
    ''' again on the next press or release.
    ''' </summary>
    Dim Arrastando As Boolean

    ''' <summary>
    ''' Shows no side image and passes the Ok resource as the second image; any failure is rethrown
    ''' with the message prefix and the original as inner exception.
    ''' </summary>
    Public Sub New(p_Mensagem As String,
                   p_titulo As String)

        Try
            ' Esta chamada é exigida pelo Windows Form Designer.
            InitializeComponent()

            Mensagem = p_Mensagem
            Titulo = p_titulo
            ' Sets the form's own caption as well; the title seen in the header is drawn
            ' separately in Paint from Titulo.
            Text = Titulo

            sbInicializarTela(Nothing, My.Resources.Ok)

        Catch ex As Exception
            Throw New Exception("Erro no construtor da mensagem de Ok: " + ex.Message, ex)
        End Try

    End Sub

    Public Sub New(p_Mensagem As String,
                   p_titulo As String,
                   p_ImagemLateral As ImagemMsg)

        Try
            ' Esta chamada é exigida pelo Windows Form Designer.
            InitializeComponent()

            Mensagem = p_Mensagem
            Titulo = p_titulo
            Text = Titulo

            Dim Imagem As Image

            ' Any ImagemMsg value not listed falls to Case Else, which, like Nenhuma, leaves the
            ' side picture empty.
            Select Case p_ImagemLateral
                Case ImagemMsg.Nenhuma
                    Imagem = Nothing

                Case ImagemMsg.Sucesso
                    Imagem = My.Resources.Ok

                Case ImagemMsg.Cancelar
                    Imagem = My.Resources.Cancelar

                Case ImagemMsg.Sair
                    Imagem = My.Resources.Sair

                Case ImagemMsg.Erro
                    Imagem = My.Resources.Critico

                Case ImagemMsg.Informacao
                    Imagem = My.Resources.Informacao

                Case ImagemMsg.Alerta
                    Imagem = My.Resources.Atencao

                Case ImagemMsg.Adicionar
                    Imagem = My.Resources.Adicionar

                Case ImagemMsg.Configuracao
                    Imagem = My.Resources.Configuracao

                Case ImagemMsg.Ajuda
                    Imagem = My.Resources.Ajuda

                Case Else
                    Imagem = Nothing

            End Select

            ' The second image is always the Ok resource in this overload.
            sbInicializarTela(Imagem, My.Resources.Ok)

        Catch ex As Exception
            Throw New Exception("Erro no construtor da mensagem de Ok: " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same side-image table as the previous overload, plus a second table for the second image.
    ''' </summary>
    Public Sub New(p_Mensagem As String,
                   p_titulo As String,
                   p_ImagemLateral As ImagemMsg,
                   p_ImagemBotao As ImagemMsg)

        Dim Imagem As Image
        Dim ImagemBotao As Image = Nothing

        Try
            ' Esta chamada é exigida pelo Windows Form Designer.
            InitializeComponent()

            Mensagem = p_Mensagem
            Titulo = p_titulo
            Text = Titulo

            Select Case p_ImagemLateral
                Case ImagemMsg.Nenhuma
                    Imagem = Nothing

                Case ImagemMsg.Sucesso
                    Imagem = My.Resources.Ok

                Case ImagemMsg.Cancelar
                    Imagem = My.Resources.Cancelar

                Case ImagemMsg.Sair
                    Imagem = My.Resources.Sair

                Case ImagemMsg.Erro
                    Imagem = My.Resources.Critico

                Case ImagemMsg.Informacao
                    Imagem = My.Resources.Informacao

                Case ImagemMsg.Alerta
                    Imagem = My.Resources.Atencao

                Case ImagemMsg.Adicionar
                    Imagem = My.Resources.Adicionar

                Case ImagemMsg.Configuracao
                    Imagem = My.Resources.Configuracao

                Case ImagemMsg.Ajuda
                    Imagem = My.Resources.Ajuda

                Case Else
                    Imagem = Nothing

            End Select

            ' Uses the same value-to-resource table as the side image, so one ImagemMsg value
            ' gives the same picture in both places.
            Select Case p_ImagemBotao
                Case ImagemMsg.Nenhuma
                    ImagemBotao = Nothing

                Case ImagemMsg.Sucesso
                    ImagemBotao = My.Resources.Ok

                Case ImagemMsg.Cancelar
                    ImagemBotao = My.Resources.Cancelar

                Case ImagemMsg.Sair
                    ImagemBotao = My.Resources.Sair

                Case ImagemMsg.Erro
                    ImagemBotao = My.Resources.Critico

                Case ImagemMsg.Informacao
                    ImagemBotao = My.Resources.Informacao

                Case ImagemMsg.Alerta
                    ImagemBotao = My.Resources.Atencao

                Case ImagemMsg.Adicionar
                    ImagemBotao = My.Resources.Adicionar

                Case ImagemMsg.Configuracao
                    ImagemBotao = My.Resources.Configuracao

                Case ImagemMsg.Ajuda
                    ImagemBotao = My.Resources.Ajuda

                Case Else
                    ImagemBotao = Nothing

            End Select

            sbInicializarTela(Imagem, ImagemBotao)

        Catch ex As Exception
            Throw New Exception("Erro no construtor da mensagem de erro: " + ex.Message, ex)
        End Try

    End Sub

    Public Sub New(p_Mensagem As String,
                   p_titulo As String,
                   p_ImagemLateral As ImagemMsg,
                   p_ImagemBotao As ImagemMsg,
                   p_TextoBotao As String)

        Dim Imagem As Image
        Dim ImagemBotao As Image = Nothing

        Try
            ' Esta chamada é exigida pelo Windows Form Designer.
            InitializeComponent()

            Mensagem = p_Mensagem
            Titulo = p_titulo
            Text = Titulo

            Select Case p_ImagemLateral
                Case ImagemMsg.Nenhuma
                    Imagem = Nothing

                Case ImagemMsg.Sucesso
                    Imagem = My.Resources.Ok

                Case ImagemMsg.Cancelar
                    Imagem = My.Resources.Cancelar

                Case ImagemMsg.Sair
                    Imagem = My.Resources.Sair

                Case ImagemMsg.Erro
                    Imagem = My.Resources.Critico

                Case ImagemMsg.Informacao
                    Imagem = My.Resources.Informacao

                Case ImagemMsg.Alerta
                    Imagem = My.Resources.Atencao

                Case ImagemMsg.Adicionar
                    Imagem = My.Resources.Adicionar

                Case ImagemMsg.Configuracao
                    Imagem = My.Resources.Configuracao

                Case ImagemMsg.Ajuda
                    Imagem = My.Resources.Ajuda

                Case Else
                    Imagem = Nothing

            End Select

            Select Case p_ImagemBotao
                Case ImagemMsg.Nenhuma
                    ImagemBotao = Nothing

                Case ImagemMsg.Sucesso
                    ImagemBotao = My.Resources.Ok

                Case ImagemMsg.Cancelar
                    ImagemBotao = My.Resources.Cancelar

                Case ImagemMsg.Sair
                    ImagemBotao = My.Resources.Sair

                Case ImagemMsg.Erro
                    ImagemBotao = My.Resources.Critico

                Case ImagemMsg.Informacao
                    ImagemBotao = My.Resources.Informacao

                Case ImagemMsg.Alerta
                    ImagemBotao = My.Resources.Atencao

                Case ImagemMsg.Adicionar
                    ImagemBotao = My.Resources.Adicionar

                Case ImagemMsg.Configuracao
                    ImagemBotao = My.Resources.Configuracao

                Case ImagemMsg.Ajuda
                    ImagemBotao = My.Resources.Ajuda

                Case Else
                    ImagemBotao = Nothing

            End Select

            ' Only overload that passes its own text; the others fall back to the optional empty
            ' default.
            sbInicializarTela(Imagem, ImagemBotao, p_TextoBotao)

        Catch ex As Exception
            Throw New Exception("Erro no construtor da mensagem de erro: " + ex.Message, ex)
        End Try

    End Sub

    Private Sub MsgOk_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' F2 closes the dialog through sbSair.
        If e.KeyCode = Keys.F2 Then
            sbSair()
        End If
    End Sub

    ''' <summary>
    ''' Only the left button starts a drag; exceptions are swallowed so a drag problem never
    ''' interrupts the dialog.
    ''' </summary>
    Private Sub Mensagem_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        Try
            If e.Button = MouseButtons.Left Then
                sbMoverMouseDown(e.X, e.Y)
            End If
        Catch ex As Exception
            'Não faz nada
        End Try
    End Sub

    ''' <summary>
    ''' Forwards left-button moves with client coordinates; the form moves only while Arrastando is
    ''' set.
    ''' </summary>
    Private Sub Mensagem_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        Try
            If e.Button = MouseButtons.Left Then
                sbMoverMouseMove(e.X, e.Y)
            End If
        Catch ex As Exception
            'Não faz nada
        End Try
    End Sub

    Private Sub Mensagem_MouseUp(sender As Object, e As MouseEventArgs) Handles MyBase.MouseUp
        Try
            If e.Button = MouseButtons.Left Then
                sbMoverMouseUp()
            End If
        Catch ex As Exception
            'Não faz nada
        End Try
    End Sub

    ''' <summary>
    ''' Relies on CanetaBorda, CorTitulo, FonteTitulo and AlinhamentoTitulo, which sbInicializarTela
    ''' creates; any drawing error is ignored.
    ''' </summary>
    Private Sub MsgOk_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Try

            ' The 6-pixel pen is centred on the rectangle edge, so about 3 pixels fall inside the
            ' form, which is why the header starts at 3.
            e.Graphics.DrawRectangle(CanetaBorda, 0, 0, Width, Height)
            ' The 30-pixel bar spans y 3 to 33 and roughly matches the Y <= 30 drag zone.
            e.Graphics.FillRectangle(CorTitulo, 3, 3, Width - 6, 30)
            ' With LineAlignment Center, y = 18 puts the text's vertical middle near the middle of
            ' the bar.
            e.Graphics.DrawString(Titulo, FonteTitulo, Brushes.White, 6, 18, AlinhamentoTitulo)

        Catch ex As Exception
            'Não faz nada
        End Try

    End Sub

    Private Sub BtOk_Click(sender As Object, e As EventArgs)
        Try
            sbSair()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region "Métodos privados"

    ''' <summary>
    ''' Records the grab point and switches to the move cursor only for presses in the header of a
    ''' non-maximized form.
    ''' </summary>
    Private Sub sbMoverMouseDown(X As Single, Y As Single)
        Try
            Arrastando = False
            If Y <= 30 Then
                If WindowState <> FormWindowState.Maximized Then
                    Me.Cursor = Cursors.SizeAll
                    xx = X
                    yy = Y
                    Arrastando = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Checks Y &lt;= 30 again, so the form stops following while the pointer is below the header
    ''' and resumes when it comes back.
    ''' </summary>
    Private Sub sbMoverMouseMove(X As Single, Y As Single)
        Try
            If Arrastando AndAlso Y <= 30 Then
                If WindowState <> FormWindowState.Maximized Then

                    ' Example: grabbed at X = 40, the next event reports X = 55, so Left grows by
                    ' 15 and the pointer sits at offset 40 again.
                    Left = CInt(Left - xx + X)
                    Top = CInt(Top - yy + Y)

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Always ends the drag and restores the default cursor unless the form is maximized.
    ''' </summary>
    Private Sub sbMoverMouseUp()
        Try
            Arrastando = False
            If WindowState <> FormWindowState.Maximized Then
                Cursor = Cursors.Default
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Must run after InitializeComponent, because it sets imgImagem and LbMensagem and sizes the
    ''' form from the label.
    ''' </summary>
    Private Sub sbInicializarTela(p_ImagemLAteral As Image, p_imagemBotao As Image, Optional p_TextoBotao As String = "")
        Try
            Dim cor As New ColorConverter
            Dim corFundo As Color = cor.ConvertFromString("#ff8080ff")

            'Inicialização da caneta da borda
            CanetaBorda = New Pen(corFundo, 6)
            CorTitulo = Brushes.Navy

            'Inicialização da fonte do título
            FonteTitulo = New Font("Arial", 12, FontStyle.Bold)
            AlinhamentoTitulo = New StringFormat
            AlinhamentoTitulo.LineAlignment = StringAlignment.Center
            AlinhamentoTitulo.Alignment = StringAlignment.Near

            imgImagem.Image = p_ImagemLAteral
            ' Mensagem is overwritten here, so it holds the wrapped text from this point on.
            Mensagem = fnFormataMensagem(Mensagem)

            LbMensagem.Text = Mensagem
            ' Example: a label 400 wide gives a form 510 wide, and a label 150 wide gives 170,
            ' which the next check raises to 300.
            If LbMensagem.Width > 194 Then
                Width = LbMensagem.Width + 110
            Else
                Width = LbMensagem.Width + 20
            End If
            ' Adds 130 pixels to the label height to leave room for the header and the rest of the
            ' layout.
            Height = LbMensagem.Height + 130


            ' Minimum width of 300 for short messages.
            If Width < 300 Then Width = 300

            ' Centres the label horizontally. Example: form 510 and label 400 give Left = 255 -
            ' 200 = 55. Top is shifted 10 pixels up from the vertical centre.
            LbMensagem.Left = CInt(Width / 2) - CInt(LbMensagem.Width / 2)
            LbMensagem.Top = CInt(Height / 2) - CInt(LbMensagem.Height / 2) - 10

            ' Forces an immediate repaint so the drawn border and header match the new size.
            Refresh()

        Catch ex As Exception
            Throw New Exception("Erro no construtor da mensagem de erro: " + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Wraps any Close failure in an exception with its own message and keeps the original as inner
    ''' exception.
    ''' </summary>
    Private Sub sbSair()
        Try
            Close()
        Catch ex As Exception
            Throw New Exception("Erro na fechamento da mensagem: " + ex.Message, ex)
        End Try

    End Sub

#End Region

#Region "Métodos públicos"

    ''' <summary>
    ''' Trims the input, caps it, splits it at vbCrLf and wraps each line with fnQuebraDePalavra. An
    ''' empty input returns an empty string; a Nothing input throws on Trim and is rethrown.
    ''' </summary>
    Friend Shared Function fnFormataMensagem(p_Entrada As String) As String
        Try
            Dim Resposta As String = ""
            Dim Primeira As String = p_Entrada.Trim
            Dim Quebras As String()
            ' Longer text keeps 1497 characters plus "...", so the result is exactly 1500
            ' characters.
            If Primeira.Length > 1500 Then Primeira = Primeira.Substring(0, 1500 - 3) + "..."

            ' Each piece is wrapped on its own and the results are joined with vbCrLf. The 50-character
            ' limit therefore restarts in each piece.
            Quebras = Primeira.Split(New String() {vbCrLf}, StringSplitOptions.None)

            ' Split always returns an array, so the loop runs at least once, even for an empty
            ' string.
            If Quebras IsNot Nothing Then
                For i As Integer = 0 To Quebras.Length - 1
                    ' Puts back the line break removed by Split, between pieces only, so the
                    ' result has no trailing break.
                    If i > 0 Then Resposta += vbCrLf
                    Primeira = Quebras(i)
                    Resposta += fnQuebraDePalavra(Primeira)
                Next
            End If

            Return Resposta
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Wraps one line at 50 characters, breaking on spaces between words and cutting single words
    ''' longer than 50 into 50-character chunks.
    ''' </summary>
    Friend Shared Function fnQuebraDePalavra(p_Entrada As String) As String
        Try
            Dim Resposta As String

            Dim Entrada = p_Entrada  'Copia para não alterar o original
            Dim Palavras As String()
            ' Pieces coming from fnFormataMensagem are already 1500 characters or fewer, so this
            ' cut only affects direct callers.
            If Entrada.Length > 1500 Then Entrada = Entrada.Substring(0, 1500 - 3) + "..."

            'Verifica se é uma mensagem sem quebras de palavra

            Palavras = Entrada.Split(" ")

            ' Text without spaces, including an empty string, gives one element and returns from
            ' this branch.
            If Palavras.Length = 1 Then
                'Se só tiver uma palavra, deve-se apenas quebrar se o comprimento maior que 50 caracteres
                If Entrada.Length > 50 Then
                    Dim Temporario = Entrada
                    Resposta = ""

                    ' Example: 120 characters with no spaces gives 50 + vbCrLf + 50 + vbCrLf + the
                    ' last 20.
                    While Temporario.Length > 50
                        Resposta = Resposta + Temporario.Substring(0, 50) + vbCrLf
                        Temporario = Temporario.Substring(50)
                    End While

                    Resposta = Resposta + Temporario

                Else
                    Resposta = Entrada
                End If
                Return Resposta  'Não é necessária outra verificação
            End If


            ' Temp builds the current output line and moves into Resposta once the next word would
            ' pass the limit.
            Dim Temp = "" 'Auxiliar de quebra de linha
            Resposta = ""

            'Características lógicas do programas
            'Estão separadas as palavras com espaço e analisando cada palavra
            'Ao mesmo tempo, em cada iteração é feita uma concatenação com o temporário.
            'Ao encontrar uma palavra que faça com que o tamanho de Temp seja maior que 50 
            'é feita a concatenação do último espaço e a transferência do conteúdo de Temp
            'para Resposta
            For i As Integer = 0 To Palavras.Length - 2
                'Verificação se existe alguma palavra maior do que 50.
                If Palavras(i).Length > 50 Then
                    'Quebra a palavra se maior que 50 caracteres

                    While Palavras(i).Length > 50
                        ' Chunks of a long word go straight into Resposta, each ending in a line
                        ' break; the remainder under 51 characters is kept in Palavras(i).
                        Resposta = Resposta + Palavras(i).Substring(0, 50) + vbCrLf 'Copia os 50 primeiros
                        Palavras(i) = Palavras(i).Substring(50)  'Retira os primeiros 50 e atualiza o item da palavra
                    End While
                End If
                ' Adds the current word, or the rest of a cut word, to the open line.
                Temp = Temp + Palavras(i)
                'Analisa se temp + próxima palavra ainda é menor que 50
                'Se for, concatena com um espaço e se não for concatenada com quebra de linha
                If (Temp.Length + Palavras(i + 1).Length <= 50) Then
                    'Concatenação
                    Temp = Temp + " "
                Else
                    'Concatenação de quebra de linha
                    Temp = Temp + vbCrLf
                    'Transfere conteúdo para a resposta
                    Resposta += Temp
                    Temp = "" 'Zera o conteúdo de Temp
                End If
            Next

            ' The loop stops one word early because it looks ahead at Palavras(i + 1), so the last
            ' word and any open Temp are added here.
            If Palavras(Palavras.Length - 1).Length <= 50 Then
                'Concatena resto na resposta
                Resposta = Resposta + Temp + Palavras(Palavras.Length - 1)
            Else
                'Quebra a palavra se maior que 50 caracteres
                While Palavras(Palavras.Length - 1).Length > 50
                    ' Same 50-character cut as in the loop, applied to the last word.
                    Resposta = Resposta + Palavras(Palavras.Length - 1).Substring(0, 50) + vbCrLf 'Copia os 50 primeiros
                    Palavras(Palavras.Length - 1) = Palavras(Palavras.Length - 1).Substring(50)  'Retira os primeiros 50 e atualiza o item da palavra
                End While

                'Copia o restante à resposta
                Resposta += Palavras(Palavras.Length - 1)
            End If

            Return Resposta 'Retorna a mensagem corrigida

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class 'MsgProdutoInexistente 
