''' <summary>
''' Reads and writes menu rows of the SATBPDV_MENUSSELECIONADOS table on SQL Server through a
''' BancoDados.Dados object that a constructor creates and Dispose closes. Each query method builds
''' its SQL text in the shared Comando field, runs it with fnExecutaComando and passes the resulting
''' DataSet to fnMontaRetorno, which turns the rows into basMenusNFCE objects. When the data layer
''' reports that no record was found, the query returns an empty list. Other data-layer errors are
''' rethrown as a plain Exception that carries the error code and message. sbInserir and sbAlterar
''' build INSERT and UPDATE text with single quotes doubled in text values, run it, and commit only
''' if it succeeds.
''' </summary>
Class repMenusNFCE_SqlServer
    Implements IMenusNFCE

#Region "Atributos"

    ''' <summary>
    ''' Data access object used by every query and command; one of the constructors creates it and
    ''' Dispose closes it.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Holds the SQL text being built. Every method shares it and overwrites it first, so one
    ''' instance must not run two calls at the same time.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Result of the last query, set either by fnMontaRetorno or to an empty list in the not-found
    ''' branch, and returned at the end of the method.
    ''' </summary>
    Private Retorno As List(Of basMenusNFCE)

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Creates the data object with no arguments, so BancoDados.Dados itself supplies the
    ''' connection details.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Passes the server, database, user, password and connection id through and fixes the database
    ''' type to SqlServer, which the T-SQL syntax used here (such as Top) depends on.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Destrutores"

    ''' <summary>
    ''' Any error while closing is discarded, so Dispose never throws, even when objDados was never
    ''' created.
    ''' </summary>
    Public Sub Dispose() Implements IMenusNFCE.Dispose
        Try
            objDados.sbFechaBanco()
        Catch
        End Try
    End Sub

#End Region

#Region "Funções"

    Public Function fnConsultaTodos() As List(Of basMenusNFCE) Implements IMenusNFCE.fnConsultaTodos
        Try
            ' Selects all ten columns of every row. There is no Order By, so the server decides
            ' the row order.
            Comando = "Select" & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " SEQUENCIA," & vbCrLf
            Comando &= " ID," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " ACAO," & vbCrLf
            Comando &= " ATALHO," & vbCrLf
            Comando &= " MODIFICADORATALHO," & vbCrLf
            Comando &= " COR1," & vbCrLf
            Comando &= " COR2," & vbCrLf
            Comando &= " ICONE" & vbCrLf

            Comando &= " From" & vbCrLf
            Comando &= " SATBPDV_MENUSSELECIONADOS"

            ' fnExecutaComando returns a DataSet, and fnMontaRetorno maps its first table into the
            ' list.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            ' A not-found error is treated as an empty result instead of a failure, so callers get
            ' a list with no items.
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMenusNFCE)
            Else
                ' Any other data-layer error loses its type and becomes a plain Exception whose
                ' message is the code, " - ", then the message.
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    Public Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basMenusNFCE) Implements IMenusNFCE.fnConsultaTodos
        Try
            ' The limit is written into the text, so p_intLimite = 5 gives "Select Top 5". Without
            ' an Order By, which rows fill the limit is not fixed.
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " SEQUENCIA," & vbCrLf
            Comando &= " ID," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " ACAO," & vbCrLf
            Comando &= " ATALHO," & vbCrLf
            Comando &= " MODIFICADORATALHO," & vbCrLf
            Comando &= " COR1," & vbCrLf
            Comando &= " COR2," & vbCrLf
            Comando &= " ICONE" & vbCrLf

            Comando &= " From" & vbCrLf
            Comando &= " SATBPDV_MENUSSELECIONADOS"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMenusNFCE)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basMenusNFCE) Implements IMenusNFCE.fnConsultaEmpresa
        Try
            Comando = "Select" & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " SEQUENCIA," & vbCrLf
            Comando &= " ID," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " ACAO," & vbCrLf
            Comando &= " ATALHO," & vbCrLf
            Comando &= " MODIFICADORATALHO," & vbCrLf
            Comando &= " COR1," & vbCrLf
            Comando &= " COR2," & vbCrLf
            Comando &= " ICONE" & vbCrLf

            Comando &= " From" & vbCrLf
            Comando &= " SATBPDV_MENUSSELECIONADOS" & vbCrLf

            ' Filters on one company. The integer goes straight into the text, so 3 gives "Where
            ' Empresa = 3".
            Comando &= " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMenusNFCE)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basMenusNFCE) Implements IMenusNFCE.fnConsultaEmpresa
        Try
            ' Combines the Top limit with the company filter, so (3, 10) yields "Select Top 10 ...
            ' Where Empresa = 3".
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " SEQUENCIA," & vbCrLf
            Comando &= " ID," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " ACAO," & vbCrLf
            Comando &= " ATALHO," & vbCrLf
            Comando &= " MODIFICADORATALHO," & vbCrLf
            Comando &= " COR1," & vbCrLf
            Comando &= " COR2," & vbCrLf
            Comando &= " ICONE" & vbCrLf

            Comando &= " From" & vbCrLf
            Comando &= " SATBPDV_MENUSSELECIONADOS" & vbCrLf

            Comando &= " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMenusNFCE)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intSequencia As Integer, ByVal p_intId As Integer) As List(Of basMenusNFCE) Implements IMenusNFCE.fnConsulta01
        Try
            Comando = "Select" & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " SEQUENCIA," & vbCrLf
            Comando &= " ID," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " ACAO," & vbCrLf
            Comando &= " ATALHO," & vbCrLf
            Comando &= " MODIFICADORATALHO," & vbCrLf
            Comando &= " COR1," & vbCrLf
            Comando &= " COR2," & vbCrLf
            Comando &= " ICONE" & vbCrLf

            Comando &= " From" & vbCrLf
            Comando &= " SATBPDV_MENUSSELECIONADOS" & vbCrLf

            ' Matches on company, sequence and id, the same three columns that sbAlterar's Where
            ' clause uses to target a row.
            Comando &= " Where" & vbCrLf
            Comando &= " Empresa = " & p_intEmpresa & vbCrLf
            Comando &= " And Sequencia = " & p_intSequencia & vbCrLf
            Comando &= " And ID = " & p_intId & vbCrLf


            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMenusNFCE)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    Public Function fnConsulta01(ByVal p_intEmpresa As Integer) As List(Of basMenusNFCE) Implements IMenusNFCE.fnConsulta01
        Try
            Comando = "Select" & vbCrLf
            Comando &= " EMPRESA," & vbCrLf
            Comando &= " SEQUENCIA," & vbCrLf
            Comando &= " ID," & vbCrLf
            Comando &= " NOME," & vbCrLf
            Comando &= " ACAO," & vbCrLf
            Comando &= " ATALHO," & vbCrLf
            Comando &= " MODIFICADORATALHO," & vbCrLf
            Comando &= " COR1," & vbCrLf
            Comando &= " COR2," & vbCrLf
            Comando &= " ICONE" & vbCrLf

            Comando &= " From" & vbCrLf
            Comando &= " SATBPDV_MENUSSELECIONADOS" & vbCrLf

            ' This overload applies only the company filter, so it builds the same query as
            ' fnConsultaEmpresa(p_intEmpresa).
            Comando &= " Where" & vbCrLf
            Comando &= " Empresa = " & p_intEmpresa & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basMenusNFCE)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

#End Region

#Region "Procedimentos"

    Public Sub sbAlterar(ByVal p_MenusNFCE As basMenusNFCE) Implements IMenusNFCE.sbAlterar
        ' EMPRESA and SEQUENCIA are set to the same values that the Where clause matches, so in
        ' effect only the text columns change. ID is not in the SET list.
        Comando = "Update SATBPDV_MENUSSELECIONADOS SET"
        Comando &= " EMPRESA = " & p_MenusNFCE.Empresa & ","
        Comando &= " SEQUENCIA = " & p_MenusNFCE.Sequencia & ","
        ' Single quotes are doubled so the value stays inside its SQL string literal, so d'água
        ' becomes 'd''água'.
        Comando &= " NOME = '" & Replace(p_MenusNFCE.Nome, "'", "''") & "',"
        Comando &= " ACAO = '" & Replace(p_MenusNFCE.Acao, "'", "''") & "',"
        Comando &= " ATALHO = '" & Replace(p_MenusNFCE.Atalho, "'", "''") & "',"
        Comando &= " MODIFICADORATALHO = '" & Replace(p_MenusNFCE.Modificadoratalho, "'", "''") & "',"
        Comando &= " COR1 = '" & Replace(p_MenusNFCE.Cor1, "'", "''") & "',"
        Comando &= " COR2 = '" & Replace(p_MenusNFCE.Cor2, "'", "''") & "',"
        Comando &= " ICONE = '" & Replace(p_MenusNFCE.Icone, "'", "''") & "',"
        ' Removes the comma left after the ICONE assignment, so "ICONE = 'x'," becomes "ICONE =
        ' 'x'" before Where is added.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        Comando &= " Empresa = " & p_MenusNFCE.Empresa
        Comando &= " And Sequencia = " & p_MenusNFCE.Sequencia
        Comando &= " And ID = " & p_MenusNFCE.Id
        ' The commit runs only after the command succeeds. If sbExecutaComando throws, sbFazCommit
        ' is skipped.
        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch exBanco As BancoDados.ExcecaoBancoDados
            ' Data-layer errors are rethrown with the code and message joined by "/", not the " -
            ' " that the queries use.
            Throw New Exception(exBanco.Codigo & "/" & exBanco.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbInserir(ByVal p_MenusNFCE As basMenusNFCE) Implements IMenusNFCE.sbInserir
        ' Each column name is added with a trailing comma, and the last comma is cut before the
        ' closing parenthesis.
        Comando = "Insert Into SATBPDV_MENUSSELECIONADOS ("
        Comando &= " EMPRESA,"
        Comando &= " SEQUENCIA,"
        Comando &= " ID,"
        Comando &= " NOME,"
        Comando &= " ACAO,"
        Comando &= " ATALHO,"
        Comando &= " MODIFICADORATALHO,"
        Comando &= " COR1,"
        Comando &= " COR2,"
        Comando &= " ICONE,"

        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Comando &= " Values ("
        ' Numeric keys go in unquoted, and text values go in quoted with their single quotes
        ' doubled. The order must match the column list above.
        Comando &= p_MenusNFCE.Empresa & ","
        Comando &= p_MenusNFCE.Sequencia & ","
        Comando &= p_MenusNFCE.Id & ","
        Comando &= "'" & Replace(p_MenusNFCE.Nome, "'", "''") & "',"
        Comando &= "'" & Replace(p_MenusNFCE.Acao, "'", "''") & "',"
        Comando &= "'" & Replace(p_MenusNFCE.Atalho, "'", "''") & "',"
        Comando &= "'" & Replace(p_MenusNFCE.Modificadoratalho, "'", "''") & "',"
        Comando &= "'" & Replace(p_MenusNFCE.Cor1, "'", "''") & "',"
        Comando &= "'" & Replace(p_MenusNFCE.Cor2, "'", "''") & "',"
        Comando &= "'" & Replace(p_MenusNFCE.Icone, "'", "''") & "',"
        ' Removes the comma after the ICONE value and closes the Values list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            ' Committed right after the insert. A failed insert skips the commit, and the error is
            ' rethrown with code and message joined by "/".
            objDados.sbFazCommit()
        Catch exBanco As BancoDados.ExcecaoBancoDados
            Throw New Exception(exBanco.Codigo & "/" & exBanco.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Maps fields by column name, so every query must return columns with these exact names. For
    ''' EMPRESA, SEQUENCIA and ID, an empty ToString result (which a DBNull value gives) becomes 0.
    ''' Otherwise the text is assigned through Visual Basic's implicit conversion to the property
    ''' type. Text columns just take ToString, so a null one becomes an empty string.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basMenusNFCE)
        Try
            ' Reads only the first table of the DataSet and makes one basMenusNFCE per row. An
            ' empty table gives an empty list.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                    Select New basMenusNFCE With {
                    .Empresa = IIf(Registro("EMPRESA").ToString() <> "", Registro("EMPRESA").ToString(), 0),
                    .Sequencia = IIf(Registro("SEQUENCIA").ToString() <> "", Registro("SEQUENCIA").ToString(), 0),
                    .Id = IIf(Registro("ID").ToString() <> "", Registro("ID").ToString(), 0),
                    .Nome = Registro("NOME").ToString(),
                    .Acao = Registro("ACAO").ToString(),
                    .Atalho = Registro("ATALHO").ToString(),
                    .Modificadoratalho = Registro("MODIFICADORATALHO").ToString(),
                    .Cor1 = Registro("COR1").ToString(),
                    .Cor2 = Registro("COR2").ToString(),
                    .Icone = Registro("ICONE").ToString()
                    }).ToList()
        Catch ex As Exception
            ' A mapping error, such as a missing column or a value that cannot be converted, goes
            ' back to the calling query, whose general catch throws it on.
            Throw ex
        End Try
    End Function

#End Region

End Class
