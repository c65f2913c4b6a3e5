''' <summary>
''' Tela em que o usuário escolhe uma linha (ou várias, com MultiplaSelecao) de uma lista: duplo clique, Enter ou OK.
''' As colunas mostram as propriedades dos itens da lista (fnColuna).
''' </summary>
Public Class frmCapturaLista
    Inherits Form

#Region "Variáveis"
    Private WithEvents grdLista As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                          .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                                                          .AutoGenerateColumns = False, .RowHeadersVisible = False}
    Private WithEvents btnOk As New Button With {.Text = "OK", .Dock = DockStyle.Right, .DialogResult = DialogResult.OK}
    Private ReadOnly btnCancelar As New Button With {.Text = "Cancelar", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}
#End Region

#Region "Propriedades"
    ''' <summary>O item da linha selecionada quando a tela fechou com OK.</summary>
    Public ReadOnly Property ItemSelecionado As Object
        Get
            If grdLista.CurrentRow Is Nothing Then Return Nothing
            Return grdLista.CurrentRow.DataBoundItem
        End Get
    End Property

    ''' <summary>Os itens das linhas selecionadas, na ordem da lista (várias linhas quando MultiplaSelecao).</summary>
    Public ReadOnly Property ItensSelecionados As List(Of Object)
        Get
            Return grdLista.SelectedRows.Cast(Of DataGridViewRow).OrderBy(Function(Linha) Linha.Index).Select(Function(Linha) Linha.DataBoundItem).ToList
        End Get
    End Property

    Public Property MultiplaSelecao As Boolean
        Get
            Return grdLista.MultiSelect
        End Get
        Set(value As Boolean)
            grdLista.MultiSelect = value
        End Set
    End Property
#End Region

    Public Sub New(ByVal p_strTitulo As String, ByVal p_lstItens As IList, ByVal ParamArray p_arrColunas() As DataGridViewColumn)
        Text = p_strTitulo
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(420, 360)
        grdLista.Columns.AddRange(p_arrColunas)
        grdLista.DataSource = p_lstItens
        Dim pnlBotoes As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        pnlBotoes.Controls.Add(btnOk)
        pnlBotoes.Controls.Add(btnCancelar)
        Controls.Add(grdLista)
        Controls.Add(pnlBotoes)
        AcceptButton = btnOk
        CancelButton = btnCancelar
    End Sub

    ''' <summary>Coluna de texto com o cabeçalho e a propriedade do item; p_blnPreenche: ocupa a largura que sobra.</summary>
    Public Shared Function fnColuna(ByVal p_strCabecalho As String, ByVal p_strPropriedade As String, Optional ByVal p_blnPreenche As Boolean = False) As DataGridViewColumn
        Dim colColuna As New DataGridViewTextBoxColumn With {.HeaderText = p_strCabecalho, .DataPropertyName = p_strPropriedade}
        If p_blnPreenche Then colColuna.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Return colColuna
    End Function

#Region "Eventos"
    Private Sub grdLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdLista.CellDoubleClick
        If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If grdLista.CurrentRow Is Nothing Then DialogResult = DialogResult.Cancel
    End Sub
#End Region

End Class
