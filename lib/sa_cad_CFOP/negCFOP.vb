Imports BancoDados
Imports Configuracao

''' <summary>
''' The company's CFOPs (TBNOP): lookup by code, the return CFOPs of an entry or an exit, and the pickers.
''' A CFOP starting with 1, 2 or 3 is an entry (inside the state, from another state, from abroad); 5, 6 or 7 an exit.
''' </summary>
Public Class negCFOP

    Public Enum enm_TipoCFOP
        Entrada = 0
        Saida = 1
    End Enum

    ''' <summary>The last three digits of the return CFOPs (returns of sales, purchases, tax-substitution goods...).</summary>
    Private Shared ReadOnly strFinaisDevolucao() As String = {"201", "202", "203", "204", "205", "206", "207", "208", "209", "210",
                                                              "410", "411", "412", "413", "503", "553", "555", "556", "660", "661", "662"}

    Private objDados As Dados
    Private strLockConfig As String

    ''' <summary>
    ''' As in every business class: when no lock is active, the session's configuration is set to this company and
    ''' user and locked.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnConsulta(ByVal p_strComando As String, ByVal p_dicParametros As Dictionary(Of String, Object)) As List(Of basCFOP)
        Dim lstRetorno As New List(Of basCFOP)
        Try
            For Each Registro As DataRow In objDados.fnExecutaComando(p_strComando, p_dicParametros).Tables(0).Rows
                lstRetorno.Add(New basCFOP With {.Codigo = Registro("CODIGO").ToString.Trim, .Descricao = Registro("DESCRICAO").ToString.Trim})
            Next
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

    ''' <summary>The CFOP of the company with the code (an empty list when there is none).</summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodigo As String) As List(Of basCFOP)
        Return fnConsulta("Select CODIGO, DESCRICAO From TBNOP Where EMPRESA = @EMPRESA And CODIGO = @CODIGO",
                          New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@CODIGO", p_strCodigo.Trim}})
    End Function

    ''' <summary>The company's CFOPs of the type (entry or exit), in code order.</summary>
    Public Function fnConsultaTipo(ByVal p_intEmpresa As Integer, ByVal p_enmTipo As enm_TipoCFOP) As List(Of basCFOP)
        Return fnConsulta("Select CODIGO, DESCRICAO From TBNOP Where EMPRESA = @EMPRESA Order By CODIGO",
                          New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}}).
            Where(Function(c) c.Codigo <> "" AndAlso (If(p_enmTipo = enm_TipoCFOP.Entrada, "123", "567")).Contains(c.Codigo.Substring(0, 1))).ToList
    End Function

    ''' <summary>
    ''' The company's CFOPs for returning a document of the type: entry CFOPs for an exit (a sale's return), exit CFOPs
    ''' for an entry; inside the state (first digit 1 or 5) when asked, otherwise from or to another state (2 or 6).
    ''' </summary>
    Public Function fnConsultaDevolucao(ByVal p_intEmpresa As Integer, ByVal p_enmTipo As enm_TipoCFOP, ByVal p_blnDentroEstado As Boolean) As List(Of basCFOP)
        Dim strPrimeiro As String = If(p_enmTipo = enm_TipoCFOP.Saida, If(p_blnDentroEstado, "1", "2"), If(p_blnDentroEstado, "5", "6"))
        Return fnConsultaTipo(p_intEmpresa, If(p_enmTipo = enm_TipoCFOP.Saida, enm_TipoCFOP.Entrada, enm_TipoCFOP.Saida)).Where(Function(c) c.Codigo.Length = 4 AndAlso c.Codigo.StartsWith(strPrimeiro) AndAlso
                                                                  strFinaisDevolucao.Contains(c.Codigo.Substring(1))).ToList
    End Function

    ''' <summary>The company's CFOPs of the type tied to the movement type (SATBGLD_REL_TPMOV_CFOP); all of the type when none is tied.</summary>
    Public Function fnConsultaTipoMovimento(ByVal p_intEmpresa As Integer, ByVal p_intTpmov As Integer, ByVal p_enmTipo As enm_TipoCFOP) As List(Of basCFOP)
        Dim lstTipo As List(Of basCFOP) = fnConsultaTipo(p_intEmpresa, p_enmTipo)
        Dim lstLigados As New List(Of String)
        Try
            For Each Registro As DataRow In objDados.fnExecutaComando("Select CFOP From SATBGLD_REL_TPMOV_CFOP Where EMPRESA = @EMPRESA And TPMOV = @TPMOV And IsNull(STATUS, 0) = 0",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@TPMOV", p_intTpmov}}).Tables(0).Rows
                lstLigados.Add(Registro("CFOP").ToString.Trim)
            Next
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        If lstLigados.Count = 0 Then Return lstTipo
        Return lstTipo.Where(Function(c) lstLigados.Contains(c.Codigo)).ToList
    End Function

    Public Sub Dispose()
        Try
            If objDados IsNot Nothing Then
                objDados.sbFechaBanco()
                objDados = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function fnEscolher(ByVal p_lstCFOPs As List(Of basCFOP)) As basCFOP
        Using frmTela As New sa_glo_Componentes.frmCapturaLista("CFOP", p_lstCFOPs, sa_glo_Componentes.frmCapturaLista.fnColuna("CFOP", "Codigo"), sa_glo_Componentes.frmCapturaLista.fnColuna("Descrição", "Descricao", True))
            If frmTela.ShowDialog = DialogResult.OK Then Return CType(frmTela.ItemSelecionado, basCFOP)
        End Using
        Return Nothing
    End Function

    ''' <summary>Opens the list of the company's CFOPs of the type; returns the one picked, or Nothing.</summary>
    Public Shared Function sbAbreTelaCaptura(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_enmTipo As enm_TipoCFOP) As basCFOP
        Return fnEscolher(New negCFOP(p_intEmpresa, p_strUsuario).fnConsultaTipo(p_intEmpresa, p_enmTipo))
    End Function

    ''' <summary>Opens the list of the CFOPs of the type the movement type allows; returns the one picked, or Nothing.</summary>
    Public Shared Function sbAbreTelaCaptura(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intTpmov As Integer, ByVal p_enmTipo As enm_TipoCFOP) As basCFOP
        Return fnEscolher(New negCFOP(p_intEmpresa, p_strUsuario).fnConsultaTipoMovimento(p_intEmpresa, p_intTpmov, p_enmTipo))
    End Function

    ''' <summary>Opens the list of the return CFOPs of the type inside the state; returns the one picked, or Nothing.</summary>
    Public Shared Function sbAbreTelaCapturaDevolucao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_enmTipo As enm_TipoCFOP) As basCFOP
        Return sbAbreTelaCapturaDevolucao(p_intEmpresa, p_strUsuario, p_enmTipo, True)
    End Function

    ''' <summary>Opens the list of the return CFOPs of the type, inside the state when asked (the caller's flag is set
    ''' for a party of the company's UF); returns the one picked, or Nothing.</summary>
    Public Shared Function sbAbreTelaCapturaDevolucao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_enmTipo As enm_TipoCFOP, ByVal p_blnDentroEstado As Boolean) As basCFOP
        Return fnEscolher(New negCFOP(p_intEmpresa, p_strUsuario).fnConsultaDevolucao(p_intEmpresa, p_enmTipo, p_blnDentroEstado))
    End Function

End Class
