' Wraps group data access and the group screens for callers. Each instance builds two
' repositories: an ITbGrp one used only by the obsolete lookups that return basTbGrp arrays, and
' an IGrupo one used by every other query, update and delete. Constructors take the shared Config
' lock when no lock is active, clearing the configuration for the given company and user first.
' Dispose releases that lock only if this instance took it. Query methods pass their arguments
' straight to the IGrupo repository, and each Resumo variant turns the returned basGrupo list into
' basGrupoResumo items, while the shared methods open selection dialogs and need no instance.
Imports sa_glo_Componentes
Imports Configuracao
Imports Configuracao.Config
Imports sa_glo_FuncoesGlobais.FuncoesGlobais

Public Class NegGrupo

#Region " Declaração de Variáveis "
    ''' <summary>
    ''' Used only by the obsolete region; cleared in Dispose together with objRepositorio.
    ''' </summary>
    Private Repositorio As ITbGrp
    ''' <summary>
    ''' Repository behind all current queries, updates and deletes; methods that call it fail once
    ''' Dispose has set it to Nothing.
    ''' </summary>
    Private objRepositorio As IGrupo
    ''' <summary>
    ''' Token returned by Config.fnAtivarLock when this instance took the lock; it stays empty when
    ''' a lock was already active, which tells Dispose not to release a lock this instance does not
    ''' own.
    ''' </summary>
    Private strLockConfig As String

    ''' <summary>
    ''' Connection id given to the overloads that take one; it stays 0 for the company-and-user
    ''' constructor.
    ''' </summary>
    Private intIdConexao As Integer
#End Region

#Region "Construtores"

    ''' <summary>
    ''' Builds both repositories with their factories' default connection. The lock check runs
    ''' before facGrupo.fnConstruir, so the configuration is already reset for p_intEmpresa and
    ''' p_strUsuario when the IGrupo repository is built.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            intIdConexao = 0
            strLockConfig = ""

            Repositorio = FacTbGrp.fnConstruir

            ' Only an instance created while no lock is active clears the configuration and takes
            ' the lock; instances created while it is active reuse the current configuration and
            ' keep strLockConfig empty.
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            objRepositorio = facGrupo.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the company-and-user constructor, but the IGrupo repository is built for the
    ''' given server, database, database user and password, and the connection id is kept. The
    ''' ITbGrp repository is still built with its factory's defaults.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenhaBanco As String, ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""

            Repositorio = FacTbGrp.fnConstruir

            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            objRepositorio = facGrupo.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Overload for a server and database without database credentials; it follows the same steps
    ''' in the same order as the other constructors.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""

            Repositorio = FacTbGrp.fnConstruir

            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            objRepositorio = facGrupo.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Destrutores"
    ''' <summary>
    ''' Call once when done. It disposes the IGrupo repository, drops both repository references and
    ''' releases the Config lock if this instance took it. A second call leaves the repositories
    ''' alone because objRepositorio is already Nothing. Any exception raised here is swallowed, so
    ''' cleanup never reaches the caller.
    ''' </summary>
    Public Sub Dispose()
        Try

            If Not objRepositorio Is Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
                Repositorio = Nothing
            End If
            ' Runs independently of the repository check above, so the lock is released even when
            ' the repository was already disposed.
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Métodos e Funções"

#Region "Funções de Consulta"
    ''' <summary>
    ''' Returns the repository's list as is. The overload below passes p_intLimite through, so how
    ''' the limit caps rows is decided by the repository.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsultaTodos
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the same rows as fnConsultaTodos and wraps each in a basGrupoResumo, keeping the
    ''' repository's order. For example, three basGrupo rows give three summaries in the same
    ''' positions, and an empty list gives an empty list. A Nothing list from the repository makes
    ''' Select throw, and that exception is rethrown.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsultaTodos
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The limit is applied by the repository before mapping, so the summary count equals the
    ''' number of rows returned.
    ''' </summary>
    Public Function fnConsultaResumoTodos(ByVal p_intLimite As Integer) As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsultaTodos(p_intLimite)
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The company filter is applied by the repository, and p_intEmpresa is used as given rather
    ''' than the configured company.
    ''' </summary>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Summary counterpart of fnConsultaEmpresa, with the same one-to-one mapping and the same
    ''' failure on a Nothing list.
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(ByVal p_intEmpresa As Integer) As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsultaEmpresa(p_intEmpresa)
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumoEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The fnConsulta01 overloads differ only in which filters reach the repository: type and code,
    ''' description alone, or type, code and TPNIVEL.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTIPO As Integer, ByVal p_strCODIGO As String) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTIPO, p_strCODIGO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists one company's groups of one type by handing both filters to the repository.
    ''' </summary>
    Public Function fnConsultaTipo(ByVal p_intEMPRESA As Integer, ByVal p_intTIPO As Integer) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsultaTipo(p_intEMPRESA, p_intTIPO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Maps the type-and-code lookup one-to-one into summaries.
    ''' </summary>
    Public Function fnConsultaResumo01(ByVal p_intEMPRESA As Integer, ByVal p_intTIPO As Integer, ByVal p_strCODIGO As String) As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsulta01(p_intEMPRESA, p_intTIPO, p_strCODIGO)
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Description filter; whether matching is exact or partial is left to the repository.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strDSCGRP As String) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strDSCGRP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumo01(ByVal p_intEMPRESA As Integer, ByVal p_strDSCGRP As String) As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsulta01(p_intEMPRESA, p_strDSCGRP)
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTIPO As Integer, ByVal p_strCODIGO As String, ByVal p_strTPNIVEL As String) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTIPO, p_strCODIGO, p_strTPNIVEL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumo01(ByVal p_intEMPRESA As Integer, ByVal p_intTIPO As Integer, ByVal p_strCODIGO As String, ByVal p_strTPNIVEL As String) As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsulta01(p_intEMPRESA, p_intTIPO, p_strCODIGO, p_strTPNIVEL)
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' fnConsulta02 has two unrelated overloads: this one filters by type, description and TPNIVEL,
    ''' and the one below by the STATUSCALCES value. The Resumo variants mirror each one.
    ''' </summary>
    Public Function fnConsulta02(ByVal p_intEMPRESA As Integer, ByVal p_intTIPO As Integer, ByVal p_strDSCGRP As String, ByVal p_strTPNIVEL As String) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsulta02(p_intEMPRESA, p_intTIPO, p_strDSCGRP, p_strTPNIVEL)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumo02(ByVal p_intEMPRESA As Integer, ByVal p_intTIPO As Integer, ByVal p_strDSCGRP As String, ByVal p_strTPNIVEL As String) As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsulta02(p_intEMPRESA, p_intTIPO, p_strDSCGRP, p_strTPNIVEL)
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta02(ByVal p_intEMPRESA As Integer, ByVal p_strSTATUSCALCES As String) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsulta02(p_intEMPRESA, p_strSTATUSCALCES)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumo02(ByVal p_intEMPRESA As Integer, ByVal p_strSTATUSCALCES As String) As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsulta02(p_intEMPRESA, p_strSTATUSCALCES)
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Filters by the STATUSVERTIS value given; the Resumo variant below maps the same rows to
    ''' summaries.
    ''' </summary>
    Public Function fnConsulta03(ByVal p_intEMPRESA As Integer, ByVal p_strSTATUSVERTIS As String) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsulta03(p_intEMPRESA, p_strSTATUSVERTIS)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumo03(ByVal p_intEMPRESA As Integer, ByVal p_strSTATUSVERTIS As String) As List(Of basGrupoResumo)
        Try
            Dim objListaBasGrupoResumo As New List(Of basGrupoResumo)

            Dim objListaBasGrupo As List(Of basGrupo) = objRepositorio.fnConsulta03(p_intEMPRESA, p_strSTATUSVERTIS)
            Return objListaBasGrupo.Select(Function(Grupo) New basGrupoResumo(Grupo)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "funções de atualização"
    ''' <summary>
    ''' Upsert: it tries an update first and falls back to an insert only when the update's
    ''' exception message starts with the characters "23". Any other update failure, and any failure
    ''' of the insert, reaches the caller.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basGrupo)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' The length test guards Substring, and messages shorter than three characters are
            ' rethrown without checking their start. For example, a five-character message
            ' starting with "23" leads to an insert, while one starting with "42", or the
            ' one-character message "2", is rethrown.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        ' An insert error replaces the original update error, so the caller sees
                        ' only the insert's exception.
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch eInsert As Exception
                        Throw eInsert
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Plain insert with no update attempt; sbPersistir is the path for a row that may already
    ''' exist.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basGrupo)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Plain update; unlike sbPersistir, a failure is never turned into an insert.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basGrupo)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Uses a separate update call in the repository from sbAlterar; which columns it writes is
    ''' decided there.
    ''' </summary>
    Public Sub sbAlterarGrupo(ByVal p_objEntrada As basGrupo)
        Try
            objRepositorio.sbAlterarGrupo(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shared, so callers need no instance and take no lock. It shows frmConsultaGrupo modally with
    ''' its last argument True and returns the form's GrupoSelecionado list when the user confirms.
    ''' Any dialog result other than OK returns Nothing. The form is disposed after its selection is
    ''' read.
    ''' </summary>
    Public Shared Function fnAbreTelaCaptura(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String) As List(Of basGrupo)
        Try
            Dim objRetorno As List(Of basGrupo) = Nothing
            Dim tempFormulario As New frmConsultaGrupo(p_intEmpresa, p_strUsuario, True)
            If tempFormulario.ShowDialog = DialogResult.OK Then
                objRetorno = tempFormulario.GrupoSelecionado
            End If
            tempFormulario.Dispose()
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Single-result variant: after OK it picks the first selected group whose Tipo equals
    ''' p_intTipo. The result is therefore Nothing both on cancel and when no selected group has
    ''' that type. For example, selections with Tipo 1 and 2 and p_intTipo 2 return the second
    ''' group.
    ''' </summary>
    Public Shared Function fnAbreTelaCaptura(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intTipo As Integer) As basGrupo
        Try
            Dim objRetorno As basGrupo = Nothing
            Dim tempFormulario As New frmConsultaGrupo(p_intEmpresa, p_strUsuario, p_intTipo, True)
            If tempFormulario.ShowDialog = DialogResult.OK Then
                objRetorno = tempFormulario.GrupoSelecionado.Find(Function(grupo) grupo.Tipo = p_intTipo)
            End If
            tempFormulario.Dispose()
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Multiple-selection dialog; returns GruposSelecionados on OK and Nothing otherwise, and
    ''' disposes the form once ShowDialog returns.
    ''' </summary>
    Public Shared Function fnAbreTelaCapturaMultipla(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String) As List(Of basGrupo)
        Try
            Dim objRetorno As List(Of basGrupo) = Nothing
            Dim tempFormulario As New frmConsultaMultiplaGrupo(p_intEmpresa, p_strUsuario)
            If tempFormulario.ShowDialog = DialogResult.OK Then
                objRetorno = tempFormulario.GruposSelecionados
            End If
            tempFormulario.Dispose()
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Passes p_intTipo to frmConsultaMultiplaGrupo, but the returned list is not filtered by type
    ''' here.
    ''' </summary>
    Public Shared Function fnAbreTelaCapturaMultipla(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intTipo As Integer) As List(Of basGrupo)
        Try
            Dim objRetorno As List(Of basGrupo) = Nothing
            Dim tempFormulario As New frmConsultaMultiplaGrupo(p_intEmpresa, p_strUsuario, p_intTipo)
            If tempFormulario.ShowDialog = DialogResult.OK Then
                objRetorno = tempFormulario.GruposSelecionados
            End If
            tempFormulario.Dispose()
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletion is delegated to the repository, which receives the whole basGrupo.
    ''' </summary>
    Public Sub sbExcluir(ByVal p_objGrupo As basGrupo)
        Try
            objRepositorio.sbExcluir(p_objGrupo)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the maintenance screen modally. Unlike the query methods, errors are shown through
    ''' MostraMsg with the configured Usuario instead of being rethrown; p_strUsuario is not used
    ''' for that message.
    ''' </summary>
    Public Sub sbAbreTelaManutencaoGrupo(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objForm As frmManutencaoGrupo
            objForm = New frmManutencaoGrupo(p_intEmpresa, p_strUsuario)
            objForm.ShowDialog()
            objForm.Dispose()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for the report screen: modal, disposed after closing, with errors shown rather
    ''' than thrown.
    ''' </summary>
    Public Sub sbAbreTelaRelatorioGrupo(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objForm As frmRelatorioGrupo
            objForm = New frmRelatorioGrupo(p_intEmpresa, p_strUsuario)
            objForm.ShowDialog()
            objForm.Dispose()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Passes the initial and final level values for one company and type to the repository's
    ''' query. On error the message is shown and the function ends without a Return, so it yields
    ''' Nothing, and callers must check for that.
    ''' </summary>
    Public Function fnConsultaPorNivel(ByVal p_intEmpresa As Integer, ByVal p_Tipo As Integer, ByVal p_strNivelInicial As String, ByVal p_strNivelFinal As String) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsultaPorNivel(p_intEmpresa, p_Tipo, p_strNivelInicial, p_strNivelFinal)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Function

    ''' <summary>
    ''' Opens its screen with the same show, dispose and error-display steps as the other screens.
    ''' </summary>
    Public Sub sbAbreTelaBloqueiaEstoqueNegativo(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objForm As frmBloqueiaEstoqueNegativo
            objForm = New frmBloqueiaEstoqueNegativo(p_intEmpresa, p_strUsuario)
            objForm.ShowDialog()
            objForm.Dispose()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Usuario)
        End Try
    End Sub


#Region "métodos e funções depreciados"

    ''' <summary>
    ''' Looks up one group by code and type for the configured Empresa. When nothing is found and
    ''' IN_EmpresaOrigem is not blank, it repeats the lookup for that company. Only the first
    ''' element of a found array is returned. IN_EmpresaOrigem must hold integer text, or CType
    ''' throws and the error is rethrown.
    ''' </summary>
    <Obsolete("Esta função esta depreciada utilizar as que utilizam a classe basGrupo.")>
    Public Function fnConsultaGrupo(ByVal p_strcodigo As String, ByVal p_intTipo As Integer) As basTbGrp
        Try

            Dim objRetorno As basTbGrp = Nothing
            Dim objTbGrp() As basTbGrp

            objTbGrp = Repositorio.fnConsulta01(Empresa, p_intTipo, p_strcodigo)
            ' Only a Nothing result triggers the fallback, so the configured company wins whenever
            ' its lookup returns an array.
            If Not objTbGrp Is Nothing Then
                objRetorno = objTbGrp(0)
            ElseIf (IN_EmpresaOrigem.Trim() <> "") Then
                objTbGrp = Repositorio.fnConsulta01(CType(IN_EmpresaOrigem, Integer), p_intTipo, p_strcodigo)
                If Not objTbGrp Is Nothing Then
                    objRetorno = objTbGrp(0)
                End If
            End If

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns all groups of the configured Empresa, falling back to IN_EmpresaOrigem under the
    ''' same rule, with CInt requiring integer text.
    ''' </summary>
    <Obsolete("Esta função esta depreciada utilizar as que utilizam a classe basGrupo.")>
    Public Function fnConsultaGrupo() As basTbGrp()
        Try
            Dim objRetorno As basTbGrp() = Nothing

            objRetorno = Repositorio.fnConsulta01(Empresa)

            ' And evaluates both sides, so IN_EmpresaOrigem is trimmed even when the first lookup
            ' already succeeded.
            If objRetorno Is Nothing And IN_EmpresaOrigem.Trim <> "" Then
                objRetorno = Repositorio.fnConsulta01(CInt(IN_EmpresaOrigem))
            End If

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Type-filtered form of the previous lookup, with the same fallback to IN_EmpresaOrigem.
    ''' </summary>
    <Obsolete("Esta função esta depreciada utilizar as que utilizam a classe basGrupo.")>
    Public Function fnConsultaGrupo(ByVal p_intTipo As Integer) As basTbGrp()
        Try
            Dim objRetorno As basTbGrp() = Nothing
            objRetorno = Repositorio.fnConsulta01(Empresa, p_intTipo)
            If objRetorno Is Nothing And IN_EmpresaOrigem.Trim <> "" Then
                objRetorno = Repositorio.fnConsulta01(CInt(IN_EmpresaOrigem), p_intTipo)
            End If
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed Dscgrp of the group found by the code-and-type fnConsultaGrupo, fallback
    ''' company included, or an empty string when none is found.
    ''' </summary>
    <Obsolete("Esta função esta depreciada utilizar as que utilizam a classe basGrupo.")>
    Public Function fnConsultaDescricao(ByVal p_strCodigo As String, ByVal p_intTipo As Integer) As String
        Try
            Dim objRetorno As String = ""
            Dim objGrupo As basTbGrp
            objGrupo = fnConsultaGrupo(p_strCodigo, p_intTipo)
            If Not objGrupo Is Nothing Then
                objRetorno = objGrupo.Dscgrp.Trim
            End If
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region


#End Region

    ''' <summary>
    ''' Passes the company, Sttr value, group code and the date and hour strings straight to the
    ''' repository. The strings are forwarded unparsed, so their format is set by the repository.
    ''' </summary>
    Public Sub sbAlterarSttr(ByVal p_intEmpresa As Integer, ByVal p_intSttr As Integer, ByVal p_strCodigoGrupo As String, ByVal p_strDataAtu As String, ByVal p_strHoraAtu As String)
        Try
            objRepositorio.sbAlterarSttr(p_intEmpresa, p_intSttr, p_strCodigoGrupo, p_strDataAtu, p_strHoraAtu)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Looks up groups by code within a company with no type filter, unlike the fnConsulta01
    ''' overloads that take a type.
    ''' </summary>
    Public Function fnConsultaCodigoGrupo(ByVal p_intEMPRESA As Integer, ByVal p_strCODIGO As String) As List(Of basGrupo)
        Try
            Return objRepositorio.fnConsultaCodigoGrupo(p_intEMPRESA, p_strCODIGO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
