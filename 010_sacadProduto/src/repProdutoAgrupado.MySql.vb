''' <summary>
''' Reads grouped product rows from the tbmatag table on a MySQL database. It reuses the SQL Server
''' repository it inherits and replaces only the connection setup and the two listing queries. Each
''' public constructor stores a MySql-type BancoDados.Dados connection in the inherited objDados
''' field, which both queries run through. Each query builds its SQL in the inherited Comando field
''' and passes the result to the inherited fnMontaRetorno. It returns the list held in the inherited
''' Retorno field.
''' </summary>
Friend Class repProdutoAgrupado_MySql
    Inherits repProdutoAgrupado_SqlServer

    ''' <summary>
    ''' Leaves objDados unassigned, so a subclass using this constructor must set the connection
    ''' itself before any query runs.
    ''' </summary>
    Protected Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal p_strServidor As String,
                   p_strBanco As String,
                   p_strUsuario As String,
                   p_strSenha As String,
                   p_intIdConexao As Integer)
        Try
            ' Same as the four-argument constructor, except that p_intIdConexao is also passed to
            ' the connection object.
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySql, p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub New(ByVal p_strServidor As String,
                   p_strBanco As String,
                   p_strUsuario As String,
                   p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySql)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns up to p_intLimite rows across all companies, in whatever order the server yields,
    ''' since there is no ORDER BY.
    ''' </summary>
    Public Overrides Function fnConsultaTodos(p_intLimite As Integer) As List(Of basProdutoAgrupado)
        Try
            'Definir comando
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODIGO," & vbNewLine
            Comando &= " NOME," & vbNewLine
            Comando &= " ITEM," & vbNewLine
            Comando &= " CODITEM," & vbNewLine
            Comando &= " DSCITEM," & vbNewLine
            Comando &= " CODEQUIV," & vbNewLine
            Comando &= " QTD," & vbNewLine
            Comando &= " UNDITEM," & vbNewLine
            Comando &= " QTDUND," & vbNewLine
            Comando &= " VALOR," & vbNewLine
            Comando &= " CAMPO1," & vbNewLine
            Comando &= " CAMPO2," & vbNewLine
            Comando &= " STTR," & vbNewLine
            Comando &= " CODFORN," & vbNewLine
            Comando &= " RAZFORNEC," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " Observacao," & vbNewLine
            Comando &= " TIPO" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbmatag" & vbNewLine

            ' MySQL LIMIT takes an offset and then a count. With p_intLimite = 50 this appends
            ' "LIMIT 0, 50", which skips no rows and returns at most 50.
            Comando &= " LIMIT 0, " & p_intLimite

            'Consultar itens do objeto
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objexcecao As BancoDados.ExcecaoBancoDados
            ' An empty result is not an error here: RegistroNaoEncontrado gives an empty list. Any
            ' other code is rethrown as a plain Exception whose message is the code, " - ", then
            ' the database message.
            If objexcecao.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(objexcecao.Codigo & " - " & objexcecao.Mensagem)
            Else
                'Limpar itens da lista
                Retorno = New List(Of basProdutoAgrupado)
            End If

        Catch ex As Exception
            Throw ex

        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Same column list as fnConsultaTodos, narrowed to one company.
    ''' </summary>
    Public Overrides Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basProdutoAgrupado)
        Try
            'Definir comando
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " CODIGO," & vbNewLine
            Comando &= " NOME," & vbNewLine
            Comando &= " ITEM," & vbNewLine
            Comando &= " CODITEM," & vbNewLine
            Comando &= " DSCITEM," & vbNewLine
            Comando &= " CODEQUIV," & vbNewLine
            Comando &= " QTD," & vbNewLine
            Comando &= " UNDITEM," & vbNewLine
            Comando &= " QTDUND," & vbNewLine
            Comando &= " VALOR," & vbNewLine
            Comando &= " CAMPO1," & vbNewLine
            Comando &= " CAMPO2," & vbNewLine
            Comando &= " STTR," & vbNewLine
            Comando &= " CODFORN," & vbNewLine
            Comando &= " RAZFORNEC," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " Observacao," & vbNewLine
            Comando &= " TIPO" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbmatag" & vbNewLine
            ' With p_intEmpresa = 3 this adds "Where Empresa = 3", which must come before the
            ' LIMIT clause for MySQL to accept the statement.
            Comando &= " Where Empresa = " & p_intEmpresa & vbNewLine

            Comando &= " LIMIT 0, " & p_intLimite

            'Consultar itens do objeto
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch objexcecao As BancoDados.ExcecaoBancoDados
            ' Same handling as fnConsultaTodos: not-found becomes an empty list, and other
            ' database errors become a plain Exception.
            If objexcecao.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(objexcecao.Codigo & " - " & objexcecao.Mensagem)
            Else
                'Limpar itens da lista
                Retorno = New List(Of basProdutoAgrupado)
            End If

        Catch ex As Exception
            Throw ex

        End Try

        Return Retorno

    End Function

End Class
