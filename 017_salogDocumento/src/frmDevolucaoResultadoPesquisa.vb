' Shows a list of documents passed in by the caller in an upper grid. Double-clicking a row lists
' that document's items in a lower grid, and the capture action hands back the chosen document
' with its items loaded. The constructor wraps each incoming document in an extended form and a
' summary form kept in the same order. It binds the summaries, and an item list that starts empty,
' through two BindingSource objects, and Load then attaches the grids and sets their headers.
' Private routines wrap failures in a new exception with a message, and the event handlers show
' those through the shared error message box.
Imports sa_log_Credito
Imports System.Windows.Forms

Public Class frmDevolucaoResultadoPesquisa
    ''' <summary>
    ''' Extended copies of the caller's documents; the current grid row index is used directly as an
    ''' index into this list.
    ''' </summary>
    Private objListaNotasEx As List(Of basDocumentoExtendido)
    Private objListaNotas As List(Of basDocumentoResumo)
    Private objListaItens As List(Of basItemDocumentoResumo)
    Private objJNotaSelecionada As basDocumentoExtendido
    Private objNegItensDocumento As negItemDocumento


    Private objBindingNotas As BindingSource
    Private objBindingItens As BindingSource

    ''' <summary>
    ''' Captions are applied by position, so the n-th entry labels the n-th column generated from
    ''' the bound summary type and must follow that type's column order.
    ''' </summary>
    Private strHeaderNotas() As String = {"Número do Documento", "Tipo de Movimento", "NFC-e", "Série", "Código Participante", "Valor da Nota", "Itens", "Emissão", "Entrada/Saída", "Status"}
    ''' <summary>
    ''' Same positional rule as the document headers, here for the columns generated from the item
    ''' summary type.
    ''' </summary>
    Private strHeaderItens() As String = {"Item", "Descrição", "Valor Unitário", "Valor Total", "Quantidade da Unidade", "Quantidade do Produto", "Quantidade de Estoque", "NCM", "Base IPI", "% IPI", "Valor IPI",
        "Base ICMS", "% ICMS", "Valor ICMS", "Base ICMSS", "% ICMSS", "Valor ICMSS", "Frete", "Seguro", "Acréscimo", "Unidade", "Situação Tributária",
        "Sequencial", "Outras Despesas", "Situação", "Natureza Da Operação"}


    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnEntrada As Boolean, ByVal p_objListaNotas As List(Of basDocumento))
        ' This call is required by the designer.
        InitializeComponent()

        objBindingNotas = New BindingSource
        objBindingItens = New BindingSource

        objNegItensDocumento = New negItemDocumento(p_intEmpresa, p_strUsuario)
        objListaNotasEx = p_objListaNotas.Select(Function(nota As basDocumento) New basDocumentoExtendido(nota)).ToList
        ' Summaries are projected from the extended list in the same order, which keeps row i of
        ' grdNotas matched to objListaNotasEx(i).
        objListaNotas = objListaNotasEx.Select(Function(Nota As basDocumentoExtendido) New basDocumentoResumo(Nota)).ToList
        objListaItens = New List(Of basItemDocumentoResumo)

        objBindingNotas.DataSource = objListaNotas
        objBindingItens.DataSource = objListaItens
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub sbCarregarTela()
        Try

            Titulo1.Empresa = Configuracao.Config.Empresa
            ' The second caption line shows the file version of the running assembly.
            Titulo1.sbAlteraMensagem(1, "Versão: " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)


            ' Binding here generates the grid columns that the two loops below then rename.
            grdNotas.DataSource = objBindingNotas
            grdItens.DataSource = objBindingItens

            For intCont As Integer = 0 To grdNotas.Columns.Count - 1
                grdNotas.Columns(intCont).HeaderText = strHeaderNotas(intCont)
            Next

            For intCont As Integer = 0 To grdItens.Columns.Count - 1
                grdItens.Columns(intCont).HeaderText = strHeaderItens(intCont)
            Next

            grdItens.AutoResizeColumns()
            grdNotas.AutoResizeColumns()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub


    Private Sub sbSair()
        Try
            Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    Private Sub sbCarregarItens()
        Try


            ' This local has the same name as the field, so the field is reached through Me below.
            Dim objListaItens As List(Of basItemDocumento)
            ' The company setting goes through Val, so text that does not start with a number
            ' yields 0; the selected row's Seq identifies the document whose items are queried.
            objListaItens = objNegItensDocumento.fnConsulta01(CInt(Val(Configuracao.Config.Empresa)), objListaNotasEx(Me.grdNotas.CurrentRow.Index).Seq)

            Me.objListaItens = objListaItens.Select(Function(Item As basItemDocumento) New basItemDocumentoResumo(Item)).ToList

            Me.objBindingItens.DataSource = Me.objListaItens
            ' False tells bound controls that the item type's schema is unchanged, so the columns
            ' stay and only the rows refresh.
            Me.objBindingItens.ResetBindings(False)
        Catch ex As Exception
            Throw New Exception("Erro ao carregar Itens.", ex)
        End Try
    End Sub

    Private Sub sbCapturar()
        Try
            ' NotaSelecionada stays Nothing unless this line runs, so closing with the exit button
            ' or a key leaves the caller with no selection.
            objJNotaSelecionada = objListaNotasEx(Me.grdNotas.CurrentRow.Index)
            ' Items come from a fresh query instead of the lower grid, so they are loaded even if
            ' the user never double-clicked the row.
            objJNotaSelecionada.Itens = objNegItensDocumento.fnConsulta01(CInt(Val(Configuracao.Config.Empresa)), Me.objListaNotasEx(Me.grdNotas.CurrentRow.Index).Seq)
            sbSair()
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try

    End Sub

    Public ReadOnly Property NotaSelecionada As basDocumentoExtendido


        Get
            Return objJNotaSelecionada
        End Get

    End Property

#Region "Eventos"


    Private Sub frmDevolucaoResultadoPesquisa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frm_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Ctrl+S or an Escape pressed with no modifier closes the form without capturing
            ' anything.
            If (e.Modifiers = Keys.Control And e.KeyCode = Keys.S) OrElse (e.KeyCode = Keys.Escape And e.Modifiers = Keys.None) Then
                Me.sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub grdNotas_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdNotas.CellDoubleClick
        Try
            sbCarregarItens()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCapturar_Click(sender As Object, e As EventArgs) Handles btnCapturar.Click
        Try
            sbCapturar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub grdNotas_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdNotas.CellEndEdit
        ' Clears any error marker on the row once a cell edit ends.
        grdNotas.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    Private Sub grdItens_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdItens.CellEndEdit
        grdItens.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub


#End Region

End Class
