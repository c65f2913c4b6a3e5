''' <summary>
''' Reads and writes lot rows of table SATBGLD_MATLOTE on SQL Server through one BancoDados.Dados
''' object, which a constructor creates and Dispose closes. Each method builds its SQL text by
''' concatenation in the shared Comando field, escaping text values with fnAspas and writing
''' decimals in invariant culture. Queries pass the returned DataSet to fnMontaRetorno, which turns
''' it into a list of basMaterialLote. Writes execute, then commit, and roll back on a database
''' error. Comando and Retorno are instance fields, so overlapping calls on one instance overwrite
''' each other's state.
''' </summary>
Friend Class repMaterialLote_SqlServer
 Implements IMaterialLote

 ''' <summary>
 ''' Connection and command executor used by every method; it is created only in a constructor, so
 ''' it must exist before any query or write.
 ''' </summary>
 Private objDados As BancoDados.Dados
 ''' <summary>
 ''' SQL text of the current call, rebuilt from scratch at the start of each method.
 ''' </summary>
 Private Comando As String
 ''' <summary>
 ''' Result of the latest query, replaced on each fnConsulta01 call and then returned.
 ''' </summary>
 Private Retorno As List(Of basMaterialLote)

#Region "Construtores da Classe"

 ''' <summary>
 ''' Uses the data layer's own default connection settings; any failure while creating it is
 ''' rethrown to the caller.
 ''' </summary>
 Public Sub New()
  Try
   objDados = New BancoDados.Dados
  Catch ex As Exception
   Throw ex
  End Try
 End Sub

 ''' <summary>
 ''' Passes server, database, credentials, database type and connection id unchanged to the data
 ''' layer.
 ''' </summary>
 Public Sub New(ByVal p_strServidor As String,
                ByVal p_strBanco As String,
                ByVal p_strUsuario As String,
                ByVal p_strSenha As String,
                ByVal p_intTipoBanco As BancoDados.Dados.enmTipoBanco,
                ByVal p_intIdConexao As Integer)
  Try
   objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
  Catch ex As Exception
   Throw ex
  End Try
 End Sub

#End Region

#Region "Métodos Públicos"

 '***************************
 ' Método destruidor da classe
 '***************************
 Public Sub Dispose() Implements IMaterialLote.Dispose
  ' Any error while closing is swallowed, so Dispose does not throw, even when objDados was never
  ' created.
  Try
   objDados.sbFechaBanco()
  Catch ex As Exception
  End Try
 End Sub

 ''' <summary>
 ''' Returns every row matching company, item, lot number and series exactly; text values are not
 ''' trimmed, so surrounding spaces must match the stored value.
 ''' </summary>
 Public Function fnConsulta01(p_intEmpresa As Integer, p_strCoditem As String, p_strNumlote As String, p_strSerie As String) As List(Of basMaterialLote) Implements IMaterialLote.fnConsulta01

  Comando = "Select"
  Comando &= " ID,"
  Comando &= " EMPRESA,"
  Comando &= " CODITEM,"
  Comando &= " NUMLOTE,"
  Comando &= " SERIE,"
  Comando &= " DATAFAB,"
  Comando &= " DATAVAL,"
  Comando &= " QTDITATU,"
  Comando &= " QTDITBLOQ,"
  Comando &= " IDENDERECO,"
  Comando &= " USUARIO,"
  Comando &= " DATA,"
  Comando &= " HORA,"
  Comando &= " STATUS"
  Comando &= " From"
  ' WITH(NOLOCK) reads without taking shared locks, so results may include rows from uncommitted
  ' transactions.
  Comando &= " SATBGLD_MATLOTE WITH(NOLOCK)"
  Comando &= " Where"
  Comando &= " EMPRESA = " & p_intEmpresa
  ' fnAspas doubles single quotes, so a value such as D'AGUA is written as 'D''AGUA' and does not
  ' end the literal early.
  Comando &= " And CODITEM = '" & fnAspas(p_strCoditem) & "'"
  Comando &= " And NUMLOTE = '" & fnAspas(p_strNumlote) & "'"
  Comando &= " And SERIE = '" & fnAspas(p_strSerie) & "'"

  ' A not-found error from the data layer yields an empty list. Any other database error is
  ' rethrown as a plain Exception whose message is the code, a dash and the text.
  Try
   Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
  Catch ex As BancoDados.ExcecaoBancoDados
   If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
    Retorno = New List(Of basMaterialLote)
   Else
    Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
   End If
  Catch ex As Exception
   Throw ex
  End Try

  Return Retorno

 End Function

 ''' <summary>
 ''' Same query without the lot-number filter, so it returns all lots of the item under that series.
 ''' </summary>
 Public Function fnConsulta01(p_intEmpresa As Integer, p_strCoditem As String, p_strSerie As String) As List(Of basMaterialLote) Implements IMaterialLote.fnConsulta01

  Comando = "Select"
  Comando &= " ID,"
  Comando &= " EMPRESA,"
  Comando &= " CODITEM,"
  Comando &= " NUMLOTE,"
  Comando &= " SERIE,"
  Comando &= " DATAFAB,"
  Comando &= " DATAVAL,"
  Comando &= " QTDITATU,"
  Comando &= " QTDITBLOQ,"
  Comando &= " IDENDERECO,"
  Comando &= " USUARIO,"
  Comando &= " DATA,"
  Comando &= " HORA,"
  Comando &= " STATUS"
  Comando &= " From"
  Comando &= " SATBGLD_MATLOTE WITH(NOLOCK)"
  Comando &= " Where"
  Comando &= " EMPRESA = " & p_intEmpresa
  Comando &= " And CODITEM = '" & fnAspas(p_strCoditem) & "'"
  Comando &= " And SERIE = '" & fnAspas(p_strSerie) & "'"

  Try
   Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
  Catch ex As BancoDados.ExcecaoBancoDados
   If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
    Retorno = New List(Of basMaterialLote)
   Else
    Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
   End If
  Catch ex As Exception
   Throw ex
  End Try

  Return Retorno

 End Function

 ''' <summary>
 ''' Filters only by company and item, returning every lot and series of the item.
 ''' </summary>
 Public Function fnConsulta01(p_intEmpresa As Integer, p_strCoditem As String) As List(Of basMaterialLote) Implements IMaterialLote.fnConsulta01

  Comando = "Select"
  Comando &= " ID,"
  Comando &= " EMPRESA,"
  Comando &= " CODITEM,"
  Comando &= " NUMLOTE,"
  Comando &= " SERIE,"
  Comando &= " DATAFAB,"
  Comando &= " DATAVAL,"
  Comando &= " QTDITATU,"
  Comando &= " QTDITBLOQ,"
  Comando &= " IDENDERECO,"
  Comando &= " USUARIO,"
  Comando &= " DATA,"
  Comando &= " HORA,"
  Comando &= " STATUS"
  Comando &= " From"
  Comando &= " SATBGLD_MATLOTE WITH(NOLOCK)"
  Comando &= " Where"
  Comando &= " EMPRESA = " & p_intEmpresa
  Comando &= " And CODITEM = '" & fnAspas(p_strCoditem) & "'"

  Try
   Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
  Catch ex As BancoDados.ExcecaoBancoDados
   If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
    Retorno = New List(Of basMaterialLote)
   Else
    Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
   End If
  Catch ex As Exception
   Throw ex
  End Try

  Return Retorno

 End Function

 ''' <summary>
 ''' Looks a row up by its numeric ID within the company; both values are integers, so they are
 ''' written unquoted.
 ''' </summary>
 Public Function fnConsulta01(p_intEmpresa As Integer, p_intID As Integer) As List(Of basMaterialLote) Implements IMaterialLote.fnConsulta01

  Comando = "Select"
  Comando &= " ID,"
  Comando &= " EMPRESA,"
  Comando &= " CODITEM,"
  Comando &= " NUMLOTE,"
  Comando &= " SERIE,"
  Comando &= " DATAFAB,"
  Comando &= " DATAVAL,"
  Comando &= " QTDITATU,"
  Comando &= " QTDITBLOQ,"
  Comando &= " IDENDERECO,"
  Comando &= " USUARIO,"
  Comando &= " DATA,"
  Comando &= " HORA,"
  Comando &= " STATUS"
  Comando &= " From"
  Comando &= " SATBGLD_MATLOTE WITH(NOLOCK)"
  Comando &= " Where"
  Comando &= " EMPRESA = " & p_intEmpresa
  Comando &= " And ID = " & p_intID

  Try
   Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
  Catch ex As BancoDados.ExcecaoBancoDados
   If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
    Retorno = New List(Of basMaterialLote)
   Else
    Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
   End If
  Catch ex As Exception
   Throw ex
  End Try

  Return Retorno

 End Function

 ''' <summary>
 ''' Overwrites the data columns of the rows matched by company, item, lot number and series. ID and
 ''' these four key columns are not changed by this update.
 ''' </summary>
 Public Sub sbAlterar(p_MaterialLote As basMaterialLote) Implements IMaterialLote.sbAlterar

  Comando = "Update SATBGLD_MATLOTE SET"
  Comando &= " DATAFAB = '" & fnAspas(p_MaterialLote.Datafab) & "',"
  Comando &= " DATAVAL = '" & fnAspas(p_MaterialLote.Dataval) & "',"
  ' InvariantCulture keeps a dot as decimal separator, so 12.5 is written as 12.5. Under a
  ' comma-decimal culture it would become 12,5, which SQL would read as two items of the SET list.
  Comando &= " QTDITATU = " & p_MaterialLote.Qtditatu.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
  Comando &= " QTDITBLOQ = " & p_MaterialLote.Qtditbloq.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
  Comando &= " IDENDERECO = " & p_MaterialLote.Idendereco & ","
  Comando &= " USUARIO = '" & fnAspas(p_MaterialLote.Usuario) & "',"
  Comando &= " DATA = '" & fnAspas(p_MaterialLote.Data) & "',"
  Comando &= " HORA = '" & fnAspas(p_MaterialLote.Hora) & "',"
  Comando &= " STATUS = '" & fnAspas(p_MaterialLote.Status) & "',"
  ' Drops the comma left after the STATUS assignment so the SET list is valid before Where is
  ' appended.
  Comando = Comando.Substring(0, Comando.Length - 1)
  Comando &= " Where"
  Comando &= " EMPRESA = " & p_MaterialLote.Empresa
  Comando &= " And CODITEM = '" & fnAspas(p_MaterialLote.Coditem) & "'"
  Comando &= " And NUMLOTE = '" & fnAspas(p_MaterialLote.Numlote) & "'"
  Comando &= " And SERIE = '" & fnAspas(p_MaterialLote.Serie) & "'"

  ' Commit runs only after the command succeeds. On a database error a rollback is attempted and
  ' its own failure ignored, so the original error is the one reported.
  Try
   objDados.sbExecutaComando(Comando)
   objDados.sbFazCommit()
  Catch ex As BancoDados.ExcecaoBancoDados
   Try
    objDados.sbFazRollback()
   Catch exc As Exception
   End Try
   ' Not finding the row is treated as success, so updating a missing lot returns silently.
   If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
    Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
   End If
  Catch ex As Exception
   Throw ex
  End Try

 End Sub

 ''' <summary>
 ''' Inserts one row with every listed column; ID is not supplied by this statement.
 ''' </summary>
 Public Sub sbInserir(p_MaterialLote As basMaterialLote) Implements IMaterialLote.sbInserir

  Comando = "Insert Into SATBGLD_MATLOTE ("
  Comando &= " EMPRESA,"
  Comando &= " CODITEM,"
  Comando &= " NUMLOTE,"
  Comando &= " SERIE,"
  Comando &= " DATAFAB,"
  Comando &= " DATAVAL,"
  Comando &= " QTDITATU,"
  Comando &= " QTDITBLOQ,"
  Comando &= " IDENDERECO,"
  Comando &= " USUARIO,"
  Comando &= " DATA,"
  Comando &= " HORA,"
  Comando &= " STATUS,"

  ' Replaces the trailing comma after STATUS with the closing parenthesis of the column list.
  Comando = Comando.Substring(0, Comando.Length - 1) & ")"
  Comando &= " Values ("

  ' Values must follow the order of the column list above: company, item, lot, series, dates,
  ' quantities, address, user, date, time, status.
  Comando &= p_MaterialLote.Empresa & ","
  Comando &= "'" & fnAspas(p_MaterialLote.Coditem) & "',"
  Comando &= "'" & fnAspas(p_MaterialLote.Numlote) & "',"
  Comando &= "'" & fnAspas(p_MaterialLote.Serie) & "',"
  Comando &= "'" & fnAspas(p_MaterialLote.Datafab) & "',"
  Comando &= "'" & fnAspas(p_MaterialLote.Dataval) & "',"
  Comando &= p_MaterialLote.Qtditatu.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
  Comando &= p_MaterialLote.Qtditbloq.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
  Comando &= p_MaterialLote.Idendereco & ","
  Comando &= "'" & fnAspas(p_MaterialLote.Usuario) & "',"
  Comando &= "'" & fnAspas(p_MaterialLote.Data) & "',"
  Comando &= "'" & fnAspas(p_MaterialLote.Hora) & "',"
  Comando &= "'" & fnAspas(p_MaterialLote.Status) & "',"

  ' Same trailing-comma removal for the Values list, which closes the statement.
  Comando = Comando.Substring(0, Comando.Length - 1) & ")"

  Try
   objDados.sbExecutaComando(Comando)
   objDados.sbFazCommit()
  Catch ex As BancoDados.ExcecaoBancoDados
   Try
    objDados.sbFazRollback()
   Catch exc As Exception
   End Try
   ' Every database error, not-found included, is rethrown here, with code and message joined by a
   ' slash instead of a dash.
   Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
  Catch ex As Exception
   Throw ex
  End Try

 End Sub

 ''' <summary>
 ''' Deletes every lot of the item under the series, whatever its lot number. Item and series are
 ''' trimmed first, unlike in the queries.
 ''' </summary>
 Public Sub sbDelete(p_intEmpresa As Integer, p_strCoditem As String, p_strSerie As String) Implements IMaterialLote.sbDelete

  Comando = "Delete From SATBGLD_MATLOTE "
  Comando &= " Where"
  Comando &= " EMPRESA = " & p_intEmpresa
  Comando &= " And CODITEM = '" & fnAspas(p_strCoditem.Trim) & "'"
  Comando &= " And SERIE = '" & fnAspas(p_strSerie.Trim) & "'"

  Try
   objDados.sbExecutaComando(Comando)
   objDados.sbFazCommit()
  Catch ex As BancoDados.ExcecaoBancoDados
   Try
    objDados.sbFazRollback()
   Catch exc As Exception
   End Try
   ' A not-found error counts as success, so deleting nothing does not throw.
   If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
    Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
   End If
  Catch ex As Exception
   Throw ex
  End Try

 End Sub

 ''' <summary>
 ''' Deletes the row with this ID in the company. Here any database error, not-found included, is
 ''' rethrown with a slash separator.
 ''' </summary>
 Public Sub sbDelete(p_intEmpresa As Integer, p_intId As Integer) Implements IMaterialLote.sbDelete

  Comando = "Delete From SATBGLD_MATLOTE "
  Comando &= " Where"
  Comando &= " EMPRESA = " & p_intEmpresa
  Comando &= " And Id = " & p_intId

  Try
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

#End Region

#Region "Métodos Privados"

 ' *****************************************************************
 ' * Função converte a saida do banco de dados para a estrutura
 ' * da tabela
 ' *****************************************************************
 Private Function fnMontaRetorno(p_Entrada As DataSet) As List(Of basMaterialLote)

  Dim iCont As Integer

  Try
   fnMontaRetorno = New List(Of basMaterialLote)
   ' Reads only the first table of the DataSet; with zero rows the list comes back empty.
   For iCont = 0 To p_Entrada.Tables(0).Rows.Count - 1
    fnMontaRetorno.Add(New basMaterialLote)
    ' A NULL column gives an empty string from ToString, so numeric fields fall back to 0. For
    ' example, a NULL IDENDERECO becomes 0.
    fnMontaRetorno.Item(iCont).Id = CInt(IIf(p_Entrada.Tables(0).Rows(iCont)("ID").ToString <> "", p_Entrada.Tables(0).Rows(iCont)("ID").ToString, 0))
    fnMontaRetorno.Item(iCont).Empresa = CInt(IIf(p_Entrada.Tables(0).Rows(iCont)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(iCont)("EMPRESA").ToString, 0))
    ' Text columns keep the stored text, with NULL becoming an empty string.
    fnMontaRetorno.Item(iCont).Coditem = p_Entrada.Tables(0).Rows(iCont)("CODITEM").ToString
    fnMontaRetorno.Item(iCont).Numlote = p_Entrada.Tables(0).Rows(iCont)("NUMLOTE").ToString
    fnMontaRetorno.Item(iCont).Serie = p_Entrada.Tables(0).Rows(iCont)("SERIE").ToString
    fnMontaRetorno.Item(iCont).Datafab = p_Entrada.Tables(0).Rows(iCont)("DATAFAB").ToString
    fnMontaRetorno.Item(iCont).Dataval = p_Entrada.Tables(0).Rows(iCont)("DATAVAL").ToString
    ' Quantities are parsed back as Double from the column text, and an empty value gives 0.
    fnMontaRetorno.Item(iCont).Qtditatu = CDbl(IIf(p_Entrada.Tables(0).Rows(iCont)("QTDITATU").ToString <> "", p_Entrada.Tables(0).Rows(iCont)("QTDITATU").ToString, 0))
    fnMontaRetorno.Item(iCont).Qtditbloq = CDbl(IIf(p_Entrada.Tables(0).Rows(iCont)("QTDITBLOQ").ToString <> "", p_Entrada.Tables(0).Rows(iCont)("QTDITBLOQ").ToString, 0))
    fnMontaRetorno.Item(iCont).Idendereco = CInt(IIf(p_Entrada.Tables(0).Rows(iCont)("IDENDERECO").ToString <> "", p_Entrada.Tables(0).Rows(iCont)("IDENDERECO").ToString, 0))
    fnMontaRetorno.Item(iCont).Usuario = p_Entrada.Tables(0).Rows(iCont)("USUARIO").ToString
    fnMontaRetorno.Item(iCont).Data = p_Entrada.Tables(0).Rows(iCont)("DATA").ToString
    fnMontaRetorno.Item(iCont).Hora = p_Entrada.Tables(0).Rows(iCont)("HORA").ToString
    fnMontaRetorno.Item(iCont).Status = p_Entrada.Tables(0).Rows(iCont)("STATUS").ToString
   Next
  Catch ex As Exception
   Throw ex
  End Try

 End Function

 ' Duplica as aspas simples de um valor texto usado no comando SQL
 Private Function fnAspas(p_strValor As String) As String
  ' Only single quotes are changed; every other character passes unchanged into the SQL text.
  Return Replace(p_strValor, "'", "''")
 End Function

#End Region

End Class
