' Draws a Windows Forms button entirely by itself: a vertical gradient face, an inner one-pixel
' shadow line and an outer border, then an optional image and single-line text, each placed by its
' own alignment. The mouse and focus overrides only update two flags and call Invalidate. OnPaint
' then reads those flags, Focused and Enabled to pick one of four sets of colours and font, with
' pressed winning over hover and hover over focus. Properties backed by private fields repaint as
' soon as they are set, while the colour and font properties are read at the next paint. fnPosicao
' is the one placement rule shared by image and text.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Botão das telas do sistema: fundo em degradê, sombra, imagem e texto alinhados, com cores e
''' fontes próprias para os estados normal, foco, mouse sobre o botão e clique.
''' </summary>
Public Class Botao
    Inherits Button

#Region "Enumeradores"
    ''' <summary>Posição da imagem ou do texto dentro do botão.</summary>
    Public Enum eAlinhar
        ''' <summary>
        ''' Esquerda and Direita move content only horizontally, and Top and Bottom only vertically.
        ''' Centro, or any value not matched, keeps it centred on both axes (see fnPosicao).
        ''' </summary>
        Top = 1
        Esquerda = 3
        Centro = 4
        Direita = 5
        Bottom = 7
    End Enum

    ''' <summary>Imagem do botão Ok das mensagens (MostraMsg).</summary>
    Public Const BotaoOk As ImagemMsg = ImagemMsg.Sucesso
#End Region

#Region "Variáveis"
    ''' <summary>
    ''' Defaults place the image at the left and the text in the centre.
    ''' </summary>
    Private enmAlinharImagem As eAlinhar = eAlinhar.Esquerda
    Private enmAlinharTexto As eAlinhar = eAlinhar.Centro
    ''' <summary>
    ''' Nothing means no image is drawn.
    ''' </summary>
    Private objImagem As Image
    ''' <summary>
    ''' When True the image is scaled to objTamanhoImagem; when False it is drawn at its own Size.
    ''' </summary>
    Private blnRedimensionarImagem As Boolean = True
    Private objTamanhoImagem As New Size(20, 20)
    ''' <summary>
    ''' Set by mouse enter and leave; together with blnPressionado it selects the colour set in
    ''' OnPaint.
    ''' </summary>
    Private blnMouseSobre As Boolean
    ''' <summary>
    ''' Only a left press sets it, and mouse up or leaving the button clears it, so the click
    ''' colours do not stay after the pointer leaves.
    ''' </summary>
    Private blnPressionado As Boolean
#End Region

    Public Sub New()
        MyBase.New()
        ' UserPaint makes OnPaint responsible for the whole surface, and double buffering avoids
        ' flicker from the Clear followed by drawing. ResizeRedraw repaints after every size
        ' change so the gradient and placement follow the new size.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

#Region "Propriedades"
    ''' <summary>
    ''' Uses the same storage as Text; the setter also repaints.
    ''' </summary>
    <Category("Botao")> Public Property Texto As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
            Invalidate()
        End Set
    End Property

    <Category("Botao")> Public Property AlinharImagem As eAlinhar
        Get
            Return enmAlinharImagem
        End Get
        Set(value As eAlinhar)
            enmAlinharImagem = value
            Invalidate()
        End Set
    End Property

    <Category("Botao")> Public Property AlinharTexto As eAlinhar
        Get
            Return enmAlinharTexto
        End Get
        Set(value As eAlinhar)
            enmAlinharTexto = value
            Invalidate()
        End Set
    End Property

    <Category("Botao")> Public Property Imagem As Image
        Get
            Return objImagem
        End Get
        Set(value As Image)
            objImagem = value
            Invalidate()
        End Set
    End Property

    <Category("Botao")> Public Property RedimensionarImagem As Boolean
        Get
            Return blnRedimensionarImagem
        End Get
        Set(value As Boolean)
            blnRedimensionarImagem = value
            Invalidate()
        End Set
    End Property

    <Category("Botao")> Public Property TamnhoImagem As Size
        Get
            Return objTamanhoImagem
        End Get
        Set(value As Size)
            objTamanhoImagem = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' These colour and font properties have no setter logic, so a change shows at the next
    ''' repaint. Each state uses its own group: plain names for normal, then the Click, Focus and
    ''' Hover groups.
    ''' </summary>
    <Category("Botao")> Public Property CorFonte As Color = Color.Navy
    <Category("Botao")> Public Property CorFonteClick As Color = Color.Navy
    <Category("Botao")> Public Property CorFonteFocus As Color = Color.Navy
    <Category("Botao")> Public Property CorFonteHover As Color = Color.Navy
    <Category("Botao")> Public Property CorFrente1 As Color = Color.White
    <Category("Botao")> Public Property CorFrente2 As Color = Color.LightGray
    <Category("Botao")> Public Property CorFrenteClick1 As Color = Color.White
    <Category("Botao")> Public Property CorFrenteClick2 As Color = Color.SteelBlue
    <Category("Botao")> Public Property CorFrenteFocus1 As Color = Color.White
    <Category("Botao")> Public Property CorFrenteFocus2 As Color = Color.LightGray
    <Category("Botao")> Public Property CorFrenteHover1 As Color = Color.White
    <Category("Botao")> Public Property CorFrenteHover2 As Color = Color.LightBlue
    <Category("Botao")> Public Property CorFundo As Color = Color.DarkGray
    <Category("Botao")> Public Property CorFundoClick As Color = Color.CornflowerBlue
    <Category("Botao")> Public Property CorFundoFocus As Color = Color.DarkGray
    <Category("Botao")> Public Property CorFundoHover As Color = Color.DarkGray
    <Category("Botao")> Public Property CorSombra As Color = Color.White
    <Category("Botao")> Public Property CorSombraClick As Color = Color.Gray
    <Category("Botao")> Public Property CorSombraFocus As Color = Color.Blue
    <Category("Botao")> Public Property CorSombraHover As Color = Color.White
    <Category("Botao")> Public Property FonteNormal As Font = New Font("Arial", 10.0!, FontStyle.Bold)
    <Category("Botao")> Public Property FonteClick As Font = New Font("Arial", 10.0!, FontStyle.Bold)
    <Category("Botao")> Public Property FonteFocus As Font = New Font("Arial", 10.0!, FontStyle.Bold)
    <Category("Botao")> Public Property FonteHover As Font = New Font("Arial", 10.0!, FontStyle.Bold)
#End Region

#Region "Estados"
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        blnMouseSobre = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        blnMouseSobre = False
        blnPressionado = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' Other mouse buttons still repaint but do not enter the pressed state.
        If e.Button = MouseButtons.Left Then blnPressionado = True
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        blnPressionado = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Focus has no flag of its own because OnPaint asks Focused, so invalidating is enough.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(e As EventArgs)
        Invalidate()
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        Invalidate()
        MyBase.OnLostFocus(e)
    End Sub

    ''' <summary>
    ''' A disabled button only greys its text; the face keeps the colours of the current state.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub
#End Region

#Region "Desenho"
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim corFrente1 As Color = Me.CorFrente1, corFrente2 As Color = Me.CorFrente2
        Dim corFundo As Color = Me.CorFundo, corSombra As Color = Me.CorSombra
        Dim corFonte As Color = Me.CorFonte, objFonte As Font = FonteNormal

        ' Priority is pressed, then hover, then focus, then normal, so a button pressed while
        ' hovered shows the Click set.
        If blnPressionado Then
            corFrente1 = CorFrenteClick1 : corFrente2 = CorFrenteClick2 : corFundo = CorFundoClick
            corSombra = CorSombraClick : corFonte = CorFonteClick : objFonte = FonteClick
        ElseIf blnMouseSobre Then
            corFrente1 = CorFrenteHover1 : corFrente2 = CorFrenteHover2 : corFundo = CorFundoHover
            corSombra = CorSombraHover : corFonte = CorFonteHover : objFonte = FonteHover
        ElseIf Focused Then
            corFrente1 = CorFrenteFocus1 : corFrente2 = CorFrenteFocus2 : corFundo = CorFundoFocus
            corSombra = CorSombraFocus : corFonte = CorFonteFocus : objFonte = FonteFocus
        End If
        ' A font property set to Nothing falls back to the control's Font.
        If objFonte Is Nothing Then objFonte = Font
        If Not Enabled Then corFonte = SystemColors.GrayText

        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        ' Fills with the parent's colour first, so nothing from a previous paint remains where the
        ' face is not drawn.
        g.Clear(If(Parent IsNot Nothing, Parent.BackColor, BackColor))

        ' The rectangle is one pixel less than the size because DrawRectangle covers Width+1 by
        ' Height+1 pixels. For example, a 75x25 button gives 0,0,74,24, the shadow 1,1,72,22 and
        ' the content area 3,3,68,18.
        Dim rctBotao As New Rectangle(0, 0, Width - 1, Height - 1)
        ' A button this small gets no face and is left as the cleared background.
        If rctBotao.Width <= 2 OrElse rctBotao.Height <= 2 Then Exit Sub
        Using objDegrade As New LinearGradientBrush(rctBotao, corFrente1, corFrente2, LinearGradientMode.Vertical)
            g.FillRectangle(objDegrade, rctBotao)
        End Using
        Using objSombra As New Pen(corSombra)
            g.DrawRectangle(objSombra, 1, 1, Width - 3, Height - 3)
        End Using
        Using objBorda As New Pen(corFundo)
            g.DrawRectangle(objBorda, rctBotao)
        End Using

        ' Content stays inside the border and the shadow, 3 pixels in on each side.
        Dim rctConteudo As Rectangle = Rectangle.Inflate(rctBotao, -3, -3)
        If objImagem IsNot Nothing Then
            Dim tamImagem As Size = If(blnRedimensionarImagem, objTamanhoImagem, objImagem.Size)
            ' DrawImage with a destination rectangle stretches the image to tamImagem.
            g.DrawImage(objImagem, fnPosicao(rctConteudo, tamImagem, enmAlinharImagem))
        End If

        If MyBase.Text <> "" Then
            ' The text is measured with the same renderer and font as DrawText below, so the
            ' measured box is the one that gets placed.
            Dim tamTexto As Size = TextRenderer.MeasureText(g, MyBase.Text, objFonte)
            Dim rctTexto As Rectangle = fnPosicao(rctConteudo, tamTexto, enmAlinharTexto)
            ' NoClipping lets text wider than the content area still be drawn past its edges
            ' instead of being cut.
            Dim intFormato As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.NoClipping
            ' With keyboard cues hidden, an & mnemonic is still consumed but not underlined.
            If Not ShowKeyboardCues Then intFormato = intFormato Or TextFormatFlags.HidePrefix
            TextRenderer.DrawText(g, MyBase.Text, objFonte, rctTexto, corFonte, intFormato)
        End If
    End Sub

    ''' <summary>Retângulo de um conteúdo do tamanho dado, posto na área conforme o alinhamento.</summary>
    Private Shared Function fnPosicao(p_rctArea As Rectangle, p_tamConteudo As Size, p_enmAlinhar As eAlinhar) As Rectangle
        ' Starts centred on both axes using integer division, then the alignment overrides one
        ' axis. For example, area 3,3,68,18 with a 20x20 image and Esquerda gives X = 3 and Y = 3
        ' + (18-20)\2 = 2, so content larger than the area spills out evenly.
        Dim intX As Integer = p_rctArea.Left + (p_rctArea.Width - p_tamConteudo.Width) \ 2
        Dim intY As Integer = p_rctArea.Top + (p_rctArea.Height - p_tamConteudo.Height) \ 2
        Select Case p_enmAlinhar
            Case eAlinhar.Esquerda : intX = p_rctArea.Left
            Case eAlinhar.Direita : intX = p_rctArea.Right - p_tamConteudo.Width
            Case eAlinhar.Top : intY = p_rctArea.Top
            Case eAlinhar.Bottom : intY = p_rctArea.Bottom - p_tamConteudo.Height
        End Select
        Return New Rectangle(New Point(intX, intY), p_tamConteudo)
    End Function
#End Region

End Class
