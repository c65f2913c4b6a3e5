' Business layer for billing reports: the constructor gets a SQL Server repository from a factory,
' the search methods pass their queries straight to it, a shared method opens the report screen,
' and the print method turns a list of movements into an NFC-e billing report. Instance methods
' need objRepositorio to have been set by the constructor, but the shared screen method does not.
' Most methods wrap any failure in a new Exception with a Portuguese message, while
' fnPesquisaTodosPdvs rethrows the caught exception.
Option Explicit On

Public Class negFaturamento
    Private objRepositorio As repFaturamento_SqlServer

#Region "Construtores"
    Public Sub New()
        Try
            ' The factory result is cast to the SQL Server repository, so a factory returning any
            ' other type raises an InvalidCastException, which is then wrapped as "Erro no
            ' construtor".
            objRepositorio = CType(facFaturamento.fnConstruir(), repFaturamento_SqlServer)
        Catch ex As Exception
            Throw New Exception("Erro no construtor", ex)
        End Try
    End Sub
#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Permite a chamada da tela de relatórios de faturamento
    ''' </summary>
    ''' <param name="p_intEmpresa">Codigo da Empresa</param>
    ''' <param name="p_strUsuario">Codigo do usuário logado no sistema</param>
    ''' <remarks>chamada pela classe de acesso</remarks>
    Public Shared Sub sbAbreTelaRelatorios(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objFaturamento As New frmFaturamento(p_intEmpresa, p_strUsuario)
            ' ShowDialog blocks until the user closes the screen, and the form is disposed only
            ' after that.
            objFaturamento.ShowDialog()
            objFaturamento.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao Abrir tela de relatorios", ex)
        End Try
    End Sub
#End Region

#Region "Métodos privados"
    ''' <summary>
    ''' Filtering is left entirely to the repository, which receives the company code and filter
    ''' unchanged.
    ''' </summary>
    Public Function fnPesquisaMovimentos(ByVal p_intEmpresa As Integer, ByVal p_objFiltro As basFiltro) As List(Of basMovimento)
        Try
            Return objRepositorio.fnConsultaMovimentos(p_intEmpresa, p_objFiltro)
        Catch ex As Exception
            Throw New Exception("Erro ao Pesquisar movimentos", ex)
        End Try
    End Function

    Public Function fnPesquisaTodosPdvs(ByVal p_intEmpresa As Integer) As List(Of basPdv)
        Try
            Return objRepositorio.fnConsultaTodosPdvs(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub sbImpressaoRelatorioFaturamentoNFCE(ByVal p_objFiltro As basFiltro, ByVal p_objMovimentos As List(Of basMovimento))

        Dim objDados As basRelatorioFaturamentoNFCE
        Dim objNegRelatorio As negRelatorioRelatorioFaturamentoNFCE
        Dim dblTotal As Double = 0
        Dim dblTotalDesconto As Double = 0
        Dim dblTotalAcrescimo As Double = 0
        Dim dblTotalCancelamento As Double = 0
        Dim objEmpresa As sa_cad_Empresa.basEmpresa

        Try
            ' An empty list prints nothing and raises no error, and this guard also keeps the Last
            ' calls below from failing on an empty Dados list.
            If p_objMovimentos.Count > 0 Then
                'instancia
                objNegRelatorio = New negRelatorioRelatorioFaturamentoNFCE()
                objDados = New basRelatorioFaturamentoNFCE()
                ' The company name comes from the global configuration's company, not from any
                ' parameter of this method.
                objEmpresa = New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa,
                                                           Configuracao.Config.Usuario).fnConsulta(Configuracao.Config.Empresa)

                'cabeçalho
                objDados.Cabecalho.dadosCabecario = "Empresa: " & objEmpresa.Razsocial.ToUpper &
                                                "    Operador: " & Configuracao.Config.Usuario &
                                                "    Data: " & Now.ToString("dd/MM/yyyy") &
                                                "    hora: " & Now.ToString("HH:mm:ss")

                ' Stored dates are digit strings such as yyyyMMdd, which format as yyyy-MM-dd so
                ' Date.Parse can read them before they are printed in the current culture. For
                ' hours, only the last four digits are kept: "830" pads to "000000830", becomes
                ' "0830", and the custom format 00:00 prints "08:30".
                objDados.Cabecalho.filtro01 = "Intervalo de Datas: " & Date.Parse(String.Format("{0:0000-00-00}", CLng(p_objFiltro.DataInicial))) &
                                        " a " & Date.Parse(String.Format("{0:0000-00-00}", CLng(p_objFiltro.DataFinal))) &
                                        "   Intervalo de Horas: " & String.Format("{00:00:00}", CLng(Right("000000" & p_objFiltro.HoraInicial, 4))) &
                                        " a " & String.Format("{00:00:00}", CLng(Right("000000" & p_objFiltro.HoraFinal, 4))) &
                                        "   Intervalo de Turnos: " & p_objFiltro.TurnoInicial &
                                        " a " & p_objFiltro.TurnoFinal &
                                        "   PDV: " & p_objFiltro.Pdv &
                                        "   Documento: " & p_objFiltro.Documento &
                                        "   Vendedor: " & p_objFiltro.Vendedor

                ' IIf turns the two boolean filters into SIM or NÃO for display.
                objDados.Cabecalho.filtro02 = "Numero da Nota: " & p_objFiltro.NumeroNota &
                                                    "   Apenas Cancelados: " & IIf(p_objFiltro.ApenasCancelados, "SIM", "NÃO") &
                                                    "   Apenas Ativos: " & IIf(p_objFiltro.ApenasApenasAtivos, "SIM", "NÃO") &
                                                    "   Série: " & p_objFiltro.Serie &
                                                    "   Chave da Nota: " & p_objFiltro.ChaveNota

                For Each objItem As basMovimento In p_objMovimentos
                    Dim objDadosRelatorioFaturamentoNFCE = New basDadosRelatorioFaturamentoNFCE

                    objDadosRelatorioFaturamentoNFCE.documento = CStr(objItem.Documento)
                    objDadosRelatorioFaturamentoNFCE.pdv = CStr(objItem.Pdv)
                    objDadosRelatorioFaturamentoNFCE.chaveDaNota = objItem.ChaveNota
                    ' Status is padded with spaces or cut to exactly six characters, so "ATIVO"
                    ' becomes "ATIVO " and "CANCELADO" shows as "CANCEL".
                    objDadosRelatorioFaturamentoNFCE.situacao = Left(objItem.Status & New String(" "c, 6), 6)
                    objDadosRelatorioFaturamentoNFCE.data = objItem.DataInicio
                    objDadosRelatorioFaturamentoNFCE.hora = objItem.HoraInicio
                    objDadosRelatorioFaturamentoNFCE.quantidade = CStr(objItem.QuantidadeItens)
                    objDadosRelatorioFaturamentoNFCE.acrescimo = objItem.Acrescimo
                    objDadosRelatorioFaturamentoNFCE.valorTotal = objItem.Total
                    objDadosRelatorioFaturamentoNFCE.desconto = objItem.Desconto
                    objDadosRelatorioFaturamentoNFCE.vendedor = objItem.CodigoVendedor
                    objDadosRelatorioFaturamentoNFCE.operador = objItem.Operador
                    objDadosRelatorioFaturamentoNFCE.turno = CStr(objItem.Turno)
                    objDadosRelatorioFaturamentoNFCE.NumNFCE = objItem.NumeroNota

                    ' Cancelled movements stay in every running total, and their totals are also
                    ' collected separately below.
                    dblTotal += CDbl(objItem.Total)
                    dblTotalDesconto += CDbl(objItem.Desconto)
                    dblTotalAcrescimo += CDbl(objItem.Acrescimo)

                    ' The comparison uses the full, unpadded Status, so the six-character cut
                    ' above does not affect it.
                    If objItem.Status = "CANCELADO" Then
                        dblTotalCancelamento += CDbl(objItem.Total)
                    End If

                    objDados.Dados.Add(objDadosRelatorioFaturamentoNFCE)
                Next

                ' The summary lines are written onto the last Dados row. Gross sales add the
                ' discount back onto the summed totals: a movement with Total 90 and Desconto 10
                ' gives a gross of 100.00 and a net (líquido) of 90.00. Acréscimo is reported but
                ' is not added to either figure.
                objDados.Dados.Last.totalVendaBruta = "Total Venda bruta: " & FormatNumber(dblTotal + dblTotalDesconto, 2)
                objDados.Dados.Last.totalAcrescimo = "Total acréscimo: " & FormatNumber(dblTotalAcrescimo, 2)
                objDados.Dados.Last.totalDesconto = "Total desconto: " & FormatNumber(dblTotalDesconto, 2)
                objDados.Dados.Last.totalCancelamento = "Total cancelamento: " & FormatNumber(dblTotalCancelamento, 2)
                objDados.Dados.Last.totalLiquido = "Total líquido: " & FormatNumber(dblTotal, 2)

                objNegRelatorio.sbImprimir(objDados, False)
            End If

        Catch ex As Exception
            Throw New Exception("Erro na Impressão do relatório de faturamento", ex)
        End Try
    End Sub
#End Region
End Class
