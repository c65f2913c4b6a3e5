Imports Configuracao

''' <summary>
''' Business layer of the company register (TBPAR): the company list the main window offers and
''' the record of the session's company that the parts read.
''' </summary>
Public Class negEmpresa

    Private objRepositorio As repEmpresa_SqlServer
    Private strLockConfig As String

    ''' <summary>
    ''' As in every business class: when no lock is active, the session's configuration is set to
    ''' this company and user and locked.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = New repEmpresa_SqlServer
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
    ''' Every registered company (an empty list when there is none).
    ''' </summary>
    Public Function fnConsulta() As List(Of basEmpresa)
        Try
            Return objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The registered companies among the given codes.
    ''' </summary>
    Public Function fnConsulta(p_lstEmpresas As List(Of Integer)) As List(Of basEmpresa)
        Try
            Return objRepositorio.fnConsultaLista(p_lstEmpresas)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' One company; raises "23 - ..." when it isn't registered.
    ''' </summary>
    Public Function fnConsulta(p_intEmpresa As Integer) As basEmpresa
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The name of the company's logo file (under Elroro\Fotos), "" when it has none.
    ''' </summary>
    Public Function fnConsultaLogotipo(p_intEmpresa As Integer) As String
        Try
            Return objRepositorio.fnConsultaLogotipo(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Shows the registered companies for the user to check several; returns the checked ones, an
    ''' empty list when the user cancels.
    ''' </summary>
    Public Shared Function sbChamaTelaCapturaMultipla(p_intEmpresa As Integer, p_strUsuario As String) As List(Of basEmpresa)
        Try
            Dim objNegocio As New negEmpresa(p_intEmpresa, p_strUsuario)
            Dim objEmpresas As List(Of basEmpresa) = objNegocio.fnConsulta()
            objNegocio.Dispose()

            Dim frmTela As New frmCapturaEmpresa(objEmpresas)
            Dim objRetorno As New List(Of basEmpresa)
            If frmTela.ShowDialog() = DialogResult.OK Then
                objRetorno = frmTela.Selecionadas
            End If
            frmTela.Dispose()

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
