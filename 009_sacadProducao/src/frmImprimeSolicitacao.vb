' Shows the operator a grid of peripheral items to request, merged by material code, lets them
' edit the quantity to request, and prints the rows as a peripheral request report. The
' constructor stores the peripheral list, and Load then fills the title bar and builds the grid
' from it, so the list must be set before the form loads. Editing a cell re-checks the quantities,
' and the print button reads the grid back cell by cell and adds company header data. The event
' handlers show errors to the user instead of passing them on, and a failed load also closes the
' form.
Imports System.Windows.Forms
Imports sa_glo_Componentes.MostraMsg
Imports sa_cad_Empresa
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao

Friend Class frmImprimeSolicitacao

#Region "Constructor"
    Public Sub New(ByVal p_objPerifericos As List(Of sa_cad_Producao.basProducaoPeriferico))

        Try

            InitializeComponent()
            ' Kept for sbMontaGrid, which runs on Load; the grid stays empty until then.
            oblPerifericos = p_objPerifericos

        Catch pEx As Exception
            Throw
        End Try

    End Sub
#End Region

#Region "Form Events"

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdItens_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles grdItens.CellEndEdit
        Try
            sbValidaQuantidades()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnImpremir_Click(sender As Object, e As EventArgs) Handles btnImpremir.Click
        Try
            sbImprimir()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmImprimeSolicitacao_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try
            sbCarregaTela()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
            ' The form closes when loading fails, so the operator never works with a partly built
            ' grid.
            sbSair()
        End Try

    End Sub

    Private Sub frmImprimeSolicitacao_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Try

            'Fecha o form com [ESC]
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If

            'manda [ENTER] funcionar como [TAB]
            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                SendKeys.Send("{TAB}")
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

#End Region

#Region "Variáveis"

    Dim objListaProd As List(Of sa_cad_Produto.basEquivalencia)
    ''' <summary>
    ''' Peripheral list given to the constructor; it may hold several entries with the same material
    ''' code.
    ''' </summary>
    Dim oblPerifericos As List(Of basProducaoPeriferico)

#End Region

#Region "Métodos"

    Public Sub sbCarregaTela()

        Try

            ' Title message slot 1 shows the file version of the running assembly, and slot 2
            ' shows the operator.
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Titulo.Empresa = Config.Empresa
            sbMontaGrid()

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try

    End Sub

    Public Sub sbMontaGrid()

        Try

            'Preenche o Cabeçalho do Grid
            grdItens.Columns.Add("cod", "Código")
            grdItens.Columns.Add("desc", "Descrição")
            ' This is the only editable column. It starts at the count of duplicate entries and is
            ' the quantity printed, while qtd2 keeps the original total.
            grdItens.Columns.Add("qtd", "A Solicitar")
            grdItens.Columns.Add("qtd2", "Qtd. Total")
            ' Hidden column holding the equivalence code, which is printed as the reference.
            grdItens.Columns.Add("ref", "")

            'Cabeçalho Código
            grdItens.Columns("cod").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdItens.Columns("cod").ReadOnly = True

            'Cabeçalho Descrição
            grdItens.Columns("desc").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            grdItens.Columns("desc").ReadOnly = True

            'Cabeçalho Qtd. Solicitada
            grdItens.Columns("qtd").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdItens.Columns("qtd").DefaultCellStyle.BackColor = Color.LightYellow

            'Cabeçalho Qtd. Total
            grdItens.Columns("qtd2").AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            grdItens.Columns("qtd2").ReadOnly = True

            grdItens.Columns("ref").Visible = False

            Dim negProd As New sa_cad_Produto.negProduto(Config.Empresa, Config.Usuario)
            Dim lstProd As List(Of sa_cad_Produto.basProduto)
            Dim arrProdAdd As New List(Of String)
            Dim intIndex As Integer
            ' Duplicate codes are merged into one row. arrProdAdd gains one code per new grid row,
            ' in the same order, so its index is also the row index. For example, codes "abc ",
            ' "ABC" and "xyz" give two rows: ABC with quantities 2 and xyz with 1.
            For Each peri In oblPerifericos

                ' The comparison ignores case and surrounding spaces. The cod cell keeps the first
                ' occurrence as it was given.
                intIndex = arrProdAdd.FindIndex(Function(Codigo) Codigo.Trim.ToUpper = peri.Codmat.Trim.ToUpper)

                If intIndex = -1 Then

                    arrProdAdd.Add(peri.Codmat.Trim.ToUpper)

                    'Adiciona uma nova linha
                    Dim intLinha As Integer = grdItens.Rows.Add()

                    'Monta Grid
                    lstProd = negProd.fnConsulta01(Config.Empresa, peri.Codmat.Trim.ToUpper)

                    'Cabeçalho Código
                    grdItens.Rows(intLinha).Cells("cod").Value = peri.Codmat

                    'Cabeçalho Descrição
                    If peri.Descricao.Trim.Length > 55 Then
                        ' Descriptions longer than 55 characters are cut to their first 55.
                        grdItens.Rows(intLinha).Cells("desc").Value = peri.Descricao.Trim.Substring(0, 55)
                    Else
                        grdItens.Rows(intLinha).Cells("desc").Value = peri.Descricao.Trim
                    End If

                    'Cabeçalho Qtd. Solicitada
                    grdItens.Rows(intLinha).Cells("qtd").Value = 1

                    'Cabeçalho Qtd. Total
                    grdItens.Rows(intLinha).Cells("qtd2").Value = 1

                    'Codigo de Referência
                    grdItens.Rows(intLinha).Cells("ref").Value = lstProd.First.Codequiv

                Else
                    ' The cell value is read back as text and converted to a number before one is
                    ' added to both counts.
                    grdItens.Rows(intIndex).Cells("qtd").Value = CInt(fnToDbl(CStr(grdItens.Rows(intIndex).Cells("qtd").Value))) + 1
                    grdItens.Rows(intIndex).Cells("qtd2").Value = CInt(fnToDbl(CStr(grdItens.Rows(intIndex).Cells("qtd2").Value))) + 1
                End If
            Next

        Catch ex As Exception
            Throw
        End Try

    End Sub

    Public Sub sbImprimir()

        Try

            Dim negEmp As New negEmpresa(Config.Empresa, Config.Usuario)
            Dim empEmp As basEmpresa = Nothing
            Try
                ' The Finally block disposes the company object even when the lookup throws.
                empEmp = negEmp.fnConsulta(Config.Empresa)
            Finally
                negEmp.Dispose()
            End Try

            Dim impSol As New basSolicitacaoPerifericos()
            Dim negSol As New negRelatorioSolicitacaoPerifericos()

            impSol.Cabecalho.NomeEmpresa = CStr(empEmp.Empresa) & " - " & empEmp.Razsocial
            Try
                ' If formatting fails, the raw state registration is used and printing continues.
                ' The CNPJ below is handled the same way.
                impSol.Cabecalho.InscEstad = fnFormataInscricaoEstadual(empEmp.Inscestad, empEmp.Uf)
            Catch ex As Exception
                impSol.Cabecalho.InscEstad = empEmp.Inscestad
            End Try
            Try
                impSol.Cabecalho.CNPJ = fnFormataCPFouCNPJ(empEmp.Cgc)
            Catch ex As Exception
                impSol.Cabecalho.CNPJ = empEmp.Cgc
            End Try
            impSol.Cabecalho.Usuario = Config.Usuario
            impSol.Cabecalho.DataHora = fnFormatarData(Now) & " - " & fnFormatarHora(Now)

            ' Each grid row becomes one report item, in display order. The edited qtd value is
            ' sent, not qtd2.
            For inti As Integer = 0 To grdItens.Rows.Count - 1

                impSol.Dados.Add(New basDadosSolicitacaoPerifericos)
                impSol.Dados.Last.Codigo = grdItens.Rows(inti).Cells("cod").Value.ToString
                impSol.Dados.Last.Referencia = grdItens.Rows(inti).Cells("ref").Value.ToString
                impSol.Dados.Last.Descricao = grdItens.Rows(inti).Cells("desc").Value.ToString
                impSol.Dados.Last.Quantidade = grdItens.Rows(inti).Cells("qtd").Value.ToString

            Next

            negSol.sbImprimir(impSol, False)

        Catch ex As Exception
            ' A cancellation is recognised only by its message text, trimmed and uppercased, and
            ' is reported as information instead of an error.
            If ex.Message.Trim.ToUpper = "IMPRESSÃO CANCELADA." Then
                sbMsgOk("Impressão cancelada.", "Produção", sa_glo_Componentes.ImagemMsg.Informacao)
            Else
                Throw New Exception("Erro ao imprimir.", ex)
            End If
        End Try

    End Sub

    Private Sub sbValidaQuantidades()
        Try

            For intRow As Integer = 0 To grdItens.Rows.Count - 1

                ' A non-numeric entry in the requested quantity of any row is reset to 1. Numeric
                ' values, including zero and negatives, are kept.
                If Not IsNumeric(grdItens.Rows(intRow).Cells("qtd").Value.ToString) Then
                    grdItens.Rows(intRow).Cells("qtd").Value = 1
                End If

            Next

        Catch ex As Exception
            Throw New Exception("Erro ao validar as quantidades.", ex)
        End Try
    End Sub

    Public Sub sbSair()

        Try
            ' Errors from closing are wrapped so that the callers show them through sbMsgErro.
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try

    End Sub

#End Region

End Class
