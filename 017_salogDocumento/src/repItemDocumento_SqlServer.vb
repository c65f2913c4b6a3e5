''' <summary>
''' Reads and writes rows of the TBDOCIT table through a BancoDados.Dados object, as the SQL Server
''' implementation of IItemDocumento. Each query builds a Select text in the shared Comando field,
''' using the same column list with a different Where filter, and runs it through
''' objDados.fnExecutaComando. fnMontaRetorno then turns the first table of the returned DataSet
''' into basItemDocumento objects, and a RegistroNaoEncontrado error becomes an empty list.
''' sbAlterar, sbInserir and sbExcluir build Update, Insert and Delete texts from a
''' basItemDocumento, run them with sbExecutaComando and commit; on a database error they attempt a
''' rollback and rethrow. Text values pass through fnTrataAspas before being quoted, and numbers
''' have commas turned into dots. Comando and Retorno are instance fields that every method
''' overwrites, so calls on one instance must not overlap.
''' </summary>
Friend Class repItemDocumento_SqlServer
    Implements IItemDocumento
    ''' <summary>
    ''' Database access object created by either constructor and used by every query and command in
    ''' this class. Conexao hands out this same instance, and Dispose calls sbFechaBanco on it;
    ''' nothing in this class reopens it afterwards.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text under construction. Each method first assigns the opening words with = and then
    ''' appends with &amp;=, so text left from an earlier call is discarded. Because the field
    ''' belongs to the instance, two calls running at the same time on one object would mix their
    ''' text.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' List built by the item queries and returned to the caller. Each query assigns a new list, so
    ''' a list returned earlier is not changed by a later call, but the field always holds the
    ''' latest result. fnConsultaTBMAT declares a local of the same name that hides this field.
    ''' </summary>
    Private Retorno As List(Of basItemDocumento)

    ''' <summary>
    ''' Builds the Dados object with its parameterless constructor, which leaves the choice of
    ''' database to that class. An exception from Dados is passed back to the caller, so no instance
    ''' of this class exists without objDados.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Passes server, database, user, password, database type and connection id straight to the
    ''' Dados constructor without checking them. Any failure there propagates out of New.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intTipoBanco As BancoDados.Dados.enmTipoBanco, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Closes the database through objDados and discards any exception from the close, so this call
    ''' never throws from sbFechaBanco. Work done by sbAlterar, sbInserir or sbExcluir is
    ''' unaffected, because each of those ends with a commit or a rollback attempt before returning.
    ''' </summary>
    Public Sub Dispose() Implements IItemDocumento.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns every TBDOCIT row of one company. The command is built in Comando and run through
    ''' fnExecutaComando, and fnMontaRetorno maps each row of the first table. A company with no
    ''' rows comes back as an empty list when the data layer signals RegistroNaoEncontrado.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer) As List(Of basItemDocumento) Implements IItemDocumento.fnConsulta01
        'Montagem do comando SQL para a consulta
        Comando = "Select"
        ' The column list is identical in every item query here. fnMontaRetorno looks each column
        ' up by name, so dropping a column from this list makes that lookup throw. A new property
        ' needs its column added here and in every other query of the class.
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " NUMNF,"
        Comando &= " SERIENF,"
        Comando &= " ITEM,"
        Comando &= " CODMAT,"
        Comando &= " CODMAT2,"
        Comando &= " DSCMAT,"
        Comando &= " UNDMAT,"
        Comando &= " VALUNIT,"
        Comando &= " CUSTMEDANT,"
        Comando &= " CUSTMEDATU,"
        Comando &= " QTDUND,"
        Comando &= " QTDMAT,"
        Comando &= " QTDEST,"
        Comando &= " CLFISIPI,"
        Comando &= " PERCIPI,"
        Comando &= " PERCICMS,"
        Comando &= " SITTRIB,"
        Comando &= " FLCMES,"
        Comando &= " SEQMAT,"
        Comando &= " STATUS,"
        Comando &= " VALFRETE,"
        Comando &= " VALSEGURO,"
        Comando &= " VALACRESC,"
        Comando &= " VALDESC,"
        Comando &= " COMISSVND,"
        Comando &= " COMISSREP,"
        Comando &= " PERCICMSS,"
        Comando &= " TPMOV,"
        Comando &= " GRPMAT,"
        Comando &= " DTATDOC,"
        Comando &= " HRATDOC,"
        Comando &= " VALTOTAL,"
        Comando &= " DTEMDOC,"
        Comando &= " STATU,"
        Comando &= " STIMP,"
        Comando &= " STFORMIMP,"
        Comando &= " STTR,"
        Comando &= " VALICMSS,"
        Comando &= " PRODCONSIG,"
        Comando &= " CUSTOCTB,"
        Comando &= " CUSTOGER,"
        Comando &= " MARGEMLIQ,"
        Comando &= " BASEICMS,"
        Comando &= " VALICMS,"
        Comando &= " BASEICMSS,"
        Comando &= " BASEIPI,"
        Comando &= " VALIPI,"
        Comando &= " VALDESPACESS,"
        Comando &= " NATOPER,"
        Comando &= " CODSITTRIB,"
        Comando &= " CCUSTO,"
        Comando &= " VALDESCZONA,"
        Comando &= " VALITEM,"
        Comando &= " VALDESCCONV,"
        Comando &= " TIPOCONV,"
        Comando &= " BLOQUEIO,"
        Comando &= " PRECOVENDA,"
        Comando &= " PERCREDCRED,"
        Comando &= " VALORREDCRED,"
        Comando &= " CSTPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " BASEPIS,"
        Comando &= " VALPIS,"
        Comando &= " BASESUBPIS,"
        Comando &= " VALSUBPIS,"
        Comando &= " CSTCOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " BASECOFINS,"
        Comando &= " VALCOFINS,"
        Comando &= " BASESUBCOFINS,"
        Comando &= " VALSUBCOFINS,"
        Comando &= " CODTABELAPRECO,"
        Comando &= " PERCCOMISSAO,"
        Comando &= " RETORNOWEBSERVICE,"
        Comando &= " PIN,"
        Comando &= " ITEMRELACIONADO,"
        ' From IDPLANO onward each column is followed by vbCrLf. SQL Server treats these line
        ' breaks as whitespace, so they do not change the query.
        Comando &= " IDPLANO," & vbCrLf
        Comando &= " CSTIPI," & vbCrLf
        Comando &= " CSTISS," & vbCrLf
        Comando &= " ALIQUOTAISS," & vbCrLf
        Comando &= " BASEISS," & vbCrLf
        Comando &= " VALORISS," & vbCrLf
        Comando &= " ALIQUOTAII," & vbCrLf
        Comando &= " VALORII," & vbCrLf
        Comando &= " ALIQUOTAICMSFRETE," & vbCrLf
        Comando &= " VALORICMSFRETE," & vbCrLf
        Comando &= " VALORICMSTOTAL," & vbCrLf
        Comando &= " INSENTIVOICMS," & vbCrLf
        Comando &= " MVA," & vbCrLf
        Comando &= " LEIDOBEM," & vbCrLf
        Comando &= " ID_TRIB," & vbCrLf
        Comando &= " ID_SITUACAO," & vbCrLf
        ' The last column has no trailing comma. Adding a column after it means adding the comma
        ' here too, or the text before From becomes invalid SQL.
        Comando &= " VALORFINAL" & vbCrLf
        Comando &= " From"
        ' The nolock hint lets the read proceed without waiting for locks held by other
        ' transactions. As a result it can return rows that another transaction has changed but
        ' not yet committed.
        Comando &= " TBDOCIT (nolock)"
        Comando &= " Where"
        ' The integer is concatenated directly without quotes. For example, company 3 gives the
        ' filter EMPRESA = 3, since an integer always formats as digits with an optional minus
        ' sign.
        Comando &= " EMPRESA = " & p_intEmpresa

        'Execução do comando SQL
        Try
            ' fnExecutaComando returns a DataSet, and fnMontaRetorno builds one basItemDocumento
            ' per row of its first table. An error inside the mapping is rethrown by
            ' fnMontaRetorno and reaches the general Catch below.
            Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Only the RegistroNaoEncontrado code is treated as a normal outcome, giving an empty
            ' list. Callers therefore test Count rather than catching an exception when there is
            ' no data.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basItemDocumento)
            Else
                ' Any other database error is replaced by a plain Exception whose message is the
                ' code and the text joined by " - ". Callers can no longer catch ExcecaoBancoDados
                ' from this method.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            ' Errors of other types, including mapping failures from fnMontaRetorno, keep their
            ' exception type when they reach the caller.
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the items of one document, selected by company and SEQ. The column list, the nolock
    ''' read and the error handling match the one-argument overload.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basItemDocumento) Implements IItemDocumento.fnConsulta01
        'Montagem do comando SQL para a consulta
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " NUMNF,"
        Comando &= " SERIENF,"
        Comando &= " ITEM,"
        Comando &= " CODMAT,"
        Comando &= " CODMAT2,"
        Comando &= " DSCMAT,"
        Comando &= " UNDMAT,"
        Comando &= " VALUNIT,"
        Comando &= " CUSTMEDANT,"
        Comando &= " CUSTMEDATU,"
        Comando &= " QTDUND,"
        Comando &= " QTDMAT,"
        Comando &= " QTDEST,"
        Comando &= " CLFISIPI,"
        Comando &= " PERCIPI,"
        Comando &= " PERCICMS,"
        Comando &= " SITTRIB,"
        Comando &= " FLCMES,"
        Comando &= " SEQMAT,"
        Comando &= " STATUS,"
        Comando &= " VALFRETE,"
        Comando &= " VALSEGURO,"
        Comando &= " VALACRESC,"
        Comando &= " VALDESC,"
        Comando &= " COMISSVND,"
        Comando &= " COMISSREP,"
        Comando &= " PERCICMSS,"
        Comando &= " TPMOV,"
        Comando &= " GRPMAT,"
        Comando &= " DTATDOC,"
        Comando &= " HRATDOC,"
        Comando &= " VALTOTAL,"
        Comando &= " DTEMDOC,"
        Comando &= " STATU,"
        Comando &= " STIMP,"
        Comando &= " STFORMIMP,"
        Comando &= " STTR,"
        Comando &= " VALICMSS,"
        Comando &= " PRODCONSIG,"
        Comando &= " CUSTOCTB,"
        Comando &= " CUSTOGER,"
        Comando &= " MARGEMLIQ,"
        Comando &= " BASEICMS,"
        Comando &= " VALICMS,"
        Comando &= " BASEICMSS,"
        Comando &= " BASEIPI,"
        Comando &= " VALIPI,"
        Comando &= " VALDESPACESS,"
        Comando &= " NATOPER,"
        Comando &= " CODSITTRIB,"
        Comando &= " CCUSTO,"
        Comando &= " VALDESCZONA,"
        Comando &= " VALITEM,"
        Comando &= " VALDESCCONV,"
        Comando &= " TIPOCONV,"
        Comando &= " BLOQUEIO,"
        Comando &= " PRECOVENDA,"
        Comando &= " PERCREDCRED,"
        Comando &= " VALORREDCRED,"
        Comando &= " CSTPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " BASEPIS,"
        Comando &= " VALPIS,"
        Comando &= " BASESUBPIS,"
        Comando &= " VALSUBPIS,"
        Comando &= " CSTCOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " BASECOFINS,"
        Comando &= " VALCOFINS,"
        Comando &= " BASESUBCOFINS,"
        Comando &= " VALSUBCOFINS,"
        Comando &= " CODTABELAPRECO,"
        Comando &= " PERCCOMISSAO,"
        Comando &= " RETORNOWEBSERVICE,"
        Comando &= " PIN,"
        Comando &= " ITEMRELACIONADO,"
        Comando &= " IDPLANO," & vbCrLf
        Comando &= " CSTIPI," & vbCrLf
        Comando &= " CSTISS," & vbCrLf
        Comando &= " ALIQUOTAISS," & vbCrLf
        Comando &= " BASEISS," & vbCrLf
        Comando &= " VALORISS," & vbCrLf
        Comando &= " ALIQUOTAII," & vbCrLf
        Comando &= " VALORII," & vbCrLf
        Comando &= " ALIQUOTAICMSFRETE," & vbCrLf
        Comando &= " VALORICMSFRETE," & vbCrLf
        Comando &= " VALORICMSTOTAL," & vbCrLf
        Comando &= " INSENTIVOICMS," & vbCrLf
        Comando &= " MVA," & vbCrLf
        Comando &= " LEIDOBEM," & vbCrLf
        Comando &= " ID_TRIB," & vbCrLf
        Comando &= " ID_SITUACAO," & vbCrLf
        Comando &= " VALORFINAL" & vbCrLf
        Comando &= " From"
        Comando &= " TBDOCIT (nolock)"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' SEQ is added as a second integer condition. For example, company 3 and seq 120 give
        ' EMPRESA = 3 And SEQ = 120.
        Comando &= " And SEQ = " & p_intSeq

        'Execução do comando SQL
        Try
            Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' As in the other queries, a document with no items yields an empty list rather than
            ' an error.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basItemDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the items of one document at a given ITEM position. The same three columns locate
    ''' the row in sbAlterar, but this query does not limit its result to one element; it returns
    ''' every row the table holds for that combination.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer, p_intItem As Integer) As List(Of basItemDocumento) Implements IItemDocumento.fnConsulta01
        'Montagem do comando SQL para a consulta
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " NUMNF,"
        Comando &= " SERIENF,"
        Comando &= " ITEM,"
        Comando &= " CODMAT,"
        Comando &= " CODMAT2,"
        Comando &= " DSCMAT,"
        Comando &= " UNDMAT,"
        Comando &= " VALUNIT,"
        Comando &= " CUSTMEDANT,"
        Comando &= " CUSTMEDATU,"
        Comando &= " QTDUND,"
        Comando &= " QTDMAT,"
        Comando &= " QTDEST,"
        Comando &= " CLFISIPI,"
        Comando &= " PERCIPI,"
        Comando &= " PERCICMS,"
        Comando &= " SITTRIB,"
        Comando &= " FLCMES,"
        Comando &= " SEQMAT,"
        Comando &= " STATUS,"
        Comando &= " VALFRETE,"
        Comando &= " VALSEGURO,"
        Comando &= " VALACRESC,"
        Comando &= " VALDESC,"
        Comando &= " COMISSVND,"
        Comando &= " COMISSREP,"
        Comando &= " PERCICMSS,"
        Comando &= " TPMOV,"
        Comando &= " GRPMAT,"
        Comando &= " DTATDOC,"
        Comando &= " HRATDOC,"
        Comando &= " VALTOTAL,"
        Comando &= " DTEMDOC,"
        Comando &= " STATU,"
        Comando &= " STIMP,"
        Comando &= " STFORMIMP,"
        Comando &= " STTR,"
        Comando &= " VALICMSS,"
        Comando &= " PRODCONSIG,"
        Comando &= " CUSTOCTB,"
        Comando &= " CUSTOGER,"
        Comando &= " MARGEMLIQ,"
        Comando &= " BASEICMS,"
        Comando &= " VALICMS,"
        Comando &= " BASEICMSS,"
        Comando &= " BASEIPI,"
        Comando &= " VALIPI,"
        Comando &= " VALDESPACESS,"
        Comando &= " NATOPER,"
        Comando &= " CODSITTRIB,"
        Comando &= " CCUSTO,"
        Comando &= " VALDESCZONA,"
        Comando &= " VALITEM,"
        Comando &= " VALDESCCONV,"
        Comando &= " TIPOCONV,"
        Comando &= " BLOQUEIO,"
        Comando &= " PRECOVENDA,"
        Comando &= " PERCREDCRED,"
        Comando &= " VALORREDCRED,"
        Comando &= " CSTPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " BASEPIS,"
        Comando &= " VALPIS,"
        Comando &= " BASESUBPIS,"
        Comando &= " VALSUBPIS,"
        Comando &= " CSTCOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " BASECOFINS,"
        Comando &= " VALCOFINS,"
        Comando &= " BASESUBCOFINS,"
        Comando &= " VALSUBCOFINS,"
        Comando &= " CODTABELAPRECO,"
        Comando &= " PERCCOMISSAO,"
        Comando &= " RETORNOWEBSERVICE,"
        Comando &= " PIN,"
        Comando &= " ITEMRELACIONADO,"
        Comando &= " IDPLANO," & vbCrLf
        Comando &= " CSTIPI," & vbCrLf
        Comando &= " CSTISS," & vbCrLf
        Comando &= " ALIQUOTAISS," & vbCrLf
        Comando &= " BASEISS," & vbCrLf
        Comando &= " VALORISS," & vbCrLf
        Comando &= " ALIQUOTAII," & vbCrLf
        Comando &= " VALORII," & vbCrLf
        Comando &= " ALIQUOTAICMSFRETE," & vbCrLf
        Comando &= " VALORICMSFRETE," & vbCrLf
        Comando &= " VALORICMSTOTAL," & vbCrLf
        Comando &= " INSENTIVOICMS," & vbCrLf
        Comando &= " MVA," & vbCrLf
        Comando &= " LEIDOBEM," & vbCrLf
        Comando &= " ID_TRIB," & vbCrLf
        Comando &= " ID_SITUACAO," & vbCrLf
        Comando &= " VALORFINAL" & vbCrLf
        Comando &= " From"
        Comando &= " TBDOCIT (nolock)"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        Comando &= " And SEQ = " & p_intSeq
        ' Third integer condition. Together with EMPRESA and SEQ this is the same key that
        ' sbAlterar and sbExcluir put in their Where clauses.
        Comando &= " And ITEM = " & p_intItem

        'Execução do comando SQL
        Try
            Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basItemDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Returns items of a company with a given CODMAT and DTEMDOC. This overload and the next share
    ''' their first two parameter types, so the compiler picks this one when the third argument is a
    ''' String and the SEQMAT overload when it is an Integer.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_strCodmat As String, p_strDtemdoc As String) As List(Of basItemDocumento) Implements IItemDocumento.fnConsulta01
        'Montagem do comando SQL para a consulta
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " NUMNF,"
        Comando &= " SERIENF,"
        Comando &= " ITEM,"
        Comando &= " CODMAT,"
        Comando &= " CODMAT2,"
        Comando &= " DSCMAT,"
        Comando &= " UNDMAT,"
        Comando &= " VALUNIT,"
        Comando &= " CUSTMEDANT,"
        Comando &= " CUSTMEDATU,"
        Comando &= " QTDUND,"
        Comando &= " QTDMAT,"
        Comando &= " QTDEST,"
        Comando &= " CLFISIPI,"
        Comando &= " PERCIPI,"
        Comando &= " PERCICMS,"
        Comando &= " SITTRIB,"
        Comando &= " FLCMES,"
        Comando &= " SEQMAT,"
        Comando &= " STATUS,"
        Comando &= " VALFRETE,"
        Comando &= " VALSEGURO,"
        Comando &= " VALACRESC,"
        Comando &= " VALDESC,"
        Comando &= " COMISSVND,"
        Comando &= " COMISSREP,"
        Comando &= " PERCICMSS,"
        Comando &= " TPMOV,"
        Comando &= " GRPMAT,"
        Comando &= " DTATDOC,"
        Comando &= " HRATDOC,"
        Comando &= " VALTOTAL,"
        Comando &= " DTEMDOC,"
        Comando &= " STATU,"
        Comando &= " STIMP,"
        Comando &= " STFORMIMP,"
        Comando &= " STTR,"
        Comando &= " VALICMSS,"
        Comando &= " PRODCONSIG,"
        Comando &= " CUSTOCTB,"
        Comando &= " CUSTOGER,"
        Comando &= " MARGEMLIQ,"
        Comando &= " BASEICMS,"
        Comando &= " VALICMS,"
        Comando &= " BASEICMSS,"
        Comando &= " BASEIPI,"
        Comando &= " VALIPI,"
        Comando &= " VALDESPACESS,"
        Comando &= " NATOPER,"
        Comando &= " CODSITTRIB,"
        Comando &= " CCUSTO,"
        Comando &= " VALDESCZONA,"
        Comando &= " VALITEM,"
        Comando &= " VALDESCCONV,"
        Comando &= " TIPOCONV,"
        Comando &= " BLOQUEIO,"
        Comando &= " PRECOVENDA,"
        Comando &= " PERCREDCRED,"
        Comando &= " VALORREDCRED,"
        Comando &= " CSTPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " BASEPIS,"
        Comando &= " VALPIS,"
        Comando &= " BASESUBPIS,"
        Comando &= " VALSUBPIS,"
        Comando &= " CSTCOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " BASECOFINS,"
        Comando &= " VALCOFINS,"
        Comando &= " BASESUBCOFINS,"
        Comando &= " VALSUBCOFINS,"
        Comando &= " CODTABELAPRECO,"
        Comando &= " PERCCOMISSAO,"
        Comando &= " RETORNOWEBSERVICE,"
        Comando &= " PIN,"
        Comando &= " ITEMRELACIONADO,"
        Comando &= " IDPLANO," & vbCrLf
        Comando &= " CSTIPI," & vbCrLf
        Comando &= " CSTISS," & vbCrLf
        Comando &= " ALIQUOTAISS," & vbCrLf
        Comando &= " BASEISS," & vbCrLf
        Comando &= " VALORISS," & vbCrLf
        Comando &= " ALIQUOTAII," & vbCrLf
        Comando &= " VALORII," & vbCrLf
        Comando &= " ALIQUOTAICMSFRETE," & vbCrLf
        Comando &= " VALORICMSFRETE," & vbCrLf
        Comando &= " VALORICMSTOTAL," & vbCrLf
        Comando &= " INSENTIVOICMS," & vbCrLf
        Comando &= " MVA," & vbCrLf
        Comando &= " LEIDOBEM," & vbCrLf
        Comando &= " ID_TRIB," & vbCrLf
        Comando &= " ID_SITUACAO," & vbCrLf
        Comando &= " VALORFINAL" & vbCrLf
        Comando &= " From"
        Comando &= " TBDOCIT (nolock)"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' The material code is placed inside quotes after fnTrataAspas doubles its apostrophes;
        ' for example, A'B becomes 'A''B'. A code that is Nothing concatenates as empty and
        ' becomes the literal ''.
        Comando &= " And CODMAT = '" & fnTrataAspas(p_strCodmat) & "'"
        ' The date is compared as the text the caller passes, with no parsing or formatting here.
        ' The caller must supply it in a form the server can match against DTEMDOC.
        Comando &= " And DTEMDOC = '" & fnTrataAspas(p_strDtemdoc) & "'"

        'Execução do comando SQL
        Try
            Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basItemDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Returns items of a company for a CODMAT and SEQMAT pair. This overload is chosen over the
    ''' date overload when the third argument is an Integer.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_strCodmat As String, p_intSeqmat As Integer) As List(Of basItemDocumento) Implements IItemDocumento.fnConsulta01
        'Montagem do comando SQL para a consulta
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " NUMNF,"
        Comando &= " SERIENF,"
        Comando &= " ITEM,"
        Comando &= " CODMAT,"
        Comando &= " CODMAT2,"
        Comando &= " DSCMAT,"
        Comando &= " UNDMAT,"
        Comando &= " VALUNIT,"
        Comando &= " CUSTMEDANT,"
        Comando &= " CUSTMEDATU,"
        Comando &= " QTDUND,"
        Comando &= " QTDMAT,"
        Comando &= " QTDEST,"
        Comando &= " CLFISIPI,"
        Comando &= " PERCIPI,"
        Comando &= " PERCICMS,"
        Comando &= " SITTRIB,"
        Comando &= " FLCMES,"
        Comando &= " SEQMAT,"
        Comando &= " STATUS,"
        Comando &= " VALFRETE,"
        Comando &= " VALSEGURO,"
        Comando &= " VALACRESC,"
        Comando &= " VALDESC,"
        Comando &= " COMISSVND,"
        Comando &= " COMISSREP,"
        Comando &= " PERCICMSS,"
        Comando &= " TPMOV,"
        Comando &= " GRPMAT,"
        Comando &= " DTATDOC,"
        Comando &= " HRATDOC,"
        Comando &= " VALTOTAL,"
        Comando &= " DTEMDOC,"
        Comando &= " STATU,"
        Comando &= " STIMP,"
        Comando &= " STFORMIMP,"
        Comando &= " STTR,"
        Comando &= " VALICMSS,"
        Comando &= " PRODCONSIG,"
        Comando &= " CUSTOCTB,"
        Comando &= " CUSTOGER,"
        Comando &= " MARGEMLIQ,"
        Comando &= " BASEICMS,"
        Comando &= " VALICMS,"
        Comando &= " BASEICMSS,"
        Comando &= " BASEIPI,"
        Comando &= " VALIPI,"
        Comando &= " VALDESPACESS,"
        Comando &= " NATOPER,"
        Comando &= " CODSITTRIB,"
        Comando &= " CCUSTO,"
        Comando &= " VALDESCZONA,"
        Comando &= " VALITEM,"
        Comando &= " VALDESCCONV,"
        Comando &= " TIPOCONV,"
        Comando &= " BLOQUEIO,"
        Comando &= " PRECOVENDA,"
        Comando &= " PERCREDCRED,"
        Comando &= " VALORREDCRED,"
        Comando &= " CSTPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " BASEPIS,"
        Comando &= " VALPIS,"
        Comando &= " BASESUBPIS,"
        Comando &= " VALSUBPIS,"
        Comando &= " CSTCOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " BASECOFINS,"
        Comando &= " VALCOFINS,"
        Comando &= " BASESUBCOFINS,"
        Comando &= " VALSUBCOFINS,"
        Comando &= " CODTABELAPRECO,"
        Comando &= " PERCCOMISSAO,"
        Comando &= " RETORNOWEBSERVICE,"
        Comando &= " PIN,"
        Comando &= " ITEMRELACIONADO,"
        Comando &= " IDPLANO," & vbCrLf
        Comando &= " CSTIPI," & vbCrLf
        Comando &= " CSTISS," & vbCrLf
        Comando &= " ALIQUOTAISS," & vbCrLf
        Comando &= " BASEISS," & vbCrLf
        Comando &= " VALORISS," & vbCrLf
        Comando &= " ALIQUOTAII," & vbCrLf
        Comando &= " VALORII," & vbCrLf
        Comando &= " ALIQUOTAICMSFRETE," & vbCrLf
        Comando &= " VALORICMSFRETE," & vbCrLf
        Comando &= " VALORICMSTOTAL," & vbCrLf
        Comando &= " INSENTIVOICMS," & vbCrLf
        Comando &= " MVA," & vbCrLf
        Comando &= " LEIDOBEM," & vbCrLf
        Comando &= " ID_TRIB," & vbCrLf
        Comando &= " ID_SITUACAO," & vbCrLf
        Comando &= " VALORFINAL" & vbCrLf
        Comando &= " From"
        Comando &= " TBDOCIT (nolock)"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        Comando &= " And CODMAT = '" & fnTrataAspas(p_strCodmat) & "'"
        ' SEQMAT is numeric, so it is appended without quotes, unlike the CODMAT condition before
        ' it.
        Comando &= " And SEQMAT = " & p_intSeqmat

        'Execução do comando SQL
        Try
            Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basItemDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Performs the same lookup as the CODMAT and SEQMAT overload of fnConsulta01, but filters on
    ''' the CODMAT2 column. Its parameter types match that overload exactly, so it could not be
    ''' another overload of the same name and carries its own.
    ''' </summary>
    Public Function fnConsulta02(p_intEmpresa As Integer, p_strCodmat2 As String, p_intSeqmat As Integer) As List(Of basItemDocumento) Implements IItemDocumento.fnConsulta02
        'Montagem do comando SQL para a consulta
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " NUMNF,"
        Comando &= " SERIENF,"
        Comando &= " ITEM,"
        Comando &= " CODMAT,"
        Comando &= " CODMAT2,"
        Comando &= " DSCMAT,"
        Comando &= " UNDMAT,"
        Comando &= " VALUNIT,"
        Comando &= " CUSTMEDANT,"
        Comando &= " CUSTMEDATU,"
        Comando &= " QTDUND,"
        Comando &= " QTDMAT,"
        Comando &= " QTDEST,"
        Comando &= " CLFISIPI,"
        Comando &= " PERCIPI,"
        Comando &= " PERCICMS,"
        Comando &= " SITTRIB,"
        Comando &= " FLCMES,"
        Comando &= " SEQMAT,"
        Comando &= " STATUS,"
        Comando &= " VALFRETE,"
        Comando &= " VALSEGURO,"
        Comando &= " VALACRESC,"
        Comando &= " VALDESC,"
        Comando &= " COMISSVND,"
        Comando &= " COMISSREP,"
        Comando &= " PERCICMSS,"
        Comando &= " TPMOV,"
        Comando &= " GRPMAT,"
        Comando &= " DTATDOC,"
        Comando &= " HRATDOC,"
        Comando &= " VALTOTAL,"
        Comando &= " DTEMDOC,"
        Comando &= " STATU,"
        Comando &= " STIMP,"
        Comando &= " STFORMIMP,"
        Comando &= " STTR,"
        Comando &= " VALICMSS,"
        Comando &= " PRODCONSIG,"
        Comando &= " CUSTOCTB,"
        Comando &= " CUSTOGER,"
        Comando &= " MARGEMLIQ,"
        Comando &= " BASEICMS,"
        Comando &= " VALICMS,"
        Comando &= " BASEICMSS,"
        Comando &= " BASEIPI,"
        Comando &= " VALIPI,"
        Comando &= " VALDESPACESS,"
        Comando &= " NATOPER,"
        Comando &= " CODSITTRIB,"
        Comando &= " CCUSTO,"
        Comando &= " VALDESCZONA,"
        Comando &= " VALITEM,"
        Comando &= " VALDESCCONV,"
        Comando &= " TIPOCONV,"
        Comando &= " BLOQUEIO,"
        Comando &= " PRECOVENDA,"
        Comando &= " PERCREDCRED,"
        Comando &= " VALORREDCRED,"
        Comando &= " CSTPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " BASEPIS,"
        Comando &= " VALPIS,"
        Comando &= " BASESUBPIS,"
        Comando &= " VALSUBPIS,"
        Comando &= " CSTCOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " BASECOFINS,"
        Comando &= " VALCOFINS,"
        Comando &= " BASESUBCOFINS,"
        Comando &= " VALSUBCOFINS,"
        Comando &= " CODTABELAPRECO,"
        Comando &= " PERCCOMISSAO,"
        Comando &= " RETORNOWEBSERVICE,"
        Comando &= " PIN,"
        Comando &= " ITEMRELACIONADO,"
        Comando &= " IDPLANO," & vbCrLf
        Comando &= " CSTIPI," & vbCrLf
        Comando &= " CSTISS," & vbCrLf
        Comando &= " ALIQUOTAISS," & vbCrLf
        Comando &= " BASEISS," & vbCrLf
        Comando &= " VALORISS," & vbCrLf
        Comando &= " ALIQUOTAII," & vbCrLf
        Comando &= " VALORII," & vbCrLf
        Comando &= " ALIQUOTAICMSFRETE," & vbCrLf
        Comando &= " VALORICMSFRETE," & vbCrLf
        Comando &= " VALORICMSTOTAL," & vbCrLf
        Comando &= " INSENTIVOICMS," & vbCrLf
        Comando &= " MVA," & vbCrLf
        Comando &= " LEIDOBEM," & vbCrLf
        Comando &= " ID_TRIB," & vbCrLf
        Comando &= " ID_SITUACAO," & vbCrLf
        Comando &= " VALORFINAL" & vbCrLf
        Comando &= " From"
        Comando &= " TBDOCIT (nolock)"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' CODMAT2 goes through fnTrataAspas and quotes like the other text filters. A Nothing
        ' argument becomes '' and matches only rows whose CODMAT2 is empty text.
        Comando &= " And CODMAT2 = '" & fnTrataAspas(p_strCodmat2) & "'"
        Comando &= " And SEQMAT = " & p_intSeqmat

        'Execução do comando SQL
        Try
            Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basItemDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Returns items of a company whose CODMAT2, STATUS and DTATDOC all equal the given strings.
    ''' Having four parameters makes it a distinct overload of fnConsulta01.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_strCodmat2 As String, p_strStatus As String, p_strDtatdoc As String) As List(Of basItemDocumento) Implements IItemDocumento.fnConsulta01
        'Montagem do comando SQL para a consulta
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " NUMNF,"
        Comando &= " SERIENF,"
        Comando &= " ITEM,"
        Comando &= " CODMAT,"
        Comando &= " CODMAT2,"
        Comando &= " DSCMAT,"
        Comando &= " UNDMAT,"
        Comando &= " VALUNIT,"
        Comando &= " CUSTMEDANT,"
        Comando &= " CUSTMEDATU,"
        Comando &= " QTDUND,"
        Comando &= " QTDMAT,"
        Comando &= " QTDEST,"
        Comando &= " CLFISIPI,"
        Comando &= " PERCIPI,"
        Comando &= " PERCICMS,"
        Comando &= " SITTRIB,"
        Comando &= " FLCMES,"
        Comando &= " SEQMAT,"
        Comando &= " STATUS,"
        Comando &= " VALFRETE,"
        Comando &= " VALSEGURO,"
        Comando &= " VALACRESC,"
        Comando &= " VALDESC,"
        Comando &= " COMISSVND,"
        Comando &= " COMISSREP,"
        Comando &= " PERCICMSS,"
        Comando &= " TPMOV,"
        Comando &= " GRPMAT,"
        Comando &= " DTATDOC,"
        Comando &= " HRATDOC,"
        Comando &= " VALTOTAL,"
        Comando &= " DTEMDOC,"
        Comando &= " STATU,"
        Comando &= " STIMP,"
        Comando &= " STFORMIMP,"
        Comando &= " STTR,"
        Comando &= " VALICMSS,"
        Comando &= " PRODCONSIG,"
        Comando &= " CUSTOCTB,"
        Comando &= " CUSTOGER,"
        Comando &= " MARGEMLIQ,"
        Comando &= " BASEICMS,"
        Comando &= " VALICMS,"
        Comando &= " BASEICMSS,"
        Comando &= " BASEIPI,"
        Comando &= " VALIPI,"
        Comando &= " VALDESPACESS,"
        Comando &= " NATOPER,"
        Comando &= " CODSITTRIB,"
        Comando &= " CCUSTO,"
        Comando &= " VALDESCZONA,"
        Comando &= " VALITEM,"
        Comando &= " VALDESCCONV,"
        Comando &= " TIPOCONV,"
        Comando &= " BLOQUEIO,"
        Comando &= " PRECOVENDA,"
        Comando &= " PERCREDCRED,"
        Comando &= " VALORREDCRED,"
        Comando &= " CSTPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " BASEPIS,"
        Comando &= " VALPIS,"
        Comando &= " BASESUBPIS,"
        Comando &= " VALSUBPIS,"
        Comando &= " CSTCOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " BASECOFINS,"
        Comando &= " VALCOFINS,"
        Comando &= " BASESUBCOFINS,"
        Comando &= " VALSUBCOFINS,"
        Comando &= " CODTABELAPRECO,"
        Comando &= " PERCCOMISSAO,"
        Comando &= " RETORNOWEBSERVICE,"
        Comando &= " PIN,"
        Comando &= " ITEMRELACIONADO,"
        Comando &= " IDPLANO," & vbCrLf
        Comando &= " CSTIPI," & vbCrLf
        Comando &= " CSTISS," & vbCrLf
        Comando &= " ALIQUOTAISS," & vbCrLf
        Comando &= " BASEISS," & vbCrLf
        Comando &= " VALORISS," & vbCrLf
        Comando &= " ALIQUOTAII," & vbCrLf
        Comando &= " VALORII," & vbCrLf
        Comando &= " ALIQUOTAICMSFRETE," & vbCrLf
        Comando &= " VALORICMSFRETE," & vbCrLf
        Comando &= " VALORICMSTOTAL," & vbCrLf
        Comando &= " INSENTIVOICMS," & vbCrLf
        Comando &= " MVA," & vbCrLf
        Comando &= " LEIDOBEM," & vbCrLf
        Comando &= " ID_TRIB," & vbCrLf
        Comando &= " ID_SITUACAO," & vbCrLf
        Comando &= " VALORFINAL" & vbCrLf
        Comando &= " From"
        Comando &= " TBDOCIT (nolock)"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        Comando &= " And CODMAT2 = '" & fnTrataAspas(p_strCodmat2) & "'"
        ' STATUS is compared as quoted text. STATU is a separate column, which sbAlterar and
        ' sbInserir fill from the numeric Statu property.
        Comando &= " And STATUS = '" & fnTrataAspas(p_strStatus) & "'"
        ' DTATDOC is matched against the passed text as is, so the caller decides the date format,
        ' as with DTEMDOC in the date overload.
        Comando &= " And DTATDOC = '" & fnTrataAspas(p_strDtatdoc) & "'"

        'Execução do comando SQL
        Try
            Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basItemDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Returns items of a company whose ITEMRELACIONADO equals the given value. The query joins to
    ''' TBDOC so that items whose document header has Status '2' are left out. It returns the same
    ''' column set as the other queries, read through the alias I.
    ''' </summary>
    Public Function fnConsultaItensRelacionados(p_intEmpresa As Integer, p_intItemRelacionado As Integer) As List(Of basItemDocumento) Implements IItemDocumento.fnConsultaItensRelacionados
        'Montagem do comando SQL para a consulta
        Comando = "Select"
        Comando &= " I.EMPRESA,"
        Comando &= " I.SEQ,"
        Comando &= " I.NUMNF,"
        Comando &= " I.SERIENF,"
        Comando &= " I.ITEM,"
        Comando &= " I.CODMAT,"
        Comando &= " I.CODMAT2,"
        Comando &= " I.DSCMAT,"
        Comando &= " I.UNDMAT,"
        Comando &= " I.VALUNIT,"
        Comando &= " I.CUSTMEDANT,"
        Comando &= " I.CUSTMEDATU,"
        Comando &= " I.QTDUND,"
        Comando &= " I.QTDMAT,"
        Comando &= " I.QTDEST,"
        Comando &= " I.CLFISIPI,"
        Comando &= " I.PERCIPI,"
        Comando &= " I.PERCICMS,"
        Comando &= " I.SITTRIB,"
        Comando &= " I.FLCMES,"
        Comando &= " I.SEQMAT,"
        Comando &= " I.STATUS,"
        Comando &= " I.VALFRETE,"
        Comando &= " I.VALSEGURO,"
        Comando &= " I.VALACRESC,"
        Comando &= " I.VALDESC,"
        Comando &= " I.COMISSVND,"
        Comando &= " I.COMISSREP,"
        Comando &= " I.PERCICMSS,"
        Comando &= " I.TPMOV,"
        Comando &= " I.GRPMAT,"
        Comando &= " I.DTATDOC,"
        Comando &= " I.HRATDOC,"
        Comando &= " I.VALTOTAL,"
        Comando &= " I.DTEMDOC,"
        Comando &= " I.STATU,"
        Comando &= " I.STIMP,"
        Comando &= " I.STFORMIMP,"
        Comando &= " I.STTR,"
        Comando &= " I.VALICMSS,"
        Comando &= " I.PRODCONSIG,"
        Comando &= " I.CUSTOCTB,"
        Comando &= " I.CUSTOGER,"
        Comando &= " I.MARGEMLIQ,"
        Comando &= " I.BASEICMS,"
        Comando &= " I.VALICMS,"
        Comando &= " I.BASEICMSS,"
        Comando &= " I.BASEIPI,"
        Comando &= " I.VALIPI,"
        Comando &= " I.VALDESPACESS,"
        Comando &= " I.NATOPER,"
        Comando &= " I.CODSITTRIB,"
        Comando &= " I.CCUSTO,"
        Comando &= " I.VALDESCZONA,"
        Comando &= " I.VALITEM,"
        Comando &= " I.VALDESCCONV,"
        Comando &= " I.TIPOCONV,"
        Comando &= " I.BLOQUEIO,"
        Comando &= " I.PRECOVENDA,"
        Comando &= " I.PERCREDCRED,"
        Comando &= " I.VALORREDCRED,"
        Comando &= " I.CSTPIS,"
        Comando &= " I.ALIQUOTAPIS,"
        Comando &= " I.BASEPIS,"
        Comando &= " I.VALPIS,"
        Comando &= " I.BASESUBPIS,"
        Comando &= " I.VALSUBPIS,"
        Comando &= " I.CSTCOFINS,"
        Comando &= " I.ALIQUOTACOFINS,"
        Comando &= " I.BASECOFINS,"
        Comando &= " I.VALCOFINS,"
        Comando &= " I.BASESUBCOFINS,"
        Comando &= " I.VALSUBCOFINS,"
        Comando &= " I.CODTABELAPRECO,"
        Comando &= " I.PERCCOMISSAO,"
        Comando &= " I.RETORNOWEBSERVICE,"
        Comando &= " I.PIN,"
        Comando &= " I.ITEMRELACIONADO,"
        Comando &= " I.IDPLANO," & vbCrLf
        Comando &= " I.CSTIPI," & vbCrLf
        Comando &= " I.CSTISS," & vbCrLf
        Comando &= " I.ALIQUOTAISS," & vbCrLf
        Comando &= " I.BASEISS," & vbCrLf
        Comando &= " I.VALORISS," & vbCrLf
        Comando &= " I.ALIQUOTAII," & vbCrLf
        Comando &= " I.VALORII," & vbCrLf
        Comando &= " I.ALIQUOTAICMSFRETE," & vbCrLf
        Comando &= " I.VALORICMSFRETE," & vbCrLf
        Comando &= " I.VALORICMSTOTAL," & vbCrLf
        Comando &= " I.INSENTIVOICMS," & vbCrLf
        Comando &= " I.MVA," & vbCrLf
        Comando &= " I.LEIDOBEM," & vbCrLf
        Comando &= " I.ID_TRIB," & vbCrLf
        Comando &= " I.ID_SITUACAO," & vbCrLf
        Comando &= " I.VALORFINAL" & vbCrLf
        Comando &= " From" & vbCrLf
        Comando &= " TBDOCIT I (nolock)" & vbCrLf
        ' The inner join keeps only items that have a matching header row on Empresa and Seq. An
        ' item without a header is dropped even if its ITEMRELACIONADO matches.
        Comando &= " inner join TBDOC D (nolock) on" & vbCrLf
        Comando &= " D.Empresa = I.Empresa" & vbCrLf
        Comando &= " And D.Seq = I.Seq" & vbCrLf
        Comando &= " Where" & vbCrLf
        Comando &= " I.EMPRESA = " & p_intEmpresa & vbCrLf
        Comando &= " and I.ITEMRELACIONADO = " & p_intItemRelacionado & vbCrLf
        ' Rows whose header Status is exactly '2' are excluded. A header whose Status is NULL is
        ' excluded too, because a comparison with NULL is never true in SQL.
        Comando &= " and D.Status <> '2'" & vbCrLf

        'Execução do comando SQL
        Try
            Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basItemDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Rewrites every non-key column of one item from the object's properties, finds the row by
    ''' EMPRESA, SEQ and ITEM, and then commits. Because all columns are written, a property left at
    ''' its default overwrites the stored value with that default.
    ''' </summary>
    Public Sub sbAlterar(p_ItemDocumento As basItemDocumento) Implements IItemDocumento.sbAlterar
        'Montagem do comando SQL para a alteração
        Comando = "Update TBDOCIT SET"
        ' Text properties are quoted after fnTrataAspas. A property that is Nothing concatenates
        ' as an empty string, so its column is set to '' rather than NULL.
        Comando &= " NUMNF = '" & fnTrataAspas(p_ItemDocumento.Numnf) & "',"
        Comando &= " SERIENF = '" & fnTrataAspas(p_ItemDocumento.Serienf) & "',"
        Comando &= " CODMAT = '" & fnTrataAspas(p_ItemDocumento.Codmat) & "',"
        Comando &= " CODMAT2 = '" & fnTrataAspas(p_ItemDocumento.Codmat2) & "',"
        Comando &= " DSCMAT = '" & fnTrataAspas(p_ItemDocumento.Dscmat) & "',"
        Comando &= " UNDMAT = '" & fnTrataAspas(p_ItemDocumento.Undmat) & "',"
        ' Numbers are turned into text with the current culture, and any comma is replaced by a
        ' dot. Under a culture with a comma decimal separator, 12,5 becomes 12.5, which SQL reads
        ' as a decimal. The same pattern is used for every numeric column below.
        Comando &= " VALUNIT = " & p_ItemDocumento.Valunit.ToString.Replace(",", ".") & ","
        Comando &= " CUSTMEDANT = " & p_ItemDocumento.Custmedant.ToString.Replace(",", ".") & ","
        Comando &= " CUSTMEDATU = " & p_ItemDocumento.Custmedatu.ToString.Replace(",", ".") & ","
        Comando &= " QTDUND = " & p_ItemDocumento.Qtdund.ToString.Replace(",", ".") & ","
        Comando &= " QTDMAT = " & p_ItemDocumento.Qtdmat.ToString.Replace(",", ".") & ","
        Comando &= " QTDEST = " & p_ItemDocumento.Qtdest.ToString.Replace(",", ".") & ","
        Comando &= " CLFISIPI = '" & fnTrataAspas(p_ItemDocumento.Clfisipi) & "',"
        Comando &= " PERCIPI = " & p_ItemDocumento.Percipi.ToString.Replace(",", ".") & ","
        Comando &= " PERCICMS = " & p_ItemDocumento.Percicms.ToString.Replace(",", ".") & ","
        Comando &= " SITTRIB = '" & fnTrataAspas(p_ItemDocumento.Sittrib) & "',"
        Comando &= " FLCMES = '" & fnTrataAspas(p_ItemDocumento.Flcmes) & "',"
        Comando &= " SEQMAT = " & p_ItemDocumento.Seqmat.ToString.Replace(",", ".") & ","
        ' STATUS receives the Status text in quotes. STATU, further down, receives the separate
        ' Statu value without quotes.
        Comando &= " STATUS = '" & fnTrataAspas(p_ItemDocumento.Status) & "',"
        Comando &= " VALFRETE = " & p_ItemDocumento.Valfrete.ToString.Replace(",", ".") & ","
        Comando &= " VALSEGURO = " & p_ItemDocumento.Valseguro.ToString.Replace(",", ".") & ","
        Comando &= " VALACRESC = " & p_ItemDocumento.Valacresc.ToString.Replace(",", ".") & ","
        Comando &= " VALDESC = " & p_ItemDocumento.Valdesc.ToString.Replace(",", ".") & ","
        Comando &= " COMISSVND = " & p_ItemDocumento.Comissvnd.ToString.Replace(",", ".") & ","
        Comando &= " COMISSREP = " & p_ItemDocumento.Comissrep.ToString.Replace(",", ".") & ","
        Comando &= " PERCICMSS = " & p_ItemDocumento.Percicmss.ToString.Replace(",", ".") & ","
        Comando &= " TPMOV = " & p_ItemDocumento.Tpmov.ToString.Replace(",", ".") & ","
        Comando &= " GRPMAT = '" & fnTrataAspas(p_ItemDocumento.Grpmat) & "',"
        Comando &= " DTATDOC = '" & fnTrataAspas(p_ItemDocumento.Dtatdoc) & "',"
        Comando &= " HRATDOC = '" & fnTrataAspas(p_ItemDocumento.Hratdoc) & "',"
        Comando &= " VALTOTAL = " & p_ItemDocumento.Valtotal.ToString.Replace(",", ".") & ","
        Comando &= " DTEMDOC = '" & fnTrataAspas(p_ItemDocumento.Dtemdoc) & "',"
        ' Statu, Stimp, Stformimp and Sttr are written unquoted, so each must convert to text that
        ' SQL reads as a number.
        Comando &= " STATU = " & p_ItemDocumento.Statu.ToString.Replace(",", ".") & ","
        Comando &= " STIMP = " & p_ItemDocumento.Stimp.ToString.Replace(",", ".") & ","
        Comando &= " STFORMIMP = " & p_ItemDocumento.Stformimp.ToString.Replace(",", ".") & ","
        Comando &= " STTR = " & p_ItemDocumento.Sttr.ToString.Replace(",", ".") & ","
        Comando &= " VALICMSS = " & p_ItemDocumento.Valicmss.ToString.Replace(",", ".") & ","
        Comando &= " PRODCONSIG = '" & fnTrataAspas(p_ItemDocumento.Prodconsig) & "',"
        Comando &= " CUSTOCTB = " & p_ItemDocumento.Custoctb.ToString.Replace(",", ".") & ","
        Comando &= " CUSTOGER = " & p_ItemDocumento.Custoger.ToString.Replace(",", ".") & ","
        Comando &= " MARGEMLIQ = " & p_ItemDocumento.Margemliq.ToString.Replace(",", ".") & ","
        Comando &= " BASEICMS = " & p_ItemDocumento.Baseicms.ToString.Replace(",", ".") & ","
        Comando &= " VALICMS = " & p_ItemDocumento.Valicms.ToString.Replace(",", ".") & ","
        Comando &= " BASEICMSS = " & p_ItemDocumento.Baseicmss.ToString.Replace(",", ".") & ","
        Comando &= " BASEIPI = " & p_ItemDocumento.Baseipi.ToString.Replace(",", ".") & ","
        Comando &= " VALIPI = " & p_ItemDocumento.Valipi.ToString.Replace(",", ".") & ","
        Comando &= " VALDESPACESS = " & p_ItemDocumento.Valdespacess.ToString.Replace(",", ".") & ","
        Comando &= " NATOPER = " & p_ItemDocumento.Natoper.ToString.Replace(",", ".") & ","
        Comando &= " CODSITTRIB = '" & fnTrataAspas(p_ItemDocumento.Codsittrib) & "',"
        Comando &= " CCUSTO = '" & fnTrataAspas(p_ItemDocumento.Ccusto) & "',"
        Comando &= " VALDESCZONA = " & p_ItemDocumento.Valdesczona.ToString.Replace(",", ".") & ","
        Comando &= " VALITEM = " & p_ItemDocumento.Valitem.ToString.Replace(",", ".") & ","
        Comando &= " VALDESCCONV = " & p_ItemDocumento.Valdescconv.ToString.Replace(",", ".") & ","
        Comando &= " TIPOCONV = " & p_ItemDocumento.Tipoconv.ToString.Replace(",", ".") & ","
        Comando &= " BLOQUEIO = " & p_ItemDocumento.Bloqueio.ToString.Replace(",", ".") & ","
        Comando &= " PRECOVENDA = " & p_ItemDocumento.Precovenda.ToString.Replace(",", ".") & ","
        Comando &= " PERCREDCRED = " & p_ItemDocumento.Percredcred.ToString.Replace(",", ".") & ","
        Comando &= " VALORREDCRED = " & p_ItemDocumento.Valorredcred.ToString.Replace(",", ".") & ","
        Comando &= " CSTPIS = '" & fnTrataAspas(p_ItemDocumento.Cstpis) & "',"
        Comando &= " ALIQUOTAPIS = " & p_ItemDocumento.Aliquotapis.ToString.Replace(",", ".") & ","
        Comando &= " BASEPIS = " & p_ItemDocumento.Basepis.ToString.Replace(",", ".") & ","
        Comando &= " VALPIS = " & p_ItemDocumento.Valpis.ToString.Replace(",", ".") & ","
        Comando &= " BASESUBPIS = " & p_ItemDocumento.Basesubpis.ToString.Replace(",", ".") & ","
        Comando &= " VALSUBPIS = " & p_ItemDocumento.Valsubpis.ToString.Replace(",", ".") & ","
        Comando &= " CSTCOFINS = '" & fnTrataAspas(p_ItemDocumento.Cstcofins) & "',"
        Comando &= " ALIQUOTACOFINS = " & p_ItemDocumento.Aliquotacofins.ToString.Replace(",", ".") & ","
        Comando &= " BASECOFINS = " & p_ItemDocumento.Basecofins.ToString.Replace(",", ".") & ","
        Comando &= " VALCOFINS = " & p_ItemDocumento.Valcofins.ToString.Replace(",", ".") & ","
        Comando &= " BASESUBCOFINS = " & p_ItemDocumento.Basesubcofins.ToString.Replace(",", ".") & ","
        Comando &= " VALSUBCOFINS = " & p_ItemDocumento.Valsubcofins.ToString.Replace(",", ".") & ","
        Comando &= " CODTABELAPRECO = " & p_ItemDocumento.Codtabelapreco.ToString.Replace(",", ".") & ","
        Comando &= " PERCCOMISSAO = " & p_ItemDocumento.Perccomissao.ToString.Replace(",", ".") & ","

        'Verifica se o RETORNOWEBSERVICE é nulo
        If p_ItemDocumento.Retornowebservice Is Nothing Then
            ' When Retornowebservice is Nothing, the column is set to an empty literal. Otherwise
            ' the XDocument is serialized with ToString and quoted, so any apostrophes inside the
            ' XML are doubled.
            Comando &= " RETORNOWEBSERVICE = '',"
        Else
            ' On reading, fnMontaRetorno parses this text again through fnVerificaXml. The
            ' property is restored only if the stored text is XML that Parse accepts; otherwise it
            ' comes back as Nothing.
            Comando &= " RETORNOWEBSERVICE = '" & fnTrataAspas(p_ItemDocumento.Retornowebservice.ToString) & "',"
        End If

        Comando &= " PIN = '" & fnTrataAspas(p_ItemDocumento.Pin) & "',"
        Comando &= " ITEMRELACIONADO = " & p_ItemDocumento.Itemrelacionado.ToString.Replace(",", ".") & ","
        Comando &= " IDPLANO = " & p_ItemDocumento.Idplano.ToString.Replace(",", ".") & ","
        Comando &= " CSTIPI = '" & fnTrataAspas(p_ItemDocumento.Cstipi) & "',"
        Comando &= " CSTISS = '" & fnTrataAspas(p_ItemDocumento.Cstiss) & "',"
        Comando &= " ALIQUOTAISS = " & p_ItemDocumento.Aliquotaiss.ToString.Replace(",", ".") & ","
        Comando &= " BASEISS = " & p_ItemDocumento.Baseiss.ToString.Replace(",", ".") & ","
        Comando &= " VALORISS = " & p_ItemDocumento.Valoriss.ToString.Replace(",", ".") & ","
        Comando &= " ALIQUOTAII = " & p_ItemDocumento.Aliquotaii.ToString.Replace(",", ".") & ","
        Comando &= " VALORII = " & p_ItemDocumento.Valorii.ToString.Replace(",", ".") & ","
        Comando &= " ALIQUOTAICMSFRETE = " & p_ItemDocumento.Aliquotaicmsfrete.ToString.Replace(",", ".") & ","
        Comando &= " VALORICMSFRETE = " & p_ItemDocumento.Valoricmsfrete.ToString.Replace(",", ".") & ","
        Comando &= " VALORICMSTOTAL = " & p_ItemDocumento.Valoricmstotal.ToString.Replace(",", ".") & ","
        Comando &= " INSENTIVOICMS = " & p_ItemDocumento.Insentivoicms.ToString.Replace(",", ".") & ","
        Comando &= " MVA = " & p_ItemDocumento.Mva.ToString.Replace(",", ".") & ","
        Comando &= " LEIDOBEM = '" & fnTrataAspas(p_ItemDocumento.Leidobem) & "',"
        ' Id_trib and Id_Situacao are joined with & alone, which converts them to text without the
        ' comma-to-dot replacement used for the other numbers.
        Comando &= " ID_TRIB = " & p_ItemDocumento.Id_trib & ","
        Comando &= " ID_SITUACAO = " & p_ItemDocumento.Id_Situacao & ","

        ' Every assignment, the last included, ends with a comma, and the next line drops the
        ' final character. For example, "... VALORFINAL = 0," becomes "... VALORFINAL = 0" before
        ' Where is appended, so a column can be added anywhere in the list without special
        ' handling of the last comma.
        Comando &= " VALORFINAL = " & p_ItemDocumento.Valorfinal.ToString.Replace(",", ".") & ","
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        ' The key columns appear only in the Where clause, so this method never changes EMPRESA,
        ' SEQ or ITEM. If no row has that key, the Update touches no rows.
        Comando &= " EMPRESA = " & p_ItemDocumento.Empresa
        Comando &= " And SEQ = " & p_ItemDocumento.Seq
        Comando &= " And ITEM = " & p_ItemDocumento.Item

        'execução do comando SQL
        Try
            ' The commit is reached only after the command runs without raising, so a failed
            ' Update is never committed by this method.
            objDados.sbExecutaComando(Comando)

            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' The rollback sits in its own Try, so a failure while rolling back is discarded and
            ' the original database error is the one reported.
            Try
                objDados.sbFazRollback()
            Catch exc As Exception
            End Try
            ' The rethrown message joins code and text with "/", not the " - " used by the
            ' queries, so code that parses messages must handle both forms.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            ' Exceptions of other types skip the rollback and reach the caller unchanged in type.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds one item row with every column taken from the object, then commits. On a database error
    ''' it attempts a rollback and rethrows, as sbAlterar does. The key columns EMPRESA, SEQ and
    ''' ITEM come from the object, so the caller chooses them.
    ''' </summary>
    Public Sub sbInserir(p_ItemDocumento As basItemDocumento) Implements IItemDocumento.sbInserir
        'Montagem do comando SQL para a inclusão
        Comando = "Insert Into TBDOCIT ("
        ' The column list and the Values list below are matched by position. Each column must keep
        ' the same place as its value further down, so adding a column means adding both at the
        ' same position.
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " NUMNF,"
        Comando &= " SERIENF,"
        Comando &= " ITEM,"
        Comando &= " CODMAT,"
        Comando &= " CODMAT2,"
        Comando &= " DSCMAT,"
        Comando &= " UNDMAT,"
        Comando &= " VALUNIT,"
        Comando &= " CUSTMEDANT,"
        Comando &= " CUSTMEDATU,"
        Comando &= " QTDUND,"
        Comando &= " QTDMAT,"
        Comando &= " QTDEST,"
        Comando &= " CLFISIPI,"
        Comando &= " PERCIPI,"
        Comando &= " PERCICMS,"
        Comando &= " SITTRIB,"
        Comando &= " FLCMES,"
        Comando &= " SEQMAT,"
        Comando &= " STATUS,"
        Comando &= " VALFRETE,"
        Comando &= " VALSEGURO,"
        Comando &= " VALACRESC,"
        Comando &= " VALDESC,"
        Comando &= " COMISSVND,"
        Comando &= " COMISSREP,"
        Comando &= " PERCICMSS,"
        Comando &= " TPMOV,"
        Comando &= " GRPMAT,"
        Comando &= " DTATDOC,"
        Comando &= " HRATDOC,"
        Comando &= " VALTOTAL,"
        Comando &= " DTEMDOC,"
        Comando &= " STATU,"
        Comando &= " STIMP,"
        Comando &= " STFORMIMP,"
        Comando &= " STTR,"
        Comando &= " VALICMSS,"
        Comando &= " PRODCONSIG,"
        Comando &= " CUSTOCTB,"
        Comando &= " CUSTOGER,"
        Comando &= " MARGEMLIQ,"
        Comando &= " BASEICMS,"
        Comando &= " VALICMS,"
        Comando &= " BASEICMSS,"
        Comando &= " BASEIPI,"
        Comando &= " VALIPI,"
        Comando &= " VALDESPACESS,"
        Comando &= " NATOPER,"
        Comando &= " CODSITTRIB,"
        Comando &= " CCUSTO,"
        Comando &= " VALDESCZONA,"
        Comando &= " VALITEM,"
        Comando &= " VALDESCCONV,"
        Comando &= " TIPOCONV,"
        Comando &= " BLOQUEIO,"
        Comando &= " PRECOVENDA,"
        Comando &= " PERCREDCRED,"
        Comando &= " VALORREDCRED,"
        Comando &= " CSTPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " BASEPIS,"
        Comando &= " VALPIS,"
        Comando &= " BASESUBPIS,"
        Comando &= " VALSUBPIS,"
        Comando &= " CSTCOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " BASECOFINS,"
        Comando &= " VALCOFINS,"
        Comando &= " BASESUBCOFINS,"
        Comando &= " VALSUBCOFINS,"
        Comando &= " CODTABELAPRECO,"
        Comando &= " PERCCOMISSAO,"
        Comando &= " RETORNOWEBSERVICE,"
        Comando &= " PIN,"
        Comando &= " ITEMRELACIONADO,"
        Comando &= " IDPLANO,"
        Comando &= " CSTIPI,"
        Comando &= " CSTISS,"
        Comando &= " ALIQUOTAISS,"
        Comando &= " BASEISS,"
        Comando &= " VALORISS,"
        Comando &= " ALIQUOTAII,"
        Comando &= " VALORII,"
        Comando &= " ALIQUOTAICMSFRETE,"
        Comando &= " VALORICMSFRETE,"
        Comando &= " VALORICMSTOTAL,"
        Comando &= " INSENTIVOICMS,"
        Comando &= " MVA,"
        Comando &= " LEIDOBEM,"
        Comando &= " ID_TRIB,"
        Comando &= " ID_SITUACAO,"
        ' This column ends with a trailing comma like every other. The next line removes it and
        ' closes the parenthesis, turning "..., VALORFINAL," into "..., VALORFINAL)".
        Comando &= " VALORFINAL,"
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        ' Values follow in exactly the column order above. Numbers are unquoted with commas turned
        ' into dots, and text is quoted after fnTrataAspas.
        Comando &= " Values ("
        ' EMPRESA and SEQ come first, matching the first two entries of the column list.
        Comando &= p_ItemDocumento.Empresa.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Seq.ToString.Replace(",", ".") & ","
        ' A text property that is Nothing concatenates as empty, inserting '' instead of NULL.
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Numnf) & "',"
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Serienf) & "',"
        Comando &= p_ItemDocumento.Item.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Codmat) & "',"
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Codmat2) & "',"
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Dscmat) & "',"
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Undmat) & "',"
        Comando &= p_ItemDocumento.Valunit.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Custmedant.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Custmedatu.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Qtdund.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Qtdmat.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Qtdest.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Clfisipi) & "',"
        Comando &= p_ItemDocumento.Percipi.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Percicms.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Sittrib) & "',"
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Flcmes) & "',"
        Comando &= p_ItemDocumento.Seqmat.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Status) & "',"
        Comando &= p_ItemDocumento.Valfrete.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valseguro.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valacresc.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valdesc.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Comissvnd.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Comissrep.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Percicmss.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Tpmov.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Grpmat) & "',"
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Dtatdoc) & "',"
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Hratdoc) & "',"
        Comando &= p_ItemDocumento.Valtotal.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Dtemdoc) & "',"
        Comando &= p_ItemDocumento.Statu.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Stimp.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Stformimp.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Sttr.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valicmss.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Prodconsig) & "',"
        Comando &= p_ItemDocumento.Custoctb.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Custoger.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Margemliq.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Baseicms.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valicms.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Baseicmss.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Baseipi.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valipi.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valdespacess.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Natoper.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Codsittrib) & "',"
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Ccusto) & "',"
        Comando &= p_ItemDocumento.Valdesczona.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valitem.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valdescconv.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Tipoconv.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Bloqueio.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Precovenda.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Percredcred.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valorredcred.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Cstpis) & "',"
        Comando &= p_ItemDocumento.Aliquotapis.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Basepis.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valpis.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Basesubpis.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valsubpis.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Cstcofins) & "',"
        Comando &= p_ItemDocumento.Aliquotacofins.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Basecofins.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valcofins.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Basesubcofins.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valsubcofins.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Codtabelapreco.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Perccomissao.ToString.Replace(",", ".") & ","

        'Verifica se o RETORNOWEBSERVICE é nulo
        If p_ItemDocumento.Retornowebservice Is Nothing Then
            ' A Retornowebservice of Nothing is inserted as an empty literal, matching what
            ' sbAlterar writes in the same case.
            Comando &= "'',"
        Else
            Comando &= "'" & fnTrataAspas(p_ItemDocumento.Retornowebservice.ToString) & "',"
        End If

        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Pin) & "',"
        Comando &= p_ItemDocumento.Itemrelacionado.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Idplano.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Cstipi) & "',"
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Cstiss) & "',"
        Comando &= p_ItemDocumento.Aliquotaiss.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Baseiss.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valoriss.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Aliquotaii.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valorii.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Aliquotaicmsfrete.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valoricmsfrete.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Valoricmstotal.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Insentivoicms.ToString.Replace(",", ".") & ","
        Comando &= p_ItemDocumento.Mva.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnTrataAspas(p_ItemDocumento.Leidobem) & "',"
        ' As in sbAlterar, these two values are concatenated without the comma replacement.
        Comando &= p_ItemDocumento.Id_trib & ","
        Comando &= p_ItemDocumento.Id_Situacao & ","
        ' The final value also carries a trailing comma, which the next line removes before adding
        ' the closing parenthesis; for example, "...,0," becomes "...,0)".
        Comando &= p_ItemDocumento.Valorfinal.ToString.Replace(",", ".") & ","
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        'execução do comando SQL
        Try
            ' Runs the Insert and then commits, with the same rollback and error wrapping as
            ' sbAlterar. Any error the data layer raises as ExcecaoBancoDados reaches the caller
            ' as a plain Exception with code and message joined by "/".
            objDados.sbExecutaComando(Comando)

            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Try
                objDados.sbFazRollback()
            Catch exc As Exception
            End Try
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row that matches the item's key and also its CODMAT and CODMAT2. If either code
    ''' in the object differs from the stored one, no row matches and nothing is deleted. Commit and
    ''' rollback follow the same pattern as sbInserir.
    ''' </summary>
    Public Sub sbExcluir(p_ItemDocumento As basItemDocumento) Implements IItemDocumento.sbExcluir
        'Montagem do comando SQL para a exclusão
        Comando = "DELETE TBDOCIT WHERE"
        Comando &= " EMPRESA = " & p_ItemDocumento.Empresa
        Comando &= " And SEQ = " & p_ItemDocumento.Seq
        Comando &= " And item = " & p_ItemDocumento.Item
        ' Both codes are quoted after fnTrataAspas. A code that is Nothing compares with '' and so
        ' matches only rows whose stored code is empty text.
        Comando &= " And CODMAT = '" & fnTrataAspas(p_ItemDocumento.Codmat) & "'"
        Comando &= " And CODMAT2 = '" & fnTrataAspas(p_ItemDocumento.Codmat2) & "'"

        'execução do comando SQL
        Try
            objDados.sbExecutaComando(Comando)

            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Try
                objDados.sbFazRollback()
            Catch exc As Exception
            End Try
            ' Delete errors are wrapped with the same "/" format as update and insert errors,
            ' after the rollback attempt.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads PrcItem3 and Nbm from TBMAT for the company and the CodItem equal to the given code.
    ''' It returns them as two strings, PrcItem3 at index 0 and Nbm at index 1, or an empty list
    ''' when the data layer reports no record.
    ''' </summary>
    Public Function fnConsultaTBMAT(p_intEmpresa As Integer, p_strCodmat2 As String) As List(Of String) Implements IItemDocumento.fnConsultaTBMAT

        ' Local list that hides the class field of the same name, so this method leaves the field
        ' Retorno unchanged.
        Dim Retorno As List(Of String)

        'Montagem do comando SQL para a consulta
        Comando = "Select"
        Comando &= " PrcItem3,"
        Comando &= " Nbm"
        Comando &= " from"
        Comando &= " TBMAT"
        Comando &= " where"
        Comando &= " Empresa = " & p_intEmpresa
        ' CodItem is compared with the given code as quoted text after fnTrataAspas, like the
        ' other text filters.
        Comando &= " and CodItem = '" & fnTrataAspas(p_strCodmat2) & "'"

        'Execução do comando SQL
        Try
            Retorno = New List(Of String)
            Dim Ds As DataSet = objDados.fnExecutaComando(Comando)
            ' Only the first row is read, and further rows with the same CodItem are ignored. A
            ' NULL column gives an empty string, since DBNull converts to empty text. If the table
            ' has no rows and RegistroNaoEncontrado was not raised, Rows(0) throws and the general
            ' Catch passes that error on.
            Retorno.Add(Ds.Tables(0).Rows(0).Item("PrcItem3").ToString)
            Retorno.Add(Ds.Tables(0).Rows(0).Item("Nbm").ToString)
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' This branch returns a list with no elements, so callers must check Count before
                ' reading index 0 or 1.
                Retorno = New List(Of String)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Maps each row of the first table of the DataSet to a basItemDocumento, in the row order of
    ''' that table, and returns them as a new list. A DataSet whose first table has no rows yields
    ''' an empty list.
    ''' </summary>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basItemDocumento)
        ' Text columns are taken with ToString. A database NULL arrives as DBNull, whose ToString
        ' is empty, so these properties hold empty text rather than Nothing after mapping.
        Try
            ' Numeric columns use IIf: empty text, which is how a NULL shows up, gives 0.
            ' Otherwise the text is passed on as Object and converted implicitly to the property's
            ' type using the current culture. For example, a NULL VALUNIT gives 0, and a stored
            ' 12.5 under a comma culture reads as "12,5" and converts back to 12.5.
            ' RETORNOWEBSERVICE goes through fnVerificaXml instead.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
              Select New basItemDocumento With
                              {
                                  .Empresa = IIf(Registro.Item("EMPRESA").ToString <> "", Registro.Item("EMPRESA").ToString, 0),
                                  .Seq = IIf(Registro.Item("SEQ").ToString <> "", Registro.Item("SEQ").ToString, 0),
                                  .Numnf = Registro.Item("NUMNF").ToString,
                                  .Serienf = Registro.Item("SERIENF").ToString,
                                  .Item = IIf(Registro.Item("ITEM").ToString <> "", Registro.Item("ITEM").ToString, 0),
                                  .Codmat = Registro.Item("CODMAT").ToString,
                                  .Codmat2 = Registro.Item("CODMAT2").ToString,
                                  .Dscmat = Registro.Item("DSCMAT").ToString,
                                  .Undmat = Registro.Item("UNDMAT").ToString,
                                  .Valunit = IIf(Registro.Item("VALUNIT").ToString <> "", Registro.Item("VALUNIT").ToString, 0),
                                  .Custmedant = IIf(Registro.Item("CUSTMEDANT").ToString <> "", Registro.Item("CUSTMEDANT").ToString, 0),
                                  .Custmedatu = IIf(Registro.Item("CUSTMEDATU").ToString <> "", Registro.Item("CUSTMEDATU").ToString, 0),
                                  .Qtdund = IIf(Registro.Item("QTDUND").ToString <> "", Registro.Item("QTDUND").ToString, 0),
                                  .Qtdmat = IIf(Registro.Item("QTDMAT").ToString <> "", Registro.Item("QTDMAT").ToString, 0),
                                  .Qtdest = IIf(Registro.Item("QTDEST").ToString <> "", Registro.Item("QTDEST").ToString, 0),
                                  .Clfisipi = Registro.Item("CLFISIPI").ToString,
                                  .Percipi = IIf(Registro.Item("PERCIPI").ToString <> "", Registro.Item("PERCIPI").ToString, 0),
                                  .Percicms = IIf(Registro.Item("PERCICMS").ToString <> "", Registro.Item("PERCICMS").ToString, 0),
                                  .Sittrib = Registro.Item("SITTRIB").ToString,
                                  .Flcmes = Registro.Item("FLCMES").ToString,
                                  .Seqmat = IIf(Registro.Item("SEQMAT").ToString <> "", Registro.Item("SEQMAT").ToString, 0),
                                  .Status = Registro.Item("STATUS").ToString,
                                  .Valfrete = IIf(Registro.Item("VALFRETE").ToString <> "", Registro.Item("VALFRETE").ToString, 0),
                                  .Valseguro = IIf(Registro.Item("VALSEGURO").ToString <> "", Registro.Item("VALSEGURO").ToString, 0),
                                  .Valacresc = IIf(Registro.Item("VALACRESC").ToString <> "", Registro.Item("VALACRESC").ToString, 0),
                                  .Valdesc = IIf(Registro.Item("VALDESC").ToString <> "", Registro.Item("VALDESC").ToString, 0),
                                  .Comissvnd = IIf(Registro.Item("COMISSVND").ToString <> "", Registro.Item("COMISSVND").ToString, 0),
                                  .Comissrep = IIf(Registro.Item("COMISSREP").ToString <> "", Registro.Item("COMISSREP").ToString, 0),
                                  .Percicmss = IIf(Registro.Item("PERCICMSS").ToString <> "", Registro.Item("PERCICMSS").ToString, 0),
                                  .Tpmov = IIf(Registro.Item("TPMOV").ToString <> "", Registro.Item("TPMOV").ToString, 0),
                                  .Grpmat = Registro.Item("GRPMAT").ToString,
                                  .Dtatdoc = Registro.Item("DTATDOC").ToString,
                                  .Hratdoc = Registro.Item("HRATDOC").ToString,
                                  .Valtotal = IIf(Registro.Item("VALTOTAL").ToString <> "", Registro.Item("VALTOTAL").ToString, 0),
                                  .Dtemdoc = Registro.Item("DTEMDOC").ToString,
                                  .Statu = IIf(Registro.Item("STATU").ToString <> "", Registro.Item("STATU").ToString, 0),
                                  .Stimp = IIf(Registro.Item("STIMP").ToString <> "", Registro.Item("STIMP").ToString, 0),
                                  .Stformimp = IIf(Registro.Item("STFORMIMP").ToString <> "", Registro.Item("STFORMIMP").ToString, 0),
                                  .Sttr = IIf(Registro.Item("STTR").ToString <> "", Registro.Item("STTR").ToString, 0),
                                  .Valicmss = IIf(Registro.Item("VALICMSS").ToString <> "", Registro.Item("VALICMSS").ToString, 0),
                                  .Prodconsig = Registro.Item("PRODCONSIG").ToString,
                                  .Custoctb = IIf(Registro.Item("CUSTOCTB").ToString <> "", Registro.Item("CUSTOCTB").ToString, 0),
                                  .Custoger = IIf(Registro.Item("CUSTOGER").ToString <> "", Registro.Item("CUSTOGER").ToString, 0),
                                  .Margemliq = IIf(Registro.Item("MARGEMLIQ").ToString <> "", Registro.Item("MARGEMLIQ").ToString, 0),
                                  .Baseicms = IIf(Registro.Item("BASEICMS").ToString <> "", Registro.Item("BASEICMS").ToString, 0),
                                  .Valicms = IIf(Registro.Item("VALICMS").ToString <> "", Registro.Item("VALICMS").ToString, 0),
                                  .Baseicmss = IIf(Registro.Item("BASEICMSS").ToString <> "", Registro.Item("BASEICMSS").ToString, 0),
                                  .Baseipi = IIf(Registro.Item("BASEIPI").ToString <> "", Registro.Item("BASEIPI").ToString, 0),
                                  .Valipi = IIf(Registro.Item("VALIPI").ToString <> "", Registro.Item("VALIPI").ToString, 0),
                                  .Valdespacess = IIf(Registro.Item("VALDESPACESS").ToString <> "", Registro.Item("VALDESPACESS").ToString, 0),
                                  .Natoper = IIf(Registro.Item("NATOPER").ToString <> "", Registro.Item("NATOPER").ToString, 0),
                                  .Codsittrib = Registro.Item("CODSITTRIB").ToString,
                                  .Ccusto = Registro.Item("CCUSTO").ToString,
                                  .Valdesczona = IIf(Registro.Item("VALDESCZONA").ToString <> "", Registro.Item("VALDESCZONA").ToString, 0),
                                  .Valitem = IIf(Registro.Item("VALITEM").ToString <> "", Registro.Item("VALITEM").ToString, 0),
                                  .Valdescconv = IIf(Registro.Item("VALDESCCONV").ToString <> "", Registro.Item("VALDESCCONV").ToString, 0),
                                  .Tipoconv = IIf(Registro.Item("TIPOCONV").ToString <> "", Registro.Item("TIPOCONV").ToString, 0),
                                  .Bloqueio = IIf(Registro.Item("BLOQUEIO").ToString <> "", Registro.Item("BLOQUEIO").ToString, 0),
                                  .Precovenda = IIf(Registro.Item("PRECOVENDA").ToString <> "", Registro.Item("PRECOVENDA").ToString, 0),
                                  .Percredcred = IIf(Registro.Item("PERCREDCRED").ToString <> "", Registro.Item("PERCREDCRED").ToString, 0),
                                  .Valorredcred = IIf(Registro.Item("VALORREDCRED").ToString <> "", Registro.Item("VALORREDCRED").ToString, 0),
                                  .Cstpis = Registro.Item("CSTPIS").ToString,
                                  .Aliquotapis = IIf(Registro.Item("ALIQUOTAPIS").ToString <> "", Registro.Item("ALIQUOTAPIS").ToString, 0),
                                  .Basepis = IIf(Registro.Item("BASEPIS").ToString <> "", Registro.Item("BASEPIS").ToString, 0),
                                  .Valpis = IIf(Registro.Item("VALPIS").ToString <> "", Registro.Item("VALPIS").ToString, 0),
                                  .Basesubpis = IIf(Registro.Item("BASESUBPIS").ToString <> "", Registro.Item("BASESUBPIS").ToString, 0),
                                  .Valsubpis = IIf(Registro.Item("VALSUBPIS").ToString <> "", Registro.Item("VALSUBPIS").ToString, 0),
                                  .Cstcofins = Registro.Item("CSTCOFINS").ToString,
                                  .Aliquotacofins = IIf(Registro.Item("ALIQUOTACOFINS").ToString <> "", Registro.Item("ALIQUOTACOFINS").ToString, 0),
                                  .Basecofins = IIf(Registro.Item("BASECOFINS").ToString <> "", Registro.Item("BASECOFINS").ToString, 0),
                                  .Valcofins = IIf(Registro.Item("VALCOFINS").ToString <> "", Registro.Item("VALCOFINS").ToString, 0),
                                  .Basesubcofins = IIf(Registro.Item("BASESUBCOFINS").ToString <> "", Registro.Item("BASESUBCOFINS").ToString, 0),
                                  .Valsubcofins = IIf(Registro.Item("VALSUBCOFINS").ToString <> "", Registro.Item("VALSUBCOFINS").ToString, 0),
                                  .Codtabelapreco = IIf(Registro.Item("CODTABELAPRECO").ToString <> "", Registro.Item("CODTABELAPRECO").ToString, 0),
                                  .Perccomissao = IIf(Registro.Item("PERCCOMISSAO").ToString <> "", Registro.Item("PERCCOMISSAO").ToString, 0),
                                  .Retornowebservice = fnVerificaXml(Registro.Item("RETORNOWEBSERVICE").ToString),
                                  .Pin = Registro.Item("PIN").ToString,
                                  .Itemrelacionado = IIf(Registro.Item("ITEMRELACIONADO").ToString <> "", Registro.Item("ITEMRELACIONADO").ToString, 0),
                                  .Idplano = IIf(Registro.Item("IDPLANO").ToString <> "", Registro.Item("IDPLANO").ToString, 0),
                                  .Cstipi = Registro.Item("CSTIPI").ToString,
                                  .Cstiss = Registro.Item("CSTISS").ToString,
                                  .Aliquotaiss = IIf(Registro.Item("ALIQUOTAISS").ToString <> "", Registro.Item("ALIQUOTAISS").ToString, 0),
                                  .Baseiss = IIf(Registro.Item("BASEISS").ToString <> "", Registro.Item("BASEISS").ToString, 0),
                                  .Valoriss = IIf(Registro.Item("VALORISS").ToString <> "", Registro.Item("VALORISS").ToString, 0),
                                  .Aliquotaii = IIf(Registro.Item("ALIQUOTAII").ToString <> "", Registro.Item("ALIQUOTAII").ToString, 0),
                                  .Valorii = IIf(Registro.Item("VALORII").ToString <> "", Registro.Item("VALORII").ToString, 0),
                                  .Aliquotaicmsfrete = IIf(Registro.Item("ALIQUOTAICMSFRETE").ToString <> "", Registro.Item("ALIQUOTAICMSFRETE").ToString, 0),
                                  .Valoricmsfrete = IIf(Registro.Item("VALORICMSFRETE").ToString <> "", Registro.Item("VALORICMSFRETE").ToString, 0),
                                  .Valoricmstotal = IIf(Registro.Item("VALORICMSTOTAL").ToString <> "", Registro.Item("VALORICMSTOTAL").ToString, 0),
                                  .Insentivoicms = IIf(Registro.Item("INSENTIVOICMS").ToString <> "", Registro.Item("INSENTIVOICMS").ToString, 0),
                                  .Mva = IIf(Registro.Item("MVA").ToString <> "", Registro.Item("MVA").ToString, 0),
                                  .Leidobem = Registro.Item("LEIDOBEM").ToString,
                                  .Id_trib = IIf(Registro.Item("ID_TRIB").ToString <> "", Registro.Item("ID_TRIB").ToString, 0),
                                  .Id_Situacao = IIf(Registro.Item("ID_SITUACAO").ToString <> "", Registro.Item("ID_SITUACAO").ToString, 0),
                                  .Valorfinal = IIf(Registro.Item("VALORFINAL").ToString <> "", Registro.Item("VALORFINAL").ToString, 0)
                              }).ToList
        Catch ex As Exception
            ' Mapping errors are rethrown to the query method, whose general Catch passes them to
            ' the caller. Examples are a column missing from the result or text that cannot be
            ' converted to a property's type.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Turns the stored RETORNOWEBSERVICE text back into an XDocument. Text that XDocument.Parse
    ''' rejects gives Nothing instead of an exception, so one unreadable value does not stop the
    ''' whole list from being built.
    ''' </summary>
    Private Function fnVerificaXml(p_strEntrada As String) As System.Xml.Linq.XDocument
        'Verifica se o String é XML
        Dim XDocument As System.Xml.Linq.XDocument
        Try
            XDocument = Nothing

            ' Parse needs well-formed XML with a single root element. Anything else throws and is
            ' handled by the Catch below.
            XDocument = System.Xml.Linq.XDocument.Parse(p_strEntrada)
        Catch exc As Exception
            ' The error is dropped and Nothing is returned, so the caller cannot tell text that
            ' failed to parse from a column that held no value.
            XDocument = Nothing
        End Try

        Return XDocument
    End Function

    ''' <summary>
    ''' Doubles each apostrophe so a value stays inside its SQL quotes: D'AGUA becomes D''AGUA,
    ''' which the server reads back as D'AGUA. The callers add the surrounding quotes themselves.
    ''' </summary>
    Private Function fnTrataAspas(p_strEntrada As String) As String
        'Duplica os apóstrofos para uso dentro de literais do comando SQL
        If p_strEntrada Is Nothing Then
            ' Nothing is returned unchanged rather than calling Replace on it. The callers' & then
            ' treats it as an empty string.
            Return p_strEntrada
        End If

        Return p_strEntrada.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns objDados itself, so a caller using it shares the same object that this class
    ''' executes, commits and rolls back through. Dispose here closes it for that caller too.
    ''' </summary>
    Public ReadOnly Property Conexao As BancoDados.Dados Implements IItemDocumento.Conexao
        Get
            Return objDados
        End Get
    End Property
End Class
