''' <summary>
''' Repositório da classe de Contato.
''' </summary>
''' <remarks></remarks>
Friend Class repContato_SqlServer : Implements IContato

#Region "Atributos"

    ''' <summary>
    ''' The one data-access object used by every query and write of this instance; a constructor
    ''' creates it and Dispose closes it.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Text of the SQL command, rebuilt from scratch by each public method before it runs; because
    ''' it is an instance field, one instance must not run two commands at the same time.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Holds a query result between the Try block and the final Return; each query overwrites it.
    ''' </summary>
    Private Retorno As List(Of basContato)

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Construtor da classe.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Uses the Dados default constructor, so the engine and connection are whatever that class
        ' chooses; the other constructor names SQL Server explicitly.
        Try
            'Instancia objeto de acesso ao banco de dados.
            objDados = New BancoDados.Dados()

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Construtor da classe.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strSenha As String, _
                   ByVal p_intIdConexao As Integer)

        ' The SQL built below uses SQL Server syntax such as Select Top, which matches the engine
        ' type fixed here.
        Try
            'Instancia objeto de acesso ao banco de dados.
            objDados = New BancoDados.Dados(p_strServidor, _
                                               p_strBanco, _
                                               p_strUsuario, _
                                               p_strSenha, _
                                               BancoDados.Dados.enmTipoBanco.SQLServer, _
                                               p_intIdConexao)

        Catch ex As Exception
            ' A failure creating the data object propagates, so no repository without objDados is
            ' returned.
            Throw ex

        End Try

    End Sub

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Dispose - finaliza a conexão com o banco (se estiver aberta) e libera os recursos do objeto.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IContato.Dispose

        ' objDados is not cleared afterwards, so a second Dispose calls sbFechaBanco again and any
        ' error from it is discarded as well.
        Try
            Me.objDados.sbFechaBanco()

        Catch ex As Exception
            'Não foi possível fechar a conexão com o banco ou estava fechada e gerou erro,
            'não há nada a tratar neste momento.
        End Try

    End Sub

    ''' <summary>
    ''' Consulta registros de contato.
    ''' </summary>
    ''' <returns>Lista com os contatos encontrados</returns>
    ''' <remarks></remarks>
    Public Function fnConsultaTodos() As List(Of basContato) Implements IContato.fnConsultaTodos

        ' Returns every row of TBCON with no limit and no Order By; all five queries select the
        ' same twenty columns in the same order, and fnMontaRetorno reads them by name.
        Try
            'Monta comando SQL.
            Comando = "Select" & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " TIPO," & vbCrLf
            Comando &= " CODIGO," & vbCrLf
            Comando &= " SEQ," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " DEPTO," & vbCrLf
            Comando &= " CARGO," & vbCrLf
            Comando &= " DTNASC," & vbCrLf
            Comando &= " TIPO1," & vbCrLf
            Comando &= " DDI1," & vbCrLf
            Comando &= " DDD1," & vbCrLf
            Comando &= " TELEFONE1," & vbCrLf
            Comando &= " RAMAL1," & vbCrLf
            Comando &= " TIPO2," & vbCrLf
            Comando &= " DDI2," & vbCrLf
            Comando &= " DDD2," & vbCrLf
            Comando &= " TELEFONE2," & vbCrLf
            Comando &= " RAMAL2," & vbCrLf
            Comando &= " OBS," & vbCrLf
            Comando &= " RESPPGTO" & vbCrLf
            Comando &= " From" & vbCrLf
            ' There is no trailing line break here; the other queries repeat this text, so a
            ' change to the column list must be made in all five and in fnMontaRetorno.
            Comando &= " TBCON"

            'Consulta registro e monta retorno.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            'Não existem registros, retorna uma lista vazia.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basContato)()
            Else
                ' Other database errors become a plain Exception with the code, a dash and the
                ' message; the write methods join the same two parts with a slash instead.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex

        End Try

        ' Either the mapped rows or the empty list from the catch above.
        Return Retorno

    End Function

    ''' <summary>
    ''' Consulta registros de contato.
    ''' </summary>
    ''' <returns>Lista com os contatos encontrados</returns>
    ''' <remarks></remarks>
    Public Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basContato) Implements IContato.fnConsultaTodos

        ' Select Top n is SQL Server syntax, e.g. p_intLimite 20 gives Select Top 20; with no
        ' Order By, which rows are returned is up to the server.
        Try
            'Monta comando SQL.
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " TIPO," & vbCrLf
            Comando &= " CODIGO," & vbCrLf
            Comando &= " SEQ," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " DEPTO," & vbCrLf
            Comando &= " CARGO," & vbCrLf
            Comando &= " DTNASC," & vbCrLf
            Comando &= " TIPO1," & vbCrLf
            Comando &= " DDI1," & vbCrLf
            Comando &= " DDD1," & vbCrLf
            Comando &= " TELEFONE1," & vbCrLf
            Comando &= " RAMAL1," & vbCrLf
            Comando &= " TIPO2," & vbCrLf
            Comando &= " DDI2," & vbCrLf
            Comando &= " DDD2," & vbCrLf
            Comando &= " TELEFONE2," & vbCrLf
            Comando &= " RAMAL2," & vbCrLf
            Comando &= " OBS," & vbCrLf
            Comando &= " RESPPGTO" & vbCrLf
            Comando &= " From" & vbCrLf
            Comando &= " TBCON"

            'Consulta registro e monta retorno.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            'Não existem registros, retorna uma lista vazia.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basContato)()
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex

        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Consulta registros de contato.
    ''' </summary>
    ''' <returns>Lista com os contatos encontrados</returns>
    ''' <remarks></remarks>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basContato) Implements IContato.fnConsultaEmpresa

        ' All contacts of one company with no limit; the integer is concatenated as digits, e.g. 3
        ' gives Where Empresa = 3.
        Try
            'Monta comando SQL.
            Comando = "Select" & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " TIPO," & vbCrLf
            Comando &= " CODIGO," & vbCrLf
            Comando &= " SEQ," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " DEPTO," & vbCrLf
            Comando &= " CARGO," & vbCrLf
            Comando &= " DTNASC," & vbCrLf
            Comando &= " TIPO1," & vbCrLf
            Comando &= " DDI1," & vbCrLf
            Comando &= " DDD1," & vbCrLf
            Comando &= " TELEFONE1," & vbCrLf
            Comando &= " RAMAL1," & vbCrLf
            Comando &= " TIPO2," & vbCrLf
            Comando &= " DDI2," & vbCrLf
            Comando &= " DDD2," & vbCrLf
            Comando &= " TELEFONE2," & vbCrLf
            Comando &= " RAMAL2," & vbCrLf
            Comando &= " OBS," & vbCrLf
            Comando &= " RESPPGTO" & vbCrLf
            Comando &= " From" & vbCrLf
            Comando &= " TBCON" & vbCrLf
            ' When the company has no contacts, the catch below turns the not-found code into an
            ' empty list, not Nothing.
            Comando &= " Where Empresa = " & p_intEmpresa

            'Consulta registro e monta retorno.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            'Não existem registros, retorna uma lista vazia.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basContato)()
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex

        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Consulta registros de contato.
    ''' </summary>
    ''' <returns>Lista com os contatos encontrados</returns>
    ''' <remarks></remarks>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, _
                                      ByVal p_intLimite As Integer) As List(Of basContato) Implements IContato.fnConsultaEmpresa

        ' Combines the company filter with Top; Top counts rows after the Where, so the cap
        ' applies to that company's contacts only.
        Try
            'Monta comando SQL.
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " TIPO," & vbCrLf
            Comando &= " CODIGO," & vbCrLf
            Comando &= " SEQ," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " DEPTO," & vbCrLf
            Comando &= " CARGO," & vbCrLf
            Comando &= " DTNASC," & vbCrLf
            Comando &= " TIPO1," & vbCrLf
            Comando &= " DDI1," & vbCrLf
            Comando &= " DDD1," & vbCrLf
            Comando &= " TELEFONE1," & vbCrLf
            Comando &= " RAMAL1," & vbCrLf
            Comando &= " TIPO2," & vbCrLf
            Comando &= " DDI2," & vbCrLf
            Comando &= " DDD2," & vbCrLf
            Comando &= " TELEFONE2," & vbCrLf
            Comando &= " RAMAL2," & vbCrLf
            Comando &= " OBS," & vbCrLf
            Comando &= " RESPPGTO" & vbCrLf
            Comando &= " From" & vbCrLf
            Comando &= " TBCON" & vbCrLf
            ' p_intEmpresa and p_intLimite are Integers, so only digits and a possible minus sign
            ' reach the SQL text.
            Comando &= " Where Empresa = " & p_intEmpresa

            'Consulta registro e monta retorno.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            'Não existem registros, retorna uma lista vazia.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basContato)()
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex

        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Consulta 1.
    ''' </summary>
    ''' <returns>Lista com os contatos encontrados</returns>
    ''' <remarks></remarks>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                                 ByVal p_strTipo As String, _
                                 ByVal p_intCodigo As Integer, _
                                 ByVal p_intSeq As Integer) As List(Of basContato) Implements IContato.fnConsulta01

        ' Filters on the same four columns that sbAlterar uses in its Where, so it returns the
        ' rows an update with those values would touch; the result is still a list, empty when
        ' nothing matches.
        Try
            'Monta comando SQL.
            Comando = "Select" & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " TIPO," & vbCrLf
            Comando &= " CODIGO," & vbCrLf
            Comando &= " SEQ," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " DEPTO," & vbCrLf
            Comando &= " CARGO," & vbCrLf
            Comando &= " DTNASC," & vbCrLf
            Comando &= " TIPO1," & vbCrLf
            Comando &= " DDI1," & vbCrLf
            Comando &= " DDD1," & vbCrLf
            Comando &= " TELEFONE1," & vbCrLf
            Comando &= " RAMAL1," & vbCrLf
            Comando &= " TIPO2," & vbCrLf
            Comando &= " DDI2," & vbCrLf
            Comando &= " DDD2," & vbCrLf
            Comando &= " TELEFONE2," & vbCrLf
            Comando &= " RAMAL2," & vbCrLf
            Comando &= " OBS," & vbCrLf
            Comando &= " RESPPGTO" & vbCrLf
            Comando &= " From" & vbCrLf
            Comando &= " TBCON" & vbCrLf
            Comando &= " Where" & vbCrLf
            Comando &= " Empresa = " & p_intEmpresa & vbCrLf
            ' Tipo is the only text column in the filter, so it is quoted and passed through
            ' fnTextoSql; the three numeric values are written as plain digits.
            Comando &= " And Tipo = '" & fnTextoSql(p_strTipo) & "'" & vbCrLf
            Comando &= " And Codigo = " & p_intCodigo & vbCrLf
            Comando &= " And Seq = " & p_intSeq & vbCrLf

            'Consulta registro e monta retorno.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            'Não existem registros, retorna uma lista vazia.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basContato)()
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If

        Catch ex As Exception
            Throw ex

        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Altera o registro de Contato.
    ''' </summary>
    ''' <param name="p_Contato">Objeto a ser gravado.</param>
    ''' <remarks></remarks>
    Public Sub sbAlterar(ByVal p_Contato As basContato) Implements IContato.sbAlterar

        'Monta comando SQL.
        Comando = "Update TBCON SET"
        ' Because the Where below matches the same Empresa, Tipo, Codigo and Seq, the key columns
        ' are set to the values they already have, so this method cannot change a contact's key.
        Comando &= " EMPRESA = " & p_Contato.Empresa & ","
        Comando &= " TIPO = '" & fnTextoSql(p_Contato.Tipo) & "',"
        Comando &= " CODIGO = " & p_Contato.Codigo & ","
        Comando &= " SEQ = " & p_Contato.Seq & ","
        Comando &= " NOME = '" & fnTextoSql(p_Contato.Nome) & "',"
        Comando &= " DEPTO = '" & fnTextoSql(p_Contato.Depto) & "',"
        Comando &= " CARGO = '" & fnTextoSql(p_Contato.Cargo) & "',"
        ' DTNASC is written as a quoted string, so the text in Dtnasc must be in a form the server
        ' converts to the column's type.
        Comando &= " DTNASC = '" & fnTextoSql(p_Contato.Dtnasc) & "',"
        Comando &= " TIPO1 = '" & fnTextoSql(p_Contato.Tipo1) & "',"
        Comando &= " DDI1 = '" & fnTextoSql(p_Contato.Ddi1) & "',"
        Comando &= " DDD1 = '" & fnTextoSql(p_Contato.Ddd1) & "',"
        Comando &= " TELEFONE1 = '" & fnTextoSql(p_Contato.Telefone1) & "',"
        Comando &= " RAMAL1 = '" & fnTextoSql(p_Contato.Ramal1) & "',"
        Comando &= " TIPO2 = '" & fnTextoSql(p_Contato.Tipo2) & "',"
        Comando &= " DDI2 = '" & fnTextoSql(p_Contato.Ddi2) & "',"
        Comando &= " DDD2 = '" & fnTextoSql(p_Contato.Ddd2) & "',"
        Comando &= " TELEFONE2 = '" & fnTextoSql(p_Contato.Telefone2) & "',"
        Comando &= " RAMAL2 = '" & fnTextoSql(p_Contato.Ramal2) & "',"
        Comando &= " OBS = '" & fnTextoSql(p_Contato.Obs) & "',"
        Comando &= " RESPPGTO = '" & fnTextoSql(p_Contato.Resppgto) & "',"
        ' Drops the comma left after RESPPGTO, e.g. RESPPGTO = 'X', becomes RESPPGTO = 'X', so
        ' every column line above can end with a comma.
        Comando = Comando.Substring(0, Comando.Length - 1)
        ' The leading space keeps Where from fusing with the closing quote of the last value.
        Comando &= " Where"
        Comando &= " Empresa = " & p_Contato.Empresa
        Comando &= " And Tipo = '" & fnTextoSql(p_Contato.Tipo) & "'"
        Comando &= " And Codigo = " & p_Contato.Codigo
        Comando &= " And Seq = " & p_Contato.Seq

        ' The command is built before the Try, so an error while building it, such as a Nothing
        ' p_Contato, propagates unwrapped. The commit runs only when the execute step did not
        ' throw.
        Try
            'Executa comando
            objDados.sbExecutaComando(Comando)

            'Grava as informações no banco.
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados

            ' Database errors are rewrapped with the code and the message joined by a slash.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Insere o registro de Contato.
    ''' </summary>
    ''' <param name="p_Contato">Objeto a ser gravado.</param>
    ''' <remarks></remarks>
    Public Sub sbInserir(ByVal p_Contato As basContato) Implements IContato.sbInserir

        'Monta comando SQL
        Comando = "Insert Into TBCON ("
        ' Column names and the values below must stay in the same order; both lists have twenty
        ' entries.
        Comando &= " EMPRESA,"
        Comando &= " TIPO,"
        Comando &= " CODIGO,"
        Comando &= " SEQ,"
        Comando &= " NOME,"
        Comando &= " DEPTO,"
        Comando &= " CARGO,"
        Comando &= " DTNASC,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " OBS,"
        Comando &= " RESPPGTO,"
        ' Removes the trailing comma after RESPPGTO and closes the column list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando &= " Values ("
        ' Empresa, Codigo and Seq are written unquoted as numbers; the other seventeen values are
        ' quoted and escaped with fnTextoSql.
        Comando &= p_Contato.Empresa & ","
        Comando &= "'" & fnTextoSql(p_Contato.Tipo) & "',"
        Comando &= p_Contato.Codigo & ","
        Comando &= p_Contato.Seq & ","
        Comando &= "'" & fnTextoSql(p_Contato.Nome) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Depto) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Cargo) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Dtnasc) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Tipo1) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Ddi1) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Ddd1) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Telefone1) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Ramal1) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Tipo2) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Ddi2) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Ddd2) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Telefone2) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Ramal2) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Obs) & "',"
        Comando &= "'" & fnTextoSql(p_Contato.Resppgto) & "',"
        ' Same trim for the values list, then closes it.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        ' Executes, then commits; if the insert throws, the commit is skipped.
        Try
            'Executa comando
            objDados.sbExecutaComando(Comando)

            'Grava as informações no banco.
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados

            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Monta retorno da consulta.
    ''' </summary>
    ''' <param name="p_dtsEntrada">DataSet de entrada</param>
    ''' <returns>Lista de objetos desejados</returns>
    ''' <remarks></remarks>
    Private Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basContato)

        Try
            ' Maps each row of the first table of the DataSet to a basContato, reading columns by
            ' name, so a column missing from the Select raises an error here. Rows are enumerated
            ' as Object, hence the cast to DataRow. For EMPRESA, CODIGO and SEQ an empty text,
            ' which is what ToString gives for DBNull, becomes 0, otherwise the column's text is
            ' assigned; the text columns map DBNull to an empty string.
            Return (From Registro In p_dtsEntrada.Tables(0).Rows
                    Let registro01 = CType(Registro, System.Data.DataRow)
                    Select New basContato With {
                        .Empresa = IIf(registro01.Item("EMPRESA").ToString <> "", registro01.Item("EMPRESA").ToString, 0),
                        .Tipo = registro01.Item("TIPO").ToString,
                        .Codigo = IIf(registro01.Item("CODIGO").ToString <> "", registro01.Item("CODIGO").ToString, 0),
                        .Seq = IIf(registro01.Item("SEQ").ToString <> "", registro01.Item("SEQ").ToString, 0),
                        .Nome = registro01.Item("NOME").ToString,
                        .Depto = registro01.Item("DEPTO").ToString,
                        .Cargo = registro01.Item("CARGO").ToString,
                        .Dtnasc = registro01.Item("DTNASC").ToString,
                        .Tipo1 = registro01.Item("TIPO1").ToString,
                        .Ddi1 = registro01.Item("DDI1").ToString,
                        .Ddd1 = registro01.Item("DDD1").ToString,
                        .Telefone1 = registro01.Item("TELEFONE1").ToString,
                        .Ramal1 = registro01.Item("RAMAL1").ToString,
                        .Tipo2 = registro01.Item("TIPO2").ToString,
                        .Ddi2 = registro01.Item("DDI2").ToString,
                        .Ddd2 = registro01.Item("DDD2").ToString,
                        .Telefone2 = registro01.Item("TELEFONE2").ToString,
                        .Ramal2 = registro01.Item("RAMAL2").ToString,
                        .Obs = registro01.Item("OBS").ToString,
                        .Resppgto = registro01.Item("RESPPGTO").ToString
                    }
                    ).ToList

        Catch ex As Exception
            ' Any mapping error propagates to the calling query method.
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Duplica as aspas simples do texto para uso no comando SQL.
    ''' </summary>
    ''' <param name="p_strTexto">Texto de entrada</param>
    ''' <returns>Texto pronto para o comando SQL</returns>
    ''' <remarks></remarks>
    Private Function fnTextoSql(ByVal p_strTexto As String) As String
        ' Doubles every single quote so the text can sit inside a quoted SQL literal, e.g. it's
        ' becomes it''s; no other character is changed.
        Return Replace(p_strTexto, "'", "''")
    End Function

#End Region

End Class
