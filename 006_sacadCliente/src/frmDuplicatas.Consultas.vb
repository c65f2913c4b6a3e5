''' <summary>
''' The queries of the receivables screen: the client's receivables (TBDUP, TPDUP 1; a supplier's payables, TPDUP 2) in the chosen due-date or
''' payment-date range and situations, as fnValidaDados leaves them in the DUP_* fields.
''' </summary>
Partial Class frmDuplicatas

    ''' <summary>Set when the screen lists a supplier's payables (TPDUP 2) instead of a client's receivables.</summary>
    Private objFornecedor As sa_cad_fornecedor.basTBFORExtendido

    ''' <summary>
    ''' The same screen for a supplier, as the supplier register opens it: its code and company stand in the
    ''' client record the queries read.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objFornecedor As sa_cad_fornecedor.basTBFORExtendido)
        Try
            InitializeComponent()
            objFornecedor = p_objFornecedor
            objCliente = New basCliente With {.Empresa = p_objFornecedor.Empresa, .Codcliente = p_objFornecedor.Codforn, .Razsocial = p_objFornecedor.Razsocial}
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shows the count and the totals of the selected receivables.
    ''' </summary>
    Public Sub sbSimulacao()
        Try
            If Not fnValidaDados() Then Exit Sub
            Dim tblDuplicatas As DataTable = fnConsultaDuplicatas()
            Dim dblValor As Double = 0
            Dim dblTotal As Double = 0
            For Each drwDuplicata As DataRow In tblDuplicatas.Rows
                dblValor += sa_glo_FuncoesGlobais.Globais.fnToDbl(drwDuplicata("VALDUP").ToString)
                dblTotal += sa_glo_FuncoesGlobais.Globais.fnToDbl(drwDuplicata("VALTOTAL").ToString)
            Next
            MostraMsg.sbMsgOk("Duplicatas: " & tblDuplicatas.Rows.Count & vbCrLf &
                              "Valor: " & dblValor.ToString("N2") & vbCrLf &
                              "Valor total: " & dblTotal.ToString("N2"), "Simulação", ImagemMsg.Informacao)
        Catch ex As Exception
            Throw New Exception("Erro na simulação.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the selected receivables.
    ''' </summary>
    Public Sub sbConsulta()
        Try
            If Not fnValidaDados() Then Exit Sub
            Using frmLista As New Form With {.Text = "Duplicatas - " & objCliente.Codcliente & " - " & objCliente.Razsocial.Trim,
                                             .Size = New Size(800, 400), .StartPosition = FormStartPosition.CenterParent}
                frmLista.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                                                            .DataSource = fnConsultaDuplicatas()})
                frmLista.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Throw New Exception("Erro na consulta.", ex)
        End Try
    End Sub

    Private Function fnConsultaDuplicatas() As DataTable
        Dim dicParametros As New Dictionary(Of String, Object)
        Dim strComando As String = "Select NUMDUP, SITDUP, DTEMISS, DTVENCTO, DTPGTO, VALDUP, VALTOTAL From TBDUP" &
                                   " Where EMPRESA = @EMPRESA And CODIGO = @CODIGO And TPDUP = @TPDUP"
        dicParametros.Add("@EMPRESA", objCliente.Empresa)
        dicParametros.Add("@CODIGO", DUP_Codigo.ToString)
        dicParametros.Add("@TPDUP", If(objFornecedor Is Nothing AndAlso DUP_PagRec = "R", 1, 2))
        If DUP_DtVencI <> "" Then
            strComando &= " And DTVENCTO Between @INICIAL And @FINAL"
            dicParametros.Add("@INICIAL", DUP_DtVencI)
            dicParametros.Add("@FINAL", DUP_DtVencF)
        Else
            strComando &= " And DTPGTO Between @INICIAL And @FINAL"
            dicParametros.Add("@INICIAL", DUP_DtPagtI)
            dicParametros.Add("@FINAL", DUP_DtPagtF)
        End If
        Dim strSituacoes As String = ""
        For intIndice As Integer = 1 To DUP_VetStatusQtd
            strSituacoes &= ",@SIT" & intIndice
            dicParametros.Add("@SIT" & intIndice, DUP_VetStatus(intIndice).ToString)
        Next
        strComando &= " And SITDUP In (" & strSituacoes.Substring(1) & ") Order By DTVENCTO, NUMDUP"
        Try
            Return New BancoDados.Dados().fnExecutaComando(strComando, dicParametros).Tables(0)
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            Return New DataTable
        End Try
    End Function

End Class
