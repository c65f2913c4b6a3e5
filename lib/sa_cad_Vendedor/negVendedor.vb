Imports Configuracao

''' <summary>
''' Business layer of the seller register (TBVEN): the lookups and the picker the parts call.
''' </summary>
Public Class negVendedor

    Private objRepositorio As repVendedor_SqlServer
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
            objRepositorio = New repVendedor_SqlServer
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
    ''' The sellers of the company with the code (an empty list when there is none).
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_lngCodvend As Long) As List(Of basVendedor)
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_lngCodvend)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Every seller of the company (an empty list when there is none).
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer) As List(Of basVendedor)
        Return objRepositorio.fnConsulta01(p_intEmpresa, Nothing)
    End Function

    ''' <summary>
    ''' The seller of the company with the code, or Nothing when there is none.
    ''' </summary>
    Public Function fnConsultaUnico(p_intEmpresa As Integer, p_lngCodvend As Long) As basVendedor
        Try
            If p_lngCodvend = 0 Then Return Nothing
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_lngCodvend).FirstOrDefault
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Opens the list of the company's sellers; returns the one the user picks, or Nothing when the screen is closed
    ''' without a choice.
    ''' </summary>
    Public Shared Function fnChamaTelaConsulta(p_intEmpresa As Integer, p_strUsuario As String, p_blnCaptura As Boolean) As basVendedor
        Dim objNegocio As negVendedor = Nothing
        Try
            objNegocio = New negVendedor(p_intEmpresa, p_strUsuario)
            Using frmTela As sa_glo_Componentes.frmCapturaLista = fnTelaConsulta(objNegocio.fnConsulta01(p_intEmpresa))
                If frmTela.ShowDialog = DialogResult.OK Then Return CType(frmTela.ItemSelecionado, basVendedor)
            End Using
            Return Nothing
        Catch ex As Exception
            Throw ex
        Finally
            If objNegocio IsNot Nothing Then objNegocio.Dispose()
        End Try
    End Function

    ''' <summary>The screen where the user picks one seller from the list (double click, Enter or OK).</summary>
    Public Shared Function fnTelaConsulta(ByVal p_lstVendedores As List(Of basVendedor)) As sa_glo_Componentes.frmCapturaLista
        Return New sa_glo_Componentes.frmCapturaLista("Vendedores", p_lstVendedores, sa_glo_Componentes.frmCapturaLista.fnColuna("Código", "Codvend"), sa_glo_Componentes.frmCapturaLista.fnColuna("Nome", "Nome", True))
    End Function

End Class
