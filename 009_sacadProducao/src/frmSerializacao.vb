' A dialog for entering serial numbers for a list of peripherals: only items whose Serializa is
' "SIM" get a grid row, and rows follow list order. When editing is allowed, each finished cell
' edit is checked against the other rows, then against same-Codmat items of the loaded lot, then
' against stock through negProducaoLote. A rejected serial is blanked and reported, and blnRetorno
' with intLinhaRetorno sends the cursor back to its row. On Esc or Sair, grid values are copied
' back into the list objects, which the caller reads through Perifericos.
Imports sa_glo_Componentes

Friend Class frmSerializacao

#Region "Atributos"

    ''' <summary>
    ''' Caller's list; sbConfirmar writes serials into these same objects, and First supplies the
    ''' Codmat and Iditem used by the checks.
    ''' </summary>
    Private objPerifericos As List(Of basProducaoPeriferico)
    ''' <summary>
    ''' When False, the serial column is read-only and fnVerificaSeries is not called.
    ''' </summary>
    Private blnEditavel As Boolean
    Private objNegocio As negProducaoLote
    Private strSeries As List(Of String)
    ''' <summary>
    ''' Set when a serial is rejected and consumed by the next RowEnter.
    ''' </summary>
    Private blnRetorno As Boolean
    ''' <summary>
    ''' Row of the latest checked edit, where RowEnter returns the cursor after a rejection.
    ''' </summary>
    Private intLinhaRetorno As Integer

#End Region

#Region "Construtor"
    Public Sub New(ByVal p_objPerifericos As List(Of basProducaoPeriferico), _
                   ByVal p_objNegocio As negProducaoLote,
                   ByVal p_blnEditavel As Boolean)
        Try
            InitializeComponent()
            Me.objPerifericos = p_objPerifericos
            Me.blnEditavel = p_blnEditavel
            Me.objNegocio = p_objNegocio
            Me.blnRetorno = False
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Eventos Formulário"

    Private Sub frmSerializacao_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            ' A load failure closes the form once the error has been shown.
            Me.Close()
        End Try
    End Sub

    Private Sub grdSerie_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSerie.RowEnter
        Try
            If blnRetorno Then

                blnRetorno = False
                ' After a rejected serial, the grid moves on to another row. This pulls the cell
                ' back to the rejected row, once the row change has finished. The flag is cleared first
                ' because setting CurrentCell raises RowEnter again.
                Me.BeginInvoke(New MethodInvoker(Sub() grdSerie.CurrentCell = grdSerie(0, intLinhaRetorno)))

            End If
        Catch ex As Exception
            'Não manipular Erro
        End Try
    End Sub

    Private Sub grdSerie_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSerie.CellEndEdit
        Try
            ' Every finished edit runs the checks for its row, whatever was typed.
            sbVerifeicaSerializacao(e.RowIndex)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmSerializacao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            'Fecha tela quando pressiona o ESC
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If

            'Dispara a tecla tab quando aperta o enter
            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                Windows.Forms.SendKeys.Send("{TAB}")
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Métodos"

    Private Sub sbCarregar()
        Try
            'Carrega o titulo
            Titulo.Empresa = Configuracao.Config.Empresa

            Dim objPeriferico As basProducaoPeriferico

            ' Items not marked SIM get no row, so grid and list indexes diverge; sbConfirmar
            ' realigns them by counting.
            For Each objPeriferico In objPerifericos
                ' Trimmed and uppercased, so " sim " qualifies as "SIM".
                If objPeriferico.Serializa.Trim.ToUpper = "SIM" Then
                    Dim intLinha As Integer = grdSerie.Rows.Add()
                    grdSerie.Rows(intLinha).Cells(0).Value = objPeriferico.Serie
                    ' A Nothing Serie becomes an empty string, so the duplicate scan can call
                    ' ToString on every row.
                    If grdSerie.Rows(intLinha).Cells(0).Value Is Nothing Then
                        grdSerie.Rows(intLinha).Cells(0).Value = ""
                    End If
                End If
            Next

            If Me.blnEditavel = False Then
                grdSerie.Columns(0).ReadOnly = True
            Else
                ' Uses only the first item's Codmat; an empty list makes First throw, which the
                ' Catch turns into a load error that closes the form.
                strSeries = objNegocio.fnVerificaSeries(objPerifericos.First.Codmat)
            End If

            grdSerie.Focus()
        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try
    End Sub

    Private Sub sbConfirmar()
        Try

            ' Grid rows hold only the items with Serializa "SIM", in list order, so a separate
            ' row counter follows them.
            Dim intLinha As Integer = 0
            ' Example: Serializa values SIM, NAO, SIM map grid rows 0 and 1 to list items 0 and 2.
            For inti As Integer = 0 To objPerifericos.Count - 1

                If objPerifericos(inti).Serializa.Trim.ToUpper = "SIM" Then
                    ' A cell left as Nothing stores an empty serial instead.
                    If grdSerie.Rows(intLinha).Cells(0).Value IsNot Nothing Then
                        objPerifericos(inti).Serie = grdSerie.Rows(intLinha).Cells(0).Value.ToString
                    Else
                        objPerifericos(inti).Serie = ""
                    End If
                    intLinha += 1
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub



    Private Sub sbVerifeicaSerializacao(ByVal p_intIndex As Integer)
        Try
            Dim strSerie As String
            Dim blnContinua As Boolean = True
            ' Recorded before any check, so RowEnter can return here if a check fails.
            intLinhaRetorno = p_intIndex

            If grdSerie.Rows(p_intIndex).Cells(0).Value IsNot Nothing Then

                strSerie = grdSerie.Rows(p_intIndex).Cells(0).Value.ToString

                ' Blank or whitespace-only serials skip all three checks and are kept.
                If strSerie.Trim <> "" Then

                    'Verifica se já existe
                    For i As Integer = 0 To grdSerie.Rows.Count - 1
                        ' The edited row is skipped so a serial does not match itself; the first
                        ' duplicate found ends the scan.
                        If i <> p_intIndex Then
                            ' Like the lot check below, this trims and uppercases both sides.
                            If grdSerie.Rows(i).Cells(0).Value.ToString.Trim.ToUpper = strSerie.Trim.ToUpper Then
                                ' Clearing the cell and setting blnRetorno makes the next RowEnter
                                ' move the cursor back here.
                                grdSerie.Rows(p_intIndex).Cells(0).Value = ""
                                MostraMsg.sbMsgOk("Número de série já listado.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
                                grdSerie.Rows(p_intIndex).Selected = True
                                blnContinua = False
                                blnRetorno = True
                                Exit For
                            End If
                        End If
                    Next

                    'Verifica se em todos os lotes já existe
                    If blnContinua And objPerifericos.Count <> objNegocio.LoteCarregado.Perifericos.Count Then
                        ' Runs only when the dialog holds fewer items than the loaded lot. Among
                        ' lot items sharing the first item's Codmat, a matching serial on an
                        ' Iditem other than the first item's counts as taken. For example, "ab1"
                        ' typed here against "AB1 " on another Iditem is rejected. Items whose
                        ' Serie is Nothing never match.
                        If objNegocio.LoteCarregado.Perifericos.FindAll(Function(periferico As basProducaoPeriferico) periferico.Codmat.Trim.ToUpper = objPerifericos.First.Codmat.Trim.ToUpper) _
                                                                .FindAll(Function(Periferico As basProducaoPeriferico) Periferico.Serie IsNot Nothing AndAlso strSerie.Trim.ToUpper = Periferico.Serie.Trim.ToUpper _
                                                                                And Periferico.Iditem <> objPerifericos.First.Iditem).Count > 0 Then
                            grdSerie.Rows(p_intIndex).Cells(0).Value = ""
                            MostraMsg.sbMsgOk("Número de série já adiciondo a outro item.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
                            grdSerie.Rows(p_intIndex).Selected = True
                            blnContinua = False
                            blnRetorno = True
                        End If
                    End If

                    'Verifica se já existe em estoque
                    If blnContinua AndAlso objNegocio.fnVerificaExistenciaDaSerieMatLote(objPerifericos.First.Codmat.Trim, strSerie.Trim) Then
                        ' Reached only when both in-memory checks passed, so stock is queried just
                        ' for serials not yet rejected.
                        grdSerie.Rows(p_intIndex).Cells(0).Value = ""
                        MostraMsg.sbMsgOk("A série já existe no estoque.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
                        grdSerie.Rows(p_intIndex).Selected = True

                        blnContinua = False
                        blnRetorno = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure in the checks, including the stock lookup, surfaces as this single
            ' message through CellEndEdit.
            Throw New Exception("Erro ao verificar a serialização.")
        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' Esc and the Sair button pass through here. Grid values are always
            ' copied into the list that the Perifericos property returns.
            sbConfirmar()
            ' Close runs only after the copy succeeds; if sbConfirmar throws, the form stays open
            ' and the handler shows the error.
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Read by the caller after closing; it returns the list given to the constructor unless Set
    ''' replaced it.
    ''' </summary>
    Public Property Perifericos() As List(Of basProducaoPeriferico)
        Get
            Return Me.objPerifericos
        End Get
        Set(ByVal value As List(Of basProducaoPeriferico))
            Me.objPerifericos = value
        End Set
    End Property

#End Region

End Class
