' Draws a custom title bar filled with BackColor that shows a large title, an optional smaller
' line beneath it, and a right-aligned footer built from the Mensagem elements of an XML list. The
' right 24 pixels act as a menu button when ComMenu is on. A left press anywhere else starts
' dragging the containing form, with OnMouseDown, OnMouseMove and OnMouseUp sharing the drag flag
' and grip point. When TamanhoAutomatico is on and the bar is not docked, it follows its parent's
' resizes to keep equal margins on both sides.
Imports System.ComponentModel

''' <summary>
''' Barra de título das telas do sistema: título, texto menor, rodapé com as mensagens da tela
''' (versão, operador...) guardadas em XML, botão de menu e arraste da tela sem borda.
''' </summary>
Public Class Titulo
    Inherits UserControl

    ''' <summary>Clique no botão de menu da barra (ComMenu).</summary>
    Public Event MenuClick(ByVal sender As Object, ByVal e As EventArgs)

#Region "Variáveis"
    Private strTitulo As String = ""
    Private strTexto As String = ""
    ''' <summary>
    ''' Footer messages are held as child Mensagem elements; empty ones are skipped when painted.
    ''' </summary>
    Private xmlRodape As XElement = <Mensagens></Mensagens>
    Private blnComMenu As Boolean
    Private blnTituloMenor As Boolean
    Private blnExibeRodape As Boolean = True
    Private blnTamanhoAutomatico As Boolean = True
    ''' <summary>
    ''' The mouse position inside the bar at the start of a drag, used as the fixed grip point.
    ''' </summary>
    Private pntArraste As Point
    Private blnArrastando As Boolean
    ''' <summary>
    ''' Width of the right-hand strip that holds the menu glyph and the menu click area; it is also
    ''' subtracted from the footer width.
    ''' </summary>
    Private Const CONST_LarguraMenu As Integer = 24
#End Region

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.Navy
        ForeColor = Color.White
        ' Default size; the width is replaced by sbAjustaTamanho once the bar has a parent, is not
        ' docked and TamanhoAutomatico is on.
        Size = New Size(600, 53)
    End Sub

#Region "Propriedades"
    <Category("Titulo")> Public Property Titulo As String
        Get
            Return strTitulo
        End Get
        Set(value As String)
            ' Nothing is stored as "", so painting never receives a null title.
            strTitulo = If(value, "")
            Invalidate()
        End Set
    End Property

    <Category("Titulo")> Public Property Texto As String
        Get
            Return strTexto
        End Get
        Set(value As String)
            strTexto = If(value, "")
            Invalidate()
        End Set
    End Property

    ''' <summary>Mensagens do rodapé: &lt;Mensagens&gt;&lt;Mensagem&gt;texto&lt;/Mensagem&gt;...&lt;/Mensagens&gt;.</summary>
    <Category("Titulo")> Public Property RodapeXml As String
        Get
            ' Returned without indentation, as one line.
            Return xmlRodape.ToString(SaveOptions.DisableFormatting)
        End Get
        Set(value As String)
            ' An empty value resets to an empty list. Any other string must be well-formed XML, or
            ' XElement.Parse throws and the previous messages stay.
            xmlRodape = If(String.IsNullOrEmpty(value), <Mensagens></Mensagens>, XElement.Parse(value))
            Invalidate()
        End Set
    End Property

    <Category("Titulo")> Public Property ComMenu As Boolean
        Get
            Return blnComMenu
        End Get
        Set(value As Boolean)
            blnComMenu = value
            Invalidate()
        End Set
    End Property

    <Category("Titulo")> Public Property TituloMenor As Boolean
        Get
            Return blnTituloMenor
        End Get
        Set(value As Boolean)
            blnTituloMenor = value
            Invalidate()
        End Set
    End Property

    <Category("Titulo")> Public Property ExibeRodape As Boolean
        Get
            Return blnExibeRodape
        End Get
        Set(value As Boolean)
            blnExibeRodape = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Acompanha a largura da tela que contém a barra.</summary>
    <Category("Titulo")> Public Property TamanhoAutomatico As Boolean
        Get
            Return blnTamanhoAutomatico
        End Get
        Set(value As Boolean)
            blnTamanhoAutomatico = value
            ' Applies the sizing rule at once instead of waiting for the next parent resize.
            sbAjustaTamanho()
        End Set
    End Property

    <Category("Titulo")> Public Property BordaAutomatica As Boolean = True
    <Category("Titulo")> Public Property ExibeLogotipo As Boolean = True
    <Category("Titulo")> Public Property Empresa As Integer
    <Category("Titulo")> Public Property Usuario As String = ""
    <Category("Titulo")> Public Property Versao As String = ""
    ''' <summary>Menu aberto pelo botão de menu da barra.</summary>
    <Category("Titulo")> Public Property Menu As ContextMenuStrip
#End Region

#Region "Mensagens do rodapé"
    ''' <summary>Troca a mensagem de número p_intMensagem (a partir de 1) do rodapé.</summary>
    Public Sub sbAlteraMensagem(ByVal p_intMensagem As Integer, ByVal p_strMensagem As String)
        Try
            Dim lstMensagens As List(Of XElement) = xmlRodape.Elements("Mensagem").ToList
            ' Pads with empty Mensagem elements until the requested position exists. For example,
            ' one message and p_intMensagem = 3 adds two empty ones and writes the third; the
            ' second stays empty and is skipped in the footer. A value of 0 or less reaches an
            ' index below zero and throws.
            While lstMensagens.Count < p_intMensagem
                xmlRodape.Add(<Mensagem></Mensagem>)
                lstMensagens = xmlRodape.Elements("Mensagem").ToList
            End While
            lstMensagens(p_intMensagem - 1).Value = If(p_strMensagem, "")
            Invalidate()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>Acrescenta uma mensagem ao rodapé; p_blnLimpar apaga antes as anteriores.</summary>
    Public Sub sbAdicionaMensagem(ByVal p_strMensagem As String, ByVal p_blnLimpar As Boolean)
        Try
            ' RemoveNodes clears every child node of the root, not only Mensagem elements.
            If p_blnLimpar Then xmlRodape.RemoveNodes()
            ' The embedded expression puts the text in as element content, so characters such as <
            ' are escaped rather than parsed.
            xmlRodape.Add(<Mensagem><%= p_strMensagem %></Mensagem>)
            Invalidate()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Tamanho e arraste"
    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        If Parent IsNot Nothing Then
            ' Removing first keeps a single subscription when the same parent is assigned again.
            RemoveHandler Parent.Resize, AddressOf sbParent_Resize
            AddHandler Parent.Resize, AddressOf sbParent_Resize
        End If
        sbAjustaTamanho()
    End Sub

    Private Sub sbParent_Resize(sender As Object, e As EventArgs)
        sbAjustaTamanho()
    End Sub

    Private Sub sbAjustaTamanho()
        If blnTamanhoAutomatico AndAlso Parent IsNot Nothing AndAlso Dock = DockStyle.None Then
            ' Keeps the same margin on both sides: a parent 800 pixels wide with the bar at Left =
            ' 10 gives a width of 780. Skipped when docked, since docking sets the width.
            Width = Math.Max(0, Parent.ClientSize.Width - Left * 2)
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Presses in the right-hand strip only open the menu and never start a drag.
        If blnComMenu AndAlso e.X >= Width - CONST_LarguraMenu Then
            RaiseEvent MenuClick(Me, EventArgs.Empty)
            ' The menu opens just below the bar, aligned with the left edge of the menu strip.
            If Menu IsNot Nothing Then Menu.Show(Me, New Point(Width - CONST_LarguraMenu, Height))
        ElseIf FindForm() IsNot Nothing Then
            blnArrastando = True
            ' A drag starts only when the bar is on a form, so OnMouseMove can rely on FindForm.
            pntArraste = e.Location
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If blnArrastando Then
            Dim objTela As Form = FindForm()
            ' The bar moves with the form, so the offset from the grip point is exactly how far
            ' the pointer moved. For example, a grip at (100,20) and a pointer at (110,25) move
            ' the form 10 right and 5 down, which brings the pointer back to the grip point.
            objTela.Location = New Point(objTela.Left + e.X - pntArraste.X, objTela.Top + e.Y - pntArraste.Y)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Releasing any mouse button ends the drag.
        blnArrastando = False
    End Sub
#End Region

#Region "Desenho"
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.Clear(BackColor)

        ' Fonts are created and disposed on each paint; TituloMenor only changes the title size,
        ' 11 points instead of 15.
        Using objFonteTitulo As New Font("Arial", If(blnTituloMenor, 11.0!, 15.0!), FontStyle.Bold),
              objFonteTexto As New Font("Arial", 8.25!, FontStyle.Bold),
              objFonteRodape As New Font("Arial", 7.0!)
            TextRenderer.DrawText(g, strTitulo, objFonteTitulo, New Point(6, 4), ForeColor)
            If strTexto <> "" Then
                ' Placed under the title, offset by the title font's height.
                TextRenderer.DrawText(g, strTexto, objFonteTexto, New Point(8, 6 + objFonteTitulo.Height), ForeColor)
            End If
            If blnExibeRodape Then
                ' Empty messages are dropped and the rest are joined with three spaces, in
                ' document order.
                Dim strRodape As String = String.Join("   ", xmlRodape.Elements("Mensagem").Select(Function(x) x.Value).Where(Function(s) s <> ""))
                ' A strip one footer line high at the bottom, narrowed by the menu strip and 4
                ' more pixels, so right-aligned text ends before the menu glyph.
                Dim rctRodape As New Rectangle(0, Height - objFonteRodape.Height - 2, Width - If(blnComMenu, CONST_LarguraMenu, 0) - 4, objFonteRodape.Height)
                TextRenderer.DrawText(g, strRodape, objFonteRodape, rctRodape, ForeColor, TextFormatFlags.Right Or TextFormatFlags.SingleLine)
            End If
        End Using

        If blnComMenu Then
            Using objCaneta As New Pen(ForeColor, 2)
                For intLinha As Integer = 0 To 2
                    ' Three 2-pixel lines at y 10, 15 and 20, running from 20 to 6 pixels before
                    ' the right edge.
                    Dim intY As Integer = 10 + intLinha * 5
                    g.DrawLine(objCaneta, Width - CONST_LarguraMenu + 4, intY, Width - 6, intY)
                Next
            End Using
        End If
        ' The border colour is a darker shade of BackColor, so it follows the bar's colour.
        If BordaAutomatica Then ControlPaint.DrawBorder(g, ClientRectangle, ControlPaint.Dark(BackColor), ButtonBorderStyle.Solid)
    End Sub
#End Region

End Class
