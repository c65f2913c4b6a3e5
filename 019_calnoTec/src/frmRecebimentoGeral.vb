' Collects miscellaneous cash receipts for a point-of-sale session and returns the valid ones to
' the caller. The user picks a cash transaction from a combo filled by the transaction business
' object, then enters a document number and a value. Each addition goes into a full list and into
' a parallel summary list that is bound to the grid. Cancelling only flags an entry, so both lists
' keep the same order and a grid row index matches the full-list entry at that position. Emitting
' copies the entries still marked "Ok" into RecebimentosDiversos, adds their values to ValorTotal
' and disposes the form, so the caller reads both properties afterwards.
Imports sa_pdv_Recebimento
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes

Public Class frmRecebimentoGeral

#Region "Variáveis"

    Dim objNegTransacaoCaixa As negTransacaoCaixa

    ''' <summary>
    ''' Current combo choice. It is reset to the first transaction on every reload, so after each
    ''' addition or cancellation the selection goes back to the first entry.
    ''' </summary>
    Dim objTransacaoSelecionada As basTransacaoCaixa

    ''' <summary>
    ''' Transactions returned by fnConsulta03 for the configured company with the filter "2"; they
    ''' are the combo's data.
    ''' </summary>
    Dim objTransacaoCaixa As List(Of basTransacaoCaixa)

    Dim objTransacoesGrid As List(Of basTransacaoCaixa)

    ''' <summary>
    ''' Every receipt entered on this form, cancelled ones included; totals and emission are
    ''' computed from this list.
    ''' </summary>
    Dim objRecebimentosDiversos As List(Of basRecebimentosDiversos)

    ''' <summary>
    ''' One summary per entry of the full list, in the same order; this is what the grid shows.
    ''' </summary>
    Dim objRecebimentosGrid As List(Of basRecebimentosDiversosResumo)

    Dim objNegRecebimentosDiversos As negRecebimentosDiversos

    Dim objBidingCombo As BindingSource

    Dim objBindingGrid As BindingSource

    Dim dblValorTotal As Double = 0

    ''' <summary>
    ''' Backing list for RecebimentosDiversos, which is filled only by sbEmitir.
    ''' </summary>
    Dim objFrmRecebimentosDiversos As List(Of basRecebimentosDiversos)

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Company and user go to both business objects. The lists are created here rather than in
    ''' sbCarregarTela, so entries survive each reload, which only rebuilds the bindings.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            InitializeComponent()

            objFrmRecebimentosDiversos = New List(Of basRecebimentosDiversos)

            objTransacaoSelecionada = New basTransacaoCaixa

            objRecebimentosDiversos = New List(Of basRecebimentosDiversos)

            objRecebimentosGrid = New List(Of basRecebimentosDiversosResumo)

            objNegTransacaoCaixa = New negTransacaoCaixa(p_intEmpresa, p_strUsuario)

            objNegRecebimentosDiversos = New negRecebimentosDiversos(p_intEmpresa, p_strUsuario)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Eventos"

    Private Sub frmRecebimentoGeral_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub cmbRecebimentosDisponiveis_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRecebimentosDisponiveis.SelectedIndexChanged
        Try
            ' No ValueMember is set, so SelectedValue is the bound basTransacaoCaixa object
            ' itself.
            objTransacaoSelecionada = cmbRecebimentosDisponiveis.SelectedValue
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtValor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtValor.KeyPress
        Try
            ' The typed character is replaced by whatever fnSoValor returns for it.
            e.KeyChar = fnSoValor(sender, e.KeyChar, True, False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnAdicionar_Click(sender As Object, e As EventArgs) Handles btnAdicionar.Click
        Try
            sbAdicionar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Try
            sbCancelar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnEmitir_Click(sender As Object, e As EventArgs) Handles btnEmitir.Click
        Try
            sbEmitir()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmRecebimentoGeral_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Leaving with Escape disposes the form without touching the properties, so the caller
            ' gets an empty list and a total of zero.
            If e.KeyCode = Keys.Escape Then
                If MostraMsg.sbMsgSimNao("Deseja realmente sair?", "", 0) = MsgBoxResult.Yes Then
                    Me.Dispose()
                End If
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Procedimentos"

    Private Sub sbCarregarTela()
        Try
            ' The data source and columns are cleared before rebinding, so the grid regenerates
            ' its columns from the summary type.
            grdRecebimentos.DataSource = Nothing

            grdRecebimentos.Rows.Clear()

            grdRecebimentos.Columns.Clear()

            objBidingCombo = New BindingSource

            objBindingGrid = New BindingSource

            objTransacaoCaixa = New List(Of basTransacaoCaixa)

            objTransacaoCaixa = objNegTransacaoCaixa.fnConsulta03(Configuracao.Config.Empresa, "2")

            objBidingCombo.DataSource = objTransacaoCaixa

            cmbRecebimentosDisponiveis.DataSource = objBidingCombo

            cmbRecebimentosDisponiveis.DisplayMember = "Descricao"

            ' First throws when the query returns no transactions; the load handler then shows
            ' that error.
            objTransacaoSelecionada = objTransacaoCaixa.First

            ' After sbAdicionar the full list is one entry longer, so only the newest entry needs
            ' a summary. After sbCancelar both lists are already equal, so nothing is appended.
            If objRecebimentosDiversos.Count > objRecebimentosGrid.Count Then

                objRecebimentosGrid.Add(New basRecebimentosDiversosResumo(objRecebimentosDiversos.Last))

            End If

            txtTotal.Text = "0.00"

            ' Only entries marked "Ok" count. For example, entries of 10 and 5.5 marked "Ok" plus
            ' 3 marked "Cancelado" give a total of 15.5.
            For Each objRecebimento As basRecebimentosDiversos In objRecebimentosDiversos

                If objRecebimento.Status = "Ok" Then

                    txtTotal.Text = CDbl(txtTotal.Text) + objRecebimento.Valor

                End If

            Next

            If CDbl(txtTotal.Text) <= 0 Then

                txtTotal.Text = "0.00"

            End If

            objBindingGrid.DataSource = objRecebimentosGrid

            grdRecebimentos.DataSource = objBindingGrid

            grdRecebimentos.AutoResizeColumns()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbAdicionar()
        Try
            ' Both fields are required. Date and time come from the clock, and the transaction
            ' comes from the current selection.
            If txtNumeroDocumento.Text <> "" And txtValor.Text <> "" Then

                objRecebimentosDiversos.Add(New basRecebimentosDiversos With {
                                                .Data = fnConverterData(Date.Now.Date),
                                                .Empresa = Configuracao.Config.Empresa,
                                                .Hora = fnConverterHora(Date.Now),
                                                .Numeropdv = Configuracao.Config.IN_NumPdvNFCE,
                                                .Status = "Ok",
                                                .Valor = fnFormataValorMonetario(txtValor.Text, False, False),
                                                .Transacao = objTransacaoSelecionada.Descricao,
                                                .Numdocumento = txtNumeroDocumento.Text,
                                                .CodigoTransacao = objTransacaoSelecionada.Codigo
                                                })

                txtValor.Text = ""

                txtNumeroDocumento.Text = ""

                ' The reload appends the new entry's summary and recomputes the total.
                sbCarregarTela()
            Else
                MostraMsg.sbMsgOk("Preencha Todos os Campos", "", ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbCancelar()
        Try
            Dim objRecebimentoSelecionado As New basRecebimentosDiversos

            If grdRecebimentos.SelectedRows.Count > 0 Then

                ' This relies on the grid row index equalling the position in the full list. Only
                ' the status changes, and the entry stays in place, so the positions remain
                ' aligned.
                objRecebimentosDiversos.Item(grdRecebimentos.SelectedRows.Item(0).Index).Status = "Cancelado"

                ' The summaries are rebuilt from scratch so the grid shows the new status of every
                ' entry.
                objRecebimentosGrid = New List(Of basRecebimentosDiversosResumo)

                For Each objRecebimentoDiverso As basRecebimentosDiversos In objRecebimentosDiversos

                    objRecebimentosGrid.Add(New basRecebimentosDiversosResumo(objRecebimentoDiverso))

                Next

                sbCarregarTela()

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbEmitir()
        Try
            Dim objRecebimentosRetorno As New List(Of basRecebimentosDiversos)

            ' An empty result, meaning nothing was added or everything was cancelled, shows a
            ' message and leaves the form open.
            objRecebimentosRetorno = objRecebimentosDiversos.FindAll(Function(rd) rd.Status <> "Cancelado")

            If objRecebimentosRetorno.Count > 0 Then

                For Each objRecebimento As basRecebimentosDiversos In objRecebimentosRetorno
                    If objRecebimento.Status = "Ok" Then

                        ' ValorTotal and RecebimentosDiversos are added to, not replaced, so
                        ' values the caller set beforehand are kept.
                        ValorTotal += objRecebimento.Valor

                        RecebimentosDiversos.Add(objRecebimento)

                    End If
                Next

                ' Disposing ends the form and returns control to the caller, which then reads the
                ' two properties.
                Me.Dispose()
            Else
                MostraMsg.sbMsgOk("Não há recebimentos válidos adicionados.", "")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Propriedades"

    Public Property RecebimentosDiversos() As List(Of basRecebimentosDiversos)
        Get
            Return objFrmRecebimentosDiversos
        End Get
        Set(ByVal value As List(Of basRecebimentosDiversos))
            objFrmRecebimentosDiversos = value
        End Set
    End Property

    Public Property ValorTotal() As Double
        Get
            Return dblValorTotal
        End Get
        Set(ByVal value As Double)
            dblValorTotal = value
        End Set
    End Property

#End Region

End Class
