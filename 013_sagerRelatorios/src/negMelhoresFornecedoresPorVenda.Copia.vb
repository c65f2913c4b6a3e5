''' <summary>
''' Business-layer wrapper over an IMelhoresFornecedoresPorVenda repository, which each constructor
''' obtains from facMelhoresFornecedoresPorVenda.fnConstruir by calling the factory overload that
''' matches the arguments it was given. Queries and writes are forwarded to that single repository
''' and any exception is rethrown. The resumo listings turn each returned record into a
''' basMelhoresFornecedoresPorVendaResumo. sbPersistir joins sbAlterar and sbInserir into an
''' update-or-insert step that is driven by the update's error message. The repository is the only
''' shared state: a constructor must build it first, and once Dispose sets it to Nothing, later
''' queries and writes that use it fail.
''' </summary>
Public Class negMelhoresFornecedoresPorVenda

    ''' <summary>
    ''' This is the one repository that every forwarded query and write goes through. Only a
    ''' constructor sets it, and only Dispose clears it.
    ''' </summary>
    Private objRepositorio As IMelhoresFornecedoresPorVenda
    ''' <summary>
    ''' Holds the connection id given to the constructor. When the overload takes no id it is 0,
    ''' because assigning Nothing to an Int32 stores the type's default value.
    ''' </summary>
    Private intIdConexao As Int32

    ''' <summary>
    ''' Only SqlServer yields a repository. Any other database type leaves it Nothing, and every
    ''' later call then fails with NullReferenceException.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String, _
                   ByVal p_intIdConexao As Int32, _
                   ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        ' Any failure inside the factory leaves the constructor as an exception, so the caller
        ' never receives an instance.
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao, p_enmTipoBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String, _
                   ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_enmTipoBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String)
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String, _
                   ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String)
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_strServidor, p_strBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir(p_enmTipoBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' The factory builds the same repository class that SqlServer selects, with no connection
    ''' details.
    ''' </summary>
    Public Sub New()
        Try
            intIdConexao = Nothing
            objRepositorio = facMelhoresFornecedoresPorVenda.fnConstruir()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the repository and then clears the field, so a second call does nothing. Errors
    ''' raised by the repository's Dispose are swallowed. In that case the field keeps its reference
    ''' and the next Dispose call tries again.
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

    Public Function fnConsultaTodos() As List(Of basMelhoresFornecedoresPorVenda)
        Try
            ' Returns the list object that the repository produces, with no filtering or
            ' projection here.
            fnConsultaTodos = objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Function fnConsultaTodos(ByVal p_intLimite As Int32) As List(Of basMelhoresFornecedoresPorVenda)
        Try
            ' The limit is not checked here, so zero or negative values reach the repository
            ' exactly as given.
            fnConsultaTodos = objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Each record of the full listing becomes one basMelhoresFornecedoresPorVendaResumo through
    ''' that type's constructor, and the repository's order is kept. For example, 3 records in give
    ''' 3 resumos out, and an empty listing gives an empty list.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basMelhoresFornecedoresPorVendaResumo)
        Try
            Dim MelhoresFornecedoresPorVendas As New List(Of basMelhoresFornecedoresPorVendaResumo)

            MelhoresFornecedoresPorVendas = (From MelhoresFornecedoresPorVenda In objRepositorio.fnConsultaTodos() Select New basMelhoresFornecedoresPorVendaResumo(MelhoresFornecedoresPorVenda)).ToList()

            Return MelhoresFornecedoresPorVendas

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the same one-to-one projection to the limited listing. The result therefore has
    ''' exactly as many items as the repository returned.
    ''' </summary>
    Public Function fnConsultaResumoTodos(ByVal p_intLimite As Int32) As List(Of basMelhoresFornecedoresPorVendaResumo)
        Try
            Dim MelhoresFornecedoresPorVendas As New List(Of basMelhoresFornecedoresPorVendaResumo)

            MelhoresFornecedoresPorVendas = (From MelhoresFornecedoresPorVenda In objRepositorio.fnConsultaTodos(p_intLimite) Select New basMelhoresFornecedoresPorVendaResumo(MelhoresFornecedoresPorVenda)).ToList()

            Return MelhoresFornecedoresPorVendas

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function


    ''' <summary>
    ''' Forwards the eight filters by position. The names here differ from the interface's, but the
    ''' order matches. Dates and the seller and representative bounds stay strings, so their format
    ''' must suit the repository's query.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_NumeroFornecedores As Integer, ByVal p_strTipoDeMovimentos As String, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strVendedorInicio As String, ByVal p_strVendedorFim As String, ByVal p_strRepresentanteInicio As String, ByVal p_strRepresentanteFim As String) As List(Of basMelhoresFornecedoresPorVenda)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_NumeroFornecedores, p_strTipoDeMovimentos, p_strDataInicial, p_strDataFinal, p_strVendedorInicio, p_strVendedorFim, p_strRepresentanteInicio, p_strRepresentanteFim)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Function fnConsultaResumo01(ByVal p_NumeroFornecedores As Integer, ByVal p_strTipoDeMovimentos As String, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strVendedorInicio As String, ByVal p_strVendedorFim As String, ByVal p_strRepresentanteInicio As String, ByVal p_strRepresentanteFim As String) As List(Of basMelhoresFornecedoresPorVendaResumo)
        Try

            Dim MelhoresFornecedoresPorVendas As New List(Of basMelhoresFornecedoresPorVendaResumo)

            Return MelhoresFornecedoresPorVendas


        Catch ex As Exception
            Throw (ex)
        End Try
    End Function


    ''' <summary>
    ''' Works as update-or-insert. sbAlterar is tried first. sbInserir runs only when the update
    ''' throws an exception whose message is at least 3 characters long and starts with "23". For
    ''' example, a message "23 abc" leads to an insert, while "42 abc" or a bare "23" is rethrown
    ''' unchanged.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basMelhoresFornecedoresPorVenda)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' The length guard also protects Substring(0, 2). Because it asks for 3 characters, a
            ' message of exactly "23" is treated as a plain failure.
            If ex.Message.Length >= 3 Then
                If (ex.Message.Substring(0, 2) = "23") Then
                    Try
                        ' If the insert also fails, its exception replaces the update's, so the
                        ' caller sees only the insert error.
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exi As Exception
                        Throw (exi)
                    End Try
                Else
                    Throw (ex)
                End If
            Else
                Throw (ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A direct insert, with no prior update attempt and no fallback.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basMelhoresFornecedoresPorVenda)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' A direct update, without sbPersistir's fallback to insert, so an update error always reaches
    ''' the caller.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basMelhoresFornecedoresPorVenda)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

End Class
