Option Strict Off
Option Explicit On

Imports BancoDados

Friend Class repNFCEITEM_SqlServer
    Implements INFCEITEM

    ''' <summary>
    ''' Connection wrapper that every query, insert, update, rollback and close goes through. Both
    ''' constructors either assign it or throw, so the other methods never find it unset.
    ''' </summary>
    Private objDados As BancoDados.Dados

    ''' <summary>
    ''' Text of the SQL statement being built. Each method starts it with a plain assignment before
    ''' appending, so nothing from an earlier call leaks into the next statement.
    ''' </summary>
    Dim Comando As String
    ''' <summary>
    ''' Result of the latest query. Each query method sets it either in its Try or in its not-found
    ''' Catch, and returns it after the Try. fnMontaRetorno declares a local with the same name that
    ''' shadows this field.
    ''' </summary>
    Dim Retorno As List(Of basNFCEITEM)

    ''' <summary>
    ''' Uses the default connection settings of Dados. Any failure while creating it reaches the
    ''' caller, so no half-built instance is returned.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Connects with an explicit server, database, login and password. The bank type is always
    ''' SqlServer, which matches the Top and WITH(NOLOCK) syntax the queries use. p_intIdConexao is
    ''' passed to Dados unchanged.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection through sbFechaBanco. Any exception while closing is discarded, so
    ''' Dispose itself does not throw.
    ''' </summary>
    Public Sub Dispose() Implements INFCEITEM.Dispose
        Try

            objDados.sbFechaBanco()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>Select na tabela SATBPDV_NFCE_ITEM</summary>
    Public Function fnConsultaTodos() As System.Collections.Generic.List(Of basNFCEITEM) Implements INFCEITEM.fnConsultaTodos
        Try

            ' Reads every row with no filter and, unlike the other queries here, no WITH(NOLOCK)
            ' hint, so it takes normal read locks. Each column ends in vbNewLine, and the last
            ' column has no comma before From.
            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " ID_NFCE," & vbNewLine
            Comando &= " NUMEROPDV," & vbNewLine
            Comando &= " SEQUENCIA," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " CFOP," & vbNewLine
            Comando &= " CODEQUIV," & vbNewLine
            Comando &= " CODMAT," & vbNewLine
            Comando &= " DESCRICAO," & vbNewLine
            Comando &= " UNIDADE," & vbNewLine
            Comando &= " QTDUNIDADE," & vbNewLine
            Comando &= " QUANTIDADE," & vbNewLine
            Comando &= " VALORUNITARIO," & vbNewLine
            Comando &= " VALORTOTAL," & vbNewLine
            Comando &= " VALORACRESCIMOS," & vbNewLine
            Comando &= " VALORDESCONTO," & vbNewLine
            Comando &= " VALORFINAL," & vbNewLine
            Comando &= " TIPOPRECO," & vbNewLine
            Comando &= " CODIGOABASTECIMENTO," & vbNewLine
            Comando &= " CODIGOBICO," & vbNewLine
            Comando &= " TIPOCONVENIO," & vbNewLine
            Comando &= " VALORRECEBERCONVENIO," & vbNewLine
            Comando &= " VALOREREEMBOLSOCONVENIO," & vbNewLine
            Comando &= " CNPJCONVENIO," & vbNewLine
            Comando &= " TIPOAUTORIZACAO," & vbNewLine
            Comando &= " OPERADORAPREPAGO," & vbNewLine
            Comando &= " NSUPREPAGO," & vbNewLine
            Comando &= " FONEPREPAGO" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " SATBPDV_NFCE_ITEM"

            ' The rows go through fnMontaRetorno. If the data layer reports no rows with
            ' RegistroNaoEncontrado, the Catch below turns that into an empty list instead of an
            ' error.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            ' Not-found is treated as a normal outcome, so callers can test Count instead of
            ' catching. Any other database code is rethrown as a plain Exception whose text is the
            ' code, " - ", and the message. A caller catching ExcecaoBancoDados will therefore not
            ' see it.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCEITEM)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>Retorna um limite de registros da tabela SATBPDV_NFCE_ITEM.</summary>
    Public Function fnConsultaTodos(p_intLimite As Integer) As System.Collections.Generic.List(Of basNFCEITEM) Implements INFCEITEM.fnConsultaTodos
        Try

            ' The limit is spliced in as a number after Top. For example, 50 gives "Select Top
            ' 50". There is no Order By, so the server chooses which rows make up those 50.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " ID_NFCE," & vbNewLine
            Comando &= " NUMEROPDV," & vbNewLine
            Comando &= " SEQUENCIA," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " CFOP," & vbNewLine
            Comando &= " CODEQUIV," & vbNewLine
            Comando &= " CODMAT," & vbNewLine
            Comando &= " DESCRICAO," & vbNewLine
            Comando &= " UNIDADE," & vbNewLine
            Comando &= " QTDUNIDADE," & vbNewLine
            Comando &= " QUANTIDADE," & vbNewLine
            Comando &= " VALORUNITARIO," & vbNewLine
            Comando &= " VALORTOTAL," & vbNewLine
            Comando &= " VALORACRESCIMOS," & vbNewLine
            Comando &= " VALORDESCONTO," & vbNewLine
            Comando &= " VALORFINAL," & vbNewLine
            Comando &= " TIPOPRECO," & vbNewLine
            Comando &= " CODIGOABASTECIMENTO," & vbNewLine
            Comando &= " CODIGOBICO," & vbNewLine
            Comando &= " TIPOCONVENIO," & vbNewLine
            Comando &= " VALORRECEBERCONVENIO," & vbNewLine
            Comando &= " VALOREREEMBOLSOCONVENIO," & vbNewLine
            Comando &= " CNPJCONVENIO," & vbNewLine
            Comando &= " TIPOAUTORIZACAO," & vbNewLine
            Comando &= " OPERADORAPREPAGO," & vbNewLine
            Comando &= " NSUPREPAGO," & vbNewLine
            Comando &= " FONEPREPAGO" & vbNewLine
            Comando &= " From" & vbNewLine
            ' WITH(NOLOCK) reads without shared locks. The query does not wait on rows that other
            ' transactions are writing, and it may return rows that are not yet committed.
            Comando &= " SATBPDV_NFCE_ITEM WITH(NOLOCK)"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCEITEM)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>consulta usando a chave primaria da tabela SATBPDV_NFCE_ITEM usando as chaves 'EMPRESA'</summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As System.Collections.Generic.List(Of basNFCEITEM) Implements INFCEITEM.fnConsultaEmpresa
        Try

            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " ID_NFCE," & vbNewLine
            Comando &= " NUMEROPDV," & vbNewLine
            Comando &= " SEQUENCIA," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " CFOP," & vbNewLine
            Comando &= " CODEQUIV," & vbNewLine
            Comando &= " CODMAT," & vbNewLine
            Comando &= " DESCRICAO," & vbNewLine
            Comando &= " UNIDADE," & vbNewLine
            Comando &= " QTDUNIDADE," & vbNewLine
            Comando &= " QUANTIDADE," & vbNewLine
            Comando &= " VALORUNITARIO," & vbNewLine
            Comando &= " VALORTOTAL," & vbNewLine
            Comando &= " VALORACRESCIMOS," & vbNewLine
            Comando &= " VALORDESCONTO," & vbNewLine
            Comando &= " VALORFINAL," & vbNewLine
            Comando &= " TIPOPRECO," & vbNewLine
            Comando &= " CODIGOABASTECIMENTO," & vbNewLine
            Comando &= " CODIGOBICO," & vbNewLine
            Comando &= " TIPOCONVENIO," & vbNewLine
            Comando &= " VALORRECEBERCONVENIO," & vbNewLine
            Comando &= " VALOREREEMBOLSOCONVENIO," & vbNewLine
            Comando &= " CNPJCONVENIO," & vbNewLine
            Comando &= " TIPOAUTORIZACAO," & vbNewLine
            Comando &= " OPERADORAPREPAGO," & vbNewLine
            Comando &= " NSUPREPAGO," & vbNewLine
            Comando &= " FONEPREPAGO" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " SATBPDV_NFCE_ITEM WITH(NOLOCK)" & vbNewLine
            ' The company number is concatenated as a bare numeric literal. For example, 3 yields
            ' "Where Empresa = 3", and every item of that company is returned.
            Comando &= " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCEITEM)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>Retorna um limite de registros da tabela SATBPDV_NFCE_ITEM usando as chaves 'EMPRESA'.</summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As System.Collections.Generic.List(Of basNFCEITEM) Implements INFCEITEM.fnConsultaEmpresa
        Try

            ' Top is applied after the Empresa filter, so the result has at most p_intLimite rows
            ' of that company. For example, (3, 10) returns up to ten items of company 3, chosen
            ' by the server because there is no Order By.
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " ID_NFCE," & vbNewLine
            Comando &= " NUMEROPDV," & vbNewLine
            Comando &= " SEQUENCIA," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " CFOP," & vbNewLine
            Comando &= " CODEQUIV," & vbNewLine
            Comando &= " CODMAT," & vbNewLine
            Comando &= " DESCRICAO," & vbNewLine
            Comando &= " UNIDADE," & vbNewLine
            Comando &= " QTDUNIDADE," & vbNewLine
            Comando &= " QUANTIDADE," & vbNewLine
            Comando &= " VALORUNITARIO," & vbNewLine
            Comando &= " VALORTOTAL," & vbNewLine
            Comando &= " VALORACRESCIMOS," & vbNewLine
            Comando &= " VALORDESCONTO," & vbNewLine
            Comando &= " VALORFINAL," & vbNewLine
            Comando &= " TIPOPRECO," & vbNewLine
            Comando &= " CODIGOABASTECIMENTO," & vbNewLine
            Comando &= " CODIGOBICO," & vbNewLine
            Comando &= " TIPOCONVENIO," & vbNewLine
            Comando &= " VALORRECEBERCONVENIO," & vbNewLine
            Comando &= " VALOREREEMBOLSOCONVENIO," & vbNewLine
            Comando &= " CNPJCONVENIO," & vbNewLine
            Comando &= " TIPOAUTORIZACAO," & vbNewLine
            Comando &= " OPERADORAPREPAGO," & vbNewLine
            Comando &= " NSUPREPAGO," & vbNewLine
            Comando &= " FONEPREPAGO" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " SATBPDV_NFCE_ITEM WITH(NOLOCK)" & vbNewLine
            Comando &= " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCEITEM)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>consulta usando a chave primaria da tabela SATBPDV_NFCE_ITEM usando as chaves: EMPRESA, ID_NFCE, NUMEROPDV, SEQUENCIA</summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intId_nfce As Integer, p_intNumeropdv As Integer, p_intSequencia As Integer) As System.Collections.Generic.List(Of basNFCEITEM) Implements INFCEITEM.fnConsulta01
        Try

            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " ID_NFCE," & vbNewLine
            Comando &= " NUMEROPDV," & vbNewLine
            Comando &= " SEQUENCIA," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " CFOP," & vbNewLine
            Comando &= " CODEQUIV," & vbNewLine
            Comando &= " CODMAT," & vbNewLine
            Comando &= " DESCRICAO," & vbNewLine
            Comando &= " UNIDADE," & vbNewLine
            Comando &= " QTDUNIDADE," & vbNewLine
            Comando &= " QUANTIDADE," & vbNewLine
            Comando &= " VALORUNITARIO," & vbNewLine
            Comando &= " VALORTOTAL," & vbNewLine
            Comando &= " VALORACRESCIMOS," & vbNewLine
            Comando &= " VALORDESCONTO," & vbNewLine
            Comando &= " VALORFINAL," & vbNewLine
            Comando &= " TIPOPRECO," & vbNewLine
            Comando &= " CODIGOABASTECIMENTO," & vbNewLine
            Comando &= " CODIGOBICO," & vbNewLine
            Comando &= " TIPOCONVENIO," & vbNewLine
            Comando &= " VALORRECEBERCONVENIO," & vbNewLine
            Comando &= " VALOREREEMBOLSOCONVENIO," & vbNewLine
            Comando &= " CNPJCONVENIO," & vbNewLine
            Comando &= " TIPOAUTORIZACAO," & vbNewLine
            Comando &= " OPERADORAPREPAGO," & vbNewLine
            Comando &= " NSUPREPAGO," & vbNewLine
            Comando &= " FONEPREPAGO" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " SATBPDV_NFCE_ITEM WITH(NOLOCK)" & vbNewLine
            Comando &= " Where" & vbNewLine
            ' All four parts must match, so a single item line is selected. The result is still a
            ' list and is empty when nothing matches. The trailing vbNewLine after the last
            ' condition is only whitespace.
            Comando &= " EMPRESA = " & p_intEmpresa & vbNewLine
            Comando &= " And ID_NFCE = " & p_intId_nfce & vbNewLine
            Comando &= " And NUMEROPDV = " & p_intNumeropdv & vbNewLine
            Comando &= " And SEQUENCIA = " & p_intSequencia & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCEITEM)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>consulta usando a chave primaria da tabela SATBPDV_NFCE_ITEM usando as chaves: EMPRESA, ID_NFCE, NUMEROPDV</summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intId_nfce As Integer, p_intNumeropdv As Integer) As System.Collections.Generic.List(Of basNFCEITEM) Implements INFCEITEM.fnConsulta01
        Try

            Comando = "Select" & vbNewLine
            Comando &= " EMPRESA," & vbNewLine
            Comando &= " ID_NFCE," & vbNewLine
            Comando &= " NUMEROPDV," & vbNewLine
            Comando &= " SEQUENCIA," & vbNewLine
            Comando &= " STATUS," & vbNewLine
            Comando &= " CFOP," & vbNewLine
            Comando &= " CODEQUIV," & vbNewLine
            Comando &= " CODMAT," & vbNewLine
            Comando &= " DESCRICAO," & vbNewLine
            Comando &= " UNIDADE," & vbNewLine
            Comando &= " QTDUNIDADE," & vbNewLine
            Comando &= " QUANTIDADE," & vbNewLine
            Comando &= " VALORUNITARIO," & vbNewLine
            Comando &= " VALORTOTAL," & vbNewLine
            Comando &= " VALORACRESCIMOS," & vbNewLine
            Comando &= " VALORDESCONTO," & vbNewLine
            Comando &= " VALORFINAL," & vbNewLine
            Comando &= " TIPOPRECO," & vbNewLine
            Comando &= " CODIGOABASTECIMENTO," & vbNewLine
            Comando &= " CODIGOBICO," & vbNewLine
            Comando &= " TIPOCONVENIO," & vbNewLine
            Comando &= " VALORRECEBERCONVENIO," & vbNewLine
            Comando &= " VALOREREEMBOLSOCONVENIO," & vbNewLine
            Comando &= " CNPJCONVENIO," & vbNewLine
            Comando &= " TIPOAUTORIZACAO," & vbNewLine
            Comando &= " OPERADORAPREPAGO," & vbNewLine
            Comando &= " NSUPREPAGO," & vbNewLine
            Comando &= " FONEPREPAGO" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " SATBPDV_NFCE_ITEM WITH(NOLOCK)" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " EMPRESA = " & p_intEmpresa & vbNewLine
            Comando &= " And ID_NFCE = " & p_intId_nfce & vbNewLine
            ' Zero means "any PDV", so the condition is left out. For example, (1, 250, 0) queries
            ' EMPRESA = 1 And ID_NFCE = 250 and returns the items of that id from every PDV, while
            ' (1, 250, 7) adds "And NUMEROPDV = 7". As a result, this overload cannot restrict the
            ' query to PDV number 0 alone.
            If p_intNumeropdv <> 0 Then
                Comando &= " And NUMEROPDV = " & p_intNumeropdv & vbNewLine
            End If

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados

            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNFCEITEM)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>Altera o registro na tabela SATBPDV_NFCE_ITEM </summary>
    Public Sub sbAlterar(p_NFCEITEM As basNFCEITEM) Implements INFCEITEM.sbAlterar
        ' Every non-key column is set from the object, and the four key columns go into the Where.
        ' The row is found by EMPRESA, ID_NFCE, NUMEROPDV and SEQUENCIA, which this method cannot
        ' change. The statement is built outside the Try, so an error while building it, such as
        ' p_NFCEITEM being Nothing, reaches the caller with no rollback request.
        Comando = "Update SATBPDV_NFCE_ITEM SET"
        ' Text values are quoted, and each apostrophe is doubled so the value stays inside its
        ' literal. For example, D'AGUA is written as 'D''AGUA'. A Nothing or empty property ends
        ' up as ''.
        Comando &= " STATUS = '" & Replace(p_NFCEITEM.Status, "'", "''") & "',"
        Comando &= " CODEQUIV = '" & Replace(p_NFCEITEM.Codequiv, "'", "''") & "',"
        Comando &= " CODMAT = '" & Replace(p_NFCEITEM.Codmat, "'", "''") & "',"
        Comando &= " DESCRICAO = '" & Replace(p_NFCEITEM.Descricao, "'", "''") & "',"
        Comando &= " UNIDADE = '" & Replace(p_NFCEITEM.Unidade, "'", "''") & "',"
        ' ToString formats with the current culture, so under a comma-decimal culture 2.5 is
        ' written "2,5". Replacing the comma gives the SQL numeric literal 2.5, and under a
        ' dot-decimal culture the value passes through unchanged.
        Comando &= " QTDUNIDADE = " & p_NFCEITEM.Qtdunidade.ToString().Replace(",", ".") & ","
        Comando &= " QUANTIDADE = " & p_NFCEITEM.Quantidade.ToString().Replace(",", ".") & ","
        Comando &= " VALORUNITARIO = " & p_NFCEITEM.Valorunitario.ToString().Replace(",", ".") & ","
        Comando &= " VALORTOTAL = " & p_NFCEITEM.Valortotal.ToString().Replace(",", ".") & ","
        Comando &= " VALORACRESCIMOS = " & p_NFCEITEM.Valoracrescimos.ToString().Replace(",", ".") & ","
        Comando &= " VALORDESCONTO = " & p_NFCEITEM.Valordesconto.ToString().Replace(",", ".") & ","
        Comando &= " VALORFINAL = " & p_NFCEITEM.Valorfinal.ToString().Replace(",", ".") & ","
        ' These values are concatenated with no quotes and no comma replacement, so they go in as
        ' bare numeric literals.
        Comando &= " TIPOPRECO = " & p_NFCEITEM.Tipopreco & ","
        Comando &= " CODIGOABASTECIMENTO = " & p_NFCEITEM.Codigoabastecimento & ","
        Comando &= " CODIGOBICO = " & p_NFCEITEM.Codigobico & ","
        Comando &= " TIPOCONVENIO = " & p_NFCEITEM.Tipoconvenio & ","
        Comando &= " VALORRECEBERCONVENIO = " & p_NFCEITEM.Valorreceberconvenio.ToString().Replace(",", ".") & ","
        Comando &= " VALOREREEMBOLSOCONVENIO = " & p_NFCEITEM.Valorereembolsoconvenio.ToString().Replace(",", ".") & ","
        Comando &= " CNPJCONVENIO = '" & Replace(p_NFCEITEM.Cnpjconvenio, "'", "''") & "',"
        Comando &= " TIPOAUTORIZACAO = " & p_NFCEITEM.Tipoautorizacao & ","
        Comando &= " OPERADORAPREPAGO = '" & Replace(p_NFCEITEM.Operadoraprepago, "'", "''") & "',"
        Comando &= " NSUPREPAGO = '" & Replace(p_NFCEITEM.Nsuprepago, "'", "''") & "',"
        Comando &= " FONEPREPAGO = '" & Replace(p_NFCEITEM.Foneprepago, "'", "''") & "',"
        Comando &= " CFOP = '" & Replace(p_NFCEITEM.CFOP, "'", "''") & "',"
        ' Every SET line ends in a comma, including the last one for CFOP. Cutting the final
        ' character removes that comma before the Where. Lines can be added or reordered as long
        ' as each one keeps its trailing comma.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        ' Each condition starts with a space, so the pieces join into valid SQL, for example
        ' "Where EMPRESA = 1 And ID_NFCE = 250".
        Comando &= " EMPRESA = " & p_NFCEITEM.Empresa
        Comando &= " And ID_NFCE = " & p_NFCEITEM.Id_nfce
        Comando &= " And NUMEROPDV = " & p_NFCEITEM.Numeropdv
        Comando &= " And SEQUENCIA = " & p_NFCEITEM.Sequencia
        Try
            ' The statement runs through sbExecutaComando with the flag False passed unchanged.
            ' Only an ExcecaoBancoDados leads to the rollback request below.
            objDados.sbExecutaComando(Comando, False)
        Catch ex As ExcecaoBancoDados
            Try
                ' A failure of the rollback itself is discarded, so the caller sees the original
                ' database error rather than the rollback error.
                objDados.sbFazRollback()
            Catch
            End Try
            ' The error is rewrapped as a plain Exception with the text "code/message". The
            ' queries use " - " as the separator instead, so code that parses the text must handle
            ' both forms.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>Inclui o registro na tabela SATBPDV_NFCE_ITEM </summary>
    Public Sub sbInserir(p_NFCEITEM As basNFCEITEM) Implements INFCEITEM.sbInserir
        ' Columns are listed in the same order as the values below, 28 of each, with CFOP last in
        ' both lists even though the queries select it sixth. A column and its value must stay
        ' paired by position whenever either list is edited.
        Comando = "Insert Into SATBPDV_NFCE_ITEM ("
        Comando &= " EMPRESA,"
        Comando &= " ID_NFCE,"
        Comando &= " NUMEROPDV,"
        Comando &= " SEQUENCIA,"
        Comando &= " STATUS,"
        Comando &= " CODEQUIV,"
        Comando &= " CODMAT,"
        Comando &= " DESCRICAO,"
        Comando &= " UNIDADE,"
        Comando &= " QTDUNIDADE,"
        Comando &= " QUANTIDADE,"
        Comando &= " VALORUNITARIO,"
        Comando &= " VALORTOTAL,"
        Comando &= " VALORACRESCIMOS,"
        Comando &= " VALORDESCONTO,"
        Comando &= " VALORFINAL,"
        Comando &= " TIPOPRECO,"
        Comando &= " CODIGOABASTECIMENTO,"
        Comando &= " CODIGOBICO,"
        Comando &= " TIPOCONVENIO,"
        Comando &= " VALORRECEBERCONVENIO,"
        Comando &= " VALOREREEMBOLSOCONVENIO,"
        Comando &= " CNPJCONVENIO,"
        Comando &= " TIPOAUTORIZACAO,"
        Comando &= " OPERADORAPREPAGO,"
        Comando &= " NSUPREPAGO,"
        Comando &= " FONEPREPAGO,"
        Comando &= " CFOP,"
        ' Removes the comma after the last column name (CFOP), then closes the column list before
        ' Values starts.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando &= " Values ("
        ' The four key values and the other integer properties are written bare, with no quotes,
        ' as numeric literals.
        Comando &= p_NFCEITEM.Empresa & ","
        Comando &= p_NFCEITEM.Id_nfce & ","
        Comando &= p_NFCEITEM.Numeropdv & ","
        Comando &= p_NFCEITEM.Sequencia & ","
        Comando &= "'" & Replace(p_NFCEITEM.Status, "'", "''") & "',"
        Comando &= "'" & Replace(p_NFCEITEM.Codequiv, "'", "''") & "',"
        Comando &= "'" & Replace(p_NFCEITEM.Codmat, "'", "''") & "',"
        Comando &= "'" & Replace(p_NFCEITEM.Descricao, "'", "''") & "',"
        Comando &= "'" & Replace(p_NFCEITEM.Unidade, "'", "''") & "',"
        ' Uses the same comma-to-dot step as sbAlterar, so a value shown as 12,75 under a
        ' comma-decimal culture is inserted as 12.75.
        Comando &= p_NFCEITEM.Qtdunidade.ToString().Replace(",", ".") & ","
        Comando &= p_NFCEITEM.Quantidade.ToString().Replace(",", ".") & ","
        Comando &= p_NFCEITEM.Valorunitario.ToString().Replace(",", ".") & ","
        Comando &= p_NFCEITEM.Valortotal.ToString().Replace(",", ".") & ","
        Comando &= p_NFCEITEM.Valoracrescimos.ToString().Replace(",", ".") & ","
        Comando &= p_NFCEITEM.Valordesconto.ToString().Replace(",", ".") & ","
        Comando &= p_NFCEITEM.Valorfinal.ToString().Replace(",", ".") & ","
        Comando &= p_NFCEITEM.Tipopreco & ","
        Comando &= p_NFCEITEM.Codigoabastecimento & ","
        Comando &= p_NFCEITEM.Codigobico & ","
        Comando &= p_NFCEITEM.Tipoconvenio & ","
        Comando &= p_NFCEITEM.Valorreceberconvenio.ToString().Replace(",", ".") & ","
        Comando &= p_NFCEITEM.Valorereembolsoconvenio.ToString().Replace(",", ".") & ","
        Comando &= "'" & Replace(p_NFCEITEM.Cnpjconvenio, "'", "''") & "',"
        Comando &= p_NFCEITEM.Tipoautorizacao & ","
        Comando &= "'" & Replace(p_NFCEITEM.Operadoraprepago, "'", "''") & "',"
        Comando &= "'" & Replace(p_NFCEITEM.Nsuprepago, "'", "''") & "',"
        Comando &= "'" & Replace(p_NFCEITEM.Foneprepago, "'", "''") & "',"
        Comando &= "'" & Replace(p_NFCEITEM.CFOP, "'", "''") & "',"
        ' Removes the comma that follows the CFOP value and closes the Values list. The statement
        ' is then complete and is sent below.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Try
            ' Runs as a single statement. Any ExcecaoBancoDados leads to a rollback request and a
            ' rethrow with the "code/message" text, the same as in sbAlterar.
            objDados.sbExecutaComando(Comando, False)
        Catch ex As ExcecaoBancoDados
            Try
                objDados.sbFazRollback()
            Catch
            End Try
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Maps only the first table of the DataSet and ignores any others. Columns are looked up by
    ''' name, so every query feeding this function must select all of them; a column that is missing
    ''' makes the DataRow indexer throw ArgumentException.
    ''' </summary>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basNFCEITEM)
        Try
            ' For numeric properties, a NULL column converts to "" through DBNull.ToString, so IIf
            ' picks 0; a value such as TIPOPRECO 2 becomes "2" and then 2. IIf returns Object, and
            ' Option Strict Off lets that Object be converted implicitly to each property's type.
            ' Text columns have no IIf, so NULL becomes "". Only the local Retorno is filled here.
            Dim Retorno = (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                           Select New basNFCEITEM With {
                               .Empresa = IIf(Registro("EMPRESA").ToString <> "", Registro("EMPRESA").ToString, 0),
                               .Id_nfce = IIf(Registro("ID_NFCE").ToString <> "", Registro("ID_NFCE").ToString, 0),
                               .Numeropdv = IIf(Registro("NUMEROPDV").ToString <> "", Registro("NUMEROPDV").ToString, 0),
                               .Sequencia = IIf(Registro("SEQUENCIA").ToString <> "", Registro("SEQUENCIA").ToString, 0),
                               .Status = Registro("STATUS").ToString,
                               .CFOP = Registro("CFOP").ToString,
                               .Codequiv = Registro("CODEQUIV").ToString,
                               .Codmat = Registro("CODMAT").ToString,
                               .Descricao = Registro("DESCRICAO").ToString,
                               .Unidade = Registro("UNIDADE").ToString,
                               .Qtdunidade = IIf(Registro("QTDUNIDADE").ToString <> "", Registro("QTDUNIDADE").ToString, 0),
                               .Quantidade = IIf(Registro("QUANTIDADE").ToString <> "", Registro("QUANTIDADE").ToString, 0),
                               .Valorunitario = IIf(Registro("VALORUNITARIO").ToString <> "", Registro("VALORUNITARIO").ToString, 0),
                               .Valortotal = IIf(Registro("VALORTOTAL").ToString <> "", Registro("VALORTOTAL").ToString, 0),
                               .Valoracrescimos = IIf(Registro("VALORACRESCIMOS").ToString <> "", Registro("VALORACRESCIMOS").ToString, 0),
                               .Valordesconto = IIf(Registro("VALORDESCONTO").ToString <> "", Registro("VALORDESCONTO").ToString, 0),
                               .Valorfinal = IIf(Registro("VALORFINAL").ToString <> "", Registro("VALORFINAL").ToString, 0),
                               .Tipopreco = IIf(Registro("TIPOPRECO").ToString <> "", Registro("TIPOPRECO").ToString, 0),
                               .Codigoabastecimento = IIf(Registro("CODIGOABASTECIMENTO").ToString <> "", Registro("CODIGOABASTECIMENTO").ToString, 0),
                               .Codigobico = IIf(Registro("CODIGOBICO").ToString <> "", Registro("CODIGOBICO").ToString, 0),
                               .Tipoconvenio = IIf(Registro("TIPOCONVENIO").ToString <> "", Registro("TIPOCONVENIO").ToString, 0),
                               .Valorreceberconvenio = IIf(Registro("VALORRECEBERCONVENIO").ToString <> "", Registro("VALORRECEBERCONVENIO").ToString, 0),
                               .Valorereembolsoconvenio = IIf(Registro("VALOREREEMBOLSOCONVENIO").ToString <> "", Registro("VALOREREEMBOLSOCONVENIO").ToString, 0),
                               .Cnpjconvenio = Registro("CNPJCONVENIO").ToString,
                               .Tipoautorizacao = IIf(Registro("TIPOAUTORIZACAO").ToString <> "", Registro("TIPOAUTORIZACAO").ToString, 0),
                               .Operadoraprepago = Registro("OPERADORAPREPAGO").ToString,
                               .Nsuprepago = Registro("NSUPREPAGO").ToString,
                               .Foneprepago = Registro("FONEPREPAGO").ToString
                               }).ToList

            ' ToList already ran the query over every row, so any conversion error surfaces inside
            ' this Try and not later in the caller.
            Return Retorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
