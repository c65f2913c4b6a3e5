' Modal filter dialog that queries cash-register movements. A caller invokes
' fnMovimentacoesFiltradas, which shows the form and returns objMovimentacoes once the dialog
' closes. Pesquisar checks the date, PDV, company and shift ranges, builds a basFiltroCaixa from
' the controls, runs the query through negMovimentacaoCaixa and closes the form. Leaving through
' Sair returns the empty list made in the constructor. After a search, fnFiltrosUsados exposes the
' filter that was used.
Imports sa_glo_Componentes.MostraMsg
Imports System.Windows.Forms

Public Class frmFiltroCaixas

    Private objMovimentacoes As List(Of basMovimentacaoCaixa)
    Private objFiltroCaixa As basFiltroCaixa
    Private objNegMovimentacaoCaixa As negMovimentacaoCaixa

    Public Sub New()

        Try
            InitializeComponent()

            ' Starting with an empty list means the caller gets an empty list, not Nothing, when
            ' the user leaves without searching.
            objMovimentacoes = New List(Of basMovimentacaoCaixa)

            objNegMovimentacaoCaixa = New negMovimentacaoCaixa

        Catch ex As Exception
            Throw New Exception("Erro no Construtor", ex)
        End Try

    End Sub

    Private Sub sbMontaTela()

        Try
            fnMontaTitulo()
        Catch ex As Exception
            Throw New Exception("Erro ao Montar Tela", ex)
        End Try

    End Sub

    Private Sub fnMontaTitulo()

        Try

            Titulo1.Empresa = [Configuracao].Config.Empresa

            ' The version shown is the file version of the running assembly.
            Titulo1.sbAlteraMensagem(1, "Versão: " & _
                                     FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion)

            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)

        Catch ex As Exception
            Throw New Exception("Erro ao montar Filtros", ex)
        End Try

    End Sub

    Private Sub fnPesquisaMovimentacao()

        Try

            If sbValidaFiltroCaixa() Then

                sbMontaFiltroCaixa()

                ' The form closes only after the query returns, so a failing query leaves the
                ' dialog open and the previous list in place.
                objMovimentacoes = objNegMovimentacaoCaixa.fnConsultaMovimentacaoCaixa(objFiltroCaixa)

                sbSair()
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Function sbValidaFiltroCaixa() As Boolean

        Try

            ' Comparing yyyyMMdd strings orders dates correctly because the format is fixed-width
            ' and most significant first, e.g. "20240131" < "20240201"; time of day is ignored.
            If dtDataInicial.Value.ToString("yyyyMMdd") > dtDataFinal.Value.ToString("yyyyMMdd") Then
                Throw New Exception("Data inicial não pode ser maior que data final.")
            ElseIf Val(txtPdvInicial.Text.Replace(" ", "")) > Val(txtPdvFinal.Text.Replace(" ", "")) And txtPdvFinal.Text.Replace(" ", "") <> "" Then
                ' A range check fails only when the upper field is non-blank and Val of the lower
                ' exceeds it. A blank upper field leaves the range open, e.g. lower "12" with
                ' upper "" passes.
                Throw New Exception("PDV inicial não pode ser maior que PDV final.")
            ElseIf Val(txtEmpresaInicial.Text.Replace(" ", "")) > Val(txtEmpresaFinal.Text.Replace(" ", "")) And txtEmpresaFinal.Text.Replace(" ", "") <> "" Then
                Throw New Exception("A empresa inicial não pode ser maior que a empresa final.")
            ElseIf Val(txtTurnoInicial.Text.Replace(" ", "")) > Val(txtTurnoFinal.Text.Replace(" ", "")) And txtTurnoFinal.Text.Replace(" ", "") <> "" Then
                Throw New Exception("O turno inicial não pode ser maior que a turno final.")
            Else
                Return True
            End If

        Catch ex As Exception
            ' Each validation message ends up as the InnerException, which btnPesquisar_Click
            ' shows together with this wrapper text.
            Throw New Exception("Erro ao Validar filtros", ex)
        End Try

    End Function

    Private Sub sbMontaFiltroCaixa()

        Try

            objFiltroCaixa = New basFiltroCaixa

            objFiltroCaixa.DataInicial = dtDataInicial.Value.ToString("yyyyMMdd")
            objFiltroCaixa.DataFinal = dtDataFinal.Value.ToString("yyyyMMdd")

            objFiltroCaixa.TurnoInicial = txtTurnoInicial.Text.Replace(" ", "")
            objFiltroCaixa.TurnoFinal = txtTurnoFinal.Text.Replace(" ", "")

            objFiltroCaixa.EmpresaInicial = txtEmpresaInicial.Text.Replace(" ", "")
            objFiltroCaixa.EmpresaFinal = txtEmpresaFinal.Text.Replace(" ", "")

            objFiltroCaixa.PdvInicial = txtPdvInicial.Text.Replace(" ", "")
            objFiltroCaixa.PdvFinal = txtPdvFinal.Text.Replace(" ", "")

            objFiltroCaixa.NFCE = chkNFCE.Checked
            objFiltroCaixa.NFE = chkNFE.Checked
            objFiltroCaixa.Contigencia = chkContigencia.Checked

            ' An empty document-type selection is treated as both NFCE and NFE, not neither;
            ' Contigencia is passed as checked.
            If Not (objFiltroCaixa.NFCE) And Not (objFiltroCaixa.NFE) Then
                objFiltroCaixa.NFCE = True
                objFiltroCaixa.NFE = True
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnFiltrosUsados() As basFiltroCaixa

        Try
            ' Stays Nothing until a search has passed validation.
            Return objFiltroCaixa
        Catch ex As Exception
            Throw New Exception("Erro em Filtrados usados", ex)
        End Try

    End Function

    Public Function fnMovimentacoesFiltradas() As List(Of basMovimentacaoCaixa)

        Try
            ' ShowDialog blocks until sbSair closes the form, so the list returned is from the
            ' last completed search.
            Me.ShowDialog()

            Return objMovimentacoes
        Catch ex As Exception
            Throw New Exception("Erro em Movimentacoes Filtradas", ex)
        End Try

    End Function

    Private Sub sbSair()

        Me.Close()

    End Sub

    Private Sub frmFiltroCaixas_Load(sender As Object, e As EventArgs) Handles Me.Load

        sbMontaTela()

    End Sub

    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click

        Try
            fnPesquisaMovimentacao()

        Catch ex As Exception
            sbMsgErro(ex.InnerException.Message, ex.Message, [Configuracao].Config.Usuario)
        End Try

    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click

        Try
            sbSair()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
