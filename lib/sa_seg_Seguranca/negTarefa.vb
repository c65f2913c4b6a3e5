Imports Configuracao

''' <summary>
''' The tasks (permissions) registered for each project in TBAPM.
''' </summary>
Public Class negTarefa

    Private objRepositorio As repSeguranca_SqlServer
    Private strLockConfig As String

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = New repSeguranca_SqlServer
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The project's tasks of the company, Nothing when it has none.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_strProjeto As String) As DataSet
        Try
            Return objRepositorio.fnConsultaTarefas(p_intEmpresa, p_strProjeto, "")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The rows of one task of the project (an empty list when it isn't registered).
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_strProjeto As String, p_strCodigo As String) As List(Of DataRow)
        Try
            Dim dtsTarefas As DataSet = objRepositorio.fnConsultaTarefas(p_intEmpresa, p_strProjeto, p_strCodigo)
            If dtsTarefas Is Nothing Then Return New List(Of DataRow)
            Return dtsTarefas.Tables(0).Rows.Cast(Of DataRow).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
