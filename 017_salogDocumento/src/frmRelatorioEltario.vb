''' <summary>
''' Collects report filters (company codes, group codes, a date range, and checkboxes for cancelled
''' rows and formatting), queries document rows through objNegDocumento, and turns them into the
''' header and detail lines of objRelatorioEltario. The print and view buttons both run
''' sbPrepararImpressao first and hand the filled report object to objNegRelatorioEltario only when
''' it returns True, so preparation must always come before printing. Every sb* routine wraps its
''' failure in a new exception with a Portuguese message, and each event handler catches it and
''' shows it with sbMsgErro. Right arrow in the code boxes opens multi-selection screens, and Escape
''' or the exit button closes the form.
''' </summary>
Public Class frmRelatorioEltario

    ''' <summary>
    ''' Reused across runs; each preparation overwrites its Cabecalho and Dados before it is
    ''' printed.
    ''' </summary>
    Private objRelatorioEltario As basRelatorioELTARIO
    ''' <summary>
    ''' Holds the raw query result first, then is replaced by the filtered and reordered list the
    ''' report is built from.
    ''' </summary>
    Private objListaSELLOUT_R As List(Of basSELLOUT_R)
    Private strGrupos As String = ""
    Private strEmpresas As String = ""
    Private strDataInicial As String = ""
    Private strDataFinal As String = ""
    ''' <summary>
    ''' Copied from chkCancelados at every preparation; it decides whether "C" rows are kept.
    ''' </summary>
    Private blnExibeCancelado As Boolean

    Private objNegDocumento As negDocumento
    Private objNegRelatorioEltario As negRelatorioRelatorioELTARIO
    Private objNegEmpresa As sa_cad_Empresa.negEmpresa

    ''' <summary>
    ''' The company and user passed in are given to the document and company business objects; the
    ''' report business object and report data object take no arguments.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        ' Esta chamada é exigida pelo designer.
        InitializeComponent()
        ' Adicione qualquer inicialização após a chamada InitializeComponent().
        objNegDocumento = New negDocumento(p_intEmpresa, p_strUsuario)
        objNegRelatorioEltario = New negRelatorioRelatorioELTARIO
        objNegEmpresa = New sa_cad_Empresa.negEmpresa(p_intEmpresa, p_strUsuario)
        objRelatorioEltario = New basRelatorioELTARIO
    End Sub
    ''' <summary>
    ''' Fills the title bar with the executing assembly's file version and the configured operator,
    ''' defaults the company box to the configured company, and turns formatting on.
    ''' </summary>
    Private Sub sbCarregarTela()
        Try
            Titulo1.Empresa = Configuracao.Config.Empresa
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)

            txtEmpresas.Text = CStr(Configuracao.Config.Empresa)
            chFormatacao.Checked = True
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when at least one row survives the filters; on a bad date range or an
    ''' empty result it shows a message and returns the default False, so the callers print nothing.
    ''' </summary>
    Private Function sbPrepararImpressao() As Boolean
        Try

            Dim lista_DEV_CAN As List(Of basSELLOUT_R)
            Dim listaB As List(Of basSELLOUT_R)
            Dim listaT As List(Of basSELLOUT_R)
            Dim listaV As List(Of basSELLOUT_R)
            Dim liastaC As List(Of basSELLOUT_R)

            If chkCancelados.Checked = True Then
                blnExibeCancelado = True
            Else
                blnExibeCancelado = False
            End If

            ' Both dates go through fnConverterData and CInt and are compared as integers, so
            ' equal start and end dates are accepted.
            If CInt(sa_glo_FuncoesGlobais.Globais.fnConverterData(dtDataFinal.Value)) >= CInt(sa_glo_FuncoesGlobais.Globais.fnConverterData(dtDataInicial.Value)) Then
                strGrupos = txtGrupos.Text
                strEmpresas = txtEmpresas.Text
                strDataInicial = sa_glo_FuncoesGlobais.Globais.fnConverterData(dtDataInicial.Value)
                strDataFinal = sa_glo_FuncoesGlobais.Globais.fnConverterData(dtDataFinal.Value)
                ' Spaces are stripped only from the group list (e.g. "01, 05" becomes "01,05");
                ' the company list is passed as typed.
                objListaSELLOUT_R = objNegDocumento.fnConsultaELTARIO(strEmpresas, strGrupos.Trim.Replace(" ", ""), strDataInicial, strDataFinal)

                'Requisito #2936
                listaV = objListaSELLOUT_R.FindAll(Function(Item As basSELLOUT_R) Item.TipoTransacao = "V")
                ' Each FindAll keeps the query's order within its type. Rows whose TipoTransacao
                ' is not V, T, B or DV (or C when the checkbox is on) are dropped from the report.
                listaT = objListaSELLOUT_R.FindAll(Function(Item As basSELLOUT_R) Item.TipoTransacao = "T")
                listaB = objListaSELLOUT_R.FindAll(Function(Item As basSELLOUT_R) Item.TipoTransacao = "B")
                lista_DEV_CAN = objListaSELLOUT_R.FindAll(Function(Item As basSELLOUT_R) Item.TipoTransacao = "DV") 'cancelados

                ' liastaC is filled only here and added only under the same condition, so it is
                ' never read while unset.
                If blnExibeCancelado = True Then
                    liastaC = objListaSELLOUT_R.FindAll(Function(Item As basSELLOUT_R) Item.TipoTransacao = "C") 'cancelados se o filtro estiver marcado
                End If

                ' The new list sets the report's row order by group: all V rows, then T, B, DV,
                ' and finally C.
                objListaSELLOUT_R = New System.Collections.Generic.List(Of basSELLOUT_R)
                objListaSELLOUT_R.AddRange(listaV)
                objListaSELLOUT_R.AddRange(listaT)
                objListaSELLOUT_R.AddRange(listaB)
                objListaSELLOUT_R.AddRange(lista_DEV_CAN)
                If blnExibeCancelado = True Then
                    objListaSELLOUT_R.AddRange(liastaC)
                End If

                ' The header is built only when there is data, because txtLoja reads First of the
                ' list. That first row is the first V row if any exist, otherwise the first row of
                ' the next non-empty group.
                If objListaSELLOUT_R.Count > 0 Then
                    sbPrepararImpressao = True

                    ' A list containing a comma is shown as is. A single code such as "12" is
                    ' converted with CInt and looked up, so the header shows "12 - " followed by
                    ' that company's Razsocial.
                    objRelatorioEltario.Cabecalho = New basCabecalhoRelatorioELTARIO With {.txtEmpresa = If(strEmpresas.Contains(","), strEmpresas, strEmpresas + " - " + objNegEmpresa.fnConsulta(CInt(strEmpresas)).Razsocial),
                                                                                         .txtGrupos = "",
                                                                                         .txtPeriodo = sa_glo_FuncoesGlobais.Globais.fnConverterData(strDataInicial) + " à " + sa_glo_FuncoesGlobais.Globais.fnConverterData(strDataFinal),
                                                                                         .txtLoja = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(objListaSELLOUT_R.First.CodigoLoja),
                                                                                         .txtDataEmissao = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Date.Today),
                                                                                         .txtHora = sa_glo_FuncoesGlobais.Globais.fnFormatarHora(DateTime.Now),
                                                                                         .Formatacao = chFormatacao.Checked}

                    ' If evaluates only the branch the checkbox selects, so the division runs
                    ' only with formatting on. With formatting on, Quantidade "1500"
                    ' becomes 1.5 (divided by 1000) and ValLiqTotal "12345" becomes 123.45
                    ' (divided by 100).
                    objRelatorioEltario.Dados = (From Item In objListaSELLOUT_R
                                                Select New basDadosRelatorioELTARIO With {
                                           .txtCodBarra = Item.NumCodBarra,
                                           .txtDataTransacao = sa_glo_FuncoesGlobais.Globais.fnConverterData(Item.DataTransacao),
                                           .txtDescricaoCliente = Item.DescCliente,
                                           .txtQuantidade = If(chFormatacao.Checked, sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(Item.Quantidade / 1000, False, False), Item.Quantidade),
                                           .txtValorLiquidoTotal = If(chFormatacao.Checked, sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(Item.ValLiqTotal / 100, False, False), Item.ValLiqTotal),
                                           .txtCPFCNPJ = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(Item.IdentificadorCliente),
                                           .txtSifrao = IIf(Item.ValLiqTotal <> "", "R$", ""),
                                           .txtTransacao = Item.TipoTransacao,
                                           .txtFabricante = Item.CodigoFabricante
                                       }
                                            ).ToList()
                Else
                    ' No rows after filtering: only a message is shown, and the function returns
                    ' False.
                    sa_glo_Componentes.MostraMsg.sbMsgOk("Não há dados de acordo com os filtros selecionados.", "Relatório ELTARIO", sa_glo_Componentes.ImagemMsg.Erro)
                End If
            Else
                ' Focus goes back to the start date so the user can correct the range.
                sa_glo_Componentes.MostraMsg.sbMsgOk("A data final não pode ser menor que a inicial.", "Relatório ELTARIO", sa_glo_Componentes.ImagemMsg.Erro)
                dtDataInicial.Focus()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao preparar Impressão.", ex)
        End Try
    End Function
    ''' <summary>
    ''' Sends the prepared report with False as the second argument, the only difference from
    ''' sbVisualizar.
    ''' </summary>
    Private Sub sbImprimir()
        Try
            If sbPrepararImpressao() Then
                objNegRelatorioEltario.sbImprimir(objRelatorioEltario, False)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Imprimir.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same preparation as sbImprimir, but passes True to objNegRelatorioEltario.sbImprimir.
    ''' </summary>
    Private Sub sbVisualizar()
        Try
            If sbPrepararImpressao() Then
                objNegRelatorioEltario.sbImprimir(objRelatorioEltario, True)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao visualizar.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Joins the selected group codes with ", " into txtGrupos. If nothing is selected or the
    ''' screen returns Nothing, strGrupos is cleared but the text box keeps its old value, and
    ''' sbPrepararImpressao rereads the box anyway.
    ''' </summary>
    Private Sub sbCapturarGrupos()
        Dim objListagem As List(Of sa_cad_Grupo.basGrupo)
        Try
            objListagem = sa_cad_Grupo.NegGrupo.fnAbreTelaCapturaMultipla(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            strGrupos = ""
            If Not objListagem Is Nothing AndAlso objListagem.Count > 0 Then
                For i As Integer = 0 To objListagem.Count - 1
                    strGrupos += objListagem.Item(i).Codigo.Trim & ", "
                Next
                ' Removes the trailing ", " left by the loop: codes "01" and "05" build "01, 05,
                ' ", which becomes "01, 05".
                strGrupos = strGrupos.Substring(0, strGrupos.Length - 2)
                txtGrupos.Text = strGrupos
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar Grupos.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same joining as sbCapturarGrupos, using each selected company's Empresa value. strEmpresas
    ''' is cleared before the Try, so it is empty even if the capture screen fails.
    ''' </summary>
    Private Sub sbCapturarEmpresas()
        Dim objListagem As List(Of sa_cad_Empresa.basEmpresa)
        strEmpresas = ""
        Try
            objListagem = sa_cad_Empresa.negEmpresa.sbChamaTelaCapturaMultipla(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            If Not objListagem Is Nothing AndAlso objListagem.Count > 0 Then
                For i As Integer = 0 To objListagem.Count - 1
                    strEmpresas += objListagem.Item(i).Empresa & ", "
                Next
                ' The count check above guarantees at least the ", " of one item, so Length - 2 is
                ' never negative.
                strEmpresas = strEmpresas.Substring(0, strEmpresas.Length - 2)
                txtEmpresas.Text = strEmpresas
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar Empresas.", ex)
        End Try
    End Sub
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair.", ex)
        End Try
    End Sub

    Private Sub frmRelatorioEltario_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            sbImprimir()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub btnVisualizar_Click(sender As Object, e As EventArgs) Handles btnVisualizar.Click
        Try
            sbVisualizar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub
    ''' <summary>
    ''' Right arrow with no modifier opens the group selection, whose result replaces the box's
    ''' text.
    ''' </summary>
    Private Sub txtGrupos_KeyDown(sender As Object, e As KeyEventArgs) Handles txtGrupos.KeyDown
        Try
            If ((e.KeyCode = Keys.Right) AndAlso (e.Modifiers = 0)) Then
                sbCapturarGrupos()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub txtEmpresa_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEmpresas.KeyDown
        Try
            If ((e.KeyCode = Keys.Right) AndAlso (e.Modifiers = 0)) Then
                sbCapturarEmpresas()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Escape with no modifier closes the form through sbSair.
    ''' </summary>
    Private Sub frmRelatorioEltario_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape AndAlso e.Modifiers = 0 Then
                sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Shared by both code boxes so they accept only digits, commas and control keys such as
    ''' Backspace. The spaces that the capture screens insert cannot be typed by hand.
    ''' </summary>
    Private Sub txtGeral_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEmpresas.KeyPress, txtGrupos.KeyPress
        Try
            Dim strValor As TextBox = sender

            ' The first condition rejects a comma in an empty box; the second rejects anything
            ' that is not a digit, comma or control character. In both cases KeyChar is cleared.
            If (strValor.TextLength = 0 AndAlso e.KeyChar.Equals(","c)) OrElse
                (Not Char.IsNumber(e.KeyChar) And Not e.KeyChar.Equals(","c) And Not Char.IsControl(e.KeyChar)) Then
                e.KeyChar = ""
            ElseIf strValor.TextLength > 0 AndAlso strValor.Text.Last.Equals(","c) Then
                If e.KeyChar.Equals(strValor.Text.Last) Then
                    e.KeyChar = ""
                End If
            End If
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
End Class
