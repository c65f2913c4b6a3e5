' Shows basCentroCusto entries in a grid, lets the user pick one with Ctrl+C, and returns the pick
' through LinhaSelecionada. On load it builds negCentroCusto from the configured company and user.
' It then fetches two lists and fills grdAnalitica from the second, taking each row's parent
' description from the first. Escape closes the form without a pick, so LinhaSelecionada stays
' Nothing unless it was set from outside. Errors in the event handlers go to sbMsgErro with the
' configured user instead of propagating.
Imports sa_glo_Componentes.MostraMsg

Public Class frmCentrodeCusto
    Private objLinhaSelecionada As basCentroCusto
    Private negCentroCusto As negCentroCusto

    ''' <summary>
    ''' sbCarregarTela adds the entries of objCustoAnalitico as grid rows in list order. This is
    ''' what lets a grid row index select the matching list item directly.
    ''' </summary>
    Private objCustoSintetico As List(Of basCentroCusto)
    Private objCustoAnalitico As List(Of basCentroCusto)

    Private Sub frmCentrodeCusto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            negCentroCusto = New negCentroCusto(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            sbCarregarTela()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmCentrodeCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.C Then
                ' Row N of grdAnalitica maps to item N of objCustoAnalitico. If there is no
                ' current row, CurrentRow is Nothing, and the resulting exception is caught and
                ' reported below.
                sbCapturar(grdAnalitica.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.Escape Then
                sbSair()
            End If

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregarTela()
        Try
            objCustoSintetico = negCentroCusto.fnConsultaTipo1(Configuracao.Config.Empresa)
            objCustoAnalitico = negCentroCusto.fnConsultaTipo2(Configuracao.Config.Empresa)

            For Each ccu As basCentroCusto In objCustoAnalitico
                Try
                    ' Find returns Nothing when no entry in objCustoSintetico has a matching
                    ' Ccusto. Reading Descricao then throws, which stops filling the grid and
                    ' sends the error up to the Load handler.
                    ccu.DescPai = objCustoSintetico.Find(Function(c As basCentroCusto) ccu.Ccustopai = c.Ccusto).Descricao
                Catch ex As Exception
                    Throw ex
                End Try

                grdAnalitica.Rows.Add(ccu.Ccusto, ccu.Descricao, ccu.DescPai)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbCapturar(ByVal p_intIndex As Integer)
        Try
            ' Item throws for an index outside the list. That exception is wrapped with a message
            ' and passed up to the KeyDown handler.
            objLinhaSelecionada = objCustoAnalitico.Item(p_intIndex)
            sbSair()
        Catch ex As Exception
            Throw New Exception("Erro ao capturar", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing the form is the only way it ends. Both sbCapturar and the Escape key go through this
    ''' method.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair da tela", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pegar a linha selecionada
    ''' </summary>
    ''' <value>Uma entrada de custo</value>
    ''' <returns>Uma entrada de custo</returns>
    Public Property LinhaSelecionada() As basCentroCusto
        Get
            Return objLinhaSelecionada
        End Get
        Set(ByVal value As basCentroCusto)
            objLinhaSelecionada = value
        End Set
    End Property

End Class
