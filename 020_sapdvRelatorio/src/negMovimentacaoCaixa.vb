' Builds the cash-movement report. It queries per-payment-type totals for a filter, appends a net
' cash line and turns a list of movements into a printable report with blank boxes for the counted
' amounts. The constructor creates the repository once, and every query uses it.
' fnConsultaMovimentacaoCaixa returns the shape that sbRelatorioMovimentacaoCaixa prints: one
' basMovimentacaoCaixa per report row.
Imports sa_cad_Empresa
Imports sa_cad_Vendedor
Imports Configuracao
Public Class negMovimentacaoCaixa

    Private objRepositorio As IMovimentacaoCaixa

    Public Sub New()
        Try
            objRepositorio = facMovimentacaoCaixa.fnConstruir()
        Catch ex As Exception
            Throw New Exception("Erro no construtor", ex)
        End Try
    End Sub

    Public Function fnConsultaMovimentacaoCaixa(p_filtroCaixa As basFiltroCaixa) As List(Of basMovimentacaoCaixa)
        Try
            Dim lstMovDia As List(Of basMovimentacaoCaixa) = objRepositorio.fnConsultaMovimentacaoCaixa(p_filtroCaixa)

            ' The cash line is added only when the filter matched at least one movement, so an
            ' empty result stays empty. Its value comes from a separate net-cash query, not from
            ' the rows above it.
            If lstMovDia.Count > 0 Then
                lstMovDia.Add(New basMovimentacaoCaixa With {
                              .TipoTransacao = 5,
                              .Valor = objRepositorio.fnConsultaDinherioLiquido(p_filtroCaixa),
                              .Descicao = "Dinheiro"
                              })
            End If

            ' Sorting by description places the added row among the others. For example, Cartao
            ' and Pix plus Dinheiro become Cartao, Dinheiro, Pix.
            Return lstMovDia.OrderBy(Function(m) m.Descicao).ToList

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaSangria(p_filtroCaixa As basFiltroCaixa) As Double
        Try
            Return objRepositorio.fnConsultaSangria(p_filtroCaixa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub sbRelatorioMovimentacaoCaixa(p_filtro As basFiltroCaixa, p_Movimentacoes As List(Of basMovimentacaoCaixa))
        Try
            Dim objNegEmpresa As New negEmpresa(Config.Empresa, Config.Usuario)

            objNegEmpresa.fnConsulta(Config.Empresa)

            Dim objRelCaixa As New basRelatorioDeCaixa

            objRelCaixa.Cabecalho.cabEmpresa = "Empresa: " & p_filtro.EmpresaInicial

            ' An empty final value leaves the header showing only the initial company. The PDV and
            ' shift lines follow the same rule.
            If p_filtro.EmpresaFinal <> "" Then objRelCaixa.Cabecalho.cabEmpresa &= " A " & p_filtro.EmpresaFinal

            ' Filter dates must be eight-digit year-month-day strings, because ParseExact with the
            ' invariant culture throws FormatException otherwise. The header shows them as
            ' day/month/year.
            objRelCaixa.Cabecalho.cabPeriodo = String.Format("Período: {0} A {1} ",
                                                          Date.ParseExact(p_filtro.DataInicial, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture).ToString("dd/MM/yyyy"),
                                                          Date.ParseExact(p_filtro.DataFinal, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture).ToString("dd/MM/yyyy"))

            objRelCaixa.Cabecalho.cabPDV = "PDV: " & p_filtro.PdvInicial

            If p_filtro.PdvFinal <> "" Then objRelCaixa.Cabecalho.cabPDV &= " A " & p_filtro.PdvFinal

            objRelCaixa.Cabecalho.cabTurno = "Turno: " & p_filtro.TurnoInicial

            If p_filtro.TurnoFinal <> "" Then objRelCaixa.Cabecalho.cabTurno &= " A " & p_filtro.TurnoFinal

            objRelCaixa.Cabecalho.cabData = "Data: " & Now.ToString("dd/MM/yyyy")
            objRelCaixa.Cabecalho.cabHora = "Hora:   " & Now.ToString("HH:mm:ss")

            For Each item In p_Movimentacoes

                ' preenchendo os dados
                Dim dadosRelatorioDeCaixa As New basDadosRelatorioDeCaixa

                dadosRelatorioDeCaixa.formaDePagamento = item.Descicao
                dadosRelatorioDeCaixa.valorDoSistema = FormatNumber(item.Valor, 2)
                ' Blank digit boxes are printed beside the system value for the counted amount.
                dadosRelatorioDeCaixa.valorFisico = "|___|___|___| . |___|___|___| , |___|___|"
                objRelCaixa.Dados.Add(dadosRelatorioDeCaixa)

            Next

            ' Totals are read from the last movement and written onto the last report row. Because
            ' Last throws InvalidOperationException on an empty list, p_Movimentacoes must not be
            ' empty.
            objRelCaixa.Dados.Last.valorLiquido = FormatNumber(p_Movimentacoes.Last().TotalLiquido, 2)
            objRelCaixa.Dados.Last.valorFisicoTotalLiquido = "|___|___|___| . |___|___|___| , |___|___|"

            objRelCaixa.Dados.Last.valorAtransportar = FormatNumber(p_Movimentacoes.Last().TotalATransportar, 2)
            objRelCaixa.Dados.Last.valorFisicoAtransportar = "|___|___|___| . |___|___|___| , |___|___|"

            objRelCaixa.Dados.Last.outrosTotalizadores = objRepositorio.fnConsultaOutrosTotalizadores(p_filtro)

            Dim n As New negRelatorioRelatorioDeCaixa

            n.sbImprimir(objRelCaixa, False)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shows the movement form modally and disposes it after it closes. Failures are wrapped with
    ''' the original error kept as InnerException.
    ''' </summary>
    Public Shared Sub sbAbreTelaMovimentacaoCaixa(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim frmRel As New frmMovimentacaoCaixas(p_intEmpresa, p_strUsuario)

            frmRel.ShowDialog()
            frmRel.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao Abrir tela de relatorios", ex)
        End Try

    End Sub

End Class
