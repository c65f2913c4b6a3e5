''' <summary>
''' Reads and writes rows of table TBGRP on SQL Server through a BancoDados.Dados object and exposes
''' them through IGrupo. Every query method builds a SELECT of the same eighteen columns in the
''' shared Comando field and runs it through objDados.fnExecutaComando. fnMontaRetorno then turns
''' the resulting DataSet into a list of basGrupo, and a not-found error from the data layer becomes
''' an empty list. The update, insert and delete methods build their statement the same way, run it
''' with sbExecutaComando and commit at once with sbFazCommit. Text values pass through
''' fnTratarTexto before being placed between quotes, while numeric values are concatenated
''' directly. Dispose calls objDados.sbFechaBanco and suppresses any error it raises.
''' </summary>
Friend Class repGrupo_SqlServer
    Implements IGrupo

#Region "Atributos"

    ''' <summary>
    ''' Single data object created in the constructor; every query and write in the class runs
    ''' through it, and Dispose is the only place that calls sbFechaBanco on it.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Command text shared by all methods. Each method starts it with a plain assignment ("Select",
    ''' "Update TBGRP SET", "Insert Into TBGRP (", "DELETE "), so text left over from an earlier
    ''' call never carries into the next one.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Result holder for the query methods. Each one assigns it, either in the Try or in the
    ''' not-found branch, before returning it, so the returned list always comes from the current
    ''' call.
    ''' </summary>
    Private Retorno As List(Of basGrupo)

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Uses the parameterless BancoDados.Dados constructor, which leaves the choice of server and
    ''' credentials to BancoDados.Dados itself.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Passes server, database, user, password and connection id through, and fixes the database
    ''' kind to enmTipoBanco.SqlServer. That matches the SQL Server syntax this class emits, such as
    ''' Top n.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The untyped Catch swallows any error raised by sbFechaBanco, so Dispose does not throw to
    ''' its caller.
    ''' </summary>
    Public Sub Dispose() Implements IGrupo.Dispose
        Try
            objDados.sbFechaBanco()
        Catch
        End Try
    End Sub

#End Region

#Region "Consultas"

    ''' <summary>
    ''' Returns every row of TBGRP with no filter and no Order By, so row order is whatever the
    ''' server produces.
    ''' </summary>
    Function fnConsultaTodos() As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsultaTodos
        Try
            ' The column list is repeated verbatim in every query. fnMontaRetorno reads each of
            ' these eighteen names from the result by name, so dropping one here makes the mapping
            ' fail on the unknown column.
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            ' The vbCrLf after each item keeps keywords such as From from running into the
            ' previous column name.
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP"

            ' Runs the text and maps the resulting DataSet; if fnExecutaComando raises, no new
            ' list is assigned here and the Catch clauses below decide the outcome.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' The data layer reports "no rows" as an exception with code RegistroNaoEncontrado. It is turned
            ' into an empty list, so callers get an empty list rather than an error or Nothing
            ' when nothing matches. The query methods below repeat this pattern.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                ' Any other data-layer error is rethrown as a plain Exception whose message is the
                ' code and the text joined by " - ", so callers cannot catch ExcecaoBancoDados
                ' from this class.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            ' Exceptions that do not come from the data layer, including ones from fnMontaRetorno,
            ' reach the caller with their type unchanged.
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Same query as the parameterless overload, capped by SQL Server's Top clause at p_intLimite
    ''' rows.
    ''' </summary>
    Function fnConsultaTodos(p_intLimite As Integer) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsultaTodos
        Try
            ' The integer is concatenated into the text, so 25 gives "Select Top 25". There is no
            ' Order By, so the query does not fix which rows the cap keeps.
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Filters on company and type together; both are integers and are written unquoted into the
    ''' Where clause.
    ''' </summary>
    Function fnConsultaTipo(p_intEmpresa As Integer, p_intTipo As Integer) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsultaTipo
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            ' From here on the table name ends with vbCrLf because a Where clause follows it.
            Comando = Comando & " TBGRP" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            ' With p_intEmpresa = 1 and p_intTipo = 2, the clause reads "Empresa = 1 And Tipo =
            ' 2", split across lines by vbCrLf.
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And Tipo = " & p_intTipo & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns all groups of one company, of any type, with no ordering.
    ''' </summary>
    Function fnConsultaEmpresa(p_intEmpresa As Integer) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsultaEmpresa
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP" & vbCrLf
            ' This is the last clause, so no vbCrLf is needed after it.
            Comando = Comando & " Where Empresa = " & p_intEmpresa


            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Company filter plus a row cap; Top sits right after Select, where SQL Server requires it.
    ''' </summary>
    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsultaEmpresa
        Try
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP" & vbCrLf
            ' Same filter as the one-argument fnConsultaEmpresa; only the Top prefix differs.
            Comando = Comando & " Where Empresa = " & p_intEmpresa


            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Looks up by the same three columns (Empresa, Tipo, Codigo) that sbAlterar, sbAlterarGrupo
    ''' and sbExcluir use in their Where clause, so it returns exactly the rows those methods would
    ''' touch.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_intTipo As Integer, p_strCodigo As String) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsulta01
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And Tipo = " & p_intTipo & vbCrLf
            ' Codigo is text, so it is quoted and passed through fnTratarTexto to double any
            ' embedded apostrophes.
            Comando = Comando & " And Codigo = '" & fnTratarTexto(p_strCodigo) & "'" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Looks up a code within one company across every type. Unlike the three-argument
    ''' fnConsulta01, it can return several rows of different types sharing that code, which is the
    ''' same row set sbAlterarSttr updates.
    ''' </summary>
    Function fnConsultaCodigoGrupo(p_intEmpresa As Integer, p_strCodigo As String) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsultaCodigoGrupo
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And Codigo = '" & fnTratarTexto(p_strCodigo) & "'" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Exact equality on DscGrp within one company; no wildcard is added around the description.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_strDscgrp As String) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsulta01
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And DscGrp = '" & fnTratarTexto(p_strDscgrp) & "'" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Key lookup narrowed further by TpNivel; both text values are quoted and escaped.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_intTipo As Integer, p_strCodigo As String, p_strTpnivel As String) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsulta01
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And Tipo = " & p_intTipo & vbCrLf
            Comando = Comando & " And Codigo = '" & fnTratarTexto(p_strCodigo) & "'" & vbCrLf
            ' TpNivel is compared as quoted text, unlike Tipo above, which is written without
            ' quotes.
            Comando = Comando & " And TpNivel = '" & fnTratarTexto(p_strTpnivel) & "'" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Like the four-argument fnConsulta01, but it matches the description instead of the code.
    ''' </summary>
    Function fnConsulta02(p_intEmpresa As Integer, p_intTipo As Integer, p_strDscgrp As String, p_strTpnivel As String) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsulta02
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And Tipo = " & p_intTipo & vbCrLf
            Comando = Comando & " And DscGrp = '" & fnTratarTexto(p_strDscgrp) & "'" & vbCrLf
            Comando = Comando & " And TpNivel = '" & fnTratarTexto(p_strTpnivel) & "'" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Selects rows by STATUSCALCES within a company. The write methods in this class always store
    ''' 'PENDENTE' there, so that value matches every row they were the last to write.
    ''' </summary>
    Function fnConsulta02(p_intEmpresa As Integer, p_strStatuscalces As String) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsulta02
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And StatusCalces = '" & fnTratarTexto(p_strStatuscalces) & "'" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Same pattern for STATUSVERTIS. It takes its own name because its parameter shape (Integer,
    ''' String) equals the two-argument fnConsulta02, and two overloads with the same signature
    ''' cannot coexist.
    ''' </summary>
    Function fnConsulta03(p_intEmpresa As Integer, p_strStatusvertis As String) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsulta03
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            Comando = Comando & " TBGRP" & vbCrLf
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And StatusVertis = '" & fnTratarTexto(p_strStatusvertis) & "'" & vbCrLf

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Lists one company's groups of one type, optionally within a Nivel range, always sorted by
    ''' Nivel.
    ''' </summary>
    Public Function fnConsultaPorNivel(p_intEmpresa As Integer, p_Tipo As Integer, p_strNivelInicial As String, p_strNivelFinal As String) As System.Collections.Generic.List(Of basGrupo) Implements IGrupo.fnConsultaPorNivel
        Try
            Comando = "Select" & vbCrLf
            Comando = Comando & " EMPRESA," & vbCrLf
            Comando = Comando & " TIPO," & vbCrLf
            Comando = Comando & " CODIGO," & vbCrLf
            Comando = Comando & " DSCGRP," & vbCrLf
            Comando = Comando & " NIVEL," & vbCrLf
            Comando = Comando & " FOTO," & vbCrLf
            Comando = Comando & " MENSAGEM," & vbCrLf
            Comando = Comando & " TPNIVEL," & vbCrLf
            Comando = Comando & " STTR," & vbCrLf
            Comando = Comando & " DTINC," & vbCrLf
            Comando = Comando & " HRINC," & vbCrLf
            Comando = Comando & " DTATU," & vbCrLf
            Comando = Comando & " HRATU," & vbCrLf
            Comando = Comando & " MPDOBEM," & vbCrLf
            Comando = Comando & " STATUSCALCES," & vbCrLf
            Comando = Comando & " STATUSVERTIS," & vbCrLf
            Comando = Comando & " CONTACLIENTE," & vbCrLf
            Comando = Comando & " ETAPAS " & vbCrLf
            Comando = Comando & " From" & vbCrLf
            ' No vbCrLf here, but the next piece starts with a space, so the text still reads
            ' "TBGRP Where".
            Comando = Comando & " TBGRP"
            Comando = Comando & " Where" & vbCrLf
            Comando = Comando & " Empresa = " & p_intEmpresa & vbCrLf
            Comando = Comando & " And Tipo = " & p_Tipo & vbCrLf
            ' The range applies only when both bounds are non-empty; if either one is "", every
            ' Nivel of that type is returned. Between includes both ends, so with "01" and "03"
            ' the rows whose Nivel is "01" or "03" are included too.
            If p_strNivelInicial <> "" AndAlso p_strNivelFinal <> "" Then
                Comando = Comando & " And Nivel between '" & fnTratarTexto(p_strNivelInicial) & "' And '" & fnTratarTexto(p_strNivelFinal) & "'" & vbCrLf
            End If
            ' Appended after the optional range so that Order By stays last whichever branch ran.
            Comando = Comando & " Order By Nivel "

            ' The result keeps the server's Nivel ordering, because fnMontaRetorno maps rows in
            ' table order.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basGrupo)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

#End Region

#Region "Manutenção"

    ''' <summary>
    ''' Rewrites every column of the row identified by Empresa, Tipo and Codigo from p_Grupo. The
    ''' key columns are also SET, but to the same values used in the Where, so this never moves a
    ''' row to another key.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_Grupo As basGrupo) Implements IGrupo.sbAlterar
        Comando = "Update TBGRP SET"
        ' Numeric fields (Empresa, Tipo, Sttr, Mpdobem, ContaCliente) go in unquoted; text fields
        ' are quoted after fnTratarTexto.
        Comando = Comando & " EMPRESA = " & p_Grupo.Empresa & ","
        Comando = Comando & " TIPO = " & p_Grupo.Tipo & ","
        Comando = Comando & " CODIGO = '" & fnTratarTexto(p_Grupo.Codigo) & "',"
        Comando = Comando & " DSCGRP = '" & fnTratarTexto(p_Grupo.Dscgrp) & "',"
        Comando = Comando & " NIVEL = '" & fnTratarTexto(p_Grupo.Nivel) & "',"
        Comando = Comando & " FOTO = '" & fnTratarTexto(p_Grupo.Foto) & "',"
        Comando = Comando & " MENSAGEM = '" & fnTratarTexto(p_Grupo.Mensagem) & "',"
        Comando = Comando & " TPNIVEL = '" & fnTratarTexto(p_Grupo.Tpnivel) & "',"
        Comando = Comando & " STTR = " & p_Grupo.Sttr & ","
        Comando = Comando & " DTINC = '" & fnTratarTexto(p_Grupo.Dtinc) & "',"
        Comando = Comando & " HRINC = '" & fnTratarTexto(p_Grupo.Hrinc) & "',"
        Comando = Comando & " DTATU = '" & fnTratarTexto(p_Grupo.Dtatu) & "',"
        Comando = Comando & " HRATU = '" & fnTratarTexto(p_Grupo.Hratu) & "',"
        Comando = Comando & " MPDOBEM = " & p_Grupo.Mpdobem & ","
        ' Both status columns are set to 'PENDENTE' on every update, whatever Statuscalces and
        ' Statusvertis hold in p_Grupo.
        Comando = Comando & " STATUSCALCES = 'PENDENTE',"
        Comando = Comando & " STATUSVERTIS = 'PENDENTE',"
        Comando = Comando & " CONTACLIENTE = " & p_Grupo.ContaCliente & ","
        Comando = Comando & " ETAPAS = '" & fnTratarTexto(p_Grupo.Etapas) & "',"
        ' Drops the comma after the last SET item. Every item ends with a comma, so a new column
        ' can be added anywhere in the list as long as it keeps that comma.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando = Comando & " Where"
        Comando = Comando & " Empresa = " & p_Grupo.Empresa
        Comando = Comando & " And Tipo = " & p_Grupo.Tipo
        Comando = Comando & " And Codigo = '" & fnTratarTexto(p_Grupo.Codigo) & "'"
        ' The statement is built before the Try, so an error while reading p_Grupo reaches the
        ' caller directly instead of passing through these Catch clauses.
        Try
            objDados.sbExecutaComando(Comando)
            ' A commit follows each successful statement, so each write stands alone; if the
            ' execute raises, sbFazCommit is skipped.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Write errors join the code and text with "/", not the " - " used by the queries.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same update as sbAlterar, except it does not set Empresa, Tipo or Codigo; those three only
    ''' locate the row.
    ''' </summary>
    Public Sub sbAlterarGrupo(ByVal p_Grupo As basGrupo) Implements IGrupo.sbAlterarGrupo
        Comando = "Update TBGRP SET"
        Comando = Comando & " DSCGRP = '" & fnTratarTexto(p_Grupo.Dscgrp) & "',"
        Comando = Comando & " NIVEL = '" & fnTratarTexto(p_Grupo.Nivel) & "',"
        Comando = Comando & " FOTO = '" & fnTratarTexto(p_Grupo.Foto) & "',"
        Comando = Comando & " MENSAGEM = '" & fnTratarTexto(p_Grupo.Mensagem) & "',"
        Comando = Comando & " TPNIVEL = '" & fnTratarTexto(p_Grupo.Tpnivel) & "',"
        Comando = Comando & " STTR = " & p_Grupo.Sttr & ","
        Comando = Comando & " DTINC = '" & fnTratarTexto(p_Grupo.Dtinc) & "',"
        Comando = Comando & " HRINC = '" & fnTratarTexto(p_Grupo.Hrinc) & "',"
        Comando = Comando & " DTATU = '" & fnTratarTexto(p_Grupo.Dtatu) & "',"
        Comando = Comando & " HRATU = '" & fnTratarTexto(p_Grupo.Hratu) & "',"
        Comando = Comando & " MPDOBEM = " & p_Grupo.Mpdobem & ","
        Comando = Comando & " STATUSCALCES = 'PENDENTE',"
        Comando = Comando & " STATUSVERTIS = 'PENDENTE',"
        Comando = Comando & " CONTACLIENTE = " & p_Grupo.ContaCliente & ","
        Comando = Comando & " ETAPAS = '" & fnTratarTexto(p_Grupo.Etapas) & "',"
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando = Comando & " Where"
        Comando = Comando & " Empresa = " & p_Grupo.Empresa
        Comando = Comando & " And Tipo = " & p_Grupo.Tipo
        ' Codigo in the Where is escaped the same way as everywhere else, so a code containing an
        ' apostrophe still matches its row.
        Comando = Comando & " And Codigo = '" & fnTratarTexto(p_Grupo.Codigo) & "'"
        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Changes STTR and the update date and time. The Where has no Tipo, so every row of that
    ''' company with that code is updated, whatever its type.
    ''' </summary>
    Public Sub sbAlterarSttr(p_intEmpresa As Integer, p_intSttr As Integer, p_strCodigoGrupo As String, p_strDataAtu As String, p_strHoraAtu As String) Implements IGrupo.sbAlterarSttr
        Comando = "Update TBGRP SET"
        Comando = Comando & " STTR = " & p_intSttr & ","
        Comando = Comando & " DTATU = '" & fnTratarTexto(p_strDataAtu) & "',"
        Comando = Comando & " HRATU = '" & fnTratarTexto(p_strHoraAtu) & "',"
        ' Removes the comma after the HRATU item before the Where is appended.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando = Comando & " Where"
        Comando = Comando & " Empresa = " & p_intEmpresa
        Comando = Comando & " And Codigo = '" & fnTratarTexto(p_strCodigoGrupo) & "'"
        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' The column list and the Values list are built in parallel: the nth column receives the nth
    ''' value, so any change must be made at the same position in both.
    ''' </summary>
    Public Sub sbInserir(ByVal p_Grupo As basGrupo) Implements IGrupo.sbInserir
        Comando = "Insert Into TBGRP ("
        Comando = Comando & " EMPRESA,"
        Comando = Comando & " TIPO,"
        Comando = Comando & " CODIGO,"
        Comando = Comando & " DSCGRP,"
        Comando = Comando & " NIVEL,"
        Comando = Comando & " FOTO,"
        Comando = Comando & " MENSAGEM,"
        Comando = Comando & " TPNIVEL,"
        Comando = Comando & " STTR,"
        Comando = Comando & " DTINC,"
        Comando = Comando & " HRINC,"
        Comando = Comando & " DTATU,"
        Comando = Comando & " HRATU,"
        Comando = Comando & " MPDOBEM,"
        Comando = Comando & " STATUSCALCES,"
        Comando = Comando & " STATUSVERTIS,"
        Comando = Comando & " CONTACLIENTE,"
        Comando = Comando & " ETAPAS,"
        ' Strips the comma after ETAPAS and closes the column list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Comando = Comando & " Values ("
        ' Empresa and Tipo are written unquoted; the following text values are quoted up to Sttr,
        ' which is unquoted again.
        Comando = Comando & p_Grupo.Empresa & ","
        Comando = Comando & p_Grupo.Tipo & ","
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Codigo) & "',"
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Dscgrp) & "',"
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Nivel) & "',"
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Foto) & "',"
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Mensagem) & "',"
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Tpnivel) & "',"
        Comando = Comando & p_Grupo.Sttr & ","
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Dtinc) & "',"
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Hrinc) & "',"
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Dtatu) & "',"
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Hratu) & "',"
        Comando = Comando & p_Grupo.Mpdobem & ","
        ' New rows always start with both status columns set to 'PENDENTE', regardless of p_Grupo.
        Comando = Comando & "'PENDENTE',"
        Comando = Comando & "'PENDENTE',"
        Comando = Comando & p_Grupo.ContaCliente & ","
        Comando = Comando & "'" & fnTratarTexto(p_Grupo.Etapas) & "',"
        ' Same trailing-comma trim, this time closing the Values list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Private, but callers can reach it through an IGrupo reference because it implements
    ''' IGrupo.sbExcluir. It deletes by Empresa, Tipo and Codigo, the same key sbAlterar uses.
    ''' </summary>
    Private Sub sbExcluir(p_objGrupo As basGrupo) Implements IGrupo.sbExcluir
        Comando = "DELETE "
        Comando = Comando & " FROM TBGRP "
        ' Only rows matching all three key parts are deleted.
        Comando = Comando & " WHERE EMPRESA = " & p_objGrupo.Empresa
        Comando = Comando & " AND TIPO = " & p_objGrupo.Tipo
        Comando = Comando & " AND CODIGO = '" & fnTratarTexto(p_objGrupo.Codigo) & "'"

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' Maps each row of the first table in the DataSet to a basGrupo by column name, so the column
    ''' order in the Select does not matter.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As System.Collections.Generic.List(Of basGrupo)
        Try
            ' DBNull.ToString yields "", so null text columns become empty strings, while null
            ' numeric columns (EMPRESA, TIPO, STTR, MPDOBEM, CONTACLIENTE) become 0 through IIf.
            ' IIf returns Object and evaluates both branches; a stored STTR of 3 passes "3", and a
            ' null STTR passes 0.
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                          Select New basGrupo With {
                              .Empresa = IIf(Registro("EMPRESA").ToString <> "", Registro("EMPRESA").ToString, 0),
                              .Tipo = IIf(Registro("TIPO").ToString <> "", Registro("TIPO").ToString, 0),
                              .Codigo = Registro("CODIGO").ToString,
                              .Dscgrp = Registro("DSCGRP").ToString,
                              .Nivel = Registro("NIVEL").ToString,
                              .Foto = Registro("FOTO").ToString,
                              .Mensagem = Registro("MENSAGEM").ToString,
                              .Tpnivel = Registro("TPNIVEL").ToString,
                              .Sttr = IIf(Registro("STTR").ToString <> "", Registro("STTR").ToString, 0),
                              .Dtinc = Registro("DTINC").ToString,
                              .Hrinc = Registro("HRINC").ToString,
                              .Dtatu = Registro("DTATU").ToString,
                              .Hratu = Registro("HRATU").ToString,
                              .Mpdobem = IIf(Registro("MPDOBEM").ToString <> "", Registro("MPDOBEM").ToString, 0),
                              .Statuscalces = Registro("STATUSCALCES").ToString,
                              .Statusvertis = Registro("STATUSVERTIS").ToString,
                              .ContaCliente = IIf(Registro("CONTACLIENTE").ToString <> "", Registro("CONTACLIENTE").ToString, 0),
                              .Etapas = Registro("ETAPAS").ToString
                       }).ToList()
        Catch ex As Exception
            ' Mapping errors, such as a missing column name, go back to the query method, whose
            ' own Catch passes them on to its caller.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Doubles each apostrophe so the text can sit inside a single-quoted SQL literal. For example,
    ''' D'AGUA becomes D''AGUA, which the server reads back as D'AGUA.
    ''' </summary>
    Private Function fnTratarTexto(ByVal p_strValor As String) As String
        Return Replace(p_strValor, "'", "''")
    End Function

#End Region

End Class
