Imports Configuracao

''' <summary>
''' Business wrapper over the cost-centre repository, and the picker the service order screens open.
''' </summary>
Public Class negCentroCusto
#Region "Atributos"
    Dim objRepositorio As ICentroCusto
    Dim strLockConfig As String
#End Region

#Region "Construtores"
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facCentroCusto.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' The synthetic cost centres of the company group.
    ''' </summary>
    Public Function fnConsultaTipo1(p_intGrpempresa As Integer) As List(Of basCentroCusto)
        Try
            Return objRepositorio.fnConsultaTipo1(p_intGrpempresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The analytical cost centres of the company group.
    ''' </summary>
    Public Function fnConsultaTipo2(p_intGrpempresa As Integer) As List(Of basCentroCusto)
        Try
            Return objRepositorio.fnConsultaTipo2(p_intGrpempresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The cost centre with the code.
    ''' </summary>
    Public Function fnConsultaTipo3(p_strCcusto As String) As List(Of basCentroCusto)
        Try
            Return objRepositorio.fnConsultaTipo3(p_strCcusto)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Opens the cost-centre picker; returns the centre the user picks (Ctrl+C), or Nothing when it is closed without one.
    ''' </summary>
    Public Function fnChamaCaptura() As basCentroCusto
        Try
            Dim frmCaptura As New frmCentrodeCusto
            frmCaptura.ShowDialog()
            frmCaptura.Dispose()
            Return frmCaptura.LinhaSelecionada
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
