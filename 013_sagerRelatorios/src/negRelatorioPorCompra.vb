''' <summary>
''' Business-layer wrapper around an IRelatorioPorCompra repository, built by
''' facRelatorioPorCompra.fnConstruir through constructor overloads that pass on whichever
''' connection details the caller has. Listings, the supplier, company, date and movement-type query
''' and single-record writes go straight to the repository, and failures are rethrown. The resumo
''' methods map records to basbasRelatorioPorCompraResumo. The code-and-supplier resumo loads the
''' full listing and filters it in memory. sbPersistir updates first and inserts only after an
''' update error whose message starts with "23". Dispose releases the repository, after which every
''' query or write fails.
''' </summary>
Public Class negRelatorioPorCompra

    ''' <summary>
    ''' The repository that all queries and writes use. It is set in the constructor and cleared by
    ''' Dispose.
    ''' </summary>
    Private objRepositorio As IRelatorioPorCompra
    ''' <summary>
    ''' The connection id given at construction. It is 0 when the overload takes none, because
    ''' Nothing for an Int32 is 0.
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
        ' Rethrowing here means a failed factory call aborts construction entirely.
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facRelatorioPorCompra.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao, p_enmTipoBanco)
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
            objRepositorio = facRelatorioPorCompra.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_enmTipoBanco)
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
            objRepositorio = facRelatorioPorCompra.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco)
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
            objRepositorio = facRelatorioPorCompra.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facRelatorioPorCompra.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String)
        Try
            intIdConexao = Nothing
            objRepositorio = facRelatorioPorCompra.fnConstruir(p_strServidor, p_strBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            objRepositorio = facRelatorioPorCompra.fnConstruir(p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New(ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = Nothing
            objRepositorio = facRelatorioPorCompra.fnConstruir(p_enmTipoBanco)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub New()
        Try
            intIdConexao = Nothing
            objRepositorio = facRelatorioPorCompra.fnConstruir()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Calls the repository's Dispose and then sets the field to Nothing, so a second call skips
    ''' it. Any exception is swallowed, and on failure the field stays set, so a later call retries.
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

    Public Function fnConsultaTodos() As List(Of basRelatorioPorCompra)
        Try
            ' Returns whatever list the repository produced, unchanged.
            fnConsultaTodos = objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Function fnConsultaTodos(ByVal p_intLimite As Int32) As List(Of basRelatorioPorCompra)
        Try
            ' The limit is forwarded without range checks.
            fnConsultaTodos = objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' One basbasRelatorioPorCompraResumo per record of the full listing, in the repository's
    ''' order. For example, 4 records give 4 resumos, and an empty listing gives an empty list.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basbasRelatorioPorCompraResumo)
        Try
            Dim RelatoriosPorCompra As New List(Of basbasRelatorioPorCompraResumo)

            RelatoriosPorCompra = (From RelatorioPorCompra In objRepositorio.fnConsultaTodos() Select New basbasRelatorioPorCompraResumo(RelatorioPorCompra)).ToList()

            Return RelatoriosPorCompra

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' The same mapping, applied to the limited listing.
    ''' </summary>
    Public Function fnConsultaResumoTodos(ByVal p_intLimite As Int32) As List(Of basbasRelatorioPorCompraResumo)
        Try
            Dim RelatoriosPorCompra As New List(Of basbasRelatorioPorCompraResumo)

            RelatoriosPorCompra = (From RelatorioPorCompra In objRepositorio.fnConsultaTodos(p_intLimite) Select New basbasRelatorioPorCompraResumo(RelatorioPorCompra)).ToList()

            Return RelatoriosPorCompra

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function


    ''' <summary>
    ''' Forwards the five filters by position. Supplier numbers, dates and movement types stay
    ''' strings, and the company is an Int32, all untouched here.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_strNumeroFornecedores As String, ByVal p_intEmpresa As Int32, ByVal strDataInicial As String, ByVal strDataFinal As String, ByVal strTiposDeMovimentos As String) As List(Of basRelatorioPorCompra)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_strNumeroFornecedores, p_intEmpresa, strDataInicial, strDataFinal, strTiposDeMovimentos)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other resumo methods, this one does not use the repository's filtered query. Its
    ''' code-and-supplier parameters do not match fnConsulta01's signature.
    ''' </summary>
    Public Function fnConsultaResumo01(ByVal p_intCODIGO As Int32, ByVal p_strFORNECEDOR As String) As List(Of basbasRelatorioPorCompraResumo)
        Dim lstRelatoriosPorCompra As List(Of basRelatorioPorCompra)
        Try
            Dim RelatoriosPorCompra As New List(Of basbasRelatorioPorCompraResumo)
            ' Loads the whole listing and keeps records whose Codigo equals p_intCODIGO and whose
            ' Fornecedor equals p_strFORNECEDOR. VB's And evaluates both tests for every record.
            ' For example, code 7 with supplier "A" keeps only records matching both, so the cost
            ' grows with the full table, not with the number of matches.
            lstRelatoriosPorCompra = objRepositorio.fnConsultaTodos().Where(Function(RelatorioPorCompra) RelatorioPorCompra.Codigo = p_intCODIGO And RelatorioPorCompra.Fornecedor = p_strFORNECEDOR).ToList()

            ' Maps the filtered records one to one, so no match yields an empty list rather than
            ' Nothing.
            fnConsultaResumo01 = (From RelatorioPorCompra In lstRelatoriosPorCompra Select New basbasRelatorioPorCompraResumo(RelatorioPorCompra)).ToList()

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function


    ''' <summary>
    ''' Update-or-insert. The insert runs only when the update throws with a message of length 3 or
    ''' more whose first two characters are "23". Anything else, including a message that is just
    ''' "23", is rethrown.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basRelatorioPorCompra)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            If ex.Message.Length >= 3 Then
                If (ex.Message.Substring(0, 2) = "23") Then
                    Try
                        ' If this insert fails, the caller gets the insert's exception and the
                        ' update's is discarded.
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
    ''' A plain insert with no update attempt.
    ''' </summary>
    Public Sub sbInserir(ByVal p_objEntrada As basRelatorioPorCompra)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' A plain update with no insert fallback.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_objEntrada As basRelatorioPorCompra)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

End Class
