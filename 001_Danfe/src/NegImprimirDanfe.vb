' Validates an XML input against a schema built into the code, then prints it, previews it or lets
' the user pick a printer, drawing one invoice page per Nfse element. Iniciar is the entry point:
' it creates the PrintDocument, calls VerificarEntrada, attaches the BeginPrint and PrintPage
' handlers and picks the output path from CONFIGURACAO. Documento_PrintPage draws boxes, labels
' and values in millimetres through sbEscreve. It reads the Nfse at index iNFSE and advances that
' index after each page. BeginPrint resets the index, so XmlEntrada and iNFSE are the state shared
' between the entry call and the print events.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO

<Obsolete("Esta classe esta obsoleta utilizar negDanfeNFSe.")>
Public Class NegImprimirDanfe

#Region "ClassesInternas"

    ''' <summary>
    ''' Font templates in points. sbEscreve never draws with these directly: on each call it copies
    ''' their family, size and style into a scaled font. TextoCorpo is the monospaced Courier New,
    ''' which is why the item loop can wrap descriptions by counting characters.
    ''' </summary>
    Private Class clsFontes
        Public Titulo As New System.Drawing.Font("Arial", 12, FontStyle.Bold)
        Public Texto As New System.Drawing.Font("Arial", 9, FontStyle.Regular)
        Public TextoBold As New System.Drawing.Font("Arial", 9, FontStyle.Bold)
        Public TextoPequeno As New System.Drawing.Font("Arial", 6, FontStyle.Regular)
        Public TextoPequenoBold As New System.Drawing.Font("Arial", 6, FontStyle.Bold)
        Public TextoMedio As New System.Drawing.Font("Arial", 8, FontStyle.Regular)
        Public TextoCorpo As New System.Drawing.Font("Courier New", 6, FontStyle.Regular)
    End Class

    ''' <summary>
    ''' Pen widths are in page units. Once Documento_PrintPage sets PageUnit to millimetres, Normal
    ''' draws 0.25 mm lines and Grossa draws 0.4 mm lines. Grossa outlines the total strip and the
    ''' four boxes under it, and Normal outlines everything else.
    ''' </summary>
    Private Class clsCanetas
        Public Fina As New Pen(Brushes.Black, 0.1)
        Public Normal As New Pen(Brushes.Black, 0.25)
        Public Grossa As New Pen(Brushes.Black, 0.4)
    End Class

    ''' <summary>
    ''' StringFormat presets for sbEscreve, which always draws at a point origin. Alignment places
    ''' the text horizontally and LineAlignment places it vertically. Near puts the point at the
    ''' text's left or top, Center at its middle, and Far at its right or bottom. Choose a preset by
    ''' the two properties set in the constructor, not by its name: Esquerda, for one, centres
    ''' horizontally. Only Centro and Direita are used in this class.
    ''' </summary>
    Private Class clsAlinhar
        Public Centro As New StringFormat()
        Public Esquerda As New StringFormat()
        Public Direita As New StringFormat()
        Public TopoCentro As New StringFormat()
        Public TopoEsquerda As New StringFormat()
        Public TopoDireita As New StringFormat()
        Public InferiorCentro As New StringFormat()
        Public InferiorEsquerda As New StringFormat()
        Public InferiorDireita As New StringFormat()

        ''' <summary>
        ''' Centro centres the text on both axes around the point. Direita ends the text at the
        ''' point and hangs it below, which right-aligns numbers against a column edge.
        ''' </summary>
        Public Sub New()
            Centro.Alignment = StringAlignment.Center
            Centro.LineAlignment = StringAlignment.Center

            Esquerda.Alignment = StringAlignment.Center
            Esquerda.LineAlignment = StringAlignment.Near

            Direita.Alignment = StringAlignment.Far
            Direita.LineAlignment = StringAlignment.Near

            TopoCentro.Alignment = StringAlignment.Near
            TopoCentro.LineAlignment = StringAlignment.Center

            TopoEsquerda.Alignment = StringAlignment.Near
            TopoEsquerda.LineAlignment = StringAlignment.Near

            TopoDireita.Alignment = StringAlignment.Near
            TopoDireita.LineAlignment = StringAlignment.Far

            InferiorCentro.Alignment = StringAlignment.Far
            InferiorCentro.LineAlignment = StringAlignment.Center

            InferiorEsquerda.Alignment = StringAlignment.Far
            InferiorEsquerda.LineAlignment = StringAlignment.Near

            InferiorDireita.Alignment = StringAlignment.Far
            InferiorDireita.LineAlignment = StringAlignment.Far
        End Sub
    End Class

#End Region
    ''' <summary>
    ''' Created with the instance and kept for its whole lifetime. Every page reads these objects
    ''' again, and the fonts serve only as templates.
    ''' </summary>
    Private Fonte As New clsFontes
    Private Caneta As New clsCanetas
    ''' <summary>
    ''' Both dialogs are built once per instance and reused by every Iniciar call; only their
    ''' Document property is set per call.
    ''' </summary>
    Private Dialogo As New PrintDialog
    ''' <summary>
    ''' Set by Iniciar for one print run and cleared at its end. sbEscreve reads its
    ''' PrintController, so text can only be drawn while a run is in progress.
    ''' </summary>
    Private documento As Printing.PrintDocument
    ''' <summary>
    ''' Input stored by Iniciar and read again on every PrintPage event; by then it has passed
    ''' VerificarEntrada.
    ''' </summary>
    Private XmlEntrada As XDocument
    Private Alinhar As New clsAlinhar
    Private DialogoPreview As New PrintPreviewDialog
    ''' <summary>
    ''' Left and top edge of the outer frame in millimetres. Many draw calls write 16 and 10 as
    ''' literals instead, so moving the frame means changing those calls too.
    ''' </summary>
    Private Const BordaEsq As Integer = 16
    Private Const BordaSup As Integer = 10
    Private Const AlturaItem As Integer = 2
    ''' <summary>
    ''' Index of the Nfse that the next PrintPage event draws. PrintPage advances it after each
    ''' page, and BeginPrint sets it back to 0.
    ''' </summary>
    Private iNFSE As Integer = 0
    Private QtdItensPagina As Integer = 50
    ''' <summary>
    ''' Extra height in millimetres for the item area. It is added to the height of the frame and of
    ''' the item columns, and to the Y of every footer element. Raising it by 10 lengthens the
    ''' columns by 10 and moves the tax boxes, totals and notes down by 10. At 0 the tax row starts
    ''' at 10 + 0 + 134 = 144, exactly where the item columns end (71 + 73).
    ''' </summary>
    Private AumentoDePagina As Single = 0

    ''' <summary>
    ''' Runs the whole print job for p_xmlEntrada. Validation happens before any handler is
    ''' attached, so an invalid input never reaches the printer. Any failure, including a cancelled
    ''' dialog, comes back as a new Exception that carries only the original message.
    ''' </summary>
    <Obsolete("Esta classe esta obsoleta utilizar DanfeNFSe.")>
    Public Sub Iniciar(ByVal p_xmlEntrada As XDocument)
        Try
            ' A new document is created for each call and the handlers below are attached to it. A
            ' later Iniciar call therefore works with its own document.
            documento = New System.Drawing.Printing.PrintDocument
            XmlEntrada = p_xmlEntrada

            ' Throws on any schema violation. The XML axis reads that follow rely on the elements
            ' the schema requires.
            VerificarEntrada()

            AddHandler documento.PrintPage, AddressOf Documento_PrintPage
            AddHandler documento.BeginPrint, AddressOf Documento_BeginPrint

            ' PREVIEW and MOSTRADIALOGO are trimmed, upper-cased and compared against NAO and SIM
            ' only. Any other value, such as an empty one or "N", matches no branch, and the call
            ' returns without printing or previewing anything.
            If XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<PREVIEW>.Value.Trim.ToUpper = "NAO" Then
                ' With PREVIEW set to NAO, a MOSTRADIALOGO of NAO prints at once with the new
                ' document's default settings, while SIM asks the user first.
                If XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<MOSTRADIALOGO>.Value.Trim.ToUpper = "NAO" Then
                    documento.Print()
                ElseIf XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<MOSTRADIALOGO>.Value.Trim.ToUpper = "SIM" Then
                    Dialogo.Document = documento
                    ' The printer chosen in the dialog is copied back to the document before
                    ' Print. Cancelling throws "Impressão Cancelada.", which the Catch below turns
                    ' into "Erro na impressão: Impressão Cancelada.".
                    If (Dialogo.ShowDialog() = DialogResult.OK) Then
                        documento.PrinterSettings = Dialogo.PrinterSettings
                        documento.Print()
                    Else : Throw New Exception("Impressão Cancelada.")
                    End If
                End If
            ElseIf XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<PREVIEW>.Value.Trim.ToUpper = "SIM" Then
                ' The preview dialog renders the pages by running the document's BeginPrint and
                ' PrintPage events itself. Its own print button runs them again, which is why
                ' BeginPrint must reset iNFSE.
                DialogoPreview.Document = documento
                DialogoPreview.WindowState = FormWindowState.Maximized
                DialogoPreview.ShowDialog()
            End If

            ' Reached after whichever output path ran, or at once when no configuration value
            ' matched. From here until the next Iniciar, sbEscreve has no document to read.
            documento.Dispose()
            documento = Nothing
        Catch ex As Exception
            ' The new Exception keeps only the message, not the inner exception. A validation
            ' failure therefore arrives as this prefix followed by the text built in
            ' VerificarEntrada.
            Throw New Exception("Erro na impressão: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs at the start of every print run, including each run the preview starts. Resetting iNFSE
    ''' to 0 makes every run begin at the first Nfse; without it, a second run would start at the
    ''' index where the previous one stopped.
    ''' </summary>
    Private Sub Documento_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        documento.Dispose()
        iNFSE = 0
    End Sub


    ''' <summary>
    ''' Writes the text with its point at (X, Y) in millimetres: the point goes through the transform, because
    ''' libgdiplus takes the coordinates of DrawString as device units, whatever the page unit, while the
    ''' boxes follow it. The font goes at the size lib/Impressao writes with on this printer (72/96 of it on Mono's
    ''' printer, whose PostScript writes the points as 96 dpi pixels; the preview at its size).
    ''' </summary>
    Private Sub sbEscreve(g As Graphics, p_strTexto As String, p_objFonte As Font, p_objPincel As Brush, p_sngX As Single, p_sngY As Single, Optional p_objFormato As StringFormat = Nothing)
        ' The state is saved before translating so that the Restore at the end removes the offset.
        ' Without it, each call would shift every later call by its own X and Y.
        Dim objEstado = g.Save()
        g.TranslateTransform(p_sngX, p_sngY)
        ' The factor is requested on each call from the document's current controller, so preview
        ' and real printing can get different factors within the same instance.
        Dim sngEscala As Single = Impressao.NegImprimir.fnEscalaFonte(documento.PrintController)
        ' The font is built in GraphicsUnit.Point so its size does not follow the millimetre page
        ' unit set by PrintPage. The Using disposes this scaled copy after each string and leaves
        ' the template in Fonte untouched.
        Using objFonte As New Font(p_objFonte.FontFamily, p_objFonte.SizeInPoints * sngEscala, p_objFonte.Style, GraphicsUnit.Point)
            g.DrawString(p_strTexto, objFonte, p_objPincel, 0, 0, p_objFormato)
        End Using
        g.Restore(objEstado)
    End Sub

    ''' <summary>
    ''' Draws one Nfse per call in this order: the fixed frame and labels, both logos, the header
    ''' values, the provider and taker, the item lines, the tax values and the notes. It then
    ''' decides whether another page follows. Every data read indexes Nfse by iNFSE, so a page shows
    ''' exactly one invoice. An exception anywhere stops the page and propagates out of the print
    ''' run.
    ''' </summary>
    Private Sub Documento_PrintPage(ByVal sender As Object, ByVal ev As Drawing.Printing.PrintPageEventArgs)
        Dim texto As String
        Dim imagem As Image
        Dim perc As Double
        Dim dtData As Date

        Try
            With ev
                ' All coordinates and sizes below are millimetres from the page origin, with no
                ' extra scaling.
                .Graphics.PageUnit = GraphicsUnit.Millimeter
                .Graphics.PageScale = 1

                ' Outer frame from (16, 10) to (187, 177). The three boxes from x 145 to 187 are 7
                ' mm high each and stack at 10, 17 and 24; they hold the number, the date and the
                ' verification code.
                .Graphics.DrawRectangle(Caneta.Normal, 16, 10, 171, 167 + AumentoDePagina)
                .Graphics.DrawRectangle(Caneta.Normal, 145, BordaSup, 42, 7)
                .Graphics.DrawRectangle(Caneta.Normal, 145, 17, 42, 7)
                .Graphics.DrawRectangle(Caneta.Normal, 145, 24, 42, 7)

                ' Provider block from y 31 to 51, taker block from 51 to 67, and a 4 mm title
                ' strip from 67 to 71.
                .Graphics.DrawRectangle(Caneta.Normal, BordaEsq, 31, 171, 20)
                .Graphics.DrawRectangle(Caneta.Normal, BordaEsq, 51, 171, 16)
                .Graphics.DrawRectangle(Caneta.Normal, BordaEsq, 67, 171, 4)

                ' Five item columns start at y 71, with widths 14, 120, 9, 14 and 14 and edges at
                ' 16, 30, 150, 159, 173 and 187. The quantity and amounts are right-aligned on the
                ' 159, 173 and 187 edges.
                .Graphics.DrawRectangle(Caneta.Normal, 16, 71, 14, 73 + AumentoDePagina)
                .Graphics.DrawRectangle(Caneta.Normal, 30, 71, 120, 73 + AumentoDePagina)
                .Graphics.DrawRectangle(Caneta.Normal, 150, 71, 9, 73 + AumentoDePagina)
                .Graphics.DrawRectangle(Caneta.Normal, 159, 71, 14, 73 + AumentoDePagina)
                .Graphics.DrawRectangle(Caneta.Normal, 173, 71, 14, 73 + AumentoDePagina)

                ' Six 28.5 mm boxes span exactly 171 mm (6 × 28.5). Their centres run from 16 +
                ' 14.25 = 30.25 in steps of 28.5 up to 172.75. These are the X values used for the
                ' tax labels and amounts.
                .Graphics.DrawRectangle(Caneta.Normal, 16, 10 + AumentoDePagina + 134, 28.5F, 7)
                .Graphics.DrawRectangle(Caneta.Normal, 44.5F, 10 + AumentoDePagina + 134, 28.5F, 7)
                .Graphics.DrawRectangle(Caneta.Normal, 73, 10 + AumentoDePagina + 134, 28.5F, 7)
                .Graphics.DrawRectangle(Caneta.Normal, 101.5F, 10 + AumentoDePagina + 134, 28.5F, 7)
                .Graphics.DrawRectangle(Caneta.Normal, 130, 10 + AumentoDePagina + 134, 28.5F, 7)
                .Graphics.DrawRectangle(Caneta.Normal, 158.5F, 10 + AumentoDePagina + 134, 28.5F, 7)

                ' A thick strip for the total runs from 151 to 155 when AumentoDePagina is 0. Four
                ' boxes follow from 155 to 162, with right edges at 59, 102, 145 and 187.
                .Graphics.DrawRectangle(Caneta.Grossa, 16, 10 + AumentoDePagina + 141, 171, 4)
                .Graphics.DrawRectangle(Caneta.Grossa, 16, 10 + AumentoDePagina + 145, 43, 7)
                .Graphics.DrawRectangle(Caneta.Grossa, 59, 10 + AumentoDePagina + 145, 43, 7)
                .Graphics.DrawRectangle(Caneta.Grossa, 102, 10 + AumentoDePagina + 145, 43, 7)
                .Graphics.DrawRectangle(Caneta.Grossa, 145, 10 + AumentoDePagina + 145, 42, 7)

                ' Labels sit at the top-left corner of each header box; the values are centred
                ' near x 165, lower in the same boxes.
                sbEscreve(.Graphics, "Número da Nota", Fonte.TextoPequeno, Brushes.Black, 145, 10)
                sbEscreve(.Graphics, "Data e Hora de Emissão", Fonte.TextoPequeno, Brushes.Black, 145, 17)
                sbEscreve(.Graphics, "Código de Verificação", Fonte.TextoPequeno, Brushes.Black, 145, 24)

                ' 101 is the midpoint of the 16 to 187 span (101.5) rounded down, and Centro
                ' centres the text on both axes around it.
                sbEscreve(.Graphics, "PRESTADOR DE SERVIÇOS", Fonte.TextoPequenoBold, Brushes.Black, 101, 33, Alinhar.Centro)

                sbEscreve(.Graphics, "Nome/Razão Social:", Fonte.TextoPequeno, Brushes.Black, 36, 35)
                sbEscreve(.Graphics, "Tel.:", Fonte.TextoPequeno, Brushes.Black, 146, 35)

                sbEscreve(.Graphics, "CPF/CNPJ:", Fonte.TextoPequeno, Brushes.Black, 36, 39)
                sbEscreve(.Graphics, "Incrição Municipal:", Fonte.TextoPequeno, Brushes.Black, 111, 39)

                sbEscreve(.Graphics, "Endereço:", Fonte.TextoPequeno, Brushes.Black, 36, 43)

                sbEscreve(.Graphics, "Município:", Fonte.TextoPequeno, Brushes.Black, 36, 47)
                sbEscreve(.Graphics, "UF:", Fonte.TextoPequeno, Brushes.Black, 111, 47)
                sbEscreve(.Graphics, "E-mail:", Fonte.TextoPequeno, Brushes.Black, 146, 47)

                sbEscreve(.Graphics, "TOMADOR DE SERVIÇOS", Fonte.TextoPequenoBold, Brushes.Black, 101, 53, Alinhar.Centro)
                sbEscreve(.Graphics, "Nome/Razão Social:", Fonte.TextoPequeno, Brushes.Black, 17, 55)
                sbEscreve(.Graphics, "Tel.:", Fonte.TextoPequeno, Brushes.Black, 146, 55)

                sbEscreve(.Graphics, "CPF/CNPJ:", Fonte.TextoPequeno, Brushes.Black, 17, 58)

                sbEscreve(.Graphics, "Endereço:", Fonte.TextoPequeno, Brushes.Black, 17, 61)

                sbEscreve(.Graphics, "Município:", Fonte.TextoPequeno, Brushes.Black, 17, 64)
                sbEscreve(.Graphics, "UF:", Fonte.TextoPequeno, Brushes.Black, 111, 64)
                sbEscreve(.Graphics, "E-mail:", Fonte.TextoPequeno, Brushes.Black, 146, 64)

                sbEscreve(.Graphics, "DISCRIMINAÇÃO DOS SERVIÇOS", Fonte.TextoPequenoBold, Brushes.Black, 101, 69, Alinhar.Centro)
                ' Column titles are written at the left edge of each column, from 16 to 173.
                sbEscreve(.Graphics, "Tributável", Fonte.TextoPequenoBold, Brushes.Black, 16, 71)
                sbEscreve(.Graphics, "Item", Fonte.TextoPequenoBold, Brushes.Black, 30, 71)
                sbEscreve(.Graphics, "Qtde.", Fonte.TextoPequenoBold, Brushes.Black, 150, 71)
                sbEscreve(.Graphics, "Unitário R$", Fonte.TextoPequenoBold, Brushes.Black, 159, 71)
                sbEscreve(.Graphics, "Total R$", Fonte.TextoPequenoBold, Brushes.Black, 173, 71)

                ' Footer labels are offset by AumentoDePagina, like the boxes they belong to.
                sbEscreve(.Graphics, "Valor Total das Deduções:", Fonte.TextoPequeno, Brushes.Black, 16, 10 + AumentoDePagina + 146)
                sbEscreve(.Graphics, "Base de Cálculo:", Fonte.TextoPequeno, Brushes.Black, 59, 10 + AumentoDePagina + 146)
                sbEscreve(.Graphics, "Aliquota:", Fonte.TextoPequeno, Brushes.Black, 102, 10 + AumentoDePagina + 146)
                sbEscreve(.Graphics, "Valor do ISS:", Fonte.TextoPequeno, Brushes.Black, 145, 10 + AumentoDePagina + 146)

                sbEscreve(.Graphics, "OUTRAS INFORMAÇÕES", Fonte.TextoPequenoBold, Brushes.Black, 101, 10 + AumentoDePagina + 154, Alinhar.Centro)
                sbEscreve(.Graphics, "Mês de Competência da Nota Fiscal:", Fonte.TextoPequeno, Brushes.Black, 17, 10 + AumentoDePagina + 155)
                sbEscreve(.Graphics, "Local da Prestação do serviço:", Fonte.TextoPequeno, Brushes.Black, 96, 10 + AumentoDePagina + 155)

                sbEscreve(.Graphics, "Recolhimento:", Fonte.TextoPequeno, Brushes.Black, 17, 10 + AumentoDePagina + 158)
                sbEscreve(.Graphics, "Tributação:", Fonte.TextoPequeno, Brushes.Black, 96, 10 + AumentoDePagina + 158)

                sbEscreve(.Graphics, "RPS/SÉRIE:", Fonte.TextoPequeno, Brushes.Black, 17, 10 + AumentoDePagina + 161)
                sbEscreve(.Graphics, "CNAE:", Fonte.TextoPequeno, Brushes.Black, 17, 10 + AumentoDePagina + 164)
                sbEscreve(.Graphics, "Descrição da Atividade:", Fonte.TextoPequeno, Brushes.Black, 96, 10 + AumentoDePagina + 164)

                ' Fixed footer text at 10 + AumentoDePagina + 168, which is y 178 when the offset
                ' is 0.
                sbEscreve(.Graphics, "DANFE Impresso pelo Sistema Exemplo   Tel.: (00)0000-0000", Fonte.TextoPequeno, Brushes.Black, 17, 10 + AumentoDePagina + 168)

                ' The city logo is drawn only when the configured path is not Nothing and names an
                ' existing file. An empty path fails File.Exists, so no image is drawn.
                If XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<CABECALHOPREFEITURA>.<LOGOPREFEITURA>.Value IsNot Nothing AndAlso File.Exists(XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<CABECALHOPREFEITURA>.<LOGOPREFEITURA>.Value) Then
                    imagem = Image.FromFile(XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<CABECALHOPREFEITURA>.<LOGOPREFEITURA>.Value)
                    ' Scales the image's pixel size to fit 15 mm. When either side is above 15,
                    ' the longer side becomes 15 mm and the other keeps the ratio. For 300 × 150
                    ' px, the width branch gives perc = 285 / 300 = 0.95 and a height of 150 −
                    ' 142.5 = 7.5, so the logo is drawn at 15 × 7.5 mm.
                    If imagem.Size.Height > 15 Or imagem.Size.Width > 15 Then
                        If imagem.Size.Height > imagem.Size.Width Then
                            perc = (imagem.Size.Height - 15) / imagem.Size.Height
                            .Graphics.DrawImage(imagem, 18, 12, CSng(imagem.Size.Width - (imagem.Size.Width * perc)), 15)
                        Else
                            perc = (imagem.Size.Width - 15) / imagem.Size.Width
                            .Graphics.DrawImage(imagem, 18, 12, 15, CSng(imagem.Size.Height - (imagem.Size.Height * perc)))
                        End If
                    ElseIf imagem.Size.Height < 15 Or imagem.Size.Width < 15 Then
                        ' Here neither side is above 15 but at least one is below. The shorter
                        ' side is scaled to 15 and the longer one grows with it. For 10 × 5 px,
                        ' perc = (15 − 5) / 5 = 2, giving 10 + 20 = 30 by 15 mm. A 10 × 10 image
                        ' takes the second branch and becomes 15 × 15.
                        If imagem.Size.Height < imagem.Size.Width Then
                            perc = (15 - imagem.Size.Height) / imagem.Size.Height
                            .Graphics.DrawImage(imagem, 18, 12, CSng(imagem.Size.Width + (imagem.Size.Width * perc)), 15)
                        Else
                            perc = (15 - imagem.Size.Width) / imagem.Size.Width
                            .Graphics.DrawImage(imagem, 18, 12, 15, CSng(imagem.Size.Height + (imagem.Size.Height * perc)))
                        End If
                    Else
                        ' Only an image of exactly 15 × 15 px reaches this branch.
                        .Graphics.DrawImage(imagem, 18, 12, 15, 15)
                    End If
                End If

                ' Three header lines are centred on x 91 at y 14, 20 and 26, in bold.
                texto = XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<CABECALHOPREFEITURA>.<LINHA1>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoBold, Brushes.Black, 91, 14, Alinhar.Centro)
                texto = XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<CABECALHOPREFEITURA>.<LINHA2>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoBold, Brushes.Black, 91, 20, Alinhar.Centro)
                texto = XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<CABECALHOPREFEITURA>.<LINHA3>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoBold, Brushes.Black, 91, 26, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<IdentificacaoNfse>.<Numero>.Value.ToString.Trim
                ' Values of up to 8 characters are zero-padded to 8 digits, so "123" becomes
                ' "00000123"; longer values print as given. CLng throws on a short value that is
                ' not numeric, and that stops the page.
                If texto.Length <= 8 Then texto = Format(CLng(texto), "00000000")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 165, 15, Alinhar.Centro)

                ' dtData is kept after this block, because the competence month and the RPS date
                ' further down are printed from it.
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<DataEmissao>.Value.ToString.Trim
                ' When IsDate accepts the text, it is rewritten as dd/MM/yyyy HH:mm:ss. Otherwise
                ' the raw text is printed and dtData keeps its default of 01/01/0001 for the later
                ' uses.
                If IsDate(texto) Then
                    dtData = CDate(texto)
                    texto = Format(dtData.Day, "00") & "/" & Format(dtData.Month, "00") & "/" & Format(dtData.Year, "0000")
                    texto &= " " & Format(dtData.Hour, "00") & ":" & Format(dtData.Minute, "00") & ":" & Format(dtData.Second, "00")
                End If
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 165, 22, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<IdentificacaoNfse>.<CodigoVerificacao>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 165, 29, Alinhar.Centro)

                ' Provider logo, placed at y 35 inside the provider block with the same fitting
                ' rules as the city logo above.
                If XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<LOGOTIPO>.Value IsNot Nothing AndAlso File.Exists(XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<LOGOTIPO>.Value) Then
                    imagem = Image.FromFile(XmlEntrada.<ENTRADA>.<CONFIGURACAO>.<LOGOTIPO>.Value)
                    If imagem.Size.Height > 15 Or imagem.Size.Width > 15 Then
                        If imagem.Size.Height > imagem.Size.Width Then
                            perc = (imagem.Size.Height - 15) / imagem.Size.Height
                            .Graphics.DrawImage(imagem, 18, 35, CSng(imagem.Size.Width - (imagem.Size.Width * perc)), 15)
                        Else
                            perc = (imagem.Size.Width - 15) / imagem.Size.Width
                            .Graphics.DrawImage(imagem, 18, 35, 15, CSng(imagem.Size.Height - (imagem.Size.Height * perc)))
                        End If
                    ElseIf imagem.Size.Height < 15 Or imagem.Size.Width < 15 Then
                        If imagem.Size.Height < imagem.Size.Width Then
                            perc = (15 - imagem.Size.Height) / imagem.Size.Height
                            .Graphics.DrawImage(imagem, 18, 35, CSng(imagem.Size.Width + (imagem.Size.Width * perc)), 15)
                        Else
                            perc = (15 - imagem.Size.Width) / imagem.Size.Width
                            .Graphics.DrawImage(imagem, 18, 35, 15, CSng(imagem.Size.Height + (imagem.Size.Height * perc)))
                        End If
                    Else
                        .Graphics.DrawImage(imagem, 18, 35, 15, 15)
                    End If
                End If

                ' Provider values fill the space next to the labels drawn earlier; each X lies a
                ' few millimetres right of its label.
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<RazaoSocial>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 57, 35)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<Contato>.<Telefone>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 152, 35)

                ' The CNPJ punctuation is stripped and the digits are regrouped as 2.3.3/4-2. At
                ' least 14 characters must remain after stripping, or Substring throws.
                ' "11222333000144" becomes "11.222.333/0001-44", and any characters after the 14th
                ' are dropped.
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<IdentificacaoPrestador>.<Cnpj>.Value.ToString.Trim
                texto = texto.Replace("-", "").Replace("/", "").Replace(".", "")
                texto = texto.Substring(0, 2) & "." & texto.Substring(2, 3) & "." & texto.Substring(5, 3) & "/" & texto.Substring(8, 4) & "-" & texto.Substring(12, 2)
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 48, 39)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<IdentificacaoPrestador>.<InscricaoMunicipal>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 130, 39)

                ' Address parts are joined with fixed separators, which appear even when a part
                ' such as Complemento is empty, as in "Rua A, Nº 10 -  - Bairro: Centro - CEP:
                ' 12345678".
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<Endereco>.<Endereco>.Value.ToString.Trim
                texto &= ", Nº " & XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<Endereco>.<Numero>.Value.ToString.Trim
                texto &= " - " & XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<Endereco>.<Complemento>.Value.ToString.Trim
                texto &= " - Bairro: " & XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<Endereco>.<Bairro>.Value.ToString.Trim
                texto &= " - CEP: " & XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<Endereco>.<Cep>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 47, 43)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<Endereco>.<Cidade>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 47, 47)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<Endereco>.<Estado>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 116, 47)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<PrestadorServico>.<Contato>.<Email>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 154, 47)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<RazaoSocial>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 38, 55)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<Contato>.<Telefone>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 152, 55)

                ' The schema allows exactly one of Cnpj or Cpf, so when Cnpj is absent and its
                ' Value is Nothing, Cpf is present.
                If XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<IdentificacaoTomador>.<CpfCnpj>.<Cnpj>.Value IsNot Nothing Then
                    texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<IdentificacaoTomador>.<CpfCnpj>.<Cnpj>.Value.ToString.Trim
                    texto = texto.Replace("-", "").Replace("/", "").Replace(".", "")
                    texto = texto.Substring(0, 2) & "." & texto.Substring(2, 3) & "." & texto.Substring(5, 3) & "/" & texto.Substring(8, 4) & "-" & texto.Substring(12, 2)
                Else
                    ' After dashes and dots are removed, the CPF needs at least 11 characters,
                    ' formatted as 3.3.3-2. "11122233344" becomes "111.222.333-44"; fewer than 11
                    ' characters make Substring throw.
                    texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<IdentificacaoTomador>.<CpfCnpj>.<Cpf>.Value.ToString.Trim
                    texto = texto.Replace("-", "").Replace(".", "")
                    texto = texto.Substring(0, 3) & "." & texto.Substring(3, 3) & "." & texto.Substring(6, 3) & "-" & texto.Substring(9, 2)
                End If
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 29, 58)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<Endereco>.<Endereco>.Value.ToString.Trim
                texto &= ", Nº " & XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<Endereco>.<Numero>.Value.ToString.Trim
                texto &= " - " & XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<Endereco>.<Complemento>.Value.ToString.Trim
                texto &= " - Bairro: " & XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<Endereco>.<Bairro>.Value.ToString.Trim
                texto &= " - CEP: " & XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<Endereco>.<Cep>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 28, 61)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<Endereco>.<Cidade>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 28, 64)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<Endereco>.<Estado>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 116, 64)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<TomadorServico>.<Contato>.<Email>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 154, 64)


                ' i counts the description lines already drawn for all items so far. Every element
                ' of an item is drawn at Y = 74 + (ix + i) × 2, in 2 mm rows.
                Dim i As Integer = 0
                Dim sTexto, sComplemento As String
                Dim bDivide As Boolean
                Dim aux As String()
                Dim aux2 As String()
                ' Trace for two items with one-line descriptions: item 0 writes Tributável and its
                ' description at y 74, i becomes 1, and its quantity and amounts land at 76. Item
                ' 1 starts at 74 + (1 + 1) × 2 = 78, with its amounts at 80. Nothing here limits
                ' the number of rows, so with AumentoDePagina at 0 any row past y 144 falls into
                ' the tax boxes.
                For ix As Integer = 0 To XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Servicos>.<Servico>.Count - 1
                    bDivide = False
                    ' An item whose quantity and unit value both read as 0 is drawn as description
                    ' only, without Tributável or amounts. The dot is replaced by a comma before
                    ' CDbl, which parses with the current culture, so these parses expect a
                    ' culture whose decimal separator is the comma.
                    If CDbl(XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Servicos>.<Servico>(ix).<Quantidade>.Value.ToString.Trim.Replace(".", ",")) = 0 And CDbl(XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Servicos>.<Servico>(ix).<ValorUnitario>.Value.ToString.Trim.Replace(".", ",")) = 0 Then
                        bDivide = True
                    End If

                    If Not bDivide Then
                        texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Servicos>.<Servico>(ix).<Tributavel>.Value.ToString.Trim.ToUpper
                        sbEscreve(.Graphics, texto, Fonte.TextoCorpo, Brushes.Black, 18, 74 + ((ix + i) * 2))
                    End If

                    ' Descriptions split into lines on LF only; a CR just before it stays at the
                    ' end of the piece.
                    aux2 = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Servicos>.<Servico>(ix).<Discriminacao>.Value.ToString.Trim.Split(Chr(10))
                    For i2 As Integer = 0 To aux2.Length - 1
                        sTexto = aux2(i2)
                        aux = sTexto.Split(" "c)
                        sTexto = ""
                        For i3 As Integer = 0 To aux.Length - 1
                            ' Greedy word wrap at 91 characters. Each word is appended with a
                            ' leading space, and that space counts toward the limit. When the next
                            ' word would pass 91, the current line is written, i moves to the next
                            ' row and the word starts the new line. A first word longer than 90
                            ' characters flushes the still-empty line and uses up a blank row.
                            If (sTexto & " " & aux(i3)).Length > 91 Then
                                texto = sTexto
                                sbEscreve(.Graphics, texto, Fonte.TextoCorpo, Brushes.Black, 30, 74 + ((ix + i) * 2))
                                i += 1
                                sTexto = aux(i3)
                            Else
                                sTexto = sTexto & " " & aux(i3)
                            End If
                        Next
                        ' Writes the last partial line. A blank remainder writes nothing and takes
                        ' no row.
                        If sTexto.Trim <> "" Then
                            texto = sTexto
                            sbEscreve(.Graphics, texto, Fonte.TextoCorpo, Brushes.Black, 30, 74 + ((ix + i) * 2))
                            i += 1
                        End If
                    Next

                    ' At this point i points one row past the last description line, so the
                    ' amounts sit below the description rather than beside its first line.
                    If Not bDivide Then
                        texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Servicos>.<Servico>(ix).<Quantidade>.Value.ToString.Trim
                        texto = Format(CDbl(texto.Replace(".", ",")), "0.000")
                        ' Direita ends each value at its column's right edge (159, 173 or 187).
                        ' Quantity gets three decimals and money two, using the separator of the
                        ' current culture.
                        sbEscreve(.Graphics, texto, Fonte.TextoCorpo, Brushes.Black, 159, 74 + ((ix + i) * 2), Alinhar.Direita)

                        texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Servicos>.<Servico>(ix).<ValorUnitario>.Value.ToString.Trim
                        texto = Format(CDbl(texto.Replace(".", ",")), "0.00")
                        sbEscreve(.Graphics, texto, Fonte.TextoCorpo, Brushes.Black, 173, 74 + ((ix + i) * 2), Alinhar.Direita)

                        texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Servicos>.<Servico>(ix).<ValorTotal>.Value.ToString.Trim
                        texto = Format(CDbl(texto.Replace(".", ",")), "0.00")
                        sbEscreve(.Graphics, texto, Fonte.TextoCorpo, Brushes.Black, 187, 74 + ((ix + i) * 2), Alinhar.Direita)
                    End If
                Next

                ' AliquotaISSRetido and ValorISSRetido are optional in the schema. When one is
                ' absent, assigning 0 to the string gives "0", and the box shows it formatted like
                ' any other rate.
                If XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<AliquotaISSRetido>.Value IsNot Nothing Then
                    texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<AliquotaISSRetido>.Value.ToString.Trim
                Else : texto = 0
                End If
                texto = Format(CDbl(texto.Replace(".", ",")), "0.00") & "%"
                ' The label line goes at +136 and the amount at +139, inside the 7 mm box that
                ' starts at +134. X is the centre of that box.
                sbEscreve(.Graphics, "ISS Ret.(" & texto & "):", Fonte.TextoPequeno, Brushes.Black, 30.25, 10 + AumentoDePagina + 136, Alinhar.Centro)

                If XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<ValorISSRetido>.Value IsNot Nothing Then
                    texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<ValorISSRetido>.Value.ToString.Trim
                Else : texto = 0
                End If
                texto = "R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 30.25, 10 + AumentoDePagina + 139, Alinhar.Centro)

                ' PIS, COFINS, INSS, IR and CSLL repeat the same pattern for the next five boxes.
                ' These elements are required by the schema, so their Value is never Nothing here.
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<AliquotaPis>.Value.ToString.Trim
                texto = Format(CDbl(texto.Replace(".", ",")), "0.00") & "%"
                sbEscreve(.Graphics, "PIS(" & texto & "):", Fonte.TextoPequeno, Brushes.Black, 58.75, 10 + AumentoDePagina + 136, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<Pis>.Value.ToString.Trim
                texto = "R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 58.75, 10 + AumentoDePagina + 139, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<AliquotaCofins>.Value.ToString.Trim
                texto = Format(CDbl(texto.Replace(".", ",")), "0.00") & "%"
                sbEscreve(.Graphics, "COFINS(" & texto & "):", Fonte.TextoPequeno, Brushes.Black, 87.25, 10 + AumentoDePagina + 136, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<Cofins>.Value.ToString.Trim
                texto = "R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 87.25, 10 + AumentoDePagina + 139, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<AliquotaINSS>.Value.ToString.Trim
                texto = Format(CDbl(texto.Replace(".", ",")), "0.00") & "%"
                sbEscreve(.Graphics, "INSS(" & texto & "):", Fonte.TextoPequeno, Brushes.Black, 115.75, 10 + AumentoDePagina + 136, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<INSS>.Value.ToString.Trim
                texto = "R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 115.75, 10 + AumentoDePagina + 139, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<AliquotaIR>.Value.ToString.Trim
                texto = Format(CDbl(texto.Replace(".", ",")), "0.00") & "%"
                sbEscreve(.Graphics, "IR(" & texto & "):", Fonte.TextoPequeno, Brushes.Black, 144.25, 10 + AumentoDePagina + 136, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<IR>.Value.ToString.Trim
                texto = "R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 144.25, 10 + AumentoDePagina + 139, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<AliquotaCSLL>.Value.ToString.Trim
                texto = Format(CDbl(texto.Replace(".", ",")), "0.00") & "%"
                sbEscreve(.Graphics, "CSLL(" & texto & "):", Fonte.TextoPequeno, Brushes.Black, 172.75, 10 + AumentoDePagina + 136, Alinhar.Centro)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<CSLL>.Value.ToString.Trim
                texto = "R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 172.75, 10 + AumentoDePagina + 139, Alinhar.Centro)

                ' The total is centred on the thick strip. It is read from ValorServicos, and the
                ' base box below reads the same element.
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<ValorServicos>.Value.ToString.Trim
                texto = "VALOR TOTAL DA NOTA = R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoBold, Brushes.Black, 101, 10 + AumentoDePagina + 143, Alinhar.Centro)

                ' Bottom-row amounts are right-aligned about 1 mm inside each box's right edge:
                ' 58, 101, 143 and 186 against 59, 102, 145 and 187.
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<Deducoes>.Value.ToString.Trim
                texto = "R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 58, 10 + AumentoDePagina + 149, Alinhar.Direita)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<ValorServicos>.Value.ToString.Trim
                texto = "R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 101, 10 + AumentoDePagina + 149, Alinhar.Direita)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<Aliquota>.Value.ToString.Trim
                texto = Format(CDbl(texto.Replace(".", ",")), "0.00") & "%"
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 143, 10 + AumentoDePagina + 149, Alinhar.Direita)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<ValorIss>.Value.ToString.Trim
                texto = "R$ " & Format(CDbl(texto.Replace(".", ",")), "0.00")
                sbEscreve(.Graphics, texto, Fonte.TextoPequenoBold, Brushes.Black, 186, 10 + AumentoDePagina + 149, Alinhar.Direita)

                ' Competence is printed as MM/yyyy from the emission date parsed earlier, not from
                ' the Competencia element.
                texto = Format(dtData.Month, "00") & "/" & Format(dtData.Year, "0000")
                sbEscreve(.Graphics, texto, Fonte.TextoPequeno, Brushes.Black, 53, 10 + AumentoDePagina + 155)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Servicos>.<CodLocalPrestacao>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequeno, Brushes.Black, 127, 10 + AumentoDePagina + 155)

                ' Only the value "2" prints "A Recolher"; every other IssRetido value prints
                ' "Retido".
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<IssRetido>.Value.ToString.Trim
                If texto.Trim = "2" Then
                    texto = "A Recolher"
                Else : texto = "Retido"
                End If
                sbEscreve(.Graphics, texto, Fonte.TextoPequeno, Brushes.Black, 32, 10 + AumentoDePagina + 158)

                ' The rate is rounded to two decimals before the test. 0.004 formats as 0,00,
                ' reads back as 0 and prints NÃO TRIBUTÁVEL, while 0.006 rounds to 0,01 and prints
                ' TRIBUTÁVEL.
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<Valores>.<Aliquota>.Value.ToString.Trim
                If CDbl(Format(CDbl(texto.Replace(".", ",")), "0.00")) > 0 Then
                    texto = "TRIBUTÁVEL"
                Else : texto = "NÃO TRIBUTÁVEL"
                End If
                sbEscreve(.Graphics, texto, Fonte.TextoPequeno, Brushes.Black, 108, 10 + AumentoDePagina + 158)

                ' Prints the RPS number and series, followed by the emission date in parentheses,
                ' again taken from dtData.
                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<IdentificacaoRps>.<Numero>.Value.ToString.Trim
                texto &= "/" & XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<IdentificacaoRps>.<Serie>.Value.ToString.Trim
                texto &= " (" & Format(dtData.Day, "00") & "/" & Format(dtData.Month, "00") & "/" & Format(dtData.Year, "0000") & ")"
                sbEscreve(.Graphics, texto, Fonte.TextoPequeno, Brushes.Black, 30, 10 + AumentoDePagina + 161)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<CodigoTributacaoMunicipio>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequeno, Brushes.Black, 25, 10 + AumentoDePagina + 164)

                texto = XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>(iNFSE).<DescricaoAtividade>.Value.ToString.Trim
                sbEscreve(.Graphics, texto, Fonte.TextoPequeno, Brushes.Black, 125, 10 + AumentoDePagina + 164)

                ' Three Nfse give pages for indexes 0, 1 and 2. After indexes 0 and 1,
                ' HasMorePages is set and the index moves on. At index 2 the test 2 < 2 fails and
                ' the run ends, leaving iNFSE at 2 until the next BeginPrint.
                If iNFSE < XmlEntrada.<ENTRADA>.<DADOS>.<ListaNfse>.<Nfse>.Count - 1 Then
                    .HasMorePages = True
                    iNFSE += 1
                Else : .HasMorePages = False
                End If
            End With
        Catch ex As Exception
            ' Rethrows the same exception object, so its type and message reach the print run
            ' unchanged.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Validates XmlEntrada against a schema held as an XML literal. The first problem aborts
    ''' validation, because ErroDeSchema throws instead of collecting errors. Schema errors come out
    ''' as "line - message", and other failures are wrapped with "Erro na validação do XML de
    ''' entrada: ".
    ''' </summary>
    Private Sub VerificarEntrada()
        Try
            Dim xEsquemas(0) As Object
            ' Every type is an xsd:sequence, so order matters as well as presence: CONFIGURACAO
            ' comes before DADOS, and the children of each type follow the order listed. Nfse and
            ' Servico must each appear at least once. Cnpj and Cpf must be decimals, so punctuated
            ' forms such as 11.222.333/0001-44 are rejected before printing.
            xEsquemas(0) = <xsd:schema xmlns:xsd="http://www.w3.org/2001/XMLSchema" attributeFormDefault="unqualified" elementFormDefault="qualified" version="1.0">
                               <xsd:element name="ENTRADA" type="ENTRADAType"/>

                               <xsd:complexType name="ENTRADAType">
                                   <xsd:sequence>
                                       <xsd:element name="CONFIGURACAO" type="CONFIGURACAOType"/>
                                       <xsd:element name="DADOS" type="DADOSType"/>
                                   </xsd:sequence>
                               </xsd:complexType>


                               <xsd:complexType name="DADOSType">
                                   <xsd:sequence>
                                       <xsd:element name="ListaNfse" type="ListaNfseType"/>
                                   </xsd:sequence>
                               </xsd:complexType>

                               <xsd:complexType name="ListaNfseType">
                                   <xsd:sequence>
                                       <xsd:element maxOccurs="unbounded" name="Nfse" type="NfseType"/>
                                   </xsd:sequence>
                               </xsd:complexType>

                               <xsd:complexType name="NfseType">
                                   <xsd:sequence>
                                       <xsd:element name="DataEmissao" type="xsd:dateTime"/>
                                       <xsd:element name="Competencia" type="xsd:int"/>
                                       <xsd:element name="IdentificacaoNfse" type="IdentificacaoNfseType"/>
                                       <xsd:element name="IdentificacaoRps" type="IdentificacaoRpsType"/>
                                       <xsd:element name="Valores" type="ValoresType"/>
                                       <xsd:element name="Servicos" type="ServicosType"/>
                                       <xsd:element name="CodigoTributacaoMunicipio" type="xsd:string"/>
                                       <xsd:element name="DescricaoAtividade" type="xsd:string"/>
                                       <xsd:element name="PrestadorServico" type="PrestadorServicoType"/>
                                       <xsd:element name="TomadorServico" type="TomadorServicoType"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="TomadorServicoType">
                                   <xsd:sequence>
                                       <xsd:element name="IdentificacaoTomador" type="IdentificacaoTomadorType"/>
                                       <xsd:element name="RazaoSocial" type="xsd:string"/>
                                       <xsd:element name="Endereco" type="EnderecoType"/>
                                       <xsd:element name="Contato" type="ContatoType"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="IdentificacaoTomadorType">
                                   <xsd:sequence>
                                       <xsd:element name="CpfCnpj" type="CpfCnpjType"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="CpfCnpjType">
                                   <xsd:choice>
                                       <xsd:element name="Cnpj" type="xsd:decimal"/>
                                       <xsd:element name="Cpf" type="xsd:decimal"/>
                                   </xsd:choice>
                               </xsd:complexType>
                               <xsd:complexType name="PrestadorServicoType">
                                   <xsd:sequence>
                                       <xsd:element name="IdentificacaoPrestador" type="IdentificacaoPrestadorType"/>
                                       <xsd:element name="RazaoSocial" type="xsd:string"/>
                                       <xsd:element name="Endereco" type="EnderecoType"/>
                                       <xsd:element name="Contato" type="ContatoType"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="ContatoType">
                                   <xsd:sequence>
                                       <xsd:element name="Telefone" type="xsd:string"/>
                                       <xsd:element name="Email" type="xsd:string"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="EnderecoType">
                                   <xsd:sequence>
                                       <xsd:element name="Endereco" type="xsd:string"/>
                                       <xsd:element name="Numero" type="xsd:int"/>
                                       <xsd:element name="Complemento" type="xsd:string"/>
                                       <xsd:element name="Bairro" type="xsd:string"/>
                                       <xsd:element name="Cidade" type="xsd:string"/>
                                       <xsd:element name="Estado" type="xsd:string"/>
                                       <xsd:element name="Cep" type="xsd:int"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="IdentificacaoPrestadorType">
                                   <xsd:sequence>
                                       <xsd:element name="Cnpj" type="xsd:decimal"/>
                                       <xsd:element name="InscricaoMunicipal" type="xsd:string"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="ServicosType">
                                   <xsd:sequence>
                                       <xsd:element maxOccurs="unbounded" name="Servico" type="ServicoType"/>
                                       <xsd:element maxOccurs="unbounded" name="CodLocalPrestacao" type="xsd:string"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="ServicoType">
                                   <xsd:sequence>
                                       <xsd:element name="Tributavel" type="xsd:string"/>
                                       <xsd:element name="Discriminacao" type="xsd:string"/>
                                       <xsd:element name="Quantidade" type="xsd:decimal"/>
                                       <xsd:element name="ValorUnitario" type="xsd:decimal"/>
                                       <xsd:element name="ValorTotal" type="xsd:decimal"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="ValoresType">
                                   <xsd:sequence>
                                       <xsd:element name="ValorServicos" type="xsd:decimal"/>
                                       <xsd:element name="IssRetido" type="xsd:int"/>
                                       <xsd:element name="ValorIss" type="xsd:decimal"/>
                                       <xsd:element name="BaseCalculo" type="xsd:decimal"/>
                                       <xsd:element name="Aliquota" type="xsd:decimal"/>
                                       <xsd:element name="ValorLiquidoNfse" type="xsd:decimal"/>
                                       <xsd:element name="Pis" type="xsd:decimal"/>
                                       <xsd:element name="Cofins" type="xsd:decimal"/>
                                       <xsd:element name="INSS" type="xsd:decimal"/>
                                       <xsd:element name="IR" type="xsd:decimal"/>
                                       <xsd:element name="CSLL" type="xsd:decimal"/>
                                       <xsd:element name="Deducoes" type="xsd:decimal"/>
                                       <xsd:element name="AliquotaPis" type="xsd:decimal"/>
                                       <xsd:element name="AliquotaCofins" type="xsd:decimal"/>
                                       <xsd:element name="AliquotaINSS" type="xsd:decimal"/>
                                       <xsd:element name="AliquotaIR" type="xsd:decimal"/>
                                       <xsd:element name="AliquotaCSLL" type="xsd:decimal"/>
                                       <xsd:element name="AliquotaISSRetido" type="xsd:decimal" minOccurs="0"/>
                                       <xsd:element name="ValorISSRetido" type="xsd:decimal" minOccurs="0"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="IdentificacaoRpsType">
                                   <xsd:sequence>
                                       <xsd:element name="Numero" type="xsd:string"/>
                                       <xsd:element name="Serie" type="xsd:string"/>
                                       <xsd:element name="Tipo" type="xsd:string"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="IdentificacaoNfseType">
                                   <xsd:sequence>
                                       <xsd:element name="Numero" type="xsd:string"/>
                                       <xsd:element name="CodigoVerificacao" type="xsd:string"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="CONFIGURACAOType">
                                   <xsd:sequence>
                                       <xsd:element name="MOSTRADIALOGO" type="xsd:string"/>
                                       <xsd:element name="PREVIEW" type="xsd:string"/>
                                       <xsd:element name="CABECALHOPREFEITURA" type="CABECALHOPREFEITURAType"/>
                                       <xsd:element name="LOGOTIPO" type="xsd:string"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                               <xsd:complexType name="CABECALHOPREFEITURAType">
                                   <xsd:sequence>
                                       <xsd:element name="LOGOPREFEITURA" type="xsd:string"/>
                                       <xsd:element name="LINHA1" type="xsd:string"/>
                                       <xsd:element name="LINHA2" type="xsd:string"/>
                                       <xsd:element name="LINHA3" type="xsd:string"/>
                                   </xsd:sequence>
                               </xsd:complexType>
                           </xsd:schema>

            ' The literal is wrapped in an XDocument only to get a reader for XmlSchemaSet.Add.
            ' The empty target namespace matches input elements that have no namespace.
            Dim oEsquemas As New XDocument(xEsquemas)
            Dim oEsquema As New Schema.XmlSchemaSet

            oEsquema.Add("", oEsquemas.CreateReader)

            ' Validation stops at the first reported problem, because the handler throws from
            ' inside Validate.
            XmlEntrada.Validate(oEsquema, AddressOf ErroDeSchema)
        Catch ex As Schema.XmlSchemaException
            ' Problems raised through ErroDeSchema are XmlSchemaException subtypes, so they land
            ' here rather than in the general Catch.
            Throw New Exception(ex.LineNumber & " - " & ex.Message)
        Catch ex As Exception
            Throw New Exception("Erro na validação do XML de entrada: ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rethrowing e.Exception turns the first reported problem into an exception raised from inside
    ''' Validate.
    ''' </summary>
    Private Shared Sub ErroDeSchema(ByVal o As Object, ByVal e As ValidationEventArgs)
        Throw e.Exception
    End Sub


End Class
