''' <summary>
''' Gives callers a report layer over a repository of best-suppliers-by-sales records, where every
''' operation is passed to that repository. Each constructor overload hands whichever connection
''' details it receives (server, database, credentials, connection id, database type) to the
''' matching facMelhoresFornecedoresPorVenda.fnConstruir overload and keeps the repository it
''' returns. The query functions return repository rows either unchanged or converted one by one
''' into basMelhoresFornecedoresPorVendaResumo summaries. The save procedures write entities through
''' the same repository, and sbPersistir falls back from update to insert on one kind of error.
''' Dispose releases the repository, and any later call then fails on the cleared reference.
''' </summary>
Public Class negMelhoresFornecedoresPorVenda

#Region " Atributos "

    ''' <summary>
    ''' Built once in a constructor and shared by every query and save method; set to Nothing by
    ''' Dispose, so methods called after that throw a NullReferenceException, which their Catch
    ''' blocks rethrow.
    ''' </summary>
    Private objRepositorio As IMelhoresFornecedoresPorVenda

    ''' <summary>
    ''' Holds the connection id given to the constructor; overloads without one assign Nothing,
    ''' which an Integer stores as 0.
    ''' </summary>
    Private intIdConexao As Integer

#End Region 'Atributos

#Region " Construtores "

    ''' <summary>
    ''' Construtor normal
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuarioBanco As String,
                   ByVal p_strSenhaBanco As String,
                   ByVal p_intIdConexao As Integer,
                   ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        ' Each overload wraps the factory call, so any exception raised while building the
        ' repository reaches the caller and no object is created.
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao, p_enmTipoBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuarioBanco As String,
                   ByVal p_strSenhaBanco As String,
                   ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_enmTipoBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuarioBanco As String,
                   ByVal p_strSenhaBanco As String)
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuarioBanco As String,
                   ByVal p_strSenhaBanco As String,
                   ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String)
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_enmTipoBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New()
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region 'Construtores

#Region " Comandos "

    ''' <summary>
    ''' Calling this more than once is harmless because the reference is checked and then cleared,
    ''' and any error from the repository's own Dispose is swallowed rather than reported.
    ''' </summary>
    Public Sub Dispose()
        Try
            If Not objRepositorio Is Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region 'Comandos

#Region " Funções "

    Public Function fnConsultaTodos() As List(Of basMelhoresFornecedoresPorVenda)
        Try
            Return objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basMelhoresFornecedoresPorVenda)
        Try
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Loads every row through the repository and wraps each one in a summary object, so the result
    ''' has exactly as many items as the full query, and an empty query gives an empty list.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basMelhoresFornecedoresPorVendaResumo)
        Try
            Dim lstResultadoResumo As New List(Of basMelhoresFornecedoresPorVendaResumo)
            Dim lstResultado As List(Of basMelhoresFornecedoresPorVenda) = objRepositorio.fnConsultaTodos()
            Return lstResultado.Select(Function(MelhoresFornecedoresPorVenda) New basMelhoresFornecedoresPorVendaResumo(MelhoresFornecedoresPorVenda)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same conversion as the overload without arguments, but the row count is bounded by
    ''' p_intLimite, which is passed to the repository as is.
    ''' </summary>
    Public Function fnConsultaResumoTodos(ByVal p_intLimite As Integer) As List(Of basMelhoresFornecedoresPorVendaResumo)
        Try
            Dim lstResultadoResumo As New List(Of basMelhoresFornecedoresPorVendaResumo)
            Dim lstResultado As List(Of basMelhoresFornecedoresPorVenda) = objRepositorio.fnConsultaTodos(p_intLimite)
            Return lstResultado.Select(Function(MelhoresFornecedoresPorVenda) New basMelhoresFornecedoresPorVendaResumo(MelhoresFornecedoresPorVenda)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' All filters are forwarded untouched, and dates and seller or representative codes stay as
    ''' strings, so any parsing or range handling happens in the repository.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_NumeroDeFornecedores As Integer,
                                ByVal p_strTiposDeMovimento As String,
                                ByVal p_strDataInicial As String,
                                ByVal p_strDataFinal As String,
                                ByVal p_strCodVendedorInicio As String,
                                ByVal p_strCodVendedorFim As String,
                                ByVal p_strCodRepresentanteInicio As String,
                                ByVal p_strCodRepresentanteFim As String) As List(Of basMelhoresFornecedoresPorVenda)
        Try
            Return objRepositorio.fnConsulta01(p_NumeroDeFornecedores, p_strTiposDeMovimento, p_strDataInicial, p_strDataFinal, p_strCodVendedorInicio, p_strCodVendedorFim, p_strCodRepresentanteInicio, p_strCodRepresentanteFim)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filters in memory after loading every row, not in the query, so its cost grows with the
    ''' whole table size.
    ''' </summary>
    Public Function fnConsultaResumo01(ByVal p_strRAZSOCIAL As String,
                                      ByVal p_intCODIGO As Integer,
                                      ByVal p_strFORNECEDOR As String,
                                      ByVal p_dblVALOR As Double) As List(Of basMelhoresFornecedoresPorVendaResumo)
        Try
            Dim lstResultadoResumo As New List(Of basMelhoresFornecedoresPorVendaResumo)
            ' VB's And evaluates all four comparisons with no short-circuit, and a row matches
            ' only if every field is equal; Valor is compared as an exact Double, so 10.5 matches
            ' only a stored 10.5, not 10.4999.
            Dim lstResultado As List(Of basMelhoresFornecedoresPorVenda) = objRepositorio.fnConsultaTodos().Where(Function(MelhoresFornecedoresPorVenda) MelhoresFornecedoresPorVenda.Razsocial = p_strRAZSOCIAL And MelhoresFornecedoresPorVenda.Codigo = p_intCODIGO And MelhoresFornecedoresPorVenda.Fornecedor = p_strFORNECEDOR And MelhoresFornecedoresPorVenda.Valor = p_dblVALOR).ToList()
            ' Matching rows are wrapped one by one into summaries; no match gives an empty list,
            ' not Nothing.
            Return lstResultado.Select(Function(MelhoresFornecedoresPorVenda) New basMelhoresFornecedoresPorVendaResumo(MelhoresFornecedoresPorVenda)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region 'Funções

#Region " Procedimentos "

    ''' <summary>
    ''' Acts as an upsert: it tries an update first, and only an update failure of a specific shape
    ''' leads to an insert.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basMelhoresFornecedoresPorVenda)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' The fallback depends only on the exception text: a message of at least three
            ' characters starting with "23" triggers the insert; for example "23xyz" inserts,
            ' while "42xyz" or the bare two-character "23" is rethrown.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        ' If the insert also fails, its own exception reaches the caller, and the
                        ' original update error is lost.
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exIns As Exception
                        Throw exIns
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
    ''' Inserts directly with no update attempt, and any repository error is rethrown to the caller.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basMelhoresFornecedoresPorVenda)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Updates directly with no insert fallback, unlike sbPersistir.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basMelhoresFornecedoresPorVenda)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region 'Procedimentos

End Class
