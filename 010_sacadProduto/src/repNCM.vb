''' <summary>
''' Reads and writes NCM records in the SQL Server table SATBCAD_NCM through a BancoDados.Dados
''' connection. Each query builds its SQL text into the shared Comando field, runs it and turns the
''' first result table into a list of basNCM through fnMontaRetorno. Writes commit on success and
''' roll back when the database layer raises ExcecaoBancoDados. The connection is opened by a
''' constructor, shared by every method and closed by Dispose. The MySql and Oracle variants throw
''' NotImplementedException from every constructor.
''' </summary>
Friend Class repNCM_SqlServer
    Implements INCM

    ''' <summary>
    ''' Single connection used by every query and write on this instance; Dispose closes it.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text is rebuilt from scratch by each method call before it is executed.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Holds the list the current query will return; each query method replaces it.
    ''' </summary>
    Private Retorno As List(Of basNCM)

    ''' <summary>
    ''' Builds the connection with no arguments, so the server and credentials come from Dados' own
    ''' defaults.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Passes the caller's server, database, credentials and connection id, and fixes the database
    ''' type to SqlServer.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Errors while closing are swallowed, so Dispose never throws.
    ''' </summary>
    Public Sub Dispose() Implements INCM.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Unfiltered query, so the list holds every row in SATBCAD_NCM.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basNCM) Implements INCM.fnConsultaTodos
        Try

            Comando = "Select" & vbCrLf
            Comando += " NCM," & vbCrLf
            Comando += " DESCRICAO," & vbCrLf
            Comando += " CLASSIFICACAO," & vbCrLf
            Comando += " UNIDADE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBCAD_NCM WITH(NOLOCK)"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' A RegistroNaoEncontrado result becomes an empty list, so callers get an empty list
            ' rather than an error or Nothing. Any other code is rethrown as "code - message".
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNCM)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Same columns as the unfiltered query, capped by SQL Server's Top clause.
    ''' </summary>
    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basNCM) Implements INCM.fnConsultaTodos

        Try

            ' The limit is concatenated as a number; for example, p_intLimite = 10 gives "Select
            ' Top 10".
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " NCM," & vbCrLf
            Comando += " DESCRICAO," & vbCrLf
            Comando += " CLASSIFICACAO," & vbCrLf
            Comando += " UNIDADE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBCAD_NCM WITH(NOLOCK)"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNCM)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Prefix search on the NCM code.
    ''' </summary>
    Public Function fnConsultaParcial(p_strNcm As String) As List(Of basNCM) Implements INCM.fnConsultaParcial

        Try

            Comando = "Select" & vbCrLf
            Comando += " NCM," & vbCrLf
            Comando += " DESCRICAO," & vbCrLf
            Comando += " CLASSIFICACAO," & vbCrLf
            Comando += " UNIDADE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBCAD_NCM WITH(NOLOCK)" & vbCrLf
            Comando += " Where" & vbCrLf
            ' The wildcard goes only after the value; for example, "8471" becomes NCM Like
            ' ('8471%') and matches codes starting with 8471.
            Comando += " NCM Like ('" & fnTextoSql(p_strNcm) & "%')" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNCM)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Exact-code lookup that still returns a list; an unknown code gives an empty list.
    ''' </summary>
    Public Function fnConsulta01(p_strNcm As String) As List(Of basNCM) Implements INCM.fnConsulta01

        Try

            Comando = "Select" & vbCrLf
            Comando += " NCM," & vbCrLf
            Comando += " DESCRICAO," & vbCrLf
            Comando += " CLASSIFICACAO," & vbCrLf
            Comando += " UNIDADE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBCAD_NCM WITH(NOLOCK)" & vbCrLf
            Comando += " Where" & vbCrLf
            ' Equality on NCM, so partial codes match nothing here, unlike fnConsultaParcial.
            Comando += " NCM = '" & fnTextoSql(p_strNcm) & "'" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNCM)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Search for text anywhere in the description.
    ''' </summary>
    Public Function fnConsulta03(p_strDescricao As String) As List(Of basNCM) Implements INCM.fnConsulta03

        Try

            Comando = "Select" & vbCrLf
            Comando += " NCM," & vbCrLf
            Comando += " DESCRICAO," & vbCrLf
            Comando += " CLASSIFICACAO," & vbCrLf
            Comando += " UNIDADE" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBCAD_NCM WITH(NOLOCK)" & vbCrLf
            Comando += " Where" & vbCrLf
            ' Wildcards on both sides; for example, "cafe" becomes Like ('%cafe%') and matches the
            ' word at any position.
            Comando += " Descricao Like ('%" & fnTextoSql(p_strDescricao) & "%')" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNCM)
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Updates description, classification and unit for the row whose NCM equals p_NCM.Ncm; the
    ''' code itself is only used in the Where clause.
    ''' </summary>
    Public Sub sbAlterar(p_NCM As basNCM) Implements INCM.sbAlterar

        Comando = "Update SATBCAD_NCM SET"
        Comando += " DESCRICAO = '" & fnTextoSql(p_NCM.Descricao) & "',"
        Comando += " CLASSIFICACAO = '" & fnTextoSql(p_NCM.Classificacao) & "',"
        Comando += " UNIDADE = '" & fnTextoSql(p_NCM.Unidade) & "',"

        ' Removes the trailing comma left by the last SET item; for example, "UNIDADE = 'UN',"
        ' becomes "UNIDADE = 'UN'".
        Comando = Comando.Substring(0, Comando.Length - 1)

        Comando += " Where"
        Comando += " NCM = '" & fnTextoSql(p_NCM.Ncm) & "'"

        Try
            objDados.sbExecutaComando(Comando)
            ' The change is committed only after the command succeeds; an error skips the commit
            ' and goes to the rollback.
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            Try
                ' A failed rollback is ignored, so the caller sees the original database error
                ' rather than the rollback error.
                objDados.sbFazRollback()
            Catch ex2 As Exception

            End Try

            ' RegistroNaoEncontrado ("23 - ...") tells negNCM.sbPersistir to insert the NCM instead.
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Adds a new row with all four columns taken from p_NCM.
    ''' </summary>
    Public Sub sbInserir(p_NCM As basNCM) Implements INCM.sbInserir

        Comando = "Insert Into SATBCAD_NCM ("
        Comando += " NCM,"
        Comando += " DESCRICAO,"
        Comando += " CLASSIFICACAO,"
        Comando += " UNIDADE,"

        ' Drops the comma after UNIDADE and closes the column list with ")".
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Comando += " Values ("
        Comando += "'" & fnTextoSql(p_NCM.Ncm) & "',"
        Comando += "'" & fnTextoSql(p_NCM.Descricao) & "',"
        Comando += "'" & fnTextoSql(p_NCM.Classificacao) & "',"
        Comando += "'" & fnTextoSql(p_NCM.Unidade) & "',"

        ' Same trimming for the value list, so both lists end in ")" with no trailing comma.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Try
                objDados.sbFazRollback()
            Catch ex2 As Exception

            End Try

            ' The message here separates code and text with "/" instead of " - ".
            Throw New Exception(CInt(ex.Codigo) & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Escapes text placed inside single-quoted SQL literals.
    ''' </summary>
    Private Function fnTextoSql(p_strValor As String) As String
        ' Each single quote is doubled; for example, O'Neil becomes O''Neil, so the value stays
        ' inside its literal.
        Return Replace(p_strValor, "'", "''")
    End Function

    ''' <summary>
    ''' Maps one DataSet into basNCM objects, one per row.
    ''' </summary>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basNCM)

        Try
            ' Only Tables(0) is read; each column is converted with ToString, so a DBNull value
            ' becomes an empty string.
            fnMontaRetorno = (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                              Select New basNCM With {.Ncm = Registro("NCM").ToString, .Descricao = Registro("DESCRICAO").ToString,
                         .Classificacao = Registro("CLASSIFICACAO").ToString, .Unidade = Registro("UNIDADE").ToString}).ToList

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class

''' <summary>
''' Does not implement INCM, and both constructors throw, so no instance can be created.
''' </summary>
Friend Class repNCM_MySql
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class
''' <summary>
''' Same as the MySql variant: both constructors throw NotImplementedException.
''' </summary>
Friend Class repNCM_Oracle
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
