' Manages the numbering header rows used to number fiscal notes, on top of a header repository,
' and handles the shared configuration lock. All three constructors clear the configuration and
' take the lock when none is active; they differ only in how the repository connects. The queries
' return the full entity or a summary built from each entity. sbAtualizaHeader and
' sbAtualizaContigencia read the single header for a company and movement type, create one if it
' is missing, and advance a counter. They return the header the caller should use. Dispose
' releases the repository and then the lock, if this instance took it.
Imports Configuracao
Imports BancoDados
Imports sa_glo_FuncoesGlobais
Public Class negHeaderNotaFiscal
    ''' <summary>
    ''' Created by facHeaderNotaFiscal in whichever constructor runs and set to Nothing in Dispose.
    ''' </summary>
    Dim objRepositorio As IHeaderNotaFiscal
    ''' <summary>
    ''' Non-empty only when this instance activated the lock; Dispose releases it only in that case.
    ''' </summary>
    Dim strLockConfig As String
    ''' <summary>
    ''' Set to 0 by the first constructor and to the given value by the others; the methods shown
    ''' never read it.
    ''' </summary>
    Dim intIdConexao As Integer

    ''' <summary>
    ''' Builds the repository from the cleared shared configuration. If another lock is active, the
    ''' configuration is left as it is and this instance gets no token.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            intIdConexao = 0
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If
            objRepositorio = facHeaderNotaFiscal.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Sub New(ByVal p_intEmpresa As Integer,
                ByVal p_strUsuario As String,
                ByVal p_strServidor As String,
                ByVal p_strBanco As String,
                ByVal p_strUsuarioBanco As String,
                ByVal p_strSenhaBanco As String,
                ByVal p_intIdConexao As Integer)
        ' Unlike the credential constructors of the other business classes, this one also takes
        ' the lock, so Dispose must be called to release it.
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If
            objRepositorio = facHeaderNotaFiscal.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Sub New(ByVal p_intEmpresa As Integer,
                ByVal p_strUsuario As String,
                ByVal p_strServidor As String,
                ByVal p_strBanco As String,
                ByVal p_intIdConexao As Integer)
        ' Same as the credential constructor, but passes only the server, the database and the
        ' connection id to the factory.
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If
            objRepositorio = facHeaderNotaFiscal.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Releases the repository, then the lock. Errors are swallowed.
    ''' </summary>
    Sub Dispose()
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
    ''' Returns the repository list unchanged. The overload with p_intLimite forwards the limit
    ''' without checking it.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basHeaderNotaFiscal)
        Dim aryRetorno As List(Of basHeaderNotaFiscal)
        Try
            aryRetorno = objRepositorio.fnConsultaTodos()

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function
    Public Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basHeaderNotaFiscal)
        Dim aryRetorno As List(Of basHeaderNotaFiscal)
        Try
            aryRetorno = objRepositorio.fnConsultaTodos(p_intLimite)

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function
    ''' <summary>
    ''' Loads the full entities, then builds one basHeaderNotaFiscalResumo per entity, keeping their
    ''' order. An empty result gives an empty list, and the pre-created list is replaced.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basHeaderNotaFiscalResumo)
        Dim aryRetorno As New List(Of basHeaderNotaFiscalResumo)
        Try

            Dim aryAux As List(Of basHeaderNotaFiscal) = objRepositorio.fnConsultaTodos()
            aryRetorno = (From HeaderNotaFiscal As basHeaderNotaFiscal In aryAux Select New basHeaderNotaFiscalResumo(HeaderNotaFiscal)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function
    ''' <summary>
    ''' Same projection as fnConsultaResumoTodos, applied to the limited query.
    ''' </summary>
    Public Function fnConsultaResumoTodos(ByVal p_intLimite As Integer) As List(Of basHeaderNotaFiscalResumo)
        Dim aryRetorno As New List(Of basHeaderNotaFiscalResumo)
        Try

            Dim aryAux As List(Of basHeaderNotaFiscal) = objRepositorio.fnConsultaTodos(p_intLimite)
            aryRetorno = (From HeaderNotaFiscal As basHeaderNotaFiscal In aryAux Select New basHeaderNotaFiscalResumo(HeaderNotaFiscal)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function
    ''' <summary>
    ''' Passes the company through unchanged; with p_intLimite, the limit is forwarded as well.
    ''' </summary>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basHeaderNotaFiscal)
        Dim aryRetorno As List(Of basHeaderNotaFiscal)
        Try
            aryRetorno = objRepositorio.fnConsultaEmpresa(p_intEmpresa)

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basHeaderNotaFiscal)
        Dim aryRetorno As List(Of basHeaderNotaFiscal)
        Try
            aryRetorno = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function
    ''' <summary>
    ''' Same per-row summary projection as fnConsultaResumoTodos, applied to a company's rows.
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(ByVal p_intEmpresa As Integer) As List(Of basHeaderNotaFiscalResumo)
        Dim aryRetorno As New List(Of basHeaderNotaFiscalResumo)
        Try

            Dim aryAux As List(Of basHeaderNotaFiscal) = objRepositorio.fnConsultaEmpresa(p_intEmpresa)
            aryRetorno = (From HeaderNotaFiscal As basHeaderNotaFiscal In aryAux Select New basHeaderNotaFiscalResumo(HeaderNotaFiscal)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function
    ''' <summary>
    ''' Same projection, applied to the company query with a limit.
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basHeaderNotaFiscalResumo)
        Dim aryRetorno As New List(Of basHeaderNotaFiscalResumo)
        Try

            Dim aryAux As List(Of basHeaderNotaFiscal) = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
            aryRetorno = (From HeaderNotaFiscal As basHeaderNotaFiscal In aryAux Select New basHeaderNotaFiscalResumo(HeaderNotaFiscal)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function

    ''' <summary>
    ''' Returns every header matching the company and movement type; fnConsultaUnico and the two
    ''' update methods build on this query.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_intTPMOV As Integer) As List(Of basHeaderNotaFiscal)
        Dim aryRetorno As List(Of basHeaderNotaFiscal)
        Try
            aryRetorno = objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPMOV)

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function
    ''' <summary>
    ''' Returns Nothing when no row matches. When several rows match, only the first one the
    ''' repository returns is used.
    ''' </summary>
    Public Function fnConsultaUnico(ByVal p_intEMPRESA As Integer, ByVal p_intTPMOV As Integer) As basHeaderNotaFiscal
        Dim objRetorno As basHeaderNotaFiscal = Nothing
        Try
            Dim aryRetorno As List(Of basHeaderNotaFiscal)
            aryRetorno = objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPMOV)
            If aryRetorno.Count > 0 Then
                objRetorno = aryRetorno.First
            End If

        Catch ex As Exception
            Throw ex
        End Try
        Return objRetorno
    End Function

    ''' <summary>
    ''' Summary view of fnConsulta01, built with the same per-row projection.
    ''' </summary>
    Public Function fnConsultaResumo01(ByVal p_intEMPRESA As Integer, ByVal p_intTPMOV As Integer) As List(Of basHeaderNotaFiscalResumo)
        Dim aryRetorno As New List(Of basHeaderNotaFiscalResumo)
        Try
            Dim aryAux As List(Of basHeaderNotaFiscal) = objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPMOV)
            aryRetorno = (From HeaderNotaFiscal As basHeaderNotaFiscal In aryAux Select New basHeaderNotaFiscalResumo(HeaderNotaFiscal)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
        Return aryRetorno
    End Function
    ''' <summary>
    ''' Tries an update, then inserts only if the update's message is at least c_Position_Tres long
    ''' and its slice from c_Position_Zero of length c_Position_Dois equals "23". Any other failure
    ''' is rethrown.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basHeaderNotaFiscal)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch exUpdate As Exception
            If exUpdate.Message.Length >= Dados.Const_Sql_Position.c_Position_Tres Then
                If exUpdate.Message.Substring(Dados.Const_Sql_Position.c_Position_Zero, Dados.Const_Sql_Position.c_Position_Dois) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exInsert As Exception
                        Throw exInsert
                    End Try
                Else
                    Throw exUpdate
                End If
            Else
                Throw exUpdate
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Hands out the current note number and stores the next one. Example: a stored Numnf of 7 is
    ''' returned; the Clone is saved with Numnf 8 and Numnfant 7, plus the current date. With no
    ''' stored row, one is inserted with Numnf 1 and Serienf 1, then updated to Numnf 2, and the
    ''' caller receives number 1.
    ''' </summary>
    Public Function sbAtualizaHeader(ByVal p_intEMPRESA As Integer, ByVal p_intTPMOV As Integer) As basHeaderNotaFiscal
        Try
            Dim objHeaderNota As basHeaderNotaFiscal = fnConsultaUnico(p_intEMPRESA, p_intTPMOV)
            If objHeaderNota Is Nothing Then
                objHeaderNota = New basHeaderNotaFiscal
                With objHeaderNota
                    .Empresa = p_intEMPRESA
                    .Numnf = 1
                    .Serienf = 1
                    .Numnfant = 0
                    .Numnfscan = 0
                    .Serienfscan = ""
                    .Status = 0
                    .Tpmov = p_intTPMOV
                    .Datanf = Globais.fnConverterData(Now)
                End With
                sbInserir(objHeaderNota)
            End If
            ' The increment is applied to the value returned by Clone, and objHeaderNota is
            ' returned, so the caller sees the number as it was read, not the stored one.
            Dim objHeaderAux As basHeaderNotaFiscal = objHeaderNota.Clone
            objHeaderAux.Numnf += 1
            objHeaderAux.Numnfant = objHeaderNota.Numnf
            objHeaderAux.Datanf = Globais.fnConverterData(Now)
            sbAlterar(objHeaderAux)
            Return objHeaderNota
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Advances the contingency counter Numnfscan. With no row, it inserts one with Numnfscan 1 and
    ''' Serienfscan "900" and returns it. Otherwise it increments the row read and saves it; for
    ''' example, a stored 4 becomes 5, and the caller receives 5. This differs from
    ''' sbAtualizaHeader, which returns the value as it was before the increment.
    ''' </summary>
    Public Function sbAtualizaContigencia(ByVal p_intEMPRESA As Integer, ByVal p_intTPMOV As Integer) As basHeaderNotaFiscal
        Try
            Dim objHeaderNota As basHeaderNotaFiscal = fnConsultaUnico(p_intEMPRESA, p_intTPMOV)
            If objHeaderNota Is Nothing Then
                objHeaderNota = New basHeaderNotaFiscal
                With objHeaderNota
                    .Empresa = p_intEMPRESA
                    .Numnf = 0
                    .Serienf = ""
                    .Numnfant = 0
                    .Numnfscan = 1
                    .Serienfscan = "900"
                    .Status = 0
                    .Tpmov = p_intTPMOV
                    .Datanf = Globais.fnConverterData(Now)
                End With
                sbInserir(objHeaderNota)
            Else
                objHeaderNota.Numnfscan += 1
                objHeaderNota.Datanf = Globais.fnConverterData(Now)
                sbAlterar(objHeaderNota)
            End If

            Return objHeaderNota
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Direct insert, used by both update methods when no header row exists yet.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basHeaderNotaFiscal)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Direct update with no insert fallback; both update methods use it to save the advanced
    ''' counter.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basHeaderNotaFiscal)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
