' Lists the history entries of one service order, whose id is given to the constructor, in a grid.
' Double-clicking a row opens a detail dialog for that row. On Load the columns are built, and the
' entries are fetched through negordemServicoHistorico with the current Empresa and Usuario. They
' are then sorted newest first and added row by row. Each row carries its entry object, so the
' detail dialog receives the entry itself rather than the cell texts. Escape and the close button
' both end the form through sbSair.
Imports System.Linq
Imports BancoDados
Imports System.Data.SqlClient
Imports Configuracao.Config
Imports sa_glo_FuncoesGlobais.Globais
Public Class frmHistorico
    ''' <summary>
    ''' Service order id passed to the constructor and read only when the grid is filled on Load.
    ''' </summary>
    Dim strIdOrdemServico
    ''' <summary>
    ''' Sorted entries from the last fill; the grid rows point to these same objects through their
    ''' Tag.
    ''' </summary>
    Dim objListaHistorico As List(Of basordemServicoHistorico)
    Public Sub New(ByVal p_idOrdemServico As String)

        ' Essa chamada é exigida pelo designer.
        strIdOrdemServico = p_idOrdemServico
        InitializeComponent()

        ' Adicione qualquer inicialização após a chamada InitializeComponent().

    End Sub

    ''' <summary>
    ''' Only Escape with no Shift, Ctrl or Alt closes the form; any other key is ignored here.
    ''' </summary>
    Private Sub frmHistorico_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            'ESC fecha a tela
            If e.KeyCode = Keys.Escape And
                e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub
    Private Sub grdHistorico_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdHistorico.CellDoubleClick
        Try
            ' The column header row reports RowIndex -1, so double-clicking a header opens
            ' nothing.
            If e.RowIndex >= 0 Then
                sbChamaTelaInfoHistorico(e.RowIndex)
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Private Sub btnFechar_Click(sender As Object, e As EventArgs) Handles btnFechar.Click
        Try
            'Verificar se é possivel sair do construtor da tela
            sbSair()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmHistorico_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbPreencherGrid()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    Public Sub sbPreencherGrid()
        Try
            'cria a grid
            sbMontaGrid()
            ' The query runs after the columns exist. The list is sorted descending by Dtinc and,
            ' for equal dates, by Hrinc, so of two entries on one day at 09:00 and 14:00 the 14:00
            ' one is listed first.
            Dim objNegordemServicoHistorico As New negordemServicoHistorico(Empresa, Usuario)

            'pega a lista de histortico do banco

            objListaHistorico = objNegordemServicoHistorico.fnConsultaHistorico(strIdOrdemServico)

            'ordena a lista
            objListaHistorico = objListaHistorico.OrderByDescending(Function(H) H.Dtinc).ThenByDescending(Function(H) H.Hrinc).ToList

            ' Rows are added in the sorted list order, and each row keeps its own entry in Tag, so
            ' sorting the grid still opens the matching entry.
            For intConRegistros = 0 To objListaHistorico.Count - 1
                ' Cells follow the column order set in sbMontaGrid: date, hour, user, status,
                ' description. Date and hour pass through the formatting helpers, and the other
                ' fields are added as they are.
                Dim intLinha As Integer = grdHistorico.Rows.Add(fnFormatarData(objListaHistorico(intConRegistros).Dtinc),
                                      fnFormatarHora(objListaHistorico(intConRegistros).Hrinc),
                                      objListaHistorico(intConRegistros).Usuario,
                                      objListaHistorico(intConRegistros).Status,
                                      objListaHistorico(intConRegistros).Descricao)
                grdHistorico.Rows(intLinha).Tag = objListaHistorico(intConRegistros)
            Next
        Catch ex As Exception
            ' Errors go up to the caller; when filling starts from Load, frmHistorico_Load shows
            ' them.
            Throw
        End Try
    End Sub
    Sub sbMontaGrid()
        Try
            ' Columns are appended on every call, so this expects a grid with no columns yet.
            grdHistorico.Columns.Add("dataAtu", "Data")
            grdHistorico.Columns.Add("horaAtu", "Hora")
            grdHistorico.Columns.Add("usuario", "Usuario")
            grdHistorico.Columns.Add("status", "Status")
            grdHistorico.Columns.Add("descricao", "Descrição")
            grdHistorico.Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdHistorico.Columns.Item(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdHistorico.Columns.Item(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            ' Date, hour and status size to their displayed cells, the user column keeps its
            ' default width, and the description takes the remaining width.
            grdHistorico.Columns.Item(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub sbChamaTelaInfoHistorico(p_index As Integer)
        Try
            ' p_index is a grid row index; the row's Tag holds its history entry.
            Dim objFrmInfoHis As New frmInfoHistorico(CType(grdHistorico.Rows(p_index).Tag, basordemServicoHistorico))
            objFrmInfoHis.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' after the dialog returns.
            objFrmInfoHis.Dispose()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub sbSair()
        'Pode fechar o formulário
        Try
            ' Both the Escape handler and the close button close the form through this call.
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class
