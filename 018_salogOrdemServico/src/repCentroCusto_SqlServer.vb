Imports BancoDados
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Implements ICentroCusto for SQL Server by building SQL text in the Comando field and running it
''' through the objDados connection. Each query passes the returned DataSet to fnMontaRetorno, which
''' maps it into basCentroCusto objects and stores the result in Retorno. A no-rows error becomes an
''' empty list, and every other data-layer error is raised again as a plain Exception. Writes run
''' the command and then call sbFazCommit. Dispose closes the connection. The MySQL subclass reuses
''' all of this and replaces only the capped listing.
''' </summary>
Friend Class repCentroCusto_SqlServer
    Implements ICentroCusto

#Region " --- Propriedades --- "

    ''' <summary>
    ''' Connection wrapper created by the public constructors. The parameterless Protected
    ''' constructor leaves it Nothing, so a subclass that uses that constructor must assign it
    ''' before any query.
    ''' </summary>
    Protected objDados As Dados
    ''' <summary>
    ''' SQL text of the current statement. Each method starts it with a plain assignment and then
    ''' appends, so text from an earlier call never leaks into a new one.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' Result of the latest query. On success it holds the mapped rows, and on a no-rows error it
    ''' is replaced by a new empty list, so a method never returns an earlier call's list.
    ''' </summary>
    Protected Retorno As List(Of basCentroCusto)

#End Region

#Region " --- Construtores --- "

    ''' <summary>
    ''' Lets subclasses such as the MySQL repository open their own connection type instead of SQL
    ''' Server.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' p_intIdConexao is passed to Dados together with the SqlServer bank type. Any constructor
    ''' failure reaches the caller.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SqlServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Because every exception from sbFazFechaBanco is swallowed, Dispose can be called again after
    ''' the connection is already closed.
    ''' </summary>
    Public Sub Dispose() Implements ICentroCusto.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
            'Alterado para não gerar erro quando o banco estiver fechado, nesse caso não há necessidade de fechar o banco
        End Try
    End Sub

#End Region

#Region " --- Métodos Públicos --- "

    ''' <summary>
    ''' Lists the cost centres of all company groups with no filter. The nine columns are the exact
    ''' names fnMontaRetorno reads.
    ''' </summary>
    Public Overridable Function fnConsultaTodos() As System.Collections.Generic.List(Of sa_log_OrdemServico.basCentroCusto) Implements sa_log_OrdemServico.ICentroCusto.fnConsultaTodos

        Try
            'Prepara o comando a ser executado: 
            Me.Comando = "Select" & vbNewLine
            Me.Comando += " GrpEmpresa," & vbNewLine
            Me.Comando += " CCusto," & vbNewLine
            Me.Comando += " Descricao," & vbNewLine
            Me.Comando += " Tipo," & vbNewLine
            Me.Comando += " Nivel," & vbNewLine
            Me.Comando += " CCustoPai," & vbNewLine
            Me.Comando += " CampoXML," & vbNewLine
            Me.Comando += " CampoScript," & vbNewLine
            Me.Comando += " Status" & vbNewLine
            Me.Comando += " From" & vbNewLine
            Me.Comando += " satbctb_ccusto"

            'Executa o comando: 
            Me.Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Me.Comando))

        Catch ex As ExcecaoBancoDados
            ' Callers never receive ExcecaoBancoDados from these queries. The code travels only
            ' inside the message text, for example "<code> - <message>".
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Me.Retorno = New List(Of basCentroCusto)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        'Retorna o valor da função: 
        Return Me.Retorno

    End Function

    ''' <summary>
    ''' SQL Server form of the capped listing: the limit is placed right after Select, so
    ''' p_intLimite = 10 produces "Select Top 10". There is no Order By, so which rows fill the cap
    ''' is up to the server. The MySQL subclass overrides this method with LIMIT.
    ''' </summary>
    Public Overridable Function fnConsultaTodos(ByVal p_intLimite As Integer) As System.Collections.Generic.List(Of sa_log_OrdemServico.basCentroCusto) Implements sa_log_OrdemServico.ICentroCusto.fnConsultaTodos

        Try
            'Prepara o comando a ser executado: 
            Me.Comando = "Select Top " & p_intLimite & vbNewLine
            Me.Comando += " GrpEmpresa," & vbNewLine
            Me.Comando += " CCusto," & vbNewLine
            Me.Comando += " Descricao," & vbNewLine
            Me.Comando += " Tipo," & vbNewLine
            Me.Comando += " Nivel," & vbNewLine
            Me.Comando += " CCustoPai," & vbNewLine
            Me.Comando += " CampoXML," & vbNewLine
            Me.Comando += " CampoScript," & vbNewLine
            Me.Comando += " Status" & vbNewLine
            Me.Comando += " From" & vbNewLine
            Me.Comando += " satbctb_ccusto"

            'Executa o comando: 
            Me.Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Me.Comando))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Me.Retorno = New List(Of basCentroCusto)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        'Retorna o valor da função: 
        Return Me.Retorno

    End Function

    ''' <summary>
    ''' Finds cost centres by company group and code, returning every matching row as a list that is
    ''' empty when none match.
    ''' </summary>
    Public Overridable Function fnConsulta01(ByVal p_intGrpempresa As System.Int32, ByVal p_strCcusto As System.String) As System.Collections.Generic.List(Of sa_log_OrdemServico.basCentroCusto) Implements sa_log_OrdemServico.ICentroCusto.fnConsulta01

        Try
            'Prepara o comando a ser executado: 
            Me.Comando = "Select" & vbNewLine
            Me.Comando += " GrpEmpresa," & vbNewLine
            Me.Comando += " CCusto," & vbNewLine
            Me.Comando += " Descricao," & vbNewLine
            Me.Comando += " Tipo," & vbNewLine
            Me.Comando += " Nivel," & vbNewLine
            Me.Comando += " CCustoPai," & vbNewLine
            Me.Comando += " CampoXML," & vbNewLine
            Me.Comando += " CampoScript," & vbNewLine
            Me.Comando += " Status" & vbNewLine
            Me.Comando += " From" & vbNewLine
            Me.Comando += " satbctb_ccusto" & vbNewLine
            Me.Comando += " Where" & vbNewLine
            ' The group is an Int32, so it is concatenated as a bare number with no quotes.
            Me.Comando += " GrpEmpresa = " & p_intGrpempresa & vbNewLine
            ' Single quotes are doubled so the value stays inside its literal: A'B is sent as
            ' 'A''B'.
            Me.Comando += " And CCusto = '" & Replace(p_strCcusto, "'", "''") & "'" & vbNewLine

            'Executa o comando: 
            Me.Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Me.Comando))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Me.Retorno = New List(Of basCentroCusto)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        'Retorna o valor da função: 
        Return Me.Retorno

    End Function

    ''' <summary>
    ''' Joins the relation table x to the cost-centre table y on the code, keeping rows whose
    ''' empresa equals the argument and whose tipo is 1. The server resolves the unqualified names
    ''' empresa and tipo against the two joined tables.
    ''' </summary>
    Public Overridable Function fnConsultaTipo1(ByVal p_intGrpempresa As System.Int32) As System.Collections.Generic.List(Of sa_log_OrdemServico.basCentroCusto) Implements sa_log_OrdemServico.ICentroCusto.fnConsultaTipo1

        Try

            'Prepara o comando a ser executado: 
            Me.Comando = "Select"
            Me.Comando += " x.ccusto,"
            Me.Comando += " y.descricao, "
            Me.Comando += " y.ccustopai, "
            ' "*" follows "y.ccustopai, " with no space of its own. It adds every column of both
            ' tables, so GrpEmpresa, Tipo, Nivel, CampoXML, CampoScript and Status are available
            ' to fnMontaRetorno by name.
            Me.Comando += "*"
            Me.Comando += " from satbctb_ccusto_rel x "
            Me.Comando += " inner join satbctb_ccusto y "
            Me.Comando += " on x.ccusto = y.ccusto "
            Me.Comando += " where empresa =  " & p_intGrpempresa & " "
            Me.Comando += " and tipo = 1 "
            ' Sorting by parent code places cost centres that share a parent next to each other in
            ' the returned list.
            Me.Comando += " order by y.ccustopai "

            'Executa o comando: 
            Me.Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Me.Comando))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Me.Retorno = New List(Of basCentroCusto)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        'Retorna o valor da função: 
        Return Me.Retorno

    End Function

    ''' <summary>
    ''' Same join, columns and ordering as fnConsultaTipo1; only the filter changes, to tipo = 2.
    ''' </summary>
    Public Overridable Function fnConsultaTipo2(ByVal p_intGrpempresa As System.Int32) As System.Collections.Generic.List(Of sa_log_OrdemServico.basCentroCusto) Implements sa_log_OrdemServico.ICentroCusto.fnConsultaTipo2

        Try

            'Prepara o comando a ser executado: 
            Me.Comando = "Select"
            Me.Comando += " x.ccusto,"
            Me.Comando += " y.descricao, "
            Me.Comando += " y.ccustopai, "
            Me.Comando += "*"
            Me.Comando += " from satbctb_ccusto_rel x "
            Me.Comando += " inner join satbctb_ccusto y "
            Me.Comando += " on x.ccusto = y.ccusto "
            Me.Comando += " where empresa =  " & p_intGrpempresa & " "
            Me.Comando += " and tipo = 2 "
            Me.Comando += " order by y.ccustopai "

            'Executa o comando: 
            Me.Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Me.Comando))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Me.Retorno = New List(Of basCentroCusto)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        'Retorna o valor da função: 
        Return Me.Retorno

    End Function

    ''' <summary>
    ''' Finds cost centres by code alone. Unlike fnConsulta01 there is no GrpEmpresa filter, so a
    ''' code that exists in several groups returns several rows.
    ''' </summary>
    Public Overridable Function fnConsultaTipo3(ByVal p_strCcusto As String) As System.Collections.Generic.List(Of sa_log_OrdemServico.basCentroCusto) Implements sa_log_OrdemServico.ICentroCusto.fnConsultaTipo3

        Try
            'Prepara o comando a ser executado: 
            Me.Comando = "Select" & vbNewLine
            Me.Comando += " GrpEmpresa," & vbNewLine
            Me.Comando += " CCusto," & vbNewLine
            Me.Comando += " Descricao," & vbNewLine
            Me.Comando += " Tipo," & vbNewLine
            Me.Comando += " Nivel," & vbNewLine
            Me.Comando += " CCustoPai," & vbNewLine
            Me.Comando += " CampoXML," & vbNewLine
            Me.Comando += " CampoScript," & vbNewLine
            Me.Comando += " Status" & vbNewLine
            Me.Comando += " From" & vbNewLine
            Me.Comando += " satbctb_ccusto" & vbNewLine
            Me.Comando += " Where" & vbNewLine
            ' This line has no leading space, so the vbNewLine added after "Where" is what
            ' separates the keyword from CCusto.
            Me.Comando += "CCusto = '" & Replace(p_strCcusto, "'", "''") & "'" & vbNewLine

            'Executa o comando: 
            Me.Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Me.Comando))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Me.Retorno = New List(Of basCentroCusto)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        'Retorna o valor da função: 
        Return Me.Retorno

    End Function

#End Region

    ''' <summary>
    ''' Overwrites every non-key column of the row identified by Grpempresa and Ccusto, then
    ''' commits. The key itself cannot be changed here. DescPai is not written.
    ''' </summary>
    Public Overridable Sub sbAlterar(ByVal p_CentroCusto As sa_log_OrdemServico.basCentroCusto) Implements sa_log_OrdemServico.ICentroCusto.sbAlterar

        Try
            'Prepara o comando Update a ser executado: 
            Me.Comando = "Update satbctb_ccusto SET"

            Me.Comando += " Descricao = '" & Replace(p_CentroCusto.Descricao, "'", "''") & "',"
            Me.Comando += " Tipo = " & p_CentroCusto.Tipo & ","
            Me.Comando += " Nivel = " & p_CentroCusto.Nivel & ","
            Me.Comando += " CCustoPai = '" & Replace(p_CentroCusto.Ccustopai, "'", "''") & "',"
            Me.Comando += " CampoXML = '" & Replace(p_CentroCusto.Campoxml, "'", "''") & "',"
            Me.Comando += " CampoScript = '" & Replace(p_CentroCusto.Camposcript, "'", "''") & "',"
            ' Each SET item ends with a comma, including the last, so items can be added or
            ' removed without special handling.
            Me.Comando += " Status = " & p_CentroCusto.Status & ","

            ' Removes the single trailing comma, so "Status = 1," becomes "Status = 1" before the
            ' Where clause is appended.
            Me.Comando = Me.Comando.Substring(0, Me.Comando.Length - 1)

            Me.Comando += " Where"
            Me.Comando += " GrpEmpresa = " & p_CentroCusto.Grpempresa
            Me.Comando += " And CCusto = '" & Replace(p_CentroCusto.Ccusto, "'", "''") & "'"

            'Executa o comando: 
            objDados.sbExecutaComando(Me.Comando)

            'Confirma a transação no banco: 
            objDados.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            ' Write errors are raised again with "/" between code and message, unlike the " - "
            ' used by the queries.
            Throw New System.Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one row with the same nine columns the queries read, then commits. DescPai is not
    ''' stored.
    ''' </summary>
    Public Overridable Sub sbInserir(ByVal p_CentroCusto As sa_log_OrdemServico.basCentroCusto) Implements sa_log_OrdemServico.ICentroCusto.sbInserir

        Try
            'Prepara o comando Insert a ser executado: 
            Me.Comando = "Insert Into satbctb_ccusto ("

            Me.Comando += " GrpEmpresa,"
            Me.Comando += " CCusto,"
            Me.Comando += " Descricao,"
            Me.Comando += " Tipo,"
            Me.Comando += " Nivel,"
            Me.Comando += " CCustoPai,"
            Me.Comando += " CampoXML,"
            Me.Comando += " CampoScript,"
            Me.Comando += " Status,"

            ' Same trailing-comma trim as in sbAlterar, then the column list is closed.
            Me.Comando = Me.Comando.Substring(0, Me.Comando.Length - 1) & ")"
            Me.Comando += " Values ("

            ' Values must follow the column list above position by position. Grpempresa, Tipo,
            ' Nivel and Status go in unquoted; the text fields are quoted with their apostrophes
            ' doubled.
            Me.Comando += p_CentroCusto.Grpempresa & ","
            Me.Comando += "'" & Replace(p_CentroCusto.Ccusto, "'", "''") & "',"
            Me.Comando += "'" & Replace(p_CentroCusto.Descricao, "'", "''") & "',"
            Me.Comando += p_CentroCusto.Tipo & ","
            Me.Comando += p_CentroCusto.Nivel & ","
            Me.Comando += "'" & Replace(p_CentroCusto.Ccustopai, "'", "''") & "',"
            Me.Comando += "'" & Replace(p_CentroCusto.Campoxml, "'", "''") & "',"
            Me.Comando += "'" & Replace(p_CentroCusto.Camposcript, "'", "''") & "',"
            Me.Comando += p_CentroCusto.Status & ","

            ' Trims the last value's comma and closes the Values list.
            Me.Comando = Me.Comando.Substring(0, Me.Comando.Length - 1) & ")"

            'Executa o comando: 
            objDados.sbExecutaComando(Me.Comando)

            'Confirma a transação no banco: 
            objDados.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            Throw New System.Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Maps each row of the first table in the DataSet to a basCentroCusto. A database null
    ''' converts to "" through ToString, so a null numeric column becomes 0 and a null text column
    ''' becomes "". For example, Nivel "3" gives 3 and a null Nivel gives 0. DescPai is always set
    ''' to "". A missing column or a non-numeric value in a numeric column raises an exception to
    ''' the caller.
    ''' </summary>
    Protected Overridable Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basCentroCusto)
        Try
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                   Select New basCentroCusto With {
                       .Grpempresa = CInt(IIf(Registro("GrpEmpresa").ToString <> "", Registro("GrpEmpresa").ToString, 0)),
                       .Ccusto = Registro("CCusto").ToString,
                       .Descricao = Registro("Descricao").ToString,
                       .Tipo = CInt(IIf(Registro("Tipo").ToString <> "", Registro("Tipo").ToString, 0)),
                       .Nivel = CInt(IIf(Registro("Nivel").ToString <> "", Registro("Nivel").ToString, 0)),
                       .Ccustopai = Registro("CCustoPai").ToString,
                       .Campoxml = Registro("CampoXML").ToString,
                       .Camposcript = Registro("CampoScript").ToString,
                       .DescPai = "",
                       .Status = CInt(IIf(Registro("Status").ToString <> "", Registro("Status").ToString, 0))
                       }).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
