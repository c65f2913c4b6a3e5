' Windows Forms screen that lists and edits the agenda entries of the one client passed to the
' constructor. Two binding sources work together: objBindingTela feeds the grid a list filtered to
' that client and ordered by date, while objBinding ties the edit controls to the single record in
' objAgenda. Clicking or pressing Enter on a row copies a clone of it into the editor. Saving or
' deleting goes through negAgenda and then reloads the grid, which also swaps the editor back to a
' blank record preset with the client's company and code. Buttons and keyboard shortcuts call the
' same private routines, and most event handlers show their errors through sbMsgErro.
Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Public Class frmAgenda

    ''' <summary>
    ''' Headers matched to grid columns by position; intLarguraColunas must have at least as many
    ''' entries as this array, since both are read with the same index.
    ''' </summary>
    Private strColunas() As String = {"Data Hora", "Responsável", "Agenda", "Solucionada", "Data Solução"}
    Private intLarguraColunas() As Integer = {150, 110, 100, 100, 100}

    ''' <summary>
    ''' Record shown in the edit controls; it is always a new blank object or a clone, so typing
    ''' never changes the grid's list before a save.
    ''' </summary>
    Private objAgenda As basAgendaTela
    Private objBinding As BindingSource
    Private objListaAgenda As List(Of basAgendaTela)
    Private objBindingTela As BindingSource
    Private objCliente As basCliente

    Private objNegAgenda As negAgenda
    Private objNegCliente As negCliente

    ''' <summary>
    ''' Only stores the client and builds the business objects with the given company and user;
    ''' nothing is queried until the form loads.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_objCliente As basCliente)

        Try

            ' This call is required by the designer.
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            objBinding = New BindingSource
            objBindingTela = New BindingSource
            objListaAgenda = New List(Of basAgendaTela)

            objCliente = p_objCliente

            objNegAgenda = New negAgenda(p_intEmpresa, p_strUsuario)
            objNegCliente = New negCliente(p_intEmpresa, p_strUsuario)

        Catch ex As Exception
            Throw
        End Try

    End Sub

#Region "Métodos Private"

    Private Sub sbCarregarTela()

        Try

            Titulo1.Empresa = Configuracao.Config.IN_CodEmpresa
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)

            ' Runs before the bindings below so objBinding already holds a basAgendaTela whose
            ' properties the controls bind to.
            sbCarregarGrid()

            ' Binding the checkbox raises CheckedChanged, which enables or disables the solution
            ' date picker to match.
            chOcorrenciaSol.DataBindings.Add("Checked", objBinding, "Op_sol_bln")
            ' Filling this box raises TextChanged, which writes the client's name into txtCliente.
            txtCodCliente.DataBindings.Add("Text", objBinding, "Codcliente")
            txtAgenda.DataBindings.Add("Text", objBinding, "Agenda")
            txtResponsavel.DataBindings.Add("Text", objBinding, "Nomeresp")
            dtData.DataBindings.Add("Value", objBinding, "Dtage")
            dtHora.DataBindings.Add("Value", objBinding, "Hrage")
            dtDataSolucao.DataBindings.Add("Value", objBinding, "Dtsol")

            ' False refreshes the bound values only, not the property list.
            objBindingTela.ResetBindings(False)
            objBinding.ResetBindings(False)

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try

    End Sub

    Private Sub sbCarregarGrid()

        Try

            'cria um novo objeto
            objAgenda = New basAgendaTela

            ' Binds a fresh blank record first, so after a save or delete the editor is cleared.
            objBinding.DataSource = objAgenda

            ' Loads every agenda entry, keeps those whose Codcliente equals this client's, sorts
            ' by Dtage and wraps each in a new basAgendaTela for display.
            objListaAgenda = (From agenda In objNegAgenda.fnConsultaTodos _
                              Where agenda.Codcliente = objCliente.Codcliente _
                              Order By agenda.Dtage _
                              Select New basAgendaTela(agenda)).ToList

            objBindingTela.DataSource = objListaAgenda
            grdAgenda.DataSource = objBindingTela

            ' Columns come from the bound type; if there are seven, columns 0 to 4 get the headers
            ' and widths above and columns 5 and 6 are hidden.
            For intIndice = 0 To grdAgenda.Columns.Count - 1

                If intIndice < strColunas.Length Then

                    grdAgenda.Columns(intIndice).HeaderText = strColunas(intIndice)
                    grdAgenda.Columns(intIndice).Width = intLarguraColunas(intIndice)

                Else

                    grdAgenda.Columns(intIndice).Visible = False

                End If

            Next

            ' Presets the blank record so that a new entry saved from it belongs to this client.
            objAgenda.Empresa = objCliente.Empresa
            objAgenda.Codcliente = objCliente.Codcliente

            objBindingTela.EndEdit()
            objBinding.EndEdit()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar grid.", ex)
        End Try

    End Sub

    Private Sub sbSelecionar()

        Try

            If grdAgenda.CurrentRow Is Nothing = False AndAlso _
            objListaAgenda.Count > 0 Then

                ' Uses the grid row index as the list position, which holds while the grid keeps
                ' the list's order; the clone keeps edits off the listed item until saved.
                objAgenda = objListaAgenda(grdAgenda.CurrentRow.Index).Clone()

                objBinding.DataSource = objAgenda

                objAgenda.Empresa = objCliente.Empresa
                objAgenda.Codcliente = objCliente.Codcliente

                objBinding.ResetBindings(False)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao selecionar.", ex)
        End Try

    End Sub

    Private Sub sbSalvar()

        Try

            ' Pushes pending control values into objAgenda before they are checked.
            objBinding.EndEdit()
            objAgenda.Op_sol_Bln = objAgenda.Op_sol_Bln
            ' Date and time are read straight from the pickers.
            objAgenda.Hrage = dtHora.Value
            objAgenda.Dtage = dtData.Value

            ' Both responsible and agenda text must be non-blank after trimming; otherwise a
            ' warning is shown and nothing is saved.
            If objAgenda.Nomeresp.Trim <> "" AndAlso _
            objAgenda.Agenda.Trim <> "" Then

                objNegAgenda.sbPersistir(New basAgenda(objAgenda))

                sbMsgOk("Salvo com sucesso!", "Cliente - Agenda", ImagemMsg.Sucesso)

                ' Reloads the list so the saved entry appears and the editor returns to a blank
                ' record.
                sbCarregarGrid()

            Else

                sbMsgOk("Há campos em branco.", "Cliente - Agenda", ImagemMsg.Alerta)


            End If

        Catch ex As Exception
            Throw New Exception("Erro ao salvar.", ex)
        End Try

    End Sub

    Private Sub sbExcluir()

        Try

            ' Deletion needs the editor record to match a listed entry on company, client, date,
            ' time, trimmed agenda and trimmed responsible; a blank record or one with any of
            ' these edited counts as not selected.
            If grdAgenda.RowCount > 0 AndAlso _
                objListaAgenda.Find(Function(Item) Item.Empresa = objAgenda.Empresa AndAlso _
                                                    Item.Codcliente = objAgenda.Codcliente AndAlso _
                                                    Item.Dtage = objAgenda.Dtage AndAlso _
                                                    Item.Hrage = objAgenda.Hrage AndAlso _
                                                    Item.Agenda.Trim = objAgenda.Agenda.Trim AndAlso _
                                                    Item.Nomeresp.Trim = objAgenda.Nomeresp.Trim) IsNot Nothing Then

                ' Deletes only if the user answers Yes.
                If sbMsgSimNao("Realmente deseja excluir o agendamento selecionado?", "Cliente - Agenda", ImagemMsg.Alerta, 0) = vbYes Then

                    objBindingTela.EndEdit()
                    objNegAgenda.sbExcluir(New basAgenda(objAgenda))
                    sbCarregarGrid()

                End If

            Else

                sbMsgOk("Agenda não selecionada.", "Cliente - Agenda", ImagemMsg.Alerta)

            End If


        Catch ex As Exception
            Throw New Exception("Erro ao excluir.", ex)
        End Try

    End Sub

#End Region

#Region "Métodos Private - KeyDown"

    Private Sub sbAtualizarNomeCliente()

        Try

            ' Name comes from the client object given to the constructor, not from the code shown
            ' in txtCodCliente.
            txtCliente.Text = objCliente.Nomefant

        Catch ex As Exception
            Throw New Exception("Erro ao carregar o nome do cliente.", ex)
        End Try

    End Sub

    Private Sub sbSair()

        Try

            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try

    End Sub

#End Region

#Region "Form"

    Private Sub frmAgenda_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try

            ' Ctrl+A saves, Esc with no modifier closes, Ctrl+E deletes.
            If (e.KeyCode = Keys.A AndAlso e.Modifiers = Keys.Control) Then

                sbSalvar()

            ElseIf e.KeyCode = Keys.Escape AndAlso e.Modifiers = 0 Then

                sbSair()

            ElseIf (e.KeyCode = Keys.E AndAlso e.Modifiers = Keys.Control) Then

                sbExcluir()

            End If

        Catch Ex As Exception
            sbMsgErro(Ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    Private Sub frmAgenda_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            sbCarregarTela()

        Catch Ex As Exception
            sbMsgErro(Ex, Configuracao.Config.Usuario)
        End Try

    End Sub

#End Region

#Region "grdAgenda_CellClick"

    Private Sub grdAgenda_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdAgenda.CellClick

        Try

            sbSelecionar()

        Catch Ex As Exception
            sbMsgErro(Ex, Configuracao.Config.Usuario)
        End Try

    End Sub

#End Region

#Region "btnExcluir_Click"

    Private Sub btnExcluir_Click(sender As Object, e As EventArgs) Handles btnExcluir.Click

        Try

            sbExcluir()

        Catch Ex As Exception
            sbMsgErro(Ex, Configuracao.Config.Usuario)
        End Try

    End Sub

#End Region

#Region "btnSalvar_Click"

    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click

        Try

            sbSalvar()

        Catch Ex As Exception
            sbMsgErro(Ex, Configuracao.Config.Usuario)
        End Try

    End Sub

#End Region

#Region "chOcurrenciaSol_CheckedChanged"

    Private Sub chOcurrenciaSel_CheckedChanged(sender As Object, e As EventArgs) Handles chOcorrenciaSol.CheckedChanged

        Try

            ' The solution date can only be edited while the entry is marked solved.
            dtDataSolucao.Enabled = chOcorrenciaSol.Checked

        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "grdAgenda_KeyDown"

    Private Sub grdAgenda_KeyDown(sender As Object, e As KeyEventArgs) Handles grdAgenda.KeyDown

        Try

            If e.KeyCode = Keys.Enter AndAlso e.Modifiers = 0 Then

                sbSelecionar()

            ElseIf (e.Modifiers = Keys.Control) AndAlso (e.KeyCode = Keys.S OrElse e.KeyCode = Keys.I) Then

                sbSalvar()

            ElseIf (e.KeyCode = Keys.Escape AndAlso e.Modifiers = 0) Then

                sbSair()

            End If

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

#End Region

#Region "txtBloqueiaSpecialCharacters"

    Private Sub txtBloqueiaSpecialCharacters(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtResponsavel.KeyPress

        Try

            ' Drops any key that is not a letter, digit, control key such as Backspace, or
            ' separator such as space; typing a hyphen, for example, is ignored.
            If (Not (Char.IsLetter(e.KeyChar)) And _
               Not (Char.IsNumber(e.KeyChar)) And _
               Not (Char.IsControl(e.KeyChar)) And _
               Not (Char.IsSeparator(e.KeyChar))) Then

                e.Handled = True

            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "txtCodCliente_TextChanged"

    Private Sub txtCodCliente_TextChanged(sender As Object, e As EventArgs) Handles txtCodCliente.TextChanged

        Try

            ' Fires whenever the binding refreshes the client code, keeping the name box filled.
            sbAtualizarNomeCliente()

        Catch Ex As Exception
            sbMsgErro(Ex, Configuracao.Config.Usuario)
        End Try

    End Sub
#End Region

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click

        Try

            sbSair()

        Catch Ex As Exception
            sbMsgErro(Ex, Configuracao.Config.Usuario)
        End Try

    End Sub


End Class
