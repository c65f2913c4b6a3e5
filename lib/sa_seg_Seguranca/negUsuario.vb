Imports Configuracao

''' <summary>
''' Business layer of the users (TBSEG): the user's record, the company's users and the companies
''' a user may open.
''' </summary>
Partial Public Class negUsuario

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

    Public Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The user of the company, Nothing when there is none.
    ''' </summary>
    Public Function fnConsultaUnico(p_intEmpresa As Integer, p_strCodusr As String) As basUsuario
        Try
            Return objRepositorio.fnConsultaUsuario(p_intEmpresa, p_strCodusr)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Every user of the company, in code order.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer) As List(Of basUsuario)
        Try
            Return objRepositorio.fnConsultaUsuarios(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The codes of the companies the user may open, separated by commas ("1,3,7"): those where
    ''' the user has a row, with p_blnSomenteCadastradas only the registered ones. "" when none.
    ''' </summary>
    Public Function fnConsultaEmpresaUsuario(p_strCodusr As String, p_blnSomenteCadastradas As Boolean) As String
        Try
            Return String.Join(",", objRepositorio.fnConsultaEmpresasUsuario(p_strCodusr, p_blnSomenteCadastradas))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
