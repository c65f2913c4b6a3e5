' A Windows Forms screen that lists products with no movement between two dates, shows them in a
' grid, and sends the same list to a printer, a PDF file or a semicolon-delimited text file. The
' constructor creates the product business object for the given company and user, and Load fills
' the title bar. Consultar queries that object and keeps the result list in a field. Print, PDF
' and TXT each rebuild a report from that list, add a company header from negEmpresa, and pass it
' to negRelatorioRelatoriosemmovimento. They refuse to run until the grid has rows, so a query
' must come first; button and key handlers show errors through MostraMsg, while worker methods
' wrap them in a new exception with a Portuguese message.
Imports System.Windows.Forms
Imports BancoDados
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_cad_Empresa


Public Class frmRelatorioProdutosSemMovimento
    ''' <summary>
    ''' Built once in the constructor with the company and user passed in, and used by every query
    ''' in sbFiltrar.
    ''' </summary>
    Dim objNegocioProduto As negProduto
    ''' <summary>
    ''' Result of the last query, replaced by each sbFiltrar call. It stays Nothing until the first
    ''' query, and the three export methods read it rather than the grid.
    ''' </summary>
    Dim objProdutoResumo As List(Of basProdutoResumoRelatorioSemMovimento)
    ''' <summary>
    ''' A fresh binding source is created on every query, so the grid never keeps a binding to an
    ''' older list.
    ''' </summary>
    Dim objBinding As BindingSource
    ''' <summary>
    ''' Report object rebuilt from scratch by each export, so rows never pile up across repeated
    ''' exports.
    ''' </summary>
    Dim objRelatorio As basRelatoriosemmovimento

    Dim objEmpresa As negEmpresa
    Dim objBasEmpresa As basEmpresa

    ''' <summary>
    ''' Recreated by each export before the report is handed to it.
    ''' </summary>
    Dim objGerar As negRelatorioRelatoriosemmovimento

    ''' <summary>
    ''' Any failure while building the designer controls or the business object propagates to
    ''' whoever opens the form.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

        Try
            ' This call is required by the designer.
            InitializeComponent()
            objNegocioProduto = New negProduto(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Runs the date-range query; errors are shown to the user along with the configured user name.
    ''' </summary>
    Private Sub btnConsultar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConsultar.Click
        Try
            sbFiltrar()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmRelatorioProdutosSemMovimento_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try

            sbCarregarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub
    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnGpdf.Click
        Try
            sbGerarPdf()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Pressing Enter in either date picker moves focus to the next tab stop, wrapping around at
    ''' the end. Any exception here is discarded, so key navigation never shows an error box.
    ''' </summary>
    Private Sub txtGeral_KeyDown(ByVal sender As Object, ByVal p_ComandosTeclado As System.Windows.Forms.KeyEventArgs) Handles dtpInicial.KeyDown, dtpFinal.KeyDown
        Try
            If p_ComandosTeclado.KeyCode = Keys.Enter Then
                Me.SelectNextControl(CType(sender, System.Windows.Forms.Control), True, True, True, True)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Escape anywhere the form receives the key closes the screen through the same path as the
    ''' Exit button.
    ''' </summary>
    Private Sub frmRelatorioProdutosSemMovimento_KeyDown(ByVal sender As Object, ByVal p_ComandosTeclado As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If p_ComandosTeclado.KeyCode = Keys.Escape Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub bntGimprimir_Click(sender As Object, e As EventArgs) Handles bntGimprimir.Click
        Try
            sbGerarImprimir()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub bntGerarTxt_Click(sender As Object, e As EventArgs) Handles bntGerarTxt.Click
        Try
            sbGerarTxt()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Slot 1 of the title shows the file version of the running assembly and slot 2 the operator.
    ''' Any failure is rethrown with a load message and shown by the Load handler.
    ''' </summary>
    Public Sub sbCarregarTela()
        Try
            Me.Titulo1.Empresa = Configuracao.Config.Empresa
            Me.Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Me.Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
        Catch ex As Exception
            Throw New System.Exception("Erro ao tentar carregar da tela ", ex)
        End Try

    End Sub

    Sub sbGerarImprimir()
        Try
            ' Checks the grid's row count rather than the list itself, so the guard only passes
            ' after a query has returned rows and bound them.
            If grdProdutosRelatorio.RowCount > 0 Then

                objGerar = New negRelatorioRelatoriosemmovimento

                objEmpresa = New negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                objRelatorio = New basRelatoriosemmovimento

                ' Copies each summary row one to one into the report's data items. Cost, sale,
                ' stock and both totals keep the values the query returned; nothing is
                ' recalculated here.
                For Each produto In objProdutoResumo
                    objRelatorio.Dados.Add(New basDadosRelatoriosemmovimento With {.Coditem2 = produto.Coditem,
                                                                                   .Dscitem2 = produto.Dscitem,
                                                                                   .DEstoque = produto.Estoque,
                                                                                   .DVenda = produto.Venda,
                                                                                   .DCusto = produto.Custo,
                                                                                   .DValorCusto = produto.ValorCusto,
                                                                                   .DValorVenda = produto.ValorVenda})
                Next

                ' Header data comes from a fresh lookup of the configured company, not from
                ' anything cached on the form.
                objBasEmpresa = objEmpresa.fnConsulta(Configuracao.Config.Empresa)

                objRelatorio.Cabecalho.strCNPJ = fnFormataCPFouCNPJ(objBasEmpresa.Cgc)
                objRelatorio.Cabecalho.strData_Hora = Date.Now
                objRelatorio.Cabecalho.strEmpresa = objBasEmpresa.Empresa
                objRelatorio.Cabecalho.strINSC = objBasEmpresa.Inscestad
                objRelatorio.Cabecalho.strUsuario = Configuracao.Config.Usuario
                ' fnConsultaLogotipo is keyed by the company name from the lookup above, and the
                ' returned file name is joined to a fixed photo folder. For example, a return of
                ' "logo.jpg" becomes C:\elroro\fotos\logo.jpg.
                Dim strCaminho As String = objEmpresa.fnConsultaLogotipo(objBasEmpresa.Empresa)


                objGerar.sbImprimir(objRelatorio, True, ("C:\elroro\fotos\" & strCaminho))
            Else
                MostraMsg.sbMsgOk("Por favor filtrar algum dado valido", "Elroro")
            End If

        Catch ex As Exception
            Throw New System.Exception("Erro ao tentar imprimir", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same report and header as printing, then asks for a target file and writes the
    ''' data to it with ';' as the field separator.
    ''' </summary>
    Sub sbGerarTxt()

        Try
            If grdProdutosRelatorio.RowCount > 0 Then

                objGerar = New negRelatorioRelatoriosemmovimento

                objEmpresa = New negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                objRelatorio = New basRelatoriosemmovimento

                For Each produto In objProdutoResumo
                    objRelatorio.Dados.Add(New basDadosRelatoriosemmovimento With {.Coditem2 = produto.Coditem,
                                                                                   .Dscitem2 = produto.Dscitem,
                                                                                   .DEstoque = produto.Estoque,
                                                                                   .DVenda = produto.Venda,
                                                                                   .DCusto = produto.Custo,
                                                                                   .DValorCusto = produto.ValorCusto,
                                                                                   .DValorVenda = produto.ValorVenda})
                Next

                objBasEmpresa = objEmpresa.fnConsulta(Configuracao.Config.Empresa)

                objRelatorio.Cabecalho.strCNPJ = fnFormataCPFouCNPJ(objBasEmpresa.Cgc)
                objRelatorio.Cabecalho.strData_Hora = Date.Now
                objRelatorio.Cabecalho.strEmpresa = objBasEmpresa.Empresa
                objRelatorio.Cabecalho.strINSC = objBasEmpresa.Inscestad
                objRelatorio.Cabecalho.strUsuario = Configuracao.Config.Usuario
                ' The logo lookup still runs here, but its result is not used, since the text
                ' output takes no image path.
                objEmpresa.fnConsultaLogotipo(objBasEmpresa.Empresa)

                objSaveFileDialog.Filter = "ArquivoTxt | *.txt"
                objSaveFileDialog.FileName = "ArquivoTxt"
                ' If the user cancels the save dialog, the method returns without a message, and
                ' the report it just built is discarded.
                If objSaveFileDialog.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If

                Dim strCaminho As String = objSaveFileDialog.FileName.Trim

                ' The path is trimmed first, so stray spaces typed around the file name never
                ' reach the writer.
                objGerar.sbGerarTXT(objRelatorio, strCaminho, ";"c)

                MostraMsg.sbMsgOk("Txt gerado com sucesso", "Elroro")
            Else
                MostraMsg.sbMsgOk("Por favor filtrar algum dado valido", "Elroro")
            End If

        Catch ex As Exception
            Throw New System.Exception("Erro ao tentar gerar txt", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same report assembly as printing, but the output goes to a PDF file chosen by the user, with
    ''' the logo path passed for the header.
    ''' </summary>
    Sub sbGerarPdf()

        Try
            If grdProdutosRelatorio.RowCount > 0 Then

                objGerar = New negRelatorioRelatoriosemmovimento

                objEmpresa = New negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                objRelatorio = New basRelatoriosemmovimento

                For Each produto In objProdutoResumo
                    objRelatorio.Dados.Add(New basDadosRelatoriosemmovimento With {.Coditem2 = produto.Coditem,
                                                                                   .Dscitem2 = produto.Dscitem,
                                                                                   .DEstoque = produto.Estoque,
                                                                                   .DVenda = produto.Venda,
                                                                                   .DCusto = produto.Custo,
                                                                                   .DValorCusto = produto.ValorCusto,
                                                                                   .DValorVenda = produto.ValorVenda})
                Next

                objBasEmpresa = objEmpresa.fnConsulta(Configuracao.Config.Empresa)

                objRelatorio.Cabecalho.strCNPJ = fnFormataCPFouCNPJ(objBasEmpresa.Cgc)
                objRelatorio.Cabecalho.strData_Hora = Date.Now
                objRelatorio.Cabecalho.strEmpresa = objBasEmpresa.Empresa
                objRelatorio.Cabecalho.strINSC = objBasEmpresa.Inscestad

                objRelatorio.Cabecalho.strUsuario = Configuracao.Config.Usuario
                Dim strCaminho As String = objEmpresa.fnConsultaLogotipo(objBasEmpresa.Empresa)

                objSaveFileDialog.Filter = "ArquivoPDF | *.pdf"
                objSaveFileDialog.FileName = "ArquivoPDF"
                ' Cancelling ends the method quietly, with no file and no message.
                If objSaveFileDialog.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If

                Dim strCaminhoarquivo As String = objSaveFileDialog.FileName.Trim

                ' The logo path is built as in printing: the fixed photo folder plus the file name
                ' found for the company.
                objGerar.sbGerarPDF(objRelatorio, strCaminhoarquivo, ("C:\elroro\fotos\" & strCaminho))

                MostraMsg.sbMsgOk("Pdf gerado com sucesso", "Elroro")
            Else
                MostraMsg.sbMsgOk("Por favor filtrar algum dado valido", "Elroro")
            End If

        Catch ex As Exception
            Throw New System.Exception("Erro ao tentar gerar pdf", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Converts both picker values with fnConverterData and queries the configured company; the
    ''' order of the two dates is passed on unchanged and not checked here.
    ''' </summary>
    Sub sbFiltrar()

        Try
            Dim strDataInicial As String = fnConverterData(dtpInicial.Value)
            Dim strDataFinal As String = fnConverterData(dtpFinal.Value)
            objProdutoResumo = objNegocioProduto.fnConsultarRelatorioProdutosSemMovimento(Configuracao.Config.Empresa, strDataInicial, strDataFinal)
            objBinding = New BindingSource()
            ' With zero results the grid is cleared and a message is shown. The count label keeps
            ' whatever the previous query left.
            If objProdutoResumo.Count = 0 Then
                grdProdutosRelatorio.DataSource = Nothing
                sa_glo_Componentes.MostraMsg.sbMsgOk("Nenhum registro encontrado", "Elroro")
            Else

                objBinding.DataSource = objProdutoResumo

                grdProdutosRelatorio.DataSource = objBinding

                ' Headers are set by column position, so these labels rely on the order of the
                ' properties in basProdutoResumoRelatorioSemMovimento. Reordering that class would
                ' put the labels on the wrong columns; columns 2 to 4 keep their generated names.
                grdProdutosRelatorio.Columns(0).HeaderText = "Codigo do item"
                grdProdutosRelatorio.Columns(1).HeaderText = "Descrição do item"

                grdProdutosRelatorio.Columns(5).HeaderText = "Valor do custo"
                grdProdutosRelatorio.Columns(6).HeaderText = "Valor da venda"


                If objProdutoResumo.Count > 0 Then
                    lblRegistros.Text = "Registros Localizados:  " & objProdutoResumo.Count
                    lblRegistros.Visible = True
                Else
                    lblRegistros.Text = "Registros Localizados:  " & objProdutoResumo.Count
                    lblRegistros.Visible = True
                End If

                If grdProdutosRelatorio.ColumnCount = 0 Then
                    MostraMsg.sbMsgOk("Nenhum registro foi encontrado", "Elroro")
                End If
            End If


        Catch ex As Exception
            Throw New System.Exception("Erro ao tentar filtrar ", ex)
        End Try
    End Sub

    Sub sbSair()
        Try

            ' Disposing the base form closes the window and releases its controls; any failure is
            ' rethrown with an exit message.
            MyBase.Dispose()
        Catch ex As Exception
            Throw New System.Exception("Erro ao tentar sair ", ex)
        End Try

    End Sub


End Class
