Imports Configuracao

''' <summary>
''' Business layer of the stock localities: the lookups and the picker the parts call.
''' </summary>
Public Class negLocalidade

    Private objRepositorio As repLocalidade_SqlServer
    Private strLockConfig As String

    ''' <summary>
    ''' As in every business class: when no lock is active, the session's configuration is set to this company and
    ''' user and locked.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = New repLocalidade_SqlServer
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

    ''' <summary>The session company's locality with the id (an empty list when there is none).</summary>
    Public Function fnConsultarId(p_intId As Integer) As List(Of basLocalidade)
        Try
            Return objRepositorio.fnConsulta(Config.Empresa, "ID", p_intId)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>The company's localities with the code (an empty list when there is none).</summary>
    Public Function fnConsultarCodigo(p_intEmpresa As Integer, p_strCodigo As String) As List(Of basLocalidade)
        Try
            Return objRepositorio.fnConsulta(p_intEmpresa, "CODIGO", p_strCodigo.Trim)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Opens the list of the session company's localities; returns the one the user picks, or Nothing when the
    ''' screen is closed without a choice.
    ''' </summary>
    Public Shared Function fnCapturarLocalidade() As basLocalidade
        Dim objRepositorio As repLocalidade_SqlServer = Nothing
        Try
            objRepositorio = New repLocalidade_SqlServer
            Using frmTela As New sa_glo_Componentes.frmCapturaLista("Localidades", objRepositorio.fnConsulta(Config.Empresa, "", Nothing),
                                                sa_glo_Componentes.frmCapturaLista.fnColuna("Código", "Codigo"), sa_glo_Componentes.frmCapturaLista.fnColuna("Descrição", "Descricao", True))
                If frmTela.ShowDialog = DialogResult.OK Then Return CType(frmTela.ItemSelecionado, basLocalidade)
            End Using
            Return Nothing
        Catch ex As Exception
            Throw ex
        Finally
            If objRepositorio IsNot Nothing Then objRepositorio.Dispose()
        End Try
    End Function

End Class
