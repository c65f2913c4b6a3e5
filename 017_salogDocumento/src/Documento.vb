' Reads and writes SQL Server rows of TBDOC and of its lot table TBDOCLT through a BancoDados
' Dados object, and provides MySql and Oracle variants that throw as soon as they are constructed.
' Each public method first builds its statement as text in the shared Comando field and then
' passes it to objDados. Queries map the returned DataSet into a list of objects, while inserts
' and updates are committed right after they run. A not-found database error from a query becomes
' an empty list, and other database errors are rethrown as plain exceptions. A lots repository
' creates its Dados in its constructor, and Dispose closes it.
Imports BancoDados

Partial Class repDocumento_SqlServer
    Implements IDocumento

    ''' <summary>
    ''' Connection object that every statement in this class runs through; Conexao hands out this
    ''' same instance.
    ''' </summary>
    Private objDados As Dados
    ''' <summary>
    ''' Comando and Retorno are instance fields that every call reuses, so after a call they hold
    ''' only the last statement built and the last result returned.
    ''' </summary>
    Private Comando As String
    Private Retorno As List(Of basDocumento)

    ''' <summary>
    ''' Returns TBDOC rows for one company whose SEQRELACIONADO matches. The integers are
    ''' concatenated without quotes, so company 1 and value 250 produce "EMPRESA = 1 And
    ''' SEQRELACIONADO = 250".
    ''' </summary>
    Public Function fnConsultaSeqrelacionado(p_intEmpresa As Integer, p_intSeqrelacionado As Integer) As System.Collections.Generic.List(Of sa_log_Documento.basDocumento) Implements sa_log_Documento.IDocumento.fnConsultaSeqrelacionado

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " SEQ,"
        Comando += " TPMOV,"
        Comando += " SEQMOV,"
        Comando += " NUMNF,"
        Comando += " SERIENF,"
        Comando += " TIPOFC,"
        Comando += " CODFC,"
        Comando += " NUMPED,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " CODTRANSP,"
        Comando += " DEPTO,"
        Comando += " VENDEDOR,"
        Comando += " NATOPER,"
        Comando += " RESFRETE,"
        Comando += " VALFRETE,"
        Comando += " VALSEGURO,"
        Comando += " VALACRES,"
        Comando += " VALDESC,"
        Comando += " IR,"
        Comando += " BASEICMS,"
        Comando += " VALICMS,"
        Comando += " BASEICMSSUB,"
        Comando += " VALICMSSUB,"
        Comando += " VALIPI,"
        Comando += " VALTOTPROD,"
        Comando += " VALTOTNOTA,"
        Comando += " TOTITENS,"
        Comando += " TOTDUP,"
        Comando += " DTATDOC,"
        Comando += " HRATDOC,"
        Comando += " DTEMDOC,"
        Comando += " DTESDOC,"
        Comando += " STATUS,"
        Comando += " NOMEFC,"
        Comando += " NUMPEDFC,"
        Comando += " OBS,"
        Comando += " LOCALICMS,"
        Comando += " CODREP,"
        Comando += " VALISS,"
        Comando += " CODTIPODUP,"
        Comando += " STATUSIMP,"
        Comando += " NOMENOP,"
        Comando += " LANATU,"
        Comando += " TIPOCRE,"
        Comando += " DTCANC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " STATU,"
        Comando += " STIMP,"
        Comando += " STFORMIMP,"
        Comando += " STTR,"
        Comando += " AUTORIZALD,"
        Comando += " MOTCANCELA,"
        Comando += " GERACOMISS,"
        Comando += " NUMEMPENHO,"
        Comando += " VALDESPACESS,"
        Comando += " IMPIMPOSTO,"
        Comando += " IMPPIS,"
        Comando += " IMPCOFINS,"
        Comando += " BASEIPI,"
        Comando += " VALDESCZONA,"
        Comando += " VALSUBSIDIO,"
        Comando += " TIPOCONV,"
        Comando += " VALDESCCONV,"
        Comando += " TIPOSERVICO,"
        Comando += " SEQCONV,"
        Comando += " CODCIDADE,"
        Comando += " SIMPLES,"
        Comando += " SEQRELACIONADO,"
        Comando += " Seqnfereferenciada,"
        Comando += " NUMPDV,"
        Comando += " NUMCUPOM,"
        Comando += " STATUSVERTIS,"
        Comando += " STATUSCALCES,"
        ' The vbCrLf breaks only add whitespace to the statement and leave the column list
        ' unchanged.
        Comando += " MENSAGEMVERTIS," & vbCrLf
        Comando += " CODIGOVERTIS," & vbCrLf
        Comando += " VALORICMSTOTAL" & vbCrLf
        Comando += " From"
        Comando += " TBDOC"
        Comando += " Where"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += " And SEQRELACIONADO = " & p_intSeqrelacionado
        ' Rows whose STATUS is '2' are left out. STATUS is compared against a quoted text literal.
        Comando += " AND STATUS <> '2' "

        Try
            ' The DataSet from fnExecutaComando is mapped into the list, and that list replaces
            ' whatever Retorno held before.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A query with no rows is reported as RegistroNaoEncontrado. Here it becomes an empty
            ' list. Any other database error is rethrown as a plain Exception whose message is
            ' "code - message".
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As System.Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Returns the repository's own Dados instance rather than a new one, so anything a caller does
    ''' through it acts on the same object these queries use.
    ''' </summary>
    Public ReadOnly Property Conexao As Dados Implements IDocumento.Conexao
        Get
            Return objDados
        End Get
    End Property

End Class


''' <summary>
''' Construction always throws a NotImplementedException that names the MySql database type, so
''' choosing this type fails when the object is created and not at the first query.
''' </summary>
Class repDocumento_MySql
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: " & BancoDados.Dados.enmTipoBanco.MySql.ToString)
    End Sub

End Class

''' <summary>
''' Like the MySql variant, construction always throws, here naming the Oracle type.
''' </summary>
Class repDocumento_Oracle
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: " & BancoDados.Dados.enmTipoBanco.Oracle.ToString)
    End Sub

End Class


''' <summary>
''' Repository for TBDOCLT lot rows on SQL Server. Each instance owns the Dados it creates in its
''' constructor and releases it in Dispose.
''' </summary>
Class repDocumentoLotes_SqlServer
    Implements IDocumentoLotes

    Private objDados As Dados
    Private Comando As String
    Private Retorno As List(Of basDocumentoLotes)

    ''' <summary>
    ''' Creates Dados with its parameterless constructor. Any failure propagates, so a caller never
    ''' receives a repository without a Dados.
    ''' </summary>
    Public Sub New()

        Try
            objDados = New Dados
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Passes the server, database, credentials, database type and connection id to Dados
    ''' unchanged.
    ''' </summary>
    Public Sub New(p_strServidor As String,
                   p_strBanco As String,
                   p_strUsuario As String,
                   p_strSenha As String,
                   p_intTipoBanco As BancoDados.Dados.enmTipoBanco,
                   p_intIdConexao As Integer)

        Try
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Closes through sbFechaBanco and discards any exception, so Dispose does not raise an error
    ''' even if the close fails or objDados is Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDocumentoLotes.Dispose

        Try
            objDados.sbFechaBanco()
        Catch ex As System.Exception

        End Try

    End Sub
    ''' <summary>
    ''' This is the most specific lookup, matching the full key of a lot row including lot, series
    ''' and locality. Single quotes in text are doubled, so a lot "LT'01" becomes 'LT''01' inside
    ''' the literal.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer,
                                 p_intTipoped As Integer,
                                 p_intNumped As Integer,
                                 p_intItem As Integer,
                                 p_strLote As String,
                                 p_strSerie As String,
                                 p_intIdlocalidade As Integer) As List(Of basDocumentoLotes) Implements IDocumentoLotes.fnConsulta01

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TIPOPED,"
        Comando += " NUMPED,"
        Comando += " ITEM,"
        Comando += " LOTE,"
        Comando += " SERIE,"
        Comando += " DTFAB,"
        Comando += " DTVAL,"
        Comando += " QTDITEM,"
        Comando += " PRECOMAX,"
        Comando += " TIPOPROD,"
        Comando += " INDSUB,"
        Comando += " STATUS,"
        Comando += " CODEQUIV,"
        Comando += " CODITEM,"
        Comando += " DSCMAT,"
        Comando += " IDLOCALIDADE"
        Comando += " From"
        Comando += " TBDOCLT"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And TipoPed = " & p_intTipoped
        Comando += " And NumPed = " & p_intNumped
        Comando += " And Item = " & p_intItem
        Comando += " And Lote = '" & Replace(p_strLote, "'", "''") & "'"
        Comando += " And Serie = '" & Replace(p_strSerie, "'", "''") & "'"
        Comando += " And IDLOCALIDADE = " & p_intIdlocalidade

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumentoLotes)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As System.Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Drops the lot, series and locality filters, so it returns every lot row of one item of the
    ''' order.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTipoped As Integer, p_intNumped As Integer, p_intItem As Integer) As System.Collections.Generic.List(Of sa_log_Documento.basDocumentoLotes) Implements sa_log_Documento.IDocumentoLotes.fnConsulta01

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TIPOPED,"
        Comando += " NUMPED,"
        Comando += " ITEM,"
        Comando += " LOTE,"
        Comando += " SERIE,"
        Comando += " DTFAB,"
        Comando += " DTVAL,"
        Comando += " QTDITEM,"
        Comando += " PRECOMAX,"
        Comando += " TIPOPROD,"
        Comando += " INDSUB,"
        Comando += " STATUS,"
        Comando += " CODEQUIV,"
        Comando += " CODITEM,"
        Comando += " DSCMAT,"
        Comando += " IDLOCALIDADE"
        Comando += " From"
        Comando += " TBDOCLT"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And TipoPed = " & p_intTipoped
        Comando += " And NumPed = " & p_intNumped
        Comando += " And Item = " & p_intItem

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumentoLotes)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As System.Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Filters only by company, order type and order number, returning the lot rows of every item
    ''' of that order.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_intTipoped As Integer, p_intNumped As Integer) As System.Collections.Generic.List(Of sa_log_Documento.basDocumentoLotes) Implements sa_log_Documento.IDocumentoLotes.fnConsulta01

        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " TIPOPED,"
        Comando += " NUMPED,"
        Comando += " ITEM,"
        Comando += " LOTE,"
        Comando += " SERIE,"
        Comando += " DTFAB,"
        Comando += " DTVAL,"
        Comando += " QTDITEM,"
        Comando += " PRECOMAX,"
        Comando += " TIPOPROD,"
        Comando += " INDSUB,"
        Comando += " STATUS,"
        Comando += " CODEQUIV,"
        Comando += " CODITEM,"
        Comando += " DSCMAT,"
        Comando += " IDLOCALIDADE"
        Comando += " From"
        Comando += " TBDOCLT"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And TipoPed = " & p_intTipoped
        Comando += " And NumPed = " & p_intNumped

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumentoLotes)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As System.Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Updates the single row identified by the full key. The key columns in SET receive the same
    ''' values used in WHERE, so they stay unchanged. IDLOCALIDADE appears only in WHERE, so this
    ''' method never changes it. Dates are written as the quoted text held in Dtfab and Dtval.
    ''' </summary>
    Public Sub sbAlterar(p_DocumentoLotes As basDocumentoLotes) Implements IDocumentoLotes.sbAlterar

        Comando = "Update TBDOCLT SET"
        Comando += " EMPRESA = " & p_DocumentoLotes.Empresa & ","
        Comando += " TIPOPED = " & p_DocumentoLotes.Tipoped & ","
        Comando += " NUMPED = " & p_DocumentoLotes.Numped & ","
        Comando += " ITEM = " & p_DocumentoLotes.Item & ","
        Comando += " LOTE = '" & Replace(p_DocumentoLotes.Lote, "'", "''") & "',"
        Comando += " SERIE = '" & Replace(p_DocumentoLotes.Serie, "'", "''") & "',"
        Comando += " DTFAB = '" & Replace(p_DocumentoLotes.Dtfab, "'", "''") & "',"
        Comando += " DTVAL = '" & Replace(p_DocumentoLotes.Dtval, "'", "''") & "',"
        ' InvariantCulture always writes a period as the decimal separator, so 2.5 becomes "2.5".
        ' A culture that wrote "2,5" would split one value into two SQL items.
        Comando += " QTDITEM = " & Convert.ToString(p_DocumentoLotes.Qtditem, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando += " PRECOMAX = " & Convert.ToString(p_DocumentoLotes.Precomax, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando += " TIPOPROD = " & p_DocumentoLotes.Tipoprod & ","
        Comando += " INDSUB = " & p_DocumentoLotes.Indsub & ","
        Comando += " STATUS = " & p_DocumentoLotes.Status & ","
        Comando += " CODEQUIV = '" & Replace(p_DocumentoLotes.Codequiv, "'", "''") & "',"
        Comando += " CODITEM = '" & Replace(p_DocumentoLotes.Coditem, "'", "''") & "',"
        Comando += " DSCMAT = '" & Replace(p_DocumentoLotes.Dscmat, "'", "''") & "',"
        ' Removes the comma left after the DSCMAT assignment so that the SET list ends cleanly
        ' before WHERE.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando += " Where"
        Comando += " Empresa = " & p_DocumentoLotes.Empresa
        Comando += " And TipoPed = " & p_DocumentoLotes.Tipoped
        Comando += " And NumPed = " & p_DocumentoLotes.Numped
        Comando += " And Item = " & p_DocumentoLotes.Item
        Comando += " And Lote = '" & Replace(p_DocumentoLotes.Lote, "'", "''") & "'"
        Comando += " And Serie = '" & Replace(p_DocumentoLotes.Serie, "'", "''") & "'"
        Comando += " And IDLOCALIDADE = " & p_DocumentoLotes.Idlocalidade

        Try
            ' Runs the statement and then commits it. A database error from either call is
            ' rethrown as "code/message", which uses a different separator from the " - " the
            ' queries use.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New System.Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Inserts one lot row with all 17 columns. The values appended below must follow exactly the
    ''' same order as the column list.
    ''' </summary>
    Public Sub sbInserir(p_DocumentoLotes As basDocumentoLotes) Implements IDocumentoLotes.sbInserir

        Comando = "Insert Into TBDOCLT ("
        Comando += " EMPRESA,"
        Comando += " TIPOPED,"
        Comando += " NUMPED,"
        Comando += " ITEM,"
        Comando += " LOTE,"
        Comando += " SERIE,"
        Comando += " DTFAB,"
        Comando += " DTVAL,"
        Comando += " QTDITEM,"
        Comando += " PRECOMAX,"
        Comando += " TIPOPROD,"
        Comando += " INDSUB,"
        Comando += " STATUS,"
        Comando += " CODEQUIV,"
        Comando += " CODITEM,"
        Comando += " DSCMAT,"
        Comando += " IDLOCALIDADE,"
        ' Strips the comma after IDLOCALIDADE and closes the column list. The same trick closes
        ' the value list at the end.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando += " Values ("
        ' Numeric fields are appended without quotes, while text and date fields are quoted with
        ' any single quotes doubled.
        Comando += p_DocumentoLotes.Empresa & ","
        Comando += p_DocumentoLotes.Tipoped & ","
        Comando += p_DocumentoLotes.Numped & ","
        Comando += p_DocumentoLotes.Item & ","
        Comando += "'" & Replace(p_DocumentoLotes.Lote, "'", "''") & "',"
        Comando += "'" & Replace(p_DocumentoLotes.Serie, "'", "''") & "',"
        Comando += "'" & Replace(p_DocumentoLotes.Dtfab, "'", "''") & "',"
        Comando += "'" & Replace(p_DocumentoLotes.Dtval, "'", "''") & "',"
        Comando += Convert.ToString(p_DocumentoLotes.Qtditem, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando += Convert.ToString(p_DocumentoLotes.Precomax, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando += p_DocumentoLotes.Tipoprod & ","
        Comando += p_DocumentoLotes.Indsub & ","
        Comando += p_DocumentoLotes.Status & ","
        Comando += "'" & Replace(p_DocumentoLotes.Codequiv, "'", "''") & "',"
        Comando += "'" & Replace(p_DocumentoLotes.Coditem, "'", "''") & "',"
        Comando += "'" & Replace(p_DocumentoLotes.Dscmat, "'", "''") & "',"
        Comando += p_DocumentoLotes.Idlocalidade & ","
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New System.Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Converts the rows of the DataSet's first table into lot objects, one for each row, in row
    ''' order. An empty table yields an empty list.
    ''' </summary>
    Private Function fnMontaRetorno(p_Entrada As DataSet) As List(Of basDocumentoLotes)

        Dim intIndex As Integer
        Dim objSaida As List(Of basDocumentoLotes)

        Try
            objSaida = New List(Of basDocumentoLotes)
            For intIndex = 0 To p_Entrada.Tables(0).Rows.Count - 1
                objSaida.Add(New basDocumentoLotes)
                ' For numeric columns, a NULL value turns into "" through ToString, and that case
                ' assigns 0. Otherwise the column's text is assigned and converted to the
                ' property's type. IIf evaluates both branches before choosing one, so a NULL
                ' QTDITEM gives 0.
                objSaida(intIndex).Empresa = IIf(p_Entrada.Tables(0).Rows(intIndex)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("EMPRESA").ToString, 0)
                objSaida(intIndex).Tipoped = IIf(p_Entrada.Tables(0).Rows(intIndex)("TIPOPED").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("TIPOPED").ToString, 0)
                objSaida(intIndex).Numped = IIf(p_Entrada.Tables(0).Rows(intIndex)("NUMPED").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("NUMPED").ToString, 0)
                objSaida(intIndex).Item = IIf(p_Entrada.Tables(0).Rows(intIndex)("ITEM").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("ITEM").ToString, 0)
                ' Text and date columns take ToString directly, so a NULL value arrives as an
                ' empty string.
                objSaida(intIndex).Lote = p_Entrada.Tables(0).Rows(intIndex)("LOTE").ToString
                objSaida(intIndex).Serie = p_Entrada.Tables(0).Rows(intIndex)("SERIE").ToString
                objSaida(intIndex).Dtfab = p_Entrada.Tables(0).Rows(intIndex)("DTFAB").ToString
                objSaida(intIndex).Dtval = p_Entrada.Tables(0).Rows(intIndex)("DTVAL").ToString
                objSaida(intIndex).Qtditem = IIf(p_Entrada.Tables(0).Rows(intIndex)("QTDITEM").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("QTDITEM").ToString, 0)
                objSaida(intIndex).Precomax = IIf(p_Entrada.Tables(0).Rows(intIndex)("PRECOMAX").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("PRECOMAX").ToString, 0)
                objSaida(intIndex).Tipoprod = IIf(p_Entrada.Tables(0).Rows(intIndex)("TIPOPROD").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("TIPOPROD").ToString, 0)
                objSaida(intIndex).Indsub = IIf(p_Entrada.Tables(0).Rows(intIndex)("INDSUB").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("INDSUB").ToString, 0)
                objSaida(intIndex).Status = IIf(p_Entrada.Tables(0).Rows(intIndex)("STATUS").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("STATUS").ToString, 0)
                objSaida(intIndex).Codequiv = p_Entrada.Tables(0).Rows(intIndex)("CODEQUIV").ToString
                objSaida(intIndex).Coditem = p_Entrada.Tables(0).Rows(intIndex)("CODITEM").ToString
                objSaida(intIndex).Dscmat = p_Entrada.Tables(0).Rows(intIndex)("DSCMAT").ToString
                objSaida(intIndex).Idlocalidade = IIf(p_Entrada.Tables(0).Rows(intIndex)("IDLOCALIDADE").ToString <> "", p_Entrada.Tables(0).Rows(intIndex)("IDLOCALIDADE").ToString, 0)
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return objSaida

    End Function

End Class

Class repDocumentoLotes_MySql
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: " & BancoDados.Dados.enmTipoBanco.MySql.ToString)
    End Sub

End Class

Class repDocumentoLotes_Oracle
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: " & BancoDados.Dados.enmTipoBanco.Oracle.ToString)
    End Sub

End Class
