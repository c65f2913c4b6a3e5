' Reads and writes rows of the SATBFIN_REMESSA table on SQL Server through a Dados object from
' BancoDados, behind the IRemessa interface. Each query method builds its SQL text in the shared
' Comando field and runs it with objDados.fnExecutaComando. It then passes the resulting DataSet
' to fnMontaRetorno, which turns the rows of the first table into basRemessa objects. Text values
' go through fnAspas before they are wrapped in quotes, while numbers are concatenated directly. A
' constructor has to create objDados before any query or write runs, and Dispose closes it.
Imports BancoDados

''' <summary>
''' Keeps one Dados object per instance. Every data method overwrites Comando, and every query
''' overwrites Retorno, so after a call these fields hold only values from the most recent call.
''' </summary>
Friend Class repRemessa_SqlServer
    Implements IRemessa
#Region " Atributos "
    ''' <summary>
    ''' Only the public constructors create this object. The parameterless constructor leaves it
    ''' Nothing, so a derived class that uses that constructor must assign objDados before it calls
    ''' any data method.
    ''' </summary>
    Protected objDados As Dados
    ''' <summary>
    ''' Holds the SQL text of the latest command. Each method rebuilds it from scratch at its start,
    ''' so no text carries over between calls.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' Holds the list built by the latest query. The query methods return the value of this field.
    ''' </summary>
    Protected Retorno As List(Of basRemessa)
#End Region

#Region " Construtores "
    ''' <summary>
    ''' Protected and empty, so a derived class can be built without opening a connection. objDados
    ''' stays Nothing until that class sets it.
    ''' </summary>
    Protected Sub New()
    End Sub
    ''' <summary>
    ''' Does the same as the four-argument overload, but also passes p_intIdConexao on to Dados.
    ''' What that value means is decided inside Dados.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            ' Dados.enmTipoBanco.SqlServer selects SQL Server. The limited queries below use Top,
            ' which this class relies on.
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            ' Rethrows any failure from the Dados constructor, so a failed setup reaches the
            ' caller at construction time.
            Throw ex
        End Try
    End Sub
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String)
        Try
            ' Builds the Dados object for SQL Server without a connection id.
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.SqlServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " Destrutores "
    Public Sub Dispose() Implements IRemessa.Dispose
        Try
            ' Closes the connection through sbFechaBanco. The empty Catch swallows every exception
            ' here, including the NullReferenceException raised when objDados was never created,
            ' so Dispose never throws.
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region " Metodos de Acesso a Dados "
    ''' <summary>
    ''' ConsultaTodos
    ''' </summary>
    ''' <returns>List(Of basRemessa)</returns>  
    Public Overridable Function fnConsultaTodos() As List(Of basRemessa) Implements IRemessa.fnConsultaTodos
        Try
            ' Builds the statement line by line with vbCrLf separators. fnMontaRetorno reads these
            ' columns by name, so adding or renaming a column means changing both places.
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " TpCodigo," & vbCrLf
            Comando += " NumDup," & vbCrLf
            Comando += " SeqRegDupEx," & vbCrLf
            Comando += " CodBco," & vbCrLf
            Comando += " CodAge," & vbCrLf
            Comando += " CodCta," & vbCrLf
            Comando += " Lote," & vbCrLf
            Comando += " DtGeracao," & vbCrLf
            Comando += " HrGeracao," & vbCrLf
            Comando += " ValorPagar," & vbCrLf
            Comando += " ValorLiquido," & vbCrLf
            Comando += " NossoNum," & vbCrLf
            Comando += " TipoRemessa," & vbCrLf
            Comando += " SituacaoRecebimento," & vbCrLf
            Comando += " OcorrenciaRetorno," & vbCrLf
            Comando += " Situacao," & vbCrLf
            Comando += " Usuario" & vbCrLf
            Comando += " From" & vbCrLf
            ' There is no Where clause, so every row of the table is read.
            Comando += " SATBFIN_REMESSA"
            ' Retorno is assigned here only when both the query and the mapping succeed. Otherwise
            ' one of the Catch blocks either sets it or throws.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch e As ExcecaoBancoDados
            ' Dados reports an empty result as RegistroNaoEncontrado. Mapping it to an empty list lets
            ' callers loop over the result without a special case.
            If e.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
            Else
                ' Every other database error is rewrapped as a plain Exception whose text is the
                ' code, a dash, then the message. Callers therefore lose the ExcecaoBancoDados
                ' type and its Codigo field.
                Throw New Exception(e.Codigo & " - " & e.Mensagem)
            End If
        Catch ex As Exception
            ' Failures outside the database layer, such as a mapping error in fnMontaRetorno, are
            ' rethrown with their type unchanged.
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' ConsultaTodos
    ''' </summary>
    ''' <param name="p_intLimite">Integer</param>
    ''' <returns>List(Of basRemessa)</returns>  
    Public Overridable Function fnConsultaTodos(p_intLimite As Integer) As List(Of basRemessa) Implements IRemessa.fnConsultaTodos
        Try
            ' The limit is concatenated as text: p_intLimite = 50 gives Select Top 50 followed by
            ' the column list. There is no Order By, so SQL Server decides which rows fill the
            ' limit.
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " TpCodigo," & vbCrLf
            Comando += " NumDup," & vbCrLf
            Comando += " SeqRegDupEx," & vbCrLf
            Comando += " CodBco," & vbCrLf
            Comando += " CodAge," & vbCrLf
            Comando += " CodCta," & vbCrLf
            Comando += " Lote," & vbCrLf
            Comando += " DtGeracao," & vbCrLf
            Comando += " HrGeracao," & vbCrLf
            Comando += " ValorPagar," & vbCrLf
            Comando += " ValorLiquido," & vbCrLf
            Comando += " NossoNum," & vbCrLf
            Comando += " TipoRemessa," & vbCrLf
            Comando += " SituacaoRecebimento," & vbCrLf
            Comando += " OcorrenciaRetorno," & vbCrLf
            Comando += " Situacao," & vbCrLf
            Comando += " Usuario" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBFIN_REMESSA"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch e As ExcecaoBancoDados
            ' Error handling matches the unlimited overload. A query that matches no rows
            ' therefore returns an empty list rather than Nothing.
            If e.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
            Else
                Throw New Exception(e.Codigo & " - " & e.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function


    ''' <summary>
    ''' ConsultaEmpresa
    ''' </summary>
    ''' <param name="p_intEmpresa">Integer</param>
    ''' <returns>List(Of basRemessa)</returns>  
    Public Overridable Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basRemessa) Implements IRemessa.fnConsultaEmpresa
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " TpCodigo," & vbCrLf
            Comando += " NumDup," & vbCrLf
            Comando += " SeqRegDupEx," & vbCrLf
            Comando += " CodBco," & vbCrLf
            Comando += " CodAge," & vbCrLf
            Comando += " CodCta," & vbCrLf
            Comando += " Lote," & vbCrLf
            Comando += " DtGeracao," & vbCrLf
            Comando += " HrGeracao," & vbCrLf
            Comando += " ValorPagar," & vbCrLf
            Comando += " ValorLiquido," & vbCrLf
            Comando += " NossoNum," & vbCrLf
            Comando += " TipoRemessa," & vbCrLf
            Comando += " SituacaoRecebimento," & vbCrLf
            Comando += " OcorrenciaRetorno," & vbCrLf
            Comando += " Situacao," & vbCrLf
            Comando += " Usuario" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBFIN_REMESSA" & vbCrLf
            ' The integer is appended as it is and needs no quotes: p_intEmpresa = 3 gives Where
            ' Empresa = 3.
            Comando += " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch e As ExcecaoBancoDados
            If e.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
            Else
                Throw New Exception(e.Codigo & " - " & e.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' ConsultaEmpresa
    ''' </summary>
    ''' <param name="p_intEmpresa">Integer</param>
    ''' <param name="p_intLimite">Integer</param>
    ''' <returns>List(Of basRemessa)</returns>
    Public Overridable Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basRemessa) Implements IRemessa.fnConsultaEmpresa
        Try
            ' Combines the Top limit with the Empresa filter. For example, (3, 10) gives Select
            ' Top 10 followed by the columns and then Where Empresa = 3.
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " TpCodigo," & vbCrLf
            Comando += " NumDup," & vbCrLf
            Comando += " SeqRegDupEx," & vbCrLf
            Comando += " CodBco," & vbCrLf
            Comando += " CodAge," & vbCrLf
            Comando += " CodCta," & vbCrLf
            Comando += " Lote," & vbCrLf
            Comando += " DtGeracao," & vbCrLf
            Comando += " HrGeracao," & vbCrLf
            Comando += " ValorPagar," & vbCrLf
            Comando += " ValorLiquido," & vbCrLf
            Comando += " NossoNum," & vbCrLf
            Comando += " TipoRemessa," & vbCrLf
            Comando += " SituacaoRecebimento," & vbCrLf
            Comando += " OcorrenciaRetorno," & vbCrLf
            Comando += " Situacao," & vbCrLf
            Comando += " Usuario" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBFIN_REMESSA" & vbCrLf
            Comando += " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch e As ExcecaoBancoDados
            If e.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
            Else
                Throw New Exception(e.Codigo & " - " & e.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Consulta01
    ''' </summary>
    ''' <param name="p_intEmpresa">Integer</param>
    ''' <param name="p_intTpcodigo">Integer</param>
    ''' <returns>List(Of basRemessa)</returns>
    Public Overridable Function fnConsulta01(p_intEmpresa As Integer, p_intTpcodigo As Integer) As List(Of basRemessa) Implements IRemessa.fnConsulta01
        ' This overload is chosen when the second argument is an Integer at compile time. It
        ' filters on Empresa and TpCodigo together.
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " TpCodigo," & vbCrLf
            Comando += " NumDup," & vbCrLf
            Comando += " SeqRegDupEx," & vbCrLf
            Comando += " CodBco," & vbCrLf
            Comando += " CodAge," & vbCrLf
            Comando += " CodCta," & vbCrLf
            Comando += " Lote," & vbCrLf
            Comando += " DtGeracao," & vbCrLf
            Comando += " HrGeracao," & vbCrLf
            Comando += " ValorPagar," & vbCrLf
            Comando += " ValorLiquido," & vbCrLf
            Comando += " NossoNum," & vbCrLf
            Comando += " TipoRemessa," & vbCrLf
            Comando += " SituacaoRecebimento," & vbCrLf
            Comando += " OcorrenciaRetorno," & vbCrLf
            Comando += " Situacao," & vbCrLf
            Comando += " Usuario" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBFIN_REMESSA" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf
            ' The vbCrLf after the last condition only adds trailing whitespace, which SQL Server
            ' ignores.
            Comando += " And TpCodigo = " & p_intTpcodigo & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch e As ExcecaoBancoDados
            If e.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
            Else
                Throw New Exception(e.Codigo & " - " & e.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Consulta01
    ''' </summary>
    ''' <param name="p_intEmpresa">Integer</param>
    ''' <param name="p_strNumdup">String</param>
    ''' <returns>List(Of basRemessa)</returns>
    Public Overridable Function fnConsulta01(p_intEmpresa As Integer, p_strNumdup As String) As List(Of basRemessa) Implements IRemessa.fnConsulta01
        ' This overload is chosen when the second argument is a String. NumDup is compared as
        ' quoted text.
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " TpCodigo," & vbCrLf
            Comando += " NumDup," & vbCrLf
            Comando += " SeqRegDupEx," & vbCrLf
            Comando += " CodBco," & vbCrLf
            Comando += " CodAge," & vbCrLf
            Comando += " CodCta," & vbCrLf
            Comando += " Lote," & vbCrLf
            Comando += " DtGeracao," & vbCrLf
            Comando += " HrGeracao," & vbCrLf
            Comando += " ValorPagar," & vbCrLf
            Comando += " ValorLiquido," & vbCrLf
            Comando += " NossoNum," & vbCrLf
            Comando += " TipoRemessa," & vbCrLf
            Comando += " SituacaoRecebimento," & vbCrLf
            Comando += " OcorrenciaRetorno," & vbCrLf
            Comando += " Situacao," & vbCrLf
            Comando += " Usuario" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBFIN_REMESSA" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf
            ' fnAspas doubles each single quote, so a value like AB'1 is written as 'AB''1' and
            ' stays inside one literal.
            Comando += " And NumDup = '" & fnAspas(p_strNumdup) & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch e As ExcecaoBancoDados
            If e.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
            Else
                Throw New Exception(e.Codigo & " - " & e.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Consulta02
    ''' </summary>
    ''' <param name="p_intEmpresa">Integer</param>
    ''' <param name="p_strDtgeracao">String</param>
    ''' <returns>List(Of basRemessa)</returns>
    Public Overridable Function fnConsulta02(p_intEmpresa As Integer, p_strDtgeracao As String) As List(Of basRemessa) Implements IRemessa.fnConsulta02
        ' Filters one company's rows by generation date, which the caller passes as text.
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " TpCodigo," & vbCrLf
            Comando += " NumDup," & vbCrLf
            Comando += " SeqRegDupEx," & vbCrLf
            Comando += " CodBco," & vbCrLf
            Comando += " CodAge," & vbCrLf
            Comando += " CodCta," & vbCrLf
            Comando += " Lote," & vbCrLf
            Comando += " DtGeracao," & vbCrLf
            Comando += " HrGeracao," & vbCrLf
            Comando += " ValorPagar," & vbCrLf
            Comando += " ValorLiquido," & vbCrLf
            Comando += " NossoNum," & vbCrLf
            Comando += " TipoRemessa," & vbCrLf
            Comando += " SituacaoRecebimento," & vbCrLf
            Comando += " OcorrenciaRetorno," & vbCrLf
            Comando += " Situacao," & vbCrLf
            Comando += " Usuario" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBFIN_REMESSA" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf
            ' The date text goes into the SQL unchanged and is compared as a quoted literal. Its
            ' format must therefore be one that SQL Server can compare with the DtGeracao column.
            Comando += " And DtGeracao = '" & fnAspas(p_strDtgeracao) & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch e As ExcecaoBancoDados
            If e.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
            Else
                Throw New Exception(e.Codigo & " - " & e.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Consulta03
    ''' </summary>
    ''' <param name="p_intEmpresa">Integer</param>
    ''' <param name="p_strNossonum">String</param>
    ''' <returns>List(Of basRemessa)</returns>
    Public Overridable Function fnConsulta03(p_intEmpresa As Integer, p_strNossonum As String) As List(Of basRemessa) Implements IRemessa.fnConsulta03
        ' Looks up rows by NossoNum within one Empresa and returns a list, since nothing here
        ' limits the match to a single row.
        Try
            Comando = "Select" & vbCrLf
            Comando += " Empresa," & vbCrLf
            Comando += " TpCodigo," & vbCrLf
            Comando += " NumDup," & vbCrLf
            Comando += " SeqRegDupEx," & vbCrLf
            Comando += " CodBco," & vbCrLf
            Comando += " CodAge," & vbCrLf
            Comando += " CodCta," & vbCrLf
            Comando += " Lote," & vbCrLf
            Comando += " DtGeracao," & vbCrLf
            Comando += " HrGeracao," & vbCrLf
            Comando += " ValorPagar," & vbCrLf
            Comando += " ValorLiquido," & vbCrLf
            Comando += " NossoNum," & vbCrLf
            Comando += " TipoRemessa," & vbCrLf
            Comando += " SituacaoRecebimento," & vbCrLf
            Comando += " OcorrenciaRetorno," & vbCrLf
            Comando += " Situacao," & vbCrLf
            Comando += " Usuario" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " SATBFIN_REMESSA" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " Empresa = " & p_intEmpresa & vbCrLf
            Comando += " And NossoNum = '" & fnAspas(p_strNossonum) & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch e As ExcecaoBancoDados
            If e.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRemessa)
            Else
                Throw New Exception(e.Codigo & " - " & e.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Altera a classe basRemessa no banco de dados.
    ''' </summary>
    ''' <param name="p_Remessa">basRemessa</param>
    Public Overridable Sub sbAlterar(p_Remessa As basRemessa) Implements IRemessa.sbAlterar
        ' Overwrites the non-key columns of rows matched by Empresa, CodBco, CodAge, CodCta,
        ' NossoNum and Lote. Empresa, CodBco, CodAge, CodCta and Lote cannot be changed through
        ' this method.
        Try
            Comando = "Update SATBFIN_REMESSA SET"
            Comando += " TpCodigo = " & p_Remessa.Tpcodigo & ","
            Comando += " NumDup = '" & fnAspas(p_Remessa.Numdup) & "',"
            Comando += " SeqRegDupEx = " & p_Remessa.Seqregdupex & ","
            Comando += " DtGeracao = '" & fnAspas(p_Remessa.Dtgeracao) & "',"
            Comando += " HrGeracao = '" & fnAspas(p_Remessa.Hrgeracao) & "',"
            ' The number is converted with the current culture, and any comma decimal separator is
            ' swapped for the dot SQL Server expects: 1234,56 becomes 1234.56. Under a dot culture
            ' the text is already 1234.56, so Replace changes nothing.
            Comando += " ValorPagar = " & p_Remessa.Valorpagar.ToString.Replace(",", ".") & ","
            Comando += " ValorLiquido = " & p_Remessa.Valorliquido.ToString.Replace(",", ".") & ","
            ' NossoNum also appears in the Where clause with the same value, so the matched rows
            ' keep the NossoNum they already had.
            Comando += " NossoNum = '" & fnAspas(p_Remessa.Nossonum) & "',"
            Comando += " TipoRemessa = '" & fnAspas(p_Remessa.Tiporemessa) & "',"
            Comando += " SituacaoRecebimento = '" & fnAspas(p_Remessa.Situacaorecebimento) & "',"
            Comando += " OcorrenciaRetorno = '" & fnAspas(p_Remessa.Ocorrenciaretorno) & "',"
            ' Situacao is written as a bare number, unlike the quoted text columns around it.
            Comando += " Situacao = " & p_Remessa.Situacao & ","
            Comando += " Usuario = '" & fnAspas(p_Remessa.Usuario) & "',"
            ' Removes the comma left by the last assignment. Each assignment above can therefore
            ' end with a comma, and lines can be reordered or added without special-casing the
            ' last one.
            Comando = Comando.Substring(0, Comando.Length - 1)
            Comando += " Where"
            Comando += " Empresa = " & p_Remessa.Empresa
            Comando += " And CodBco = '" & fnAspas(p_Remessa.Codbco) & "'"
            Comando += " And CodAge = '" & fnAspas(p_Remessa.Codage) & "'"
            Comando += " And CodCta = '" & fnAspas(p_Remessa.Codcta) & "'"
            Comando += " And NossoNum = '" & fnAspas(p_Remessa.Nossonum) & "'"
            Comando += " And Lote = " & p_Remessa.Lote

            ' sbExecutaComando runs the statement without building a result list. Both write
            ' methods pass False as its second argument.
            objDados.sbExecutaComando(Comando, False)
        Catch e As ExcecaoBancoDados
            ' Database errors become a plain Exception with the code and message joined by a
            ' slash, unlike the dash the queries use.
            Throw New Exception(e.Codigo & "/" & e.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Inclui a classe basRemessa no banco de dados.
    ''' </summary>
    ''' <param name="p_Remessa">basRemessa</param>
    Public Overridable Sub sbInserir(p_Remessa As basRemessa) Implements IRemessa.sbInserir
        ' Writes all eighteen columns, including the key columns that sbAlterar leaves untouched.
        Try
            Comando = "Insert Into SATBFIN_REMESSA ("
            Comando += " Empresa,"
            Comando += " TpCodigo,"
            Comando += " NumDup,"
            Comando += " SeqRegDupEx,"
            Comando += " CodBco,"
            Comando += " CodAge,"
            Comando += " CodCta,"
            Comando += " Lote,"
            Comando += " DtGeracao,"
            Comando += " HrGeracao,"
            Comando += " ValorPagar,"
            Comando += " ValorLiquido,"
            Comando += " NossoNum,"
            Comando += " TipoRemessa,"
            Comando += " SituacaoRecebimento,"
            Comando += " OcorrenciaRetorno,"
            Comando += " Situacao,"
            Comando += " Usuario,"
            ' Replaces the comma after Usuario with the closing parenthesis. The Values list below
            ' must keep the same order as these columns.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            Comando += " Values ("
            ' Numeric fields are concatenated without quotes, and text fields are quoted after
            ' fnAspas, the same way sbAlterar formats them.
            Comando += p_Remessa.Empresa & ","
            Comando += p_Remessa.Tpcodigo & ","
            Comando += "'" & fnAspas(p_Remessa.Numdup) & "',"
            Comando += p_Remessa.Seqregdupex & ","
            Comando += "'" & fnAspas(p_Remessa.Codbco) & "',"
            Comando += "'" & fnAspas(p_Remessa.Codage) & "',"
            Comando += "'" & fnAspas(p_Remessa.Codcta) & "',"
            Comando += p_Remessa.Lote & ","
            Comando += "'" & fnAspas(p_Remessa.Dtgeracao) & "',"
            Comando += "'" & fnAspas(p_Remessa.Hrgeracao) & "',"
            ' Uses the same comma-to-dot swap as sbAlterar, so 10,5 is written as 10.5.
            Comando += p_Remessa.Valorpagar.ToString.Replace(",", ".") & ","
            Comando += p_Remessa.Valorliquido.ToString.Replace(",", ".") & ","
            Comando += "'" & fnAspas(p_Remessa.Nossonum) & "',"
            Comando += "'" & fnAspas(p_Remessa.Tiporemessa) & "',"
            Comando += "'" & fnAspas(p_Remessa.Situacaorecebimento) & "',"
            Comando += "'" & fnAspas(p_Remessa.Ocorrenciaretorno) & "',"
            Comando += p_Remessa.Situacao & ","
            Comando += "'" & fnAspas(p_Remessa.Usuario) & "',"
            ' Trims the list the same way as the column list, so the last comma after Usuario
            ' becomes the closing parenthesis.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            objDados.sbExecutaComando(Comando, False)
        Catch e As ExcecaoBancoDados
            Throw New Exception(e.Codigo & "/" & e.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' MontaRetorno
    ''' </summary>
    ''' <param name="p_dtsEntrada">DataSet</param>
    ''' <returns>List(Of basRemessa)</returns>
    Protected Overridable Function fnMontaRetorno(p_dtsEntrada As System.Data.DataSet) As List(Of basRemessa)
        ' Builds one basRemessa per row of the first table only. Any other table in the DataSet is
        ' ignored.
        Try
            ' A null column gives an empty string through ToString, so each IIf field falls back
            ' to 0 and each plain text field becomes an empty string. IIf evaluates both branches
            ' and returns Object, which Visual Basic converts when it assigns the property. For
            ' example, a Lote of 7 arrives as the text 7 and is converted, while a null Lote gives
            ' 0.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                    Select New basRemessa With {.Empresa = IIf(Registro("Empresa").ToString <> "", Registro("Empresa").ToString, 0),
                                   .Tpcodigo = IIf(Registro("TpCodigo").ToString <> "", Registro("TpCodigo").ToString, 0),
                                   .Numdup = Registro("NumDup").ToString,
                                   .Seqregdupex = IIf(Registro("SeqRegDupEx").ToString <> "", Registro("SeqRegDupEx").ToString, 0),
                                   .Codbco = Registro("CodBco").ToString,
                                   .Codage = Registro("CodAge").ToString,
                                   .Codcta = Registro("CodCta").ToString,
                                   .Lote = IIf(Registro("Lote").ToString <> "", Registro("Lote").ToString, 0),
                                   .Dtgeracao = Registro("DtGeracao").ToString,
                                   .Hrgeracao = Registro("HrGeracao").ToString,
                                   .Valorpagar = IIf(Registro("ValorPagar").ToString <> "", Registro("ValorPagar").ToString, 0),
                                   .Valorliquido = IIf(Registro("ValorLiquido").ToString <> "", Registro("ValorLiquido").ToString, 0),
                                   .Nossonum = Registro("NossoNum").ToString,
                                   .Tiporemessa = Registro("TipoRemessa").ToString,
                                   .Situacaorecebimento = Registro("SituacaoRecebimento").ToString,
                                   .Ocorrenciaretorno = Registro("OcorrenciaRetorno").ToString,
                                   .Situacao = IIf(Registro("Situacao").ToString <> "", Registro("Situacao").ToString, 0),
                                   .Usuario = Registro("Usuario").ToString}).ToList()
        Catch ex As Exception
            ' A missing column name, or text that cannot be converted, such as letters in Empresa,
            ' throws here. The calling query's generic Catch then passes the exception on.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Duplica as aspas simples de um texto usado no comando SQL.
    ''' </summary>
    ''' <param name="p_strValor">String</param>
    ''' <returns>String</returns>
    Protected Function fnAspas(p_strValor As String) As String
        ' Every quoted text value goes through this function. D'Agua becomes D''Agua, which SQL
        ' Server reads back as a single quote.
        Return Replace(p_strValor, "'", "''")
    End Function

#End Region

End Class
