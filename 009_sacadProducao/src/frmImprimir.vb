' Shows a selectable list of labels and sends the chosen items to the label-generation routine of
' the negProducaoLote object passed to the constructor. On load, sbCarregar builds the grid
' through sbMontaGrid and adds one row for each item whose status is "OK". Double-clicking the
' checkbox column header toggles every row at once. sbImprimir maps each checked row back to its
' item by label text before calling sbGerarEtiquetas.
Imports sa_glo_Componentes
Imports Configuracao

Friend Class frmImprimir

    ''' <summary>
    ''' Source list passed in by the caller; it is both the origin of the grid rows and the lookup
    ''' table for sbImprimir.
    ''' </summary>
    Dim objlistaItens As List(Of basProducaoItemExtendido)
    Dim objNegocio As negProducaoLote
    ''' <summary>
    ''' Tracks the last bulk toggle from the header, not the actual checks, so after manual clicks
    ''' one header double-click may set values that are already set.
    ''' </summary>
    Dim blnMarcado As Boolean
    Public Sub New(ByVal p_listaItens As List(Of basProducaoItemExtendido), ByVal p_objNegocio As negProducaoLote)
        Try
            InitializeComponent()
            objlistaItens = p_listaItens
            objNegocio = p_objNegocio
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub frmImprimir_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
            ' If loading fails, the error is shown and the form closes rather than staying open
            ' with a half-built grid.
            sbSair()
        End Try
    End Sub
    Private Sub frmImprimir_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then sbSair()
            ' Enter moves to the next control like Tab, so keyboard users can step through the
            ' form.
            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then SendKeys.Send("{TAB}")
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFechar.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImprimir.Click
        Try
            sbImprimir()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdItens_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdItens.CellDoubleClick
        Try
            ' RowIndex -1 is the header row, so only a double-click on the checkbox column header
            ' triggers select-all or clear-all.
            If e.RowIndex = -1 And e.ColumnIndex = 0 Then
                If Not blnMarcado Then
                    For i As Integer = 0 To grdItens.Rows.Count - 1
                        grdItens.Rows(i).Cells(0).Value = True
                    Next
                    blnMarcado = True
                Else
                    For i As Integer = 0 To grdItens.Rows.Count - 1
                        grdItens.Rows(i).Cells(0).Value = False
                    Next
                    blnMarcado = False
                End If
                grdItens.ClearSelection()
                btnImprimir.Focus()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Public Sub sbCarregar()
        Try

            Titulo.Empresa = Config.Empresa

            sbMontaGrid()

            blnMarcado = False

            If objlistaItens.Count > 0 Then
                For Each item As basProducaoItemExtendido In objlistaItens
                    ' The comparison trims and upper-cases the status, so " ok" matches while
                    ' items with any other status never appear.
                    If item.Status.Trim.ToUpper = "OK" Then
                        Dim intLinha As Integer = grdItens.Rows.Add()
                        grdItens.Rows(intLinha).Cells("etiqueta").Value = item.Etiqueta
                    End If
                Next
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try
    End Sub
    Public Sub sbImprimir()

        Try
            Dim item As basProducaoItemExtendido
            Dim listaAux As List(Of basProducaoItemExtendido) = New List(Of basProducaoItemExtendido)

            For i As Integer = 0 To grdItens.Rows.Count - 1

                ' Rows never clicked have a Nothing cell value, which Convert.ToBoolean treats as
                ' False, so they are skipped.
                If Convert.ToBoolean(grdItens.Rows(i).Cells(0).Value) Then
                    ' Index 1 is the label column, as sbMontaGrid adds the checkbox column first.
                    Dim etiqueta As String = grdItens.Rows(i).Cells(1).Value.ToString.Trim

                    ' Find returns the first item whose trimmed label matches, so duplicate labels
                    ' always resolve to the same item.
                    item = objlistaItens.Find(Function(aux) aux.Etiqueta.Trim = etiqueta)

                    listaAux.Add(item)
                End If

            Next

            If listaAux.Count > 0 Then
                objNegocio.sbGerarEtiquetas(listaAux)
                MostraMsg.sbMsgOk("Etiqueta impressa.", CStr(negProducaoLote.NomeAplicacao))
            Else
                MostraMsg.sbMsgOk("Selecione ao menos um item.", CStr(negProducaoLote.NomeAplicacao))
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Sub sbMontaGrid()
        Try
            ' Column order matters: sbImprimir reads the check at index 0 and the label at index
            ' 1.
            grdItens.Columns.Add(New DataGridViewCheckBoxColumn)
            grdItens.Columns.Add("etiqueta", "Etiqueta")

            grdItens.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdItens.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Catch ex As Exception
            Throw
        End Try
    End Sub


    Public Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            ' The close error is wrapped with a context message, and callers show it through
            ' MostraMsg.
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub


End Class
