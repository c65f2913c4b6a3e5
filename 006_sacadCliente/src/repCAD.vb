' Reads, updates and inserts TBCAD rows on SQL Server through a Dados object, keyed by EMPRESA,
' TIPO and CODIGO. Each public method builds SQL text in the shared Comando field, hands it to
' Dados, and turns an ExcecaoBancoDados into a plain Exception carrying its code and message.
' Queries pass the returned DataSet to fnMontaRetorno, which maps each row of its first table to a
' basCAD. Writes execute the command and then call sbFazCommit. The MySql and Oracle variants
' throw NotImplementedException from their constructors.
Imports System.Collections.Generic
Imports System.Globalization
Imports BancoDados
Friend Class repCAD_SqlServer
    Implements ICAD
    ''' <summary>
    ''' Created once in the constructor and reused by every call, so all queries, updates and
    ''' commits of one instance go through the same Dados.
    ''' </summary>
    Dim objDados As Dados
    ''' <summary>
    ''' SQL text under construction; each public method reassigns it from scratch before appending,
    ''' so text from an earlier call never carries into the next.
    ''' </summary>
    Dim Comando As String
    ''' <summary>
    ''' Holds the result of the last fnConsulta01; fnMontaRetorno works on its own local of the same
    ''' name.
    ''' </summary>
    Dim Retorno As List(Of basCAD)

    Public Sub New()
        ' A failure while creating Dados is rethrown to the caller, so no instance is left without
        ' a Dados.
        Try
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The three integers are concatenated straight into the Where clause, e.g. 1, 2, 35 gives
    ''' Where Empresa = 1 And Tipo = 2 And Codigo = 35.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTipo As Integer, ByVal p_intCodigo As Integer) As List(Of basCAD) Implements ICAD.fnConsulta01
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " TIPO,"
        Comando &= " CODIGO,"
        Comando &= " EMAIL1,"
        Comando &= " EMAIL2,"
        Comando &= " EMAIL3,"
        Comando &= " URL,"
        Comando &= " MALADIRETA,"
        Comando &= " DTULTMOV,"
        Comando &= " STATUS,"
        Comando &= " STTR,"
        Comando &= " CAMPOLIVRE1,"
        Comando &= " CAMPOLIVRE2,"
        Comando &= " CAMPOLIVRE3,"
        Comando &= " CAMPOLIVRE4,"
        Comando &= " CAMPOLIVRE5,"
        Comando &= " CAMPOLIVRE6"
        Comando &= " From"
        Comando &= " TBCAD"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        Comando &= " And Tipo = " & p_intTipo
        Comando &= " And Codigo = " & p_intCodigo
        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As ExcecaoBancoDados
            ' Not-found becomes an empty list, so callers test Count = 0 instead of catching; any
            ' other database code becomes an Exception with text shaped like code - message.
            If exBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                'É necessário retornar uma lista vazia. Isso indica que não existe o registro pesquisado. Não é um erro.
                Retorno = New List(Of basCAD)
            Else
                'Monta a mensagem de erro e gera uma exceção
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Rewrites every column of the row whose EMPRESA, TIPO and CODIGO match p_CAD; the key columns
    ''' are set to the same values they are matched on, so the statement never moves a row to
    ''' another key.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_CAD As basCAD) Implements ICAD.sbAlterar
        Comando = "Update TBCAD SET"
        Comando &= " EMPRESA = " & p_CAD.Empresa & ","
        Comando &= " TIPO = " & p_CAD.Tipo & ","
        Comando &= " CODIGO = " & p_CAD.Codigo & ","
        ' Text values are wrapped in single quotes with each embedded quote doubled, e.g. O'Neil
        ' becomes 'O''Neil', so the SQL literal stays whole.
        Comando &= " EMAIL1 = '" & p_CAD.Email1.Replace("'", "''") & "',"
        Comando &= " EMAIL2 = '" & p_CAD.Email2.Replace("'", "''") & "',"
        Comando &= " EMAIL3 = '" & p_CAD.Email3.Replace("'", "''") & "',"
        Comando &= " URL = '" & p_CAD.Url.Replace("'", "''") & "',"
        Comando &= " MALADIRETA = " & p_CAD.Maladireta & ","
        Comando &= " DTULTMOV = '" & Replace(p_CAD.Dtultmov, "'", "''") & "',"
        Comando &= " STATUS = " & p_CAD.Status & ","
        Comando &= " STTR = " & p_CAD.Sttr & ","
        Comando &= " CAMPOLIVRE1 = '" & Replace(p_CAD.Campolivre1, "'", "''") & "',"
        Comando &= " CAMPOLIVRE2 = '" & Replace(p_CAD.Campolivre2, "'", "''") & "',"
        Comando &= " CAMPOLIVRE3 = " & p_CAD.Campolivre3 & ","
        Comando &= " CAMPOLIVRE4 = " & p_CAD.Campolivre4 & ","
        ' InvariantCulture keeps a period as decimal separator, e.g. 1.5 and not 1,5 under a
        ' comma-decimal culture, where the comma would split the value inside the SQL list.
        Comando &= " CAMPOLIVRE5 = " & p_CAD.Campolivre5.ToString(CultureInfo.InvariantCulture) & ","
        Comando &= " CAMPOLIVRE6 = " & p_CAD.Campolivre6.ToString(CultureInfo.InvariantCulture) & ","
        ' Drops the comma left after the last SET item, so the text ends with CAMPOLIVRE6 = 2.25
        ' before Where is appended.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        Comando &= " Empresa = " & p_CAD.Empresa
        Comando &= " And Tipo = " & p_CAD.Tipo
        Comando &= " And Codigo = " & p_CAD.Codigo
        ' The commit runs only when the execute succeeds; errors surface as code/message with a
        ' slash, unlike the dash used by fnConsulta01.
        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch exBanco As ExcecaoBancoDados
            'Monta a mensagem de erro e gera uma exceção
            Throw New Exception(exBanco.Codigo & "/" & exBanco.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The column list and the value list follow the same seventeen-column order, so a column added
    ''' to one must be added to the other at the same position.
    ''' </summary>
    Public Sub sbInserir(ByVal p_CAD As basCAD) Implements ICAD.sbInserir
        Comando = "Insert Into TBCAD ("
        Comando &= " EMPRESA,"
        Comando &= " TIPO,"
        Comando &= " CODIGO,"
        Comando &= " EMAIL1,"
        Comando &= " EMAIL2,"
        Comando &= " EMAIL3,"
        Comando &= " URL,"
        Comando &= " MALADIRETA,"
        Comando &= " DTULTMOV,"
        Comando &= " STATUS,"
        Comando &= " STTR,"
        Comando &= " CAMPOLIVRE1,"
        Comando &= " CAMPOLIVRE2,"
        Comando &= " CAMPOLIVRE3,"
        Comando &= " CAMPOLIVRE4,"
        Comando &= " CAMPOLIVRE5,"
        Comando &= " CAMPOLIVRE6,"
        ' Replaces the comma after CAMPOLIVRE6 with the parenthesis that closes the column list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando &= " Values ("
        Comando &= p_CAD.Empresa & ","
        Comando &= p_CAD.Tipo & ","
        Comando &= p_CAD.Codigo & ","
        Comando &= "'" & p_CAD.Email1.Replace("'", "''") & "',"
        Comando &= "'" & p_CAD.Email2.Replace("'", "''") & "',"
        Comando &= "'" & p_CAD.Email3.Replace("'", "''") & "',"
        Comando &= "'" & p_CAD.Url.Replace("'", "''") & "',"
        Comando &= p_CAD.Maladireta & ","
        Comando &= "'" & Replace(p_CAD.Dtultmov, "'", "''") & "',"
        Comando &= p_CAD.Status & ","
        Comando &= p_CAD.Sttr & ","
        Comando &= "'" & Replace(p_CAD.Campolivre1, "'", "''") & "',"
        Comando &= "'" & Replace(p_CAD.Campolivre2, "'", "''") & "',"
        Comando &= p_CAD.Campolivre3 & ","
        Comando &= p_CAD.Campolivre4 & ","
        Comando &= p_CAD.Campolivre5.ToString(CultureInfo.InvariantCulture) & ","
        Comando &= p_CAD.Campolivre6.ToString(CultureInfo.InvariantCulture) & ","
        ' Same trim for the values, e.g. ,2.25, at the end becomes ,2.25).
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        ' As in sbAlterar, sbFazCommit is skipped when the insert throws.
        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch exBanco As ExcecaoBancoDados
            'Monta a mensagem de erro e gera uma exceção
            Throw New Exception(exBanco.Codigo & "/" & exBanco.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Converts the first table of the DataSet into basCAD objects in row order; an empty table
    ''' gives an empty list.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basCAD)
        Dim lngCont As Integer
        Dim Retorno As List(Of basCAD)
        Try
            Retorno = New List(Of basCAD)
            ' Each basCAD is added before its fields are set, so Retorno(lngCont) always addresses
            ' the object just added for row lngCont.
            For lngCont = 0 To p_Entrada.Tables(0).Rows.Count - 1
                Retorno.Add(New basCAD())
                ' Numeric columns whose text is empty, as a database NULL gives, fall back to 0;
                ' otherwise the text is converted to the property type, e.g. a NULL STATUS yields
                ' Status = 0.
                Retorno(lngCont).Empresa = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("EMPRESA").ToString, 0)
                Retorno(lngCont).Tipo = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("TIPO").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("TIPO").ToString, 0)
                Retorno(lngCont).Codigo = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("CODIGO").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("CODIGO").ToString, 0)
                ' Text columns are copied as text, so a NULL arrives as an empty string rather
                ' than Nothing.
                Retorno(lngCont).Email1 = p_Entrada.Tables(0).Rows(lngCont).Item("EMAIL1").ToString
                Retorno(lngCont).Email2 = p_Entrada.Tables(0).Rows(lngCont).Item("EMAIL2").ToString
                Retorno(lngCont).Email3 = p_Entrada.Tables(0).Rows(lngCont).Item("EMAIL3").ToString
                Retorno(lngCont).Url = p_Entrada.Tables(0).Rows(lngCont).Item("URL").ToString
                Retorno(lngCont).Maladireta = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("MALADIRETA").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("MALADIRETA").ToString, 0)
                ' DTULTMOV is read back as text, matching how sbAlterar and sbInserir write it
                ' inside quotes.
                Retorno(lngCont).Dtultmov = p_Entrada.Tables(0).Rows(lngCont).Item("DTULTMOV").ToString
                Retorno(lngCont).Status = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("STATUS").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("STATUS").ToString, 0)
                Retorno(lngCont).Sttr = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("STTR").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("STTR").ToString, 0)
                Retorno(lngCont).Campolivre1 = p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE1").ToString
                Retorno(lngCont).Campolivre2 = p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE2").ToString
                Retorno(lngCont).Campolivre3 = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE3").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE3").ToString, 0)
                Retorno(lngCont).Campolivre4 = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE4").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE4").ToString, 0)
                Retorno(lngCont).Campolivre5 = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE5").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE5").ToString, 0)
                Retorno(lngCont).Campolivre6 = IIf(p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE6").ToString <> "", p_Entrada.Tables(0).Rows(lngCont).Item("CAMPOLIVRE6").ToString, 0)
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

End Class

''' <summary>
''' Creating this class always throws, so the MySql type can't serve TBCAD.
''' </summary>
Friend Class repCAD_MySql
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class

''' <summary>
''' Creating this class always throws, so the Oracle type can't serve TBCAD.
''' </summary>
Friend Class repCAD_Oracle
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
