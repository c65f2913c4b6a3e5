' Wraps an IEquivalencia repository built by facEquivalencia.fnConstruir and forwards every query,
' insert, update and delete to it, first normalizing codes according to Config settings.
' Equivalence codes are left-padded with zeros to IN_TamanhoCodigo when IN_TratamentoCodigo is
' "SIM". Item codes are padded to IN_TamCodigoItem when IN_ZeroCodigoItem is "SIM". Constructors
' that take a company and user may clear Config and take its lock, keeping the returned token so
' Dispose can release it along with the repository. Write methods compute Chavereg as an MD5 of
' the trimmed record fields before calling the repository, and the *Resumo methods map stock rows
' into basEquivalenciaEstoqueResumo objects.
Imports Configuracao
Imports sa_glo_FuncoesGlobais

Public Class negEquivalencia

    ''' <summary>
    ''' Created by a constructor and used by every method. Dispose disposes it and sets it to
    ''' Nothing, so any later call throws a NullReferenceException.
    ''' </summary>
    Private objRepositorio As IEquivalencia
    ''' <summary>
    ''' Token returned by Config.fnAtivarLock when this instance took the lock. It is "" when the
    ''' lock was already active, and stays Nothing with the connection-only constructor. VB compares
    ''' Nothing as equal to "", so in both cases Dispose releases nothing.
    ''' </summary>
    Private strLockConfig As String

    Dim intIdConexao As Integer

    ''' <summary>
    ''' Only when no lock is active does this clear Config for the given company and user and take
    ''' the lock. Otherwise it keeps the current settings and an empty token. The repository then
    ''' comes from the parameterless factory call.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facEquivalencia.fnConstruir
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the repository for an explicit SQL Server connection and leaves Config and its lock
    ''' untouched, so the padding settings read later are whatever Config already holds.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String,
                   ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facEquivalencia.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao, BancoDados.Dados.enmTipoBanco.SqlServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Does the lock handling of the company/user constructor first and then builds the repository
    ''' for the explicit SQL Server connection.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String,
                   ByVal p_strServidor As String, ByVal p_strBanco As String,
                   ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            intIdConexao = p_intIdConexao
            objRepositorio = facEquivalencia.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao, BancoDados.Dados.enmTipoBanco.SqlServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the repository first and then releases the lock, but only when this instance took
    ''' it. Any exception in either step is caught and discarded, so Dispose does not throw.
    ''' </summary>
    Public Sub Dispose()
        Try
            If Not objRepositorio Is Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Passes only the company to the repository, so no code normalization applies.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer) As List(Of basEquivalencia)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Both bounds are padded to the same width, so with IN_TamanhoCodigo = 6 the range "5".."42"
    ''' reaches the repository as "000005".."000042".
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strCODEQUIVInicial As String, ByVal p_strCODEQUIVFinal As String) As List(Of basEquivalencia)
        Try
            ' The flag matches "SIM" after trimming and upper-casing, so " sim " also enables
            ' padding. CInt throws if IN_TamanhoCodigo is not numeric.
            If Config.IN_TratamentoCodigo.Trim.ToUpper = "SIM" Then
                ' PadLeft only pads and never truncates. With IN_TamanhoCodigo = 6, "42" becomes
                ' "000042", but "1234567" is passed on unchanged.
                p_strCODEQUIVInicial = p_strCODEQUIVInicial.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
                p_strCODEQUIVFinal = p_strCODEQUIVFinal.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
            End If
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODEQUIVInicial, p_strCODEQUIVFinal)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Pads p_strCODEQUIV like the range lookup but never shortens it, unlike the two-argument
    ''' fnConsultaCodEquiv. With padding on, a Nothing code throws.
    ''' </summary>
    Public Function fnConsulta02(ByVal p_intEMPRESA As Integer, ByVal p_strCODEQUIV As String) As List(Of basEquivalencia)
        Try
            If Config.IN_TratamentoCodigo.Trim.ToUpper = "SIM" Then
                p_strCODEQUIV = p_strCODEQUIV.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
            End If
            Return objRepositorio.fnConsulta02(p_intEMPRESA, p_strCODEQUIV)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Returns a single record: the first entry in the code's list whose Tipo equals p_intTipo, or
    ''' Nothing when the list is empty or nothing matches. An Integer third argument selects this
    ''' overload, and a String one selects the stock overload further down.
    ''' </summary>
    Public Function fnConsultaCodEquiv(ByVal p_intEMPRESA As Integer, ByVal p_strCODEQUIV As String, p_intTipo As Integer) As basEquivalencia
        Dim retorno As basEquivalencia = Nothing

        Try
            ' This goes through the two-argument overload, so the code is trimmed or padded to
            ' IN_TamanhoCodigo before the lookup.
            Dim lista = fnConsultaCodEquiv(p_intEMPRESA, p_strCODEQUIV)
            ' Find on an empty list would also yield the default value, so this check only skips
            ' the search.
            If lista.Count > 0 Then
                retorno = lista.Find(Function(Item) Item.Tipo = p_intTipo)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns every record for the code across all Tipo values. The overload with p_intTipo
    ''' filters this same list.
    ''' </summary>
    Public Function fnConsultaCodEquiv(ByVal p_intEMPRESA As Integer, ByVal p_strCODEQUIV As String) As List(Of basEquivalencia)
        Try
            If Config.IN_TratamentoCodigo.Trim.ToUpper = "SIM" Then
                ' This is the only lookup that also shortens codes. A code longer than
                ' IN_TamanhoCodigo keeps only its rightmost characters, and a shorter one is
                ' zero-padded. With IN_TamanhoCodigo = 6, "1234567" becomes "234567" and "42" becomes
                ' "000042".
                If p_strCODEQUIV.Length > CInt(Config.IN_TamanhoCodigo) Then
                    p_strCODEQUIV = p_strCODEQUIV.Substring(p_strCODEQUIV.Length - CInt(Config.IN_TamanhoCodigo), CInt(Config.IN_TamanhoCodigo))
                ElseIf p_strCODEQUIV.Length < CInt(Config.IN_TamanhoCodigo) Then
                    p_strCODEQUIV = p_strCODEQUIV.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
                End If
            End If
            Return objRepositorio.fnConsultaCodEquiv(p_intEMPRESA, p_strCODEQUIV)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Unlike the two-argument overload, this one only pads, so a code longer than IN_TamanhoCodigo
    ''' reaches the repository unchanged together with p_estoque.
    ''' </summary>
    Public Function fnConsultaCodEquiv(ByVal p_intEMPRESA As Integer, ByVal p_strCODEQUIV As String, ByVal p_estoque As String) As List(Of basEquivalencia)
        Try
            If Config.IN_TratamentoCodigo.Trim.ToUpper = "SIM" Then
                p_strCODEQUIV = p_strCODEQUIV.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
            End If
            Return objRepositorio.fnConsultaCodEquiv(p_intEMPRESA, p_strCODEQUIV, p_estoque)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Item codes follow their own switch and width, independent of the equivalence-code settings.
    ''' With IN_TamCodigoItem = 8, "123" becomes "00000123".
    ''' </summary>
    Public Function fnConsulta03(ByVal p_intEMPRESA As Integer, ByVal p_strCODITEM As String) As List(Of basEquivalencia)
        Try
            If Config.IN_ZeroCodigoItem.Trim.ToUpper = "SIM" Then
                p_strCODITEM = p_strCODITEM.PadLeft(CInt(Config.IN_TamCodigoItem), "0"c)
            End If
            Return objRepositorio.fnConsulta03(p_intEMPRESA, p_strCODITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Pads only the equivalence code. p_intTIPO is forwarded as given.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strCODEQUIV As String,
                                 ByVal p_intTIPO As Integer) As List(Of basEquivalencia)
        Try
            If Config.IN_TratamentoCodigo.Trim.ToUpper = "SIM" Then
                p_strCODEQUIV = p_strCODEQUIV.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
            End If
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODEQUIV, p_intTIPO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' p_strDSCITEM is forwarded untouched, because neither padding setting is consulted here.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strDSCITEM As String) As List(Of basEquivalencia)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strDSCITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Forwards p_strDSCITEM as typed, with no normalization.
    ''' </summary>
    Public Function fnConsultaDscItem(ByVal p_intEMPRESA As Integer, ByVal p_strDSCITEM As String) As List(Of basEquivalencia)
        Try
            Return objRepositorio.fnConsultaDscItem(p_intEMPRESA, p_strDSCITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same as the two-argument form, with p_estoque passed through.
    ''' </summary>
    Public Function fnConsultaDscItem(ByVal p_intEMPRESA As Integer, ByVal p_strDSCITEM As String, ByVal p_estoque As String) As List(Of basEquivalencia)
        Try
            Return objRepositorio.fnConsultaDscItem(p_intEMPRESA, p_strDSCITEM, p_estoque)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the same item-code padding as fnConsulta03.
    ''' </summary>
    Public Function fnConsultaCodItem(ByVal p_intEMPRESA As Integer, ByVal p_strCODITEM As String) As List(Of basEquivalencia)
        Try
            If Config.IN_ZeroCodigoItem.Trim.ToUpper = "SIM" Then
                p_strCODITEM = p_strCODITEM.PadLeft(CInt(Config.IN_TamCodigoItem), "0"c)
            End If
            Return objRepositorio.fnConsultaCodItem(p_intEMPRESA, p_strCODITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaCodItem(ByVal p_intEMPRESA As Integer, ByVal p_strCODITEM As String, ByVal p_estoque As String) As List(Of basEquivalencia)
        Try
            If Config.IN_ZeroCodigoItem.Trim.ToUpper = "SIM" Then
                p_strCODITEM = p_strCODITEM.PadLeft(CInt(Config.IN_TamCodigoItem), "0"c)
            End If
            Return objRepositorio.fnConsultaCodItem(p_intEMPRESA, p_strCODITEM, p_estoque)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' p_strCodAgrupamento is forwarded without padding.
    ''' </summary>
    Public Function fnConsultaItensAgrupamento(p_intEmpresa As Integer, p_strCodAgrupamento As String) As List(Of basEquivalencia)
        Try
            Return objRepositorio.fnConsultaItensAgrupamento(p_intEmpresa, p_strCodAgrupamento)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Throw without an argument rethrows the caught exception as is.
    ''' </summary>
    Public Function fnConsultaQtdAgrup(p_intEmpresa As Integer, p_strCodAgrupamento As String, p_codigo As String) As Integer
        Try
            Return objRepositorio.fnConsultaQtdAgrup(p_intEmpresa, p_strCodAgrupamento, p_codigo)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Each code is padded under its own switch, so either, both or neither may change. With
    ''' IN_TamanhoCodigo = 6 and IN_ZeroCodigoItem off, "42" becomes "000042" and the item code is
    ''' forwarded as typed.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, ByVal p_strCODEQUIV As String,
                                 ByVal p_intTIPO As Integer, ByVal p_strCODITEM As String) As List(Of basEquivalencia)
        Try
            If Config.IN_TratamentoCodigo.Trim.ToUpper = "SIM" Then
                p_strCODEQUIV = p_strCODEQUIV.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
            End If
            If Config.IN_ZeroCodigoItem.Trim.ToUpper = "SIM" Then
                p_strCODITEM = p_strCODITEM.PadLeft(CInt(Config.IN_TamCodigoItem), "0"c)
            End If
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODEQUIV, p_intTIPO, p_strCODITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' p_Limitador is forwarded as given.
    ''' </summary>
    Public Function fnConsultaLimitador(ByVal p_intEMPRESA As Integer, p_Limitador As String) As List(Of basEquivalencia)
        Try
            Return objRepositorio.fnConsultaLimitador(p_intEMPRESA, p_Limitador)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same as the two-argument form, with p_estoque passed through.
    ''' </summary>
    Public Function fnConsultaLimitador(ByVal p_intEMPRESA As Integer, p_Limitador As String, ByVal p_estoque As String) As List(Of basEquivalencia)
        Try
            Return objRepositorio.fnConsultaLimitador(p_intEMPRESA, p_Limitador, p_estoque)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the repository's count for the company unchanged.
    ''' </summary>
    Public Function fnConsultaCount(p_intEmpresa As Integer) As Integer
        Try
            Return objRepositorio.fnConsultaCount(p_intEmpresa)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns full stock rows. The (empresa, limite) summary overload is built on this.
    ''' </summary>
    Public Function fnConsultaLimitadorComEstoque(ByVal p_intEMPRESA As Integer, p_intLimite As Integer) As List(Of basEquivalenciaEstoque)
        Try
            Return objRepositorio.fnConsultaLimitadorEstoque(p_intEMPRESA, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The filter object is forwarded whole. The summary variant below reuses this query.
    ''' </summary>
    Public Function fnConsultaLimitadorEstoqueFiltro(ByVal p_intEMPRESA As Integer, p_objFiltros As basFiltros) As List(Of basEquivalenciaEstoque)
        Try
            Return objRepositorio.fnConsultaLimitadorEstoqueFiltro(p_intEMPRESA, p_objFiltros)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the filtered stock query and maps each row, in order, to a basEquivalenciaEstoqueResumo
    ''' through its constructor. An empty result gives an empty list.
    ''' </summary>
    Public Function fnConsultaLimitadorEstoqueFiltroResumo(ByVal p_intEMPRESA As Integer, p_objFiltros As basFiltros) As List(Of basEquivalenciaEstoqueResumo)
        Try
            Dim _listaRetorno As New List(Of basEquivalenciaEstoqueResumo)()

            Dim _Cons = fnConsultaLimitadorEstoqueFiltro(p_intEMPRESA, p_objFiltros)

            Return _Cons.Select(Function(Produto)
                                    Return New basEquivalenciaEstoqueResumo(Produto)
                                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' p_strCodItem is forwarded unpadded, whatever IN_ZeroCodigoItem holds.
    ''' </summary>
    Public Function fnConsultaLimitadorComEstoque(ByVal p_intEMPRESA As Integer,
                                                  ByVal p_strCodItem As String, p_intLimite As Integer) As List(Of basEquivalenciaEstoque)
        Try
            Return objRepositorio.fnConsultaLimitadorEstoque(p_intEMPRESA, p_strCodItem, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' CInt converts p_estoque, and the number goes into the same repository call as the (empresa,
    ''' limite) overload. "12" becomes 12, while a non-numeric string such as "A1" throws an
    ''' InvalidCastException.
    ''' </summary>
    Public Function fnConsultaLimitadorComEstoque(ByVal p_intEMPRESA As Integer,
                                                  ByVal p_estoque As String) As List(Of basEquivalenciaEstoque)
        Try
            Return objRepositorio.fnConsultaLimitadorEstoque(p_intEMPRESA, CInt(p_estoque))
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The repository receives the company and p_intTipoItemProducao.
    ''' </summary>
    Public Function fnConsultaLimitadorComEstoqueResumoProducao(ByVal p_intEMPRESA As Integer,
                                                  ByVal p_estoque As String, p_intTipoItemProducao As Integer) As List(Of basEquivalenciaEstoque)
        Try
            Return objRepositorio.fnConsultaLimitadorEstoqueItemProducao(p_intEMPRESA, p_intTipoItemProducao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Maps the (empresa, limite) stock query into summaries, keeping row order.
    ''' </summary>
    Public Function fnConsultaLimitadorComEstoqueResumo(ByVal p_intEMPRESA As Integer, p_intLimite As Integer) As List(Of basEquivalenciaEstoqueResumo)
        Try
            Dim _listaRetorno As New List(Of basEquivalenciaEstoqueResumo)()

            Dim _Cons = fnConsultaLimitadorComEstoque(p_intEMPRESA, p_intLimite)

            Return _Cons.Select(Function(Produto)
                                    Return New basEquivalenciaEstoqueResumo(Produto)
                                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds summaries from fnConsultaLimitadorComEstoqueResumoProducao. CStr turns p_intLimite
    ''' into text, such as 50 into "50", to fit that method's String parameter.
    ''' </summary>
    Public Function fnConsultaLimitadorComEstoqueResumoInfoProducao(ByVal p_intEMPRESA As Integer, p_intLimite As Integer, p_intTipoItemProducao As Integer) As List(Of basEquivalenciaEstoqueResumo)
        Try
            Dim _listaRetorno As New List(Of basEquivalenciaEstoqueResumo)()

            Dim _Cons = fnConsultaLimitadorComEstoqueResumoProducao(p_intEMPRESA, CStr(p_intLimite), p_intTipoItemProducao)

            Return _Cons.Select(Function(Produto)
                                    Return New basEquivalenciaEstoqueResumo(Produto)
                                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' p_strCodequiv goes into the overload whose parameter is p_strCodItem, unpadded, and each
    ''' resulting row is mapped to a summary.
    ''' </summary>
    Public Function fnConsultaLimitadorComEstoqueResumo(ByVal p_intEMPRESA As Integer, p_strCodequiv As String, p_intLimite As Integer) As List(Of basEquivalenciaEstoqueResumo)
        Try
            Dim _listaRetorno As New List(Of basEquivalenciaEstoqueResumo)()

            Dim _Cons = fnConsultaLimitadorComEstoque(p_intEMPRESA, p_strCodequiv, p_intLimite)

            Return _Cons.Select(Function(Produto)
                                    Return New basEquivalenciaEstoqueResumo(Produto)
                                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Calls the repository directly instead of an overload of this class, passing the limit as
    ''' text (100 as "100") together with p_strEstoque.
    ''' </summary>
    Public Function fnConsultaLimitadorComEstoqueResumo(ByVal p_intEMPRESA As Integer, p_intLimite As Integer, p_strEstoque As String) As List(Of basEquivalenciaEstoqueResumo)
        Try
            Dim _listaRetorno As New List(Of basEquivalenciaEstoqueResumo)()

            Dim _Cons = objRepositorio.fnConsultaLimitadorEstoque(p_intEMPRESA, CStr(p_intLimite), p_strEstoque)

            Return _Cons.Select(Function(Produto)
                                    Return New basEquivalenciaEstoqueResumo(Produto)
                                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' p_strCoditem is forwarded without item-code padding.
    ''' </summary>
    Public Function fnConsultaEstoqueFilial(ByVal p_intEMPRESA As Integer, p_strCoditem As String) As List(Of basEquivalenciaEstoque)
        Try
            Return objRepositorio.fnConsultaEstoqueFilial(p_intEMPRESA, p_strCoditem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Forwards the filter object to the repository's exact-match query.
    ''' </summary>
    Public Function fnConsultaFiltros(ByVal p_intEmpresa As Integer, ByVal p_objFiltros As basFiltros) As List(Of basEquivalencia)
        Try
            Return objRepositorio.fnConsultaFiltros(p_intEmpresa, p_objFiltros)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the same filter object as fnConsultaFiltros but sends it to the repository's Like
    ''' variant.
    ''' </summary>
    Public Function fnConsultaFiltrosLike(ByVal p_intEmpresa As Integer, ByVal p_objFiltros As basFiltros) As List(Of basEquivalencia)
        Try
            Return objRepositorio.fnConsultaFiltrosLike(p_intEmpresa, p_objFiltros)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Update-or-insert. It computes Chavereg, tries sbAlterar, and on an exception whose message
    ''' has at least three characters and begins with "23" it retries as sbInserir with the same
    ''' object and user. Any other exception, or a failure of that insert, propagates. Chavereg is
    ''' set before the update, so the insert carries the same hash.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basEquivalencia, Optional p_strUsuarioLiberacao As String = "")
        Try

            ' Chavereg is the MD5 of seven trimmed fields joined with no separator, in this fixed
            ' order. sbInserir and sbAlterar build it the same way, so a change to the fields or
            ' their order must be made in all three. Trim on a Nothing string field throws before
            ' the repository is reached.
            p_objEntrada.Chavereg = Globais.fnHashMD5(p_objEntrada.Coditem.Trim() +
                                   p_objEntrada.Codequiv.Trim() +
                                   p_objEntrada.Dscitem.Trim() +
                                   p_objEntrada.Unditem.Trim() +
                                   p_objEntrada.Sittrib.Trim() +
                                   p_objEntrada.Valor.ToString().Trim() +
                                   p_objEntrada.Percisen.ToString().Trim())

            objRepositorio.sbAlterar(p_objEntrada, p_strUsuarioLiberacao)

        Catch ex As Exception

            ' Messages shorter than three characters are rethrown without inspection. Otherwise
            ' the first two characters decide between inserting and rethrowing.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada, p_strUsuarioLiberacao)
                    Catch excp As Exception
                        Throw excp
                    End Try
                Else
                    Throw ex
                End If
            Else
                Throw ex
            End If
        End Try
    End Sub

    Public Sub sbInserir(ByVal p_objEntrada As basEquivalencia)
        Try
            ' Uses the same Chavereg formula as sbPersistir, then inserts with an empty user.
            p_objEntrada.Chavereg = Globais.fnHashMD5(p_objEntrada.Coditem.Trim() +
                                   p_objEntrada.Codequiv.Trim() +
                                   p_objEntrada.Dscitem.Trim() +
                                   p_objEntrada.Unditem.Trim() +
                                   p_objEntrada.Sittrib.Trim() +
                                   p_objEntrada.Valor.ToString().Trim() +
                                   p_objEntrada.Percisen.ToString().Trim())
            objRepositorio.sbInserir(p_objEntrada, "")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub sbAlterar(ByVal p_objEntrada As basEquivalencia)
        Try
            ' Uses the same Chavereg formula as sbPersistir, then updates with an empty user and
            ' no insert fallback.
            p_objEntrada.Chavereg = Globais.fnHashMD5(p_objEntrada.Coditem.Trim() +
                                   p_objEntrada.Codequiv.Trim() +
                                   p_objEntrada.Dscitem.Trim() +
                                   p_objEntrada.Unditem.Trim() +
                                   p_objEntrada.Sittrib.Trim() +
                                   p_objEntrada.Valor.ToString().Trim() +
                                   p_objEntrada.Percisen.ToString().Trim())
            objRepositorio.sbAlterar(p_objEntrada, "")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Deletes by company, equivalence code, type and item code, all forwarded unpadded. The
    ''' optional user defaults to "".
    ''' </summary>
    Public Sub sbExcluir(ByVal p_intEmpresa As Integer, ByVal p_strCodequiv As String, ByVal p_intTipo As Integer, p_strCoditem As String, Optional p_strUsuarioLiberacao As String = "")
        Try
            objRepositorio.sbExcluir(p_intEmpresa, p_strCodequiv, p_intTipo, p_strCoditem, p_strUsuarioLiberacao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
