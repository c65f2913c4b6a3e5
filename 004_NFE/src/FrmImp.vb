''' <summary>
''' Lists service invoices returned as XML by the business object `NegNFSE_FrmImp`, lets the user
''' tick rows in a grid, and sends the ticked rows to be printed or previewed. The constructor
''' stores the company and operator and creates `Neg`. `Load` fills the title bar and runs the first
''' search. `sbPesquisar` tidies the date, document and invoice-number filters, calls
''' `Neg.fnPesquisar` and rebuilds `GrdNotas`. Column 3 of the grid holds the tick state, which the
''' mark and unmark routines write and `sbImprimir` reads. `sbImprimir` turns the column 0 values of
''' the ticked rows into a `ListaSeq` XML and passes it to `Neg.sbImprimir`.
''' </summary>
Public Class FrmImp
    ''' <summary>
    ''' Company code, passed to the business object and shown in the title bar.
    ''' </summary>
    Private Empresa As Integer
    Private Usuario As String
    ''' <summary>
    ''' Every search and print goes through this object, which is created once per form.
    ''' </summary>
    Private Neg As NegNFSE_FrmImp

    ''' <summary>
    ''' `Neg` is built before `InitializeComponent`, so if it throws, control jumps to the message
    ''' box and `InitializeComponent` does not run.
    ''' </summary>
    Public Sub New(ByVal p_Empresa As Integer, ByVal P_Usuario As String)
        Try
            Empresa = p_Empresa
            Usuario = P_Usuario
            Neg = New NegNFSE_FrmImp(Empresa)

            'Esta chamada é exigida pelo Windows Form Designer. 
            InitializeComponent()

            'Adicione qualquer inicialização depois da chamada InitializeComponent().
            System.Windows.Forms.Application.EnableVisualStyles()
        Catch ex As Exception

            MsgBox("Erro: " & ex.Message, MsgBoxStyle.Critical, "NFE.dll")
        End Try
    End Sub


    Private Sub FrmImp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' `Escape` without `Shift` closes the form, and `Alt`+`Down` without `Shift` opens the
        ' main menu. `And` here evaluates every operand.
        If e.KeyCode = Keys.Escape And e.Shift = False Then
            Me.Close()
        End If

        If e.KeyCode = Keys.Down And e.Shift = False And e.Alt = True Then
            ' The form's screen position plus the title control's height, offset by 3 pixels,
            ' places the menu just below the title bar.
            Me.mnuMenu.Show(Me.Location.X + 3, Me.Location.Y + Me.Titulo.Height + 3)
        End If

    End Sub
    Private Sub FrmImp_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Titulo.Titulo = "Impressão de Danfe De Notas Fiscais De Serviço"
        ' The version shown is the file version of the assembly running this form.
        Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
        Titulo.sbAlteraMensagem(2, "Operador: " & Usuario)
        Titulo.Empresa = Empresa

        Me.Width = 800

        ' Searching on load fills the grid using whatever the filter controls hold by default.
        sbPesquisar()

    End Sub


    Private Sub FrmImp_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Try
            ' Draws a 6-pixel border around the whole form. The colour is parsed from a
            ' semicolon-separated component string by `ColorConverter`.
            Using myPen As Pen = New Pen(CType(New System.Drawing.ColorConverter().ConvertFromString("128;128;255"), System.Drawing.Color), 6)

                Using v_Graphics As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(Me.Handle)
                    ' Any drawing error is swallowed by the empty `Catch`, so painting never
                    ' raises.
                    v_Graphics.DrawRectangle(myPen, 0, 0, Me.Width, Me.Height)
                End Using
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Menu items and buttons share three routines: search, print (`False`), and preview (`True`).
    ''' </summary>
    Private Sub PesquisarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PesquisarToolStripMenuItem.Click
        sbPesquisar()
    End Sub

    Private Sub ImprimirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImprimirToolStripMenuItem.Click
        sbImprimir(False)
    End Sub
    Private Sub VisualizarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisualizarToolStripMenuItem.Click
        sbImprimir(True)
    End Sub
    Private Sub BtSair_Click(sender As Object, e As EventArgs) Handles BtSair.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The title bar's menu button opens the same menu, at the same position, as `Alt`+`Down`.
    ''' </summary>
    Private Sub Titulo_MenuClick(sender As Object, e As EventArgs) Handles Titulo.MenuClick
        Me.mnuMenu.Show(Me.Location.X + 3, Me.Location.Y + Me.Titulo.Height + 3)
    End Sub

    Private Sub SairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem.Click
        Me.Close()
    End Sub
    Private Sub BtPesquisar_Click(sender As Object, e As EventArgs) Handles BtPesquisar.Click
        sbPesquisar()
    End Sub
    Private Sub BtImprimir_Click(sender As Object, e As EventArgs) Handles BtImprimir.Click
        sbImprimir(False)
    End Sub
    Private Sub BtVisualizar_Click(sender As Object, e As EventArgs) Handles BtVisualizar.Click
        sbImprimir(True)
    End Sub

    ''' <summary>
    ''' `sbMarcatodos` rethrows its errors, and they stop here without any message.
    ''' </summary>
    Private Sub MarcarTodosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarTodosToolStripMenuItem.Click
        Try
            sbMarcatodos()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only a right click opens the mark/unmark menu, at the click point.
    ''' </summary>
    Private Sub GrdNotas_MouseClick(sender As Object, e As MouseEventArgs) Handles GrdNotas.MouseClick
        Try
            If e.Button = MouseButtons.Right Then
                sbMostraCMenu(e.Location.X, e.Location.Y)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub DesmarcarTodosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesmarcarTodosToolStripMenuItem.Click
        Try
            sbDesMarcatodos()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The four range boxes select all their text on focus, so typing replaces the old value.
    ''' </summary>
    Private Sub txtGeral_GotFocus(sender As Object, e As EventArgs) Handles txtDocInicial.GotFocus, txtNfFinal.GotFocus, txtNfInicial.GotFocus, txtDocFinal.GotFocus
        Try
            sa_glo_FuncoesGlobais.Globais.sbSelecionaTudo(sender)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtGeral_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDocInicial.KeyPress, txtNfFinal.KeyPress, txtNfInicial.KeyPress, txtDocFinal.KeyPress
        Try
            ' The typed character is replaced by whatever `fnSoValor` returns for that box.
            e.KeyChar = sa_glo_FuncoesGlobais.Globais.fnSoValor(sender, e.KeyChar)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub sbPesquisar()
        Try
            Dim v_DtInicial As String
            Dim v_DtFinal As String
            Dim v_DocInicial As String
            Dim v_DocFinal As String
            Dim v_NFInicial As String
            Dim v_NFFinal As String
            Dim v_xDocNfeB As System.Xml.Linq.XDocument
            Dim v_Qtd As Integer
            Dim v_Data As String

            ' Each date becomes year, month and day, zero-padded to 4, 2 and 2 digits. If the text
            ' is not a valid date, `CDate` throws and the general handler shows the message.
            v_DtInicial = Format(CDate(Me.DataInicial.Text).Year, "0000") &
                               Format(CDate(Me.DataInicial.Text).Month, "00") &
                               Format(CDate(Me.DataInicial.Text).Day, "00")

            v_DtFinal = Format(CDate(Me.DataFinal.Text).Year, "0000") &
                               Format(CDate(Me.DataFinal.Text).Month, "00") &
                               Format(CDate(Me.DataFinal.Text).Day, "00")

            v_DocInicial = Me.txtDocInicial.Text.Trim
            v_DocFinal = Me.txtDocFinal.Text.Trim

            v_NFInicial = Me.txtNfInicial.Text.Trim
            v_NFFinal = Me.txtNfFinal.Text.Trim

            'Antes da pesquisa, corrige parametros para pesquisar notas
            If (v_DocInicial.Trim() <> "") Or (v_DocFinal.Trim() <> "") Then
                If (v_DocInicial.Trim() = "") And (v_DocFinal.Trim() <> "") Then
                    v_DocInicial = v_DocFinal
                ElseIf (v_DocInicial.Trim() <> "") And (v_DocFinal.Trim() = "") Then
                    v_DocFinal = v_DocInicial
                End If

                ' Bounds are compared as numbers, not text, and swapped when reversed: 120 and 45
                ' become 45 and 120.
                If (sa_glo_FuncoesGlobais.Globais.fnToDbl(v_DocFinal) < _
                    sa_glo_FuncoesGlobais.Globais.fnToDbl(v_DocInicial)) Then
                    Dim vTmp As String = v_DocFinal
                    v_DocFinal = v_DocInicial
                    v_DocInicial = vTmp
                End If

                ' The corrected range is written back so the boxes show what was actually
                ' searched.
                Me.txtDocInicial.Text = v_DocInicial
                Me.txtDocFinal.Text = v_DocFinal
            End If

            ' The invoice-number bounds follow the same copy-and-swap rules as the document
            ' bounds.
            If (v_NFInicial.Trim() <> "") Or (v_NFFinal.Trim() <> "") Then
                If (v_NFInicial.Trim() = "") And (v_NFFinal.Trim() <> "") Then
                    v_NFInicial = v_NFFinal
                ElseIf (v_NFInicial.Trim() <> "") And (v_NFFinal.Trim() = "") Then
                    v_NFFinal = v_NFInicial
                End If

                If (sa_glo_FuncoesGlobais.Globais.fnToDbl(v_NFFinal) < _
                    sa_glo_FuncoesGlobais.Globais.fnToDbl(v_NFInicial)) Then
                    Dim vTmp As String = v_NFFinal
                    v_NFFinal = v_NFInicial
                    v_NFInicial = vTmp
                End If

                Me.txtNfInicial.Text = v_NFInicial
                Me.txtNfFinal.Text = v_NFFinal
            End If

            ' The "already printed" checkbox is passed through as a filter flag to the business
            ' object.
            v_xDocNfeB = Neg.fnPesquisar(v_DtInicial, v_DtFinal, v_DocInicial, v_DocFinal,
                                         v_NFInicial, v_NFFinal,
                                         Me.chkNotasImpressas.Checked)
            ' The LINQ count is evaluated again on each use. When there are no `NFSE` elements,
            ' `RowCount` is left alone and the loop body never runs.
            Me.GrdNotas.Rows.Clear()

            If (From p_Cte In v_xDocNfeB.Descendants("ListaNFSE").Descendants("NFSE")).Count > 0 Then
                Me.GrdNotas.RowCount = (From p_Cte In v_xDocNfeB.Descendants("ListaNFSE").Descendants("NFSE")).Count()
            End If

            For v_Qtd = 0 To (From p_Cte In v_xDocNfeB.Descendants("ListaNFSE").Descendants("NFSE")).Count() - 1
                ' Column 0 holds the document number, which `sbImprimir` later uses as the print
                ' key. Columns 1 and 2 hold the invoice and lot numbers, and column 3 is the tick
                ' box, reset to unticked.
                Me.GrdNotas.Item(0, v_Qtd).Value = v_xDocNfeB.<ListaNFSE>.<NFSE>(v_Qtd).<NumDoc>.Value.ToString.Trim
                Me.GrdNotas.Item(1, v_Qtd).Value = v_xDocNfeB.<ListaNFSE>.<NFSE>(v_Qtd).<NumNFE>.Value.ToString.Trim
                Me.GrdNotas.Item(2, v_Qtd).Value = v_xDocNfeB.<ListaNFSE>.<NFSE>(v_Qtd).<NumLote>.Value.ToString
                Me.GrdNotas.Item(3, v_Qtd).Value = False

                v_Data = v_xDocNfeB.<ListaNFSE>.<NFSE>(v_Qtd).<Data>.Value.ToString.Trim
                ' The date is read as `yyyyMMdd` and rebuilt as day/month/year: characters from
                ' index 6 on, then 4–5, then 0–3. A value shorter than 8 characters throws here.
                v_Data = v_Data.Substring(6) & "/" & v_Data.Substring(4, 2) & "/" & v_Data.Substring(0, 4)

                Me.GrdNotas.Item(4, v_Qtd).Value = v_Data
                Me.GrdNotas.Item(5, v_Qtd).Value = v_xDocNfeB.<ListaNFSE>.<NFSE>(v_Qtd).<Cliente>.Value.ToString
            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Database errors show their code and text. The title comes from the assembly name
            ' rather than the fixed `NFE.dll` used elsewhere.
            MsgBox("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem, MsgBoxStyle.Critical, My.Application.Info.AssemblyName & ".dll")
        Catch ex As Exception
            MsgBox("Erro: " & ex.Message, MsgBoxStyle.Critical, My.Application.Info.AssemblyName & ".dll")
        End Try
    End Sub

    ''' <summary>
    ''' `p_Visualizar` is `True` for preview and `False` for direct printing. Both paths send the
    ''' same list.
    ''' </summary>
    Private Sub sbImprimir(ByVal p_Visualizar As Boolean)

        Try
            Dim v_Qtd As Integer
            Dim v_Lista As String
            Dim v_xListaSeq As System.Xml.Linq.XDocument
            Dim v_Marcado As Boolean = False

            ' The XML is built by string concatenation, one `Seq` element per ticked row.
            v_Lista = "<ListaSeq>"

            For v_Qtd = 0 To (Me.GrdNotas.RowCount - 1)
                ' Only rows whose column 3 tick is `True` are collected.
                If (Me.GrdNotas.Item(3, v_Qtd).Value = True) Then
                    v_Lista = v_Lista & "<Seq>" & Me.GrdNotas.Item(0, v_Qtd).Value & "</Seq>"
                    v_Marcado = True
                End If
            Next

            v_Lista = v_Lista & "</ListaSeq>"

            ' Parsing and printing happen only when at least one row was ticked. Otherwise the
            ' user gets a warning and `Neg` is not called.
            If (v_Marcado = True) Then
                v_xListaSeq = Xml.Linq.XDocument.Parse(v_Lista)
                Neg.sbImprimir(v_xListaSeq, p_Visualizar)
            Else
                MsgBox("Não há notas selecionadas para impressão.", MsgBoxStyle.Exclamation, "NFE.dll")
            End If
        Catch ex As BancoDados.ExcecaoBancoDados
            MsgBox("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem, MsgBoxStyle.Critical, "NFE.dll")
        Catch ex As Exception
            MsgBox("Erro: " & ex.Message, MsgBoxStyle.Critical, "NFE.dll")
        End Try

    End Sub

    Private Sub sbMarcatodos()
        Try
            Dim vQtd As Integer = 0
            ' The selection is cleared and focus moves to the print button before and after the
            ' loop, so no grid cell stays highlighted.
            Me.GrdNotas.ClearSelection()
            Me.GrdNotas.Refresh()
            Me.BtImprimir.Focus()
            For vQtd = 0 To Me.GrdNotas.RowCount - 1
                ' Every row's tick in column 3 is set. The unmark routine below mirrors this with
                ' `False`.
                Me.GrdNotas.Item(3, vQtd).Value = True
            Next
            Me.GrdNotas.ClearSelection()
            Me.GrdNotas.Refresh()
            Me.BtImprimir.Focus()
        Catch ex As Exception
            ' The error is rethrown to the menu handler, which swallows it.
            Throw ex
        End Try
    End Sub

    Private Sub sbDesMarcatodos()
        Try
            Dim vQtd As Integer = 0
            Me.GrdNotas.ClearSelection()
            Me.GrdNotas.Refresh()
            Me.BtImprimir.Focus()
            For vQtd = 0 To Me.GrdNotas.RowCount - 1
                Me.GrdNotas.Item(3, vQtd).Value = False
            Next
            Me.GrdNotas.ClearSelection()
            Me.GrdNotas.Refresh()
            Me.BtImprimir.Focus()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub sbMostraCMenu(ByVal p_x As Integer, ByVal p_y As Integer)
        Try
            ' The click point is relative to the grid. Adding the grid's and the form's locations
            ' turns it into a screen position for the menu.
            Me.MnuMarcaTodos.Show(p_x + Me.GrdNotas.Location.X + Me.Location.X, p_y + Me.GrdNotas.Location.Y + Me.Location.Y)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
