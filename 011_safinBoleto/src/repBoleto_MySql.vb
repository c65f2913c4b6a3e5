' Reads boleto rows from the SATBFIN_Boleto table on a MySQL server. It inherits from
' repBoleto_SqlServer and replaces only the connection setup and the two query methods. The
' constructors open a Dados connection flagged as MySql. Each query writes its SQL into the shared
' Comando field, runs it through objDados, and passes the result to fnMontaRetorno, which fills
' Retorno.
Imports BancoDados
Imports sa_glo_FuncoesGlobais

Friend Class repBoleto_MySql
    Inherits repBoleto_SqlServer


#Region "Construtores"

    ''' <summary>
    ''' Creates no connection, so objDados must be set some other way before either query runs.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Passes p_intIdConexao to Dados along with the MySql engine type; construction errors reach
    ''' the caller.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.MySql, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the constructor above but without a connection id.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String)
        Try
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.MySql)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Métodos públicos"

    ' Rotina de consulta - Sempre retorna uma lista de Objetos 
    Public Overrides Function fnConsultaTodos(p_intLimite As Integer) As List(Of basBoleto)
        ' Applies no filter and no ordering, so the server decides which rows fall within the
        ' limit.
        Try
            Comando = "Select" & vbNewLine
            Comando += " Empresa," & vbNewLine
            Comando += " CodBco," & vbNewLine
            Comando += " CodAge," & vbNewLine
            Comando += " CodCta," & vbNewLine
            Comando += " TpCodigo," & vbNewLine
            Comando += " NumDup," & vbNewLine
            Comando += " DtEmiss," & vbNewLine
            Comando += " DtVenc," & vbNewLine
            Comando += " Valor," & vbNewLine
            Comando += " ValorLiquido," & vbNewLine
            Comando += " SitBoleto," & vbNewLine
            Comando += " Usuario," & vbNewLine
            Comando += " DtImpressao," & vbNewLine
            Comando += " HrImpressao," & vbNewLine
            Comando += " NossoNum," & vbNewLine
            Comando += " LinhaDig," & vbNewLine
            Comando += " CodBarra" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBFIN_Boleto" & vbNewLine
            ' MySQL's LIMIT takes an offset and then a count, so a limit of 50 gives "LIMIT 0, 50"
            ' and returns at most the first 50 rows.
            Comando += " LIMIT 0, " & p_intLimite
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex_banco As ExcecaoBancoDados
            ' A query with no rows arrives as the RegistroNaoEncontrado exception and becomes an
            ' empty list, so callers get a list rather than an error.
            If ex_banco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                ' Other database errors are rethrown as a plain Exception whose message is the
                ' numeric code, " - ", then the library's message.
                Throw New Exception(CStr(ex_banco.Codigo) & " - " & ex_banco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try


        ' Both the success path and the not-found path assign Retorno before this line.
        Return Retorno
    End Function

    Public Overrides Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basBoleto)
        ' Runs the same query as fnConsultaTodos, narrowed to one company.
        Try
            Comando = "Select" & vbNewLine
            Comando += " Empresa," & vbNewLine
            Comando += " CodBco," & vbNewLine
            Comando += " CodAge," & vbNewLine
            Comando += " CodCta," & vbNewLine
            Comando += " TpCodigo," & vbNewLine
            Comando += " NumDup," & vbNewLine
            Comando += " DtEmiss," & vbNewLine
            Comando += " DtVenc," & vbNewLine
            Comando += " Valor," & vbNewLine
            Comando += " ValorLiquido," & vbNewLine
            Comando += " SitBoleto," & vbNewLine
            Comando += " Usuario," & vbNewLine
            Comando += " DtImpressao," & vbNewLine
            Comando += " HrImpressao," & vbNewLine
            Comando += " NossoNum," & vbNewLine
            Comando += " LinhaDig," & vbNewLine
            Comando += " CodBarra" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBFIN_Boleto" & vbNewLine
            ' p_intEmpresa is an Integer and is concatenated as a number, so 7 yields "Where
            ' Empresa = 7".
            Comando += " Where Empresa = " & p_intEmpresa & vbNewLine
            Comando += " LIMIT 0, " & p_intLimite
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex_banco As ExcecaoBancoDados
            ' As in fnConsultaTodos, a company with no boletos returns an empty list.
            If ex_banco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(CStr(ex_banco.Codigo) & " - " & ex_banco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try


        Return Retorno
    End Function


#End Region

End Class
