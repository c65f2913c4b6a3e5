' Reads, inserts, updates and deletes rows of the SQL Server table TBDOCNE through one
' BancoDados.Dados connection that the object holds for its lifetime. Each public method builds
' SQL text in the shared Comando field and hands it to objDados. For queries, the returned DataSet
' is turned into a list of basNotaFiscalEletronicaDocumento by fnMontaRetorno. Text values pass
' through fnAspas before they are placed inside single quotes. Database errors of type
' ExcecaoBancoDados are rethrown as plain Exception carrying code and message, except not-found,
' which queries turn into an empty list and the delete treats as done. Comando and Retorno are
' overwritten by every call, so calls on one instance share them.
Imports BancoDados

''' <summary>
''' SQL Server implementation of INotaFiscalEletronicaDocumento; the Conexao property, Dispose and
''' every command use the single Dados instance created by a constructor.
''' </summary>
Class repNotaFiscalEletronicaDocumento_SqlServer
    Implements INotaFiscalEletronicaDocumento

    ''' <summary>
    ''' Connection created by either constructor, used by every command, exposed through Conexao and
    ''' closed by Dispose.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text rebuilt from scratch by each method, because its first line assigns with "=" and
    ''' discards the previous command.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Result list of the most recent query, replaced on each fnConsulta call.
    ''' </summary>
    Private Retorno As List(Of basNotaFiscalEletronicaDocumento)

    ''' <summary>
    ''' Uses Dados with no arguments, so the connection settings are whatever Dados chooses by
    ''' itself.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New Dados()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Passes server, database, user, password, bank type and connection id unchanged to Dados.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intTipoBanco As Dados.enmTipoBanco, ByVal p_intIdConexao As Integer)
        Try
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection and ignores any error from closing, so Dispose never throws.
    ''' </summary>
    Public Sub Dispose() Implements INotaFiscalEletronicaDocumento.Dispose
        Try
            objDados.sbFechaBanco()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the rows of one company with one SEQ and returns them as a list, which is empty
    ''' rather than an exception when nothing matches.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer,
                                 ByVal p_intSeq As Integer) As List(Of basNotaFiscalEletronicaDocumento) Implements INotaFiscalEletronicaDocumento.fnConsulta01

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " TPMOV,"
        Comando &= " SERIENF,"
        Comando &= " NUMNF,"
        Comando &= " DTEMDOC,"
        Comando &= " STTRNFE,"
        Comando &= " NUMNFE,"
        Comando &= " DATANFE,"
        Comando &= " HORANFE,"
        Comando &= " CODVERIF,"
        Comando &= " IDLOTE,"
        Comando &= " STTRREC,"
        Comando &= " NUMREC,"
        Comando &= " STTROK,"
        Comando &= " NUMPROOK,"
        Comando &= " STTRERRO,"
        Comando &= " MSGERRO,"
        Comando &= " STTRCANINU,"
        Comando &= " NPROCANINU,"
        Comando &= " TIPOEMISS,"
        Comando &= " NUMNFSCAN,"
        Comando &= " NUMNFNORMAL,"
        Comando &= " NUMRPS,"
        Comando &= " EMAILENV,"
        Comando &= " DATAEMAIL,"
        Comando &= " HORAEMAIL"
        Comando &= " From"
        ' The (nolock) table hint makes SQL Server read without taking shared locks, so the result
        ' can include uncommitted changes from other sessions.
        Comando &= " TBDOCNE (nolock)"
        Comando &= " Where"
        ' Integers are appended as their decimal text, so company 12 and seq 7 give "Empresa = 12
        ' And Seq = 7".
        Comando &= " Empresa = " & p_intEmpresa
        Comando &= " And Seq = " & p_intSeq
        Try
            ' fnExecutaComando returns a DataSet whose first table fnMontaRetorno maps row by row.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            ' A not-found error is turned into an empty list, so callers test Count instead of
            ' catching.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNotaFiscalEletronicaDocumento)
            Else
                ' Any other database error is rethrown with the message "code - message".
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Same column list and error handling as fnConsulta01, but matches the company plus the text
    ''' column NUMNFSCAN.
    ''' </summary>
    Public Function fnConsulta02(ByVal p_intEmpresa As Integer,
                                 ByVal p_strNumNFSCAN As String) As List(Of basNotaFiscalEletronicaDocumento) Implements INotaFiscalEletronicaDocumento.fnConsulta02

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " TPMOV,"
        Comando &= " SERIENF,"
        Comando &= " NUMNF,"
        Comando &= " DTEMDOC,"
        Comando &= " STTRNFE,"
        Comando &= " NUMNFE,"
        Comando &= " DATANFE,"
        Comando &= " HORANFE,"
        Comando &= " CODVERIF,"
        Comando &= " IDLOTE,"
        Comando &= " STTRREC,"
        Comando &= " NUMREC,"
        Comando &= " STTROK,"
        Comando &= " NUMPROOK,"
        Comando &= " STTRERRO,"
        Comando &= " MSGERRO,"
        Comando &= " STTRCANINU,"
        Comando &= " NPROCANINU,"
        Comando &= " TIPOEMISS,"
        Comando &= " NUMNFSCAN,"
        Comando &= " NUMNFNORMAL,"
        Comando &= " NUMRPS,"
        Comando &= " EMAILENV,"
        Comando &= " DATAEMAIL,"
        Comando &= " HORAEMAIL"
        Comando &= " From"
        Comando &= " TBDOCNE (nolock)"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        ' The value goes through fnAspas inside quotes, so A'B becomes 'A''B' and Nothing becomes
        ' ''.
        Comando &= " And NUMNFSCAN = '" & fnAspas(p_strNumNFSCAN) & "'"
        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNotaFiscalEletronicaDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Overload of fnConsulta01 that narrows the search to all five key columns at once; all of
    ''' them must match for a row to return.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer,
                                 ByVal p_intSeq As Integer,
                                 ByVal p_intTpmov As Integer,
                                 ByVal p_strSerienf As String,
                                 ByVal p_strNumnf As String) As List(Of basNotaFiscalEletronicaDocumento) Implements INotaFiscalEletronicaDocumento.fnConsulta01

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " TPMOV,"
        Comando &= " SERIENF,"
        Comando &= " NUMNF,"
        Comando &= " DTEMDOC,"
        Comando &= " STTRNFE,"
        Comando &= " NUMNFE,"
        Comando &= " DATANFE,"
        Comando &= " HORANFE,"
        Comando &= " CODVERIF,"
        Comando &= " IDLOTE,"
        Comando &= " STTRREC,"
        Comando &= " NUMREC,"
        Comando &= " STTROK,"
        Comando &= " NUMPROOK,"
        Comando &= " STTRERRO,"
        Comando &= " MSGERRO,"
        Comando &= " STTRCANINU,"
        Comando &= " NPROCANINU,"
        Comando &= " TIPOEMISS,"
        Comando &= " NUMNFSCAN,"
        Comando &= " NUMNFNORMAL,"
        Comando &= " NUMRPS,"
        Comando &= " EMAILENV,"
        Comando &= " DATAEMAIL,"
        Comando &= " HORAEMAIL"
        Comando &= " From"
        Comando &= " TBDOCNE (nolock)"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        Comando &= " And Seq = " & p_intSeq
        Comando &= " And TpMov = " & p_intTpmov
        ' Both series and number are compared as quoted text, so leading zeros in the argument
        ' must match what is stored.
        Comando &= " And SerieNF = '" & fnAspas(p_strSerienf) & "'"
        Comando &= " And NumNF = '" & fnAspas(p_strNumnf) & "'"
        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNotaFiscalEletronicaDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Deletes every row with this company and SEQ, then commits. The SEQ arrives as Long while the
    ''' query overloads take Integer.
    ''' </summary>
    Public Sub sbExcluir(ByVal p_intEmpresa As Integer,
                         ByVal p_lngSEQ As Long) Implements INotaFiscalEletronicaDocumento.sbExcluir

        ' T-SQL accepts DELETE without FROM, so this reads as "delete TBDOCNE where ...".
        Comando = "delete"
        Comando &= " TBDOCNE"
        Comando &= " where"
        Comando &= " Empresa = " & p_intEmpresa
        Comando &= " And Seq = " & p_lngSEQ
        Try
            ' Executes with the single-argument overload, then commits explicitly at once.
            objDados.sbExecutaComando(Comando)

            'Efetuando a gravação fisica do registro
            objDados.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            ' Deleting a row that is not there still commits, so removing a missing record is not
            ' reported as an error.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                objDados.sbFazCommit()
            Else
                ' Other database errors are rethrown as "code - message" with no commit.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites every column of the row matched by company, SEQ, movement type, series and number.
    ''' Because the key columns are both set and matched from the same object, they are written back
    ''' with the values they already have. This method itself calls no sbFazCommit, unlike
    ''' sbExcluir.
    ''' </summary>
    Public Sub sbAlterar(p_NotaFiscalEletronicaDocumento As basNotaFiscalEletronicaDocumento) Implements INotaFiscalEletronicaDocumento.sbAlterar

        Comando = "Update TBDOCNE SET"
        ' Numbers are turned to text with the current culture, and any comma is replaced by a dot
        ' so SQL receives a dot decimal; text such as 1,5 becomes 1.5. Integer text has no comma
        ' and passes unchanged.
        Comando &= " EMPRESA = " & p_NotaFiscalEletronicaDocumento.Empresa.ToString.Replace(",", ".") & ","
        Comando &= " SEQ = " & p_NotaFiscalEletronicaDocumento.Seq.ToString.Replace(",", ".") & ","
        Comando &= " TPMOV = " & p_NotaFiscalEletronicaDocumento.Tpmov.ToString.Replace(",", ".") & ","
        Comando &= " SERIENF = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Serienf) & "',"
        Comando &= " NUMNF = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Numnf) & "',"
        ' Date and time fields are written as quoted text through fnAspas, so no conversion
        ' happens on this side.
        Comando &= " DTEMDOC = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Dtemdoc) & "',"
        Comando &= " STTRNFE = " & p_NotaFiscalEletronicaDocumento.Sttrnfe.ToString.Replace(",", ".") & ","
        Comando &= " NUMNFE = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Numnfe) & "',"
        Comando &= " DATANFE = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Datanfe) & "',"
        Comando &= " HORANFE = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Horanfe) & "',"
        Comando &= " CODVERIF = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Codverif) & "',"
        Comando &= " IDLOTE = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Idlote) & "',"
        Comando &= " STTRREC = " & p_NotaFiscalEletronicaDocumento.Sttrrec.ToString.Replace(",", ".") & ","
        Comando &= " NUMREC = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Numrec) & "',"
        Comando &= " STTROK = " & p_NotaFiscalEletronicaDocumento.Sttrok.ToString.Replace(",", ".") & ","
        Comando &= " NUMPROOK = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Numprook) & "',"
        Comando &= " STTRERRO = " & p_NotaFiscalEletronicaDocumento.Sttrerro.ToString.Replace(",", ".") & ","
        Comando &= " MSGERRO = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Msgerro) & "',"
        Comando &= " STTRCANINU = " & p_NotaFiscalEletronicaDocumento.Sttrcaninu.ToString.Replace(",", ".") & ","
        Comando &= " NPROCANINU = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Nprocaninu) & "',"
        Comando &= " TIPOEMISS = " & p_NotaFiscalEletronicaDocumento.Tipoemiss.ToString.Replace(",", ".") & ","
        Comando &= " NUMNFSCAN = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Numnfscan) & "',"
        Comando &= " NUMNFNORMAL = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Numnfnormal) & "',"
        Comando &= " NUMRPS = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Numrps) & "',"
        Comando &= " EMAILENV = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Emailenv) & "',"
        Comando &= " DATAEMAIL = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Dataemail) & "',"
        Comando &= " HORAEMAIL = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Horaemail) & "',"
        ' Drops the trailing comma left after HORAEMAIL so the SET list ends cleanly before Where.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        ' The WHERE values are appended as they are, without the comma-to-dot replacement used in
        ' the SET list.
        Comando &= " Empresa = " & p_NotaFiscalEletronicaDocumento.Empresa
        Comando &= " And Seq = " & p_NotaFiscalEletronicaDocumento.Seq
        Comando &= " And TpMov = " & p_NotaFiscalEletronicaDocumento.Tpmov
        Comando &= " And SerieNF = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Serienf) & "'"
        Comando &= " And NumNF = '" & fnAspas(p_NotaFiscalEletronicaDocumento.Numnf) & "'"
        Try
            ' Runs with the second argument False. Committing is left to code that holds the same
            ' connection, which Conexao exposes.
            objDados.sbExecutaComando(Comando, False)

        Catch ex As ExcecaoBancoDados
            Try
                ' Rollback errors are swallowed so the exception raised below reflects the
                ' original database error.
                objDados.sbFazRollback()
            Catch
            End Try
            ' Here code and message are joined with "/", unlike the " - " used by the queries and
            ' sbExcluir.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds one INSERT with all 27 columns in the same order as the SELECT lists, pairing each
    ''' value with its column by position.
    ''' </summary>
    Public Sub sbInserir(p_NotaFiscalEletronicaDocumento As basNotaFiscalEletronicaDocumento) Implements INotaFiscalEletronicaDocumento.sbInserir

        Comando = "Insert Into TBDOCNE ("
        Comando &= " EMPRESA,"
        Comando &= " SEQ,"
        Comando &= " TPMOV,"
        Comando &= " SERIENF,"
        Comando &= " NUMNF,"
        Comando &= " DTEMDOC,"
        Comando &= " STTRNFE,"
        Comando &= " NUMNFE,"
        Comando &= " DATANFE,"
        Comando &= " HORANFE,"
        Comando &= " CODVERIF,"
        Comando &= " IDLOTE,"
        Comando &= " STTRREC,"
        Comando &= " NUMREC,"
        Comando &= " STTROK,"
        Comando &= " NUMPROOK,"
        Comando &= " STTRERRO,"
        Comando &= " MSGERRO,"
        Comando &= " STTRCANINU,"
        Comando &= " NPROCANINU,"
        Comando &= " TIPOEMISS,"
        Comando &= " NUMNFSCAN,"
        Comando &= " NUMNFNORMAL,"
        Comando &= " NUMRPS,"
        Comando &= " EMAILENV,"
        Comando &= " DATAEMAIL,"
        Comando &= " HORAEMAIL,"
        ' Removes the comma after HORAEMAIL and closes the column list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando &= " Values ("
        ' Numeric values go in unquoted after the comma-to-dot replacement; text values go in
        ' quoted after fnAspas.
        Comando &= p_NotaFiscalEletronicaDocumento.Empresa.ToString.Replace(",", ".") & ","
        Comando &= p_NotaFiscalEletronicaDocumento.Seq.ToString.Replace(",", ".") & ","
        Comando &= p_NotaFiscalEletronicaDocumento.Tpmov.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Serienf) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Numnf) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Dtemdoc) & "',"
        Comando &= p_NotaFiscalEletronicaDocumento.Sttrnfe.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Numnfe) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Datanfe) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Horanfe) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Codverif) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Idlote) & "',"
        Comando &= p_NotaFiscalEletronicaDocumento.Sttrrec.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Numrec) & "',"
        Comando &= p_NotaFiscalEletronicaDocumento.Sttrok.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Numprook) & "',"
        Comando &= p_NotaFiscalEletronicaDocumento.Sttrerro.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Msgerro) & "',"
        Comando &= p_NotaFiscalEletronicaDocumento.Sttrcaninu.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Nprocaninu) & "',"
        Comando &= p_NotaFiscalEletronicaDocumento.Tipoemiss.ToString.Replace(",", ".") & ","
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Numnfscan) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Numnfnormal) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Numrps) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Emailenv) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Dataemail) & "',"
        Comando &= "'" & fnAspas(p_NotaFiscalEletronicaDocumento.Horaemail) & "',"
        ' Removes the trailing comma after the last value and closes the VALUES list. Adding a
        ' column therefore means adding it in the same position in both lists.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Try
            ' Like sbAlterar, runs with False and calls no sbFazCommit here.
            objDados.sbExecutaComando(Comando, False)
        Catch exBanco As ExcecaoBancoDados
            Try
                ' A failed rollback is ignored so that the insert error is the one reported.
                objDados.sbFazRollback()
            Catch
            End Try
            ' Reported as "code/message", the same format as sbAlterar.
            Throw New Exception(exBanco.Codigo & "/" & exBanco.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal.
    ''' </summary>
    Private Function fnAspas(ByVal p_strValor As String) As String
        ' Nothing becomes an empty string, so the column receives '' rather than NULL.
        If p_strValor Is Nothing Then
            Return ""
        End If
        ' Each single quote is doubled; for example O'Brien becomes O''Brien.
        Return p_strValor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Converts the first table of the DataSet into a list, in row order, with one object per row.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basNotaFiscalEletronicaDocumento)

        Dim intRet As Integer
        Dim Saida As List(Of basNotaFiscalEletronicaDocumento)

        Try

            Saida = New List(Of basNotaFiscalEletronicaDocumento)

            ' An empty table skips the loop and returns an empty list.
            For intRet = 0 To p_Entrada.Tables(0).Rows.Count - 1

                ' One item is added per row before it is filled, so Saida(intRet) always refers to
                ' the object for row intRet.
                Saida.Add(New basNotaFiscalEletronicaDocumento)
                ' A DBNull or blank value gives "" from ToString and is stored as 0; otherwise the
                ' text, for example "15", is converted on assignment to the property's type. IIf
                ' evaluates both branches every time.
                Saida(intRet).Empresa = IIf(p_Entrada.Tables(0).Rows(intRet)("EMPRESA").ToString() <> "", p_Entrada.Tables(0).Rows(intRet)("EMPRESA").ToString(), 0)
                Saida(intRet).Seq = IIf(p_Entrada.Tables(0).Rows(intRet)("SEQ").ToString() <> "", p_Entrada.Tables(0).Rows(intRet)("SEQ").ToString(), 0)
                Saida(intRet).Tpmov = IIf(p_Entrada.Tables(0).Rows(intRet)("TPMOV").ToString() <> "", p_Entrada.Tables(0).Rows(intRet)("TPMOV").ToString(), 0)
                ' Text columns are copied through ToString, so a DBNull becomes an empty string.
                Saida(intRet).Serienf = p_Entrada.Tables(0).Rows(intRet)("SERIENF").ToString()
                Saida(intRet).Numnf = p_Entrada.Tables(0).Rows(intRet)("NUMNF").ToString()
                Saida(intRet).Dtemdoc = p_Entrada.Tables(0).Rows(intRet)("DTEMDOC").ToString()
                Saida(intRet).Sttrnfe = IIf(p_Entrada.Tables(0).Rows(intRet)("STTRNFE").ToString() <> "", p_Entrada.Tables(0).Rows(intRet)("STTRNFE").ToString(), 0)
                Saida(intRet).Numnfe = p_Entrada.Tables(0).Rows(intRet)("NUMNFE").ToString()
                Saida(intRet).Datanfe = p_Entrada.Tables(0).Rows(intRet)("DATANFE").ToString()
                Saida(intRet).Horanfe = p_Entrada.Tables(0).Rows(intRet)("HORANFE").ToString()
                Saida(intRet).Codverif = p_Entrada.Tables(0).Rows(intRet)("CODVERIF").ToString()
                Saida(intRet).Idlote = p_Entrada.Tables(0).Rows(intRet)("IDLOTE").ToString()
                Saida(intRet).Sttrrec = IIf(p_Entrada.Tables(0).Rows(intRet)("STTRREC").ToString() <> "", p_Entrada.Tables(0).Rows(intRet)("STTRREC").ToString(), 0)
                Saida(intRet).Numrec = p_Entrada.Tables(0).Rows(intRet)("NUMREC").ToString()
                Saida(intRet).Sttrok = IIf(p_Entrada.Tables(0).Rows(intRet)("STTROK").ToString() <> "", p_Entrada.Tables(0).Rows(intRet)("STTROK").ToString(), 0)
                Saida(intRet).Numprook = p_Entrada.Tables(0).Rows(intRet)("NUMPROOK").ToString()
                Saida(intRet).Sttrerro = IIf(p_Entrada.Tables(0).Rows(intRet)("STTRERRO").ToString() <> "", p_Entrada.Tables(0).Rows(intRet)("STTRERRO").ToString(), 0)
                Saida(intRet).Msgerro = p_Entrada.Tables(0).Rows(intRet)("MSGERRO").ToString()
                Saida(intRet).Sttrcaninu = IIf(p_Entrada.Tables(0).Rows(intRet)("STTRCANINU").ToString() <> "", p_Entrada.Tables(0).Rows(intRet)("STTRCANINU").ToString(), 0)
                Saida(intRet).Nprocaninu = p_Entrada.Tables(0).Rows(intRet)("NPROCANINU").ToString()
                Saida(intRet).Tipoemiss = IIf(p_Entrada.Tables(0).Rows(intRet)("TIPOEMISS").ToString() <> "", p_Entrada.Tables(0).Rows(intRet)("TIPOEMISS").ToString(), 0)
                Saida(intRet).Numnfscan = p_Entrada.Tables(0).Rows(intRet)("NUMNFSCAN").ToString()
                Saida(intRet).Numnfnormal = p_Entrada.Tables(0).Rows(intRet)("NUMNFNORMAL").ToString()
                Saida(intRet).Numrps = p_Entrada.Tables(0).Rows(intRet)("NUMRPS").ToString()
                Saida(intRet).Emailenv = p_Entrada.Tables(0).Rows(intRet)("EMAILENV").ToString()
                Saida(intRet).Dataemail = p_Entrada.Tables(0).Rows(intRet)("DATAEMAIL").ToString()
                Saida(intRet).Horaemail = p_Entrada.Tables(0).Rows(intRet)("HORAEMAIL").ToString()
            Next

        Catch ex As Exception
            Throw ex
        End Try

        ' Returns the filled list.
        Return Saida
    End Function

    ''' <summary>
    ''' Exposes the same Dados this repository uses, so callers can run further commands or commit
    ''' on the same connection.
    ''' </summary>
    Public ReadOnly Property Conexao() As Dados Implements INotaFiscalEletronicaDocumento.Conexao
        Get
            Return objDados
        End Get
    End Property
End Class
