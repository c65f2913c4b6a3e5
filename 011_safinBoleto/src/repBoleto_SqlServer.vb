Option Strict On
Option Explicit On
Option Infer Off

Friend Class repBoleto_SqlServer
    Implements IBoleto
    ''' <summary>
    ''' Connection object that every query, write and Dispose goes through; the public constructors
    ''' create it for SQL Server, and the protected one leaves it Nothing.
    ''' </summary>
    Protected objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text of the latest call, rebuilt from scratch at the start of each method and
    ''' overwritten by the next call on this instance.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' List handed back by the latest query method; it holds either the mapped rows or a new empty
    ''' list when the database reports no record found.
    ''' </summary>
    Protected Retorno As List(Of basBoleto)
    ''' <summary>
    ''' Lets derived classes construct an instance without opening a connection; objDados stays
    ''' Nothing until they assign it, and every other member of this class dereferences it.
    ''' </summary>
    Protected Sub New()

    End Sub
    ''' <summary>
    ''' Builds the SQL Server connection from server, database, user and password, plus a connection
    ''' id passed straight to BancoDados.Dados; any failure from that constructor reaches the
    ''' caller.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the constructor above, but calls the BancoDados.Dados overload that takes no
    ''' connection id.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Closes the database through sbFechaBanco and discards any exception it raises, so a failed
    ''' close never reaches the caller, including the case where objDados was never set.
    ''' </summary>
    Public Sub Dispose() Implements IBoleto.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns every row of SATBFIN_Boleto with no filter or limit; the column names listed here
    ''' must match the names fnMontaRetorno reads, or the mapping fails.
    ''' </summary>
    Public Overridable Function fnConsultaTodos() As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsultaTodos
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto"

            ' fnExecutaComando returns a DataSet whose first table fnMontaRetorno reads; a
            ' non-database exception from either call falls to the last Catch and is rethrown to
            ' the caller.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            ' A search with no rows is not an error for callers: they receive an empty list
            ' instead of an exception, so the result can be looped over directly.
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                ' Any other database error loses its type here; the caller sees a plain Exception
                ' whose message is the code, then " - ", then the database message. Because it is
                ' thrown inside a Catch, the sibling Catch below does not handle it again.
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Same query as the unfiltered overload but capped with Top, so at most p_intLimite rows come
    ''' back; with no Order By, SQL Server decides which rows make the cut.
    ''' </summary>
    Public Overridable Function fnConsultaTodos(ByVal p_intLimite As Integer) As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsultaTodos
        Try
            ' The integer is concatenated as digits, e.g. 50 gives "Select Top 50" followed by a
            ' line break before the first column name.
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns all rows for one company, filtered on the Empresa column only.
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsultaEmpresa
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto" & vbCrLf
            ' The integer goes into the text as bare digits, e.g. 3 gives "Where Empresa = 3",
            ' with nothing after it.
            Comando = Comando & " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Combines the company filter with the Top cap, e.g. company 3 and limit 10 give Select Top 10
    ''' ... Where Empresa = 3, returning up to ten of that company's rows.
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsultaEmpresa
        Try
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto" & vbCrLf
            Comando = Comando & " Where Empresa = " & p_intEmpresa
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Filters on company and TpCodigo. This overload is chosen when the second argument is an
    ''' Integer, and the String overload below filters on CodBco instead, so the argument's type
    ''' alone decides which column is tested.
    ''' </summary>
    Public Overridable Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTpcodigo As Integer) As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsulta01
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            ' The two conditions are joined with And, so a row must match both the company and the
            ' type code; the trailing line break does not change the query.
            Comando = Comando & " And TpCodigo = " & p_intTpcodigo & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Filters on company and bank code, with the bank code compared as quoted text rather than as
    ''' a number.
    ''' </summary>
    Public Overridable Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodbco As String) As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsulta01
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            ' Doubling each single quote keeps the value inside the quoted literal, e.g. A'B is
            ' written as 'A''B' in the command, which SQL Server reads back as A'B.
            Comando = Comando & " And CodBco = '" & Replace(p_strCodbco, "'", "''") & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Returns the company's rows whose NumDup equals the given text exactly; nothing here limits
    ''' the result to one row, so several can come back.
    ''' </summary>
    Public Overridable Function fnConsulta02(ByVal p_intEmpresa As Integer, ByVal p_strNumdup As String) As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsulta02
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And NumDup = '" & Replace(p_strNumdup, "'", "''") & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Matches DtEmiss against the string exactly as the caller passes it, quoted and with its
    ''' quotes doubled, so the format the caller uses decides how SQL Server compares that text with
    ''' the column.
    ''' </summary>
    Public Overridable Function fnConsulta03(ByVal p_intEmpresa As Integer, ByVal p_strDtemiss As String) As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsulta03
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And DtEmiss = '" & Replace(p_strDtemiss, "'", "''") & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Same pattern as fnConsulta03 but on the DtVenc column: company plus a date string quoted the
    ''' same way.
    ''' </summary>
    Public Overridable Function fnConsulta04(ByVal p_intEmpresa As Integer, ByVal p_strDtvenc As String) As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsulta04
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And DtVenc = '" & Replace(p_strDtvenc, "'", "''") & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Filters on company and SitBoleto, compared as quoted text with its quotes doubled, as in the
    ''' other string filters.
    ''' </summary>
    Public Overridable Function fnConsulta05(ByVal p_intEmpresa As Integer, ByVal p_strSitboleto As String) As System.Collections.Generic.List(Of basBoleto) Implements IBoleto.fnConsulta05
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " Empresa," & vbCrLf
            Comando = Comando & " CodBco," & vbCrLf
            Comando = Comando & " CodAge," & vbCrLf
            Comando = Comando & " CodCta," & vbCrLf
            Comando = Comando & " TpCodigo," & vbCrLf
            Comando = Comando & " NumDup," & vbCrLf
            Comando = Comando & " DtEmiss," & vbCrLf
            Comando = Comando & " DtVenc," & vbCrLf
            Comando = Comando & " Valor," & vbCrLf
            Comando = Comando & " ValorLiquido," & vbCrLf
            Comando = Comando & " SitBoleto," & vbCrLf
            Comando = Comando & " Usuario," & vbCrLf
            Comando = Comando & " DtImpressao," & vbCrLf
            Comando = Comando & " HrImpressao," & vbCrLf
            Comando = Comando & " NossoNum," & vbCrLf
            Comando = Comando & " LinhaDig," & vbCrLf
            Comando = Comando & " CodBarra" & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " SATBFIN_Boleto" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And SitBoleto = '" & Replace(p_strSitboleto, "'", "''") & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch exBanco As BancoDados.ExcecaoBancoDados
            If exBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basBoleto)
            Else
                Throw New Exception(exBanco.Codigo & " - " & exBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function


    ''' <summary>
    ''' Overwrites the non-key columns of one existing row, found by Empresa, CodBco, CodAge, CodCta
    ''' and NossoNum; those five values are read only for the Where clause, so this method cannot
    ''' change them.
    ''' </summary>
    Public Overridable Sub sbAlterar(ByVal p_Boleto As basBoleto) Implements IBoleto.sbAlterar
        Try
            Comando = "Update SATBFIN_Boleto SET"
            ' TpCodigo goes in as bare digits, while the text columns that follow are quoted with
            ' their single quotes doubled.
            Comando = Comando & " TpCodigo = " & p_Boleto.Tpcodigo & ","
            Comando = Comando & " NumDup = '" & Replace(p_Boleto.Numdup, "'", "''") & "',"
            Comando = Comando & " DtEmiss = '" & Replace(p_Boleto.Dtemiss, "'", "''") & "',"
            Comando = Comando & " DtVenc = '" & Replace(p_Boleto.Dtvenc, "'", "''") & "',"
            ' Converts the Double with the current culture and then swaps commas for dots, e.g.
            ' 1234,56 from a comma-decimal culture becomes 1234.56, which SQL reads as a decimal
            ' number.
            Comando = Comando & " Valor = " & p_Boleto.Valor.ToString.Replace(",", ".") & ","
            Comando = Comando & " ValorLiquido = " & p_Boleto.Valorliquido.ToString.Replace(",", ".") & ","
            Comando = Comando & " SitBoleto = '" & Replace(p_Boleto.Sitboleto, "'", "''") & "',"
            Comando = Comando & " Usuario = '" & Replace(p_Boleto.Usuario, "'", "''") & "',"
            Comando = Comando & " DtImpressao = '" & Replace(p_Boleto.Dtimpressao, "'", "''") & "',"
            Comando = Comando & " HrImpressao = '" & Replace(p_Boleto.Hrimpressao, "'", "''") & "',"
            Comando = Comando & " LinhaDig = '" & Replace(p_Boleto.Linhadig, "'", "''") & "',"
            Comando = Comando & " CodBarra = '" & Replace(p_Boleto.Codbarra, "'", "''") & "',"
            ' Drops the comma left after the last SET item, so the list ends with CodBarra = '...'
            ' before the Where keyword is appended.
            Comando = Comando.Substring(0, Comando.Length - 1)
            ' This command has no line breaks, so each appended piece starts with a space to keep
            ' keywords and values apart.
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_Boleto.Empresa
            Comando = Comando & " and CodBco = '" & Replace(p_Boleto.Codbco, "'", "''") & "'"
            Comando = Comando & " and CodAge = '" & Replace(p_Boleto.Codage, "'", "''") & "'"
            Comando = Comando & " and CodCta = '" & Replace(p_Boleto.Codcta, "'", "''") & "'"
            Comando = Comando & " and NossoNum = '" & Replace(p_Boleto.Nossonum, "'", "''") & "'"


            ' Runs the UPDATE through sbExecutaComando with False as its second argument, the same
            ' call sbInserir makes; nothing here checks how many rows were changed.
            objDados.sbExecutaComando(Comando, False)
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Database errors from writes are rethrown as a plain Exception whose message joins
            ' code and message with a slash, unlike the " - " separator the query methods use.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one row with all 17 columns taken from p_Boleto, including the five key values that
    ''' sbAlterar uses to locate a row.
    ''' </summary>
    Public Overridable Sub sbInserir(ByVal p_Boleto As basBoleto) Implements IBoleto.sbInserir
        Try

            Comando = "Insert Into SATBFIN_Boleto ("
            Comando = Comando & " Empresa,"
            Comando = Comando & " CodBco,"
            Comando = Comando & " CodAge,"
            Comando = Comando & " CodCta,"
            Comando = Comando & " TpCodigo,"
            Comando = Comando & " NumDup,"
            Comando = Comando & " DtEmiss,"
            Comando = Comando & " DtVenc,"
            Comando = Comando & " Valor,"
            Comando = Comando & " ValorLiquido,"
            Comando = Comando & " SitBoleto,"
            Comando = Comando & " Usuario,"
            Comando = Comando & " DtImpressao,"
            Comando = Comando & " HrImpressao,"
            Comando = Comando & " NossoNum,"
            Comando = Comando & " LinhaDig,"
            Comando = Comando & " CodBarra,"
            ' Removes the comma after CodBarra and closes the column list; the values below must
            ' stay in exactly this column order, because SQL Server pairs them by position.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            Comando = Comando & " Values ("
            ' Empresa, TpCodigo, Valor and ValorLiquido go in unquoted; every other value is
            ' wrapped in single quotes with its own quotes doubled.
            Comando = Comando & p_Boleto.Empresa & ","
            Comando = Comando & "'" & Replace(p_Boleto.Codbco, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Codage, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Codcta, "'", "''") & "',"
            Comando = Comando & p_Boleto.Tpcodigo & ","
            Comando = Comando & "'" & Replace(p_Boleto.Numdup, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Dtemiss, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Dtvenc, "'", "''") & "',"
            ' Same culture handling as in sbAlterar, where a comma decimal separator is replaced
            ' with a dot so the number parses in SQL.
            Comando = Comando & p_Boleto.Valor.ToString.Replace(",", ".") & ","
            Comando = Comando & p_Boleto.Valorliquido.ToString.Replace(",", ".") & ","
            Comando = Comando & "'" & Replace(p_Boleto.Sitboleto, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Usuario, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Dtimpressao, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Hrimpressao, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Nossonum, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Linhadig, "'", "''") & "',"
            Comando = Comando & "'" & Replace(p_Boleto.Codbarra, "'", "''") & "',"
            ' Removes the comma after the CodBarra value and closes the Values list, giving 17
            ' values for 17 columns.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            objDados.sbExecutaComando(Comando, False)
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Same slash-joined message as sbAlterar, so both write methods report database errors
            ' in one format.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Maps each row of the DataSet's first table to a basBoleto, reading columns by name. Being
    ''' Protected Overridable, it can be replaced in a derived class, and that changes the mapping
    ''' for every query method at once.
    ''' </summary>
    Protected Overridable Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basBoleto)
        Try
            ' DBNull.ToString gives an empty string, so a NULL numeric column becomes 0 through
            ' the IIf test, and NULL text columns become empty strings; e.g. a NULL Valor gives
            ' 0.0 and a NULL NumDup gives "". IIf evaluates both branches and returns Object, and
            ' then CInt or CDbl converts the chosen string or 0. Tables(0) requires at least one
            ' table, and a table with no rows yields an empty list.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows().Cast(Of DataRow)()
            Select New basBoleto With {.Empresa = CInt(IIf(Registro("Empresa").ToString <> "", Registro("Empresa").ToString, 0)), .Codbco = Registro("CodBco").ToString, .Codage = Registro("CodAge").ToString, .Codcta = Registro("CodCta").ToString, .Tpcodigo = CInt(IIf(Registro("TpCodigo").ToString <> "", Registro("TpCodigo").ToString, 0)), .Numdup = Registro("NumDup").ToString, .Dtemiss = Registro("DtEmiss").ToString, .Dtvenc = Registro("DtVenc").ToString, .Valor = CDbl(IIf(Registro("Valor").ToString <> "", Registro("Valor").ToString, 0)), .Valorliquido = CDbl(IIf(Registro("ValorLiquido").ToString <> "", Registro("ValorLiquido").ToString, 0)), .Sitboleto = Registro("SitBoleto").ToString, .Usuario = Registro("Usuario").ToString, .Dtimpressao = Registro("DtImpressao").ToString, .Hrimpressao = Registro("HrImpressao").ToString, .Nossonum = Registro("NossoNum").ToString, .Linhadig = Registro("LinhaDig").ToString, .Codbarra = Registro("CodBarra").ToString}).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
