''' <summary>
''' Repositório da classe de detalhamento dos clientes para uso com o visual Badge
''' </summary>
''' <remarks></remarks>
Friend Class repCliente_Badge_MySql
    Inherits repCliente_Badge_SqlServer

    ''' <summary>
    ''' Chains only to the base constructor and does not assign objDados, so the inherited fields
    ''' keep whatever that constructor leaves in them.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Construtor da classe
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strSenha As String, _
                   ByVal p_intIdConexao As Integer)

        Try
            ' Builds the data-access object for the MySQL engine with the given connection id;
            ' every query in this class runs through this one objDados.
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySQL, p_intIdConexao)

        Catch ex As Exception
            ' A failure while creating the data object propagates, so the caller never receives a
            ' repository without one.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Construtor da classe
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strSenha As String)

        Try
            ' Same as the constructor above, but uses the Dados overload that takes no connection
            ' id.
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySQL)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Overrides the inherited query so the row cap uses MySQL's LIMIT clause; the column list and
    ''' the source are the same as in fnConsultaEmpresa, which only adds the Empresa filter.
    ''' </summary>
    Public Overrides Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basCliente_Badge)

        Try
            'Monta comando SQL
            Comando = "Select" & vbCrLf
            ' Keep this column list in step with fnConsultaEmpresa, since both results go through
            ' the same fnMontaRetorno.
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " CODCLIENTE," & vbCrLf
            Comando &= " CODVEND," & vbCrLf
            Comando &= " RAZSOCIAL," & vbCrLf
            Comando &= " NOMEFANT," & vbCrLf
            Comando &= " ENDERECO," & vbCrLf
            Comando &= " Numero," & vbCrLf
            Comando &= " Complemento," & vbCrLf
            Comando &= " BAIRRO," & vbCrLf
            Comando &= " CIDADE," & vbCrLf
            Comando &= " UF," & vbCrLf
            Comando &= " PAIS," & vbCrLf
            Comando &= " CEP," & vbCrLf
            Comando &= " EnderecoCompleto," & vbCrLf
            Comando &= " ATIVIDADE," & vbCrLf
            Comando &= " CGCCPF," & vbCrLf
            Comando &= " INSCESTAD," & vbCrLf
            Comando &= " INSCMUN," & vbCrLf
            Comando &= " CLASSABC," & vbCrLf
            Comando &= " SEXO," & vbCrLf
            Comando &= " OBS," & vbCrLf
            Comando &= " LIMCRED," & vbCrLf
            Comando &= " FORMAPGTO," & vbCrLf
            Comando &= " PERCDESC," & vbCrLf
            Comando &= " DTATCLI," & vbCrLf
            Comando &= " ClienteFinal," & vbCrLf
            Comando &= " DIAVISITA," & vbCrLf
            Comando &= " REFERENCIA," & vbCrLf
            Comando &= " SitCred," & vbCrLf
            Comando &= " SitCli," & vbCrLf
            Comando &= " CodCidade," & vbCrLf
            Comando &= " Id_Zona," & vbCrLf
            Comando &= " MediaValor," & vbCrLf
            Comando &= " Tendencia," & vbCrLf
            Comando &= " UltimaVenda," & vbCrLf
            Comando &= " DiasDesdeUltimaVenda," & vbCrLf
            Comando &= " Class_Tempo," & vbCrLf
            Comando &= " ProximaVisita," & vbCrLf
            Comando &= " DiasProximaVisita," & vbCrLf
            Comando &= " UltimaVisita" & vbCrLf
            Comando &= " From" & vbCrLf
            Comando &= " savwcad_Cliente_Badge" & vbCrLf
            ' LIMIT takes an offset and a count: offset 0 and at most p_intLimite rows, e.g. 50
            ' gives LIMIT 0, 50. There is no Order By, so which rows come back is left to the
            ' server.
            Comando &= " LIMIT 0, " & p_intLimite

            ' Comando and Retorno are instance state reused by every call, so one instance should
            ' not run two queries at the same time.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' RegistroNaoEncontrado is not an error here: when the view has no rows, callers get an
            ' empty list, never Nothing.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente_Badge)()
            Else
                ' Any other database error is rewrapped as a plain Exception whose text is the
                ' code as a number, a dash and the message, so callers can no longer catch
                ' ExcecaoBancoDados by type.
                Throw New Exception(CType(ex.Codigo, Integer) & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            ' Errors of any other type propagate to the caller.
            Throw ex
        End Try

        ' Retorno is either the mapped rows or the empty list set in the catch above.
        Return Retorno

    End Function

    ''' <summary>
    ''' Same query as fnConsultaTodos, restricted to one company before the limit is applied.
    ''' </summary>
    Public Overrides Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basCliente_Badge)

        Try
            'Monta comando SQL
            Comando = "Select" & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " CODCLIENTE," & vbCrLf
            Comando &= " CODVEND," & vbCrLf
            Comando &= " RAZSOCIAL," & vbCrLf
            Comando &= " NOMEFANT," & vbCrLf
            Comando &= " ENDERECO," & vbCrLf
            Comando &= " Numero," & vbCrLf
            Comando &= " Complemento," & vbCrLf
            Comando &= " BAIRRO," & vbCrLf
            Comando &= " CIDADE," & vbCrLf
            Comando &= " UF," & vbCrLf
            Comando &= " PAIS," & vbCrLf
            Comando &= " CEP," & vbCrLf
            Comando &= " EnderecoCompleto," & vbCrLf
            Comando &= " ATIVIDADE," & vbCrLf
            Comando &= " CGCCPF," & vbCrLf
            Comando &= " INSCESTAD," & vbCrLf
            Comando &= " INSCMUN," & vbCrLf
            Comando &= " CLASSABC," & vbCrLf
            Comando &= " SEXO," & vbCrLf
            Comando &= " OBS," & vbCrLf
            Comando &= " LIMCRED," & vbCrLf
            Comando &= " FORMAPGTO," & vbCrLf
            Comando &= " PERCDESC," & vbCrLf
            Comando &= " DTATCLI," & vbCrLf
            Comando &= " ClienteFinal," & vbCrLf
            Comando &= " DIAVISITA," & vbCrLf
            Comando &= " REFERENCIA," & vbCrLf
            Comando &= " SitCred," & vbCrLf
            Comando &= " SitCli," & vbCrLf
            Comando &= " CodCidade," & vbCrLf
            Comando &= " Id_Zona," & vbCrLf
            Comando &= " MediaValor," & vbCrLf
            Comando &= " Tendencia," & vbCrLf
            Comando &= " UltimaVenda," & vbCrLf
            Comando &= " DiasDesdeUltimaVenda," & vbCrLf
            Comando &= " Class_Tempo," & vbCrLf
            Comando &= " ProximaVisita," & vbCrLf
            Comando &= " DiasProximaVisita," & vbCrLf
            Comando &= " UltimaVisita" & vbCrLf
            Comando &= " From" & vbCrLf
            Comando &= " savwcad_Cliente_Badge" & vbCrLf
            ' The integer is concatenated as digits, e.g. company 3 gives Where Empresa = 3; the
            ' filter runs before LIMIT, so the cap counts only that company's rows.
            Comando &= " Where Empresa = " & p_intEmpresa & vbCrLf
            Comando &= " LIMIT 0, " & p_intLimite

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' No rows for this company yields an empty list, as in fnConsultaTodos.
                Retorno = New List(Of basCliente_Badge)()
            Else
                ' Same rewrapping of other database errors as in fnConsultaTodos.
                Throw New Exception(CType(ex.Codigo, Integer) & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

End Class
