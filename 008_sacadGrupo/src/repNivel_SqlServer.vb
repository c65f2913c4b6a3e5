''' <summary>
''' Provides data access to the tbgrpes table on SQL Server through INivel. Each query builds its
''' SQL text in Comando by string concatenation and runs it with objDados.fnExecutaComando.
''' fnMontaRetorno then turns the first table of the returned DataSet into a list of basNivel.
''' Writes run sbExecutaComando and then sbFazCommit straight away, so each call commits on its own.
''' Comando and Retorno are instance fields shared by every call, so overlapping calls on one
''' instance overwrite each other. The methods are Overridable, which lets the MySQL subclass swap
''' in its own limit syntax.
''' </summary>
Friend Class repNivel_SqlServer
    Implements INivel

#Region "Declarações"

    ''' <summary>
    ''' Set by the public constructors. It stays Nothing when the protected constructor is used and
    ''' no subclass assigns it.
    ''' </summary>
    Protected objDados As BancoDados.Dados
    ''' <summary>
    ''' Holds the text of the latest command. Each method starts it afresh with "=" before appending
    ''' with "&amp;=", so text from an earlier call never leaks in.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' Holds the latest query result, and the query methods return this same list object. It stays
    ''' until the next query on this instance replaces it.
    ''' </summary>
    Protected Retorno As List(Of basNivel)

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Lets subclasses build an instance without opening a connection.
    ''' </summary>
    Protected Sub New()

    End Sub
    ''' <summary>
    ''' Opens Dados with the SQL Server type and the given connection id. The four-argument overload
    ''' below calls the Dados constructor without an id.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SQLServer, p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SQLServer)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Swallows any exception from sbFechaBanco, including the one raised when objDados is Nothing,
    ''' so Dispose never throws.
    ''' </summary>
    Public Sub Dispose() Implements INivel.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Has no Where clause and no limit, so it returns every row of tbgrpes for all companies.
    ''' </summary>
    Public Overridable Function fnConsultaTodos() As List(Of basNivel) Implements INivel.fnConsultaTodos
        Try
            Comando = "Select" & vbNewLine
            Comando &= " Empresa," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Codigo," & vbNewLine
            Comando &= " DscGrp," & vbNewLine
            Comando &= " TamGrp," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " StatusCalces," & vbNewLine
            Comando &= " StatusVertis" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbgrpes"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' RegistroNaoEncontrado means no rows matched and is returned as an empty list. Any other
            ' database error is rethrown as a plain Exception with the text "code - message".
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNivel)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Top n follows Select directly. For example, p_intLimite = 20 gives "Select Top 20". With no
    ''' Order By, which 20 rows come back is up to the server.
    ''' </summary>
    Public Overridable Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basNivel) Implements INivel.fnConsultaTodos
        Try
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " Empresa," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Codigo," & vbNewLine
            Comando &= " DscGrp," & vbNewLine
            Comando &= " TamGrp," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " StatusCalces," & vbNewLine
            Comando &= " StatusVertis" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbgrpes"

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNivel)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' The integer is concatenated without quotes. For example, p_intEmpresa = 5 gives " Where
    ''' Empresa = 5". A company with no rows yields an empty list.
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basNivel) Implements INivel.fnConsultaEmpresa
        Try
            Comando = "Select" & vbNewLine
            Comando &= " Empresa," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Codigo," & vbNewLine
            Comando &= " DscGrp," & vbNewLine
            Comando &= " TamGrp," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " StatusCalces," & vbNewLine
            Comando &= " StatusVertis" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbgrpes" & vbNewLine
            Comando &= " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNivel)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Combines the row limit with the company filter. For example, (5, 10) gives "Select Top 10
    ''' ... Where Empresa = 5".
    ''' </summary>
    Public Overridable Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basNivel) Implements INivel.fnConsultaEmpresa
        Try
            Comando = "Select Top " & p_intLimite & vbNewLine
            Comando &= " Empresa," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Codigo," & vbNewLine
            Comando &= " DscGrp," & vbNewLine
            Comando &= " TamGrp," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " StatusCalces," & vbNewLine
            Comando &= " StatusVertis" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbgrpes" & vbNewLine
            Comando &= " Where Empresa = " & p_intEmpresa

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNivel)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Filters on all three columns Empresa, Tipo and Codigo, but still returns a list. The caller
    ''' gets an empty list when nothing matches, and otherwise whatever rows the server finds.
    ''' </summary>
    Public Overridable Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTipo As Integer, ByVal p_intCodigo As Integer) As List(Of basNivel) Implements INivel.fnConsulta01
        Try
            Comando = "Select" & vbNewLine
            Comando &= " Empresa," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Codigo," & vbNewLine
            Comando &= " DscGrp," & vbNewLine
            Comando &= " TamGrp," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " StatusCalces," & vbNewLine
            Comando &= " StatusVertis" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbgrpes" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " Empresa = " & p_intEmpresa & vbNewLine
            Comando &= " And Tipo = " & p_intTipo & vbNewLine
            Comando &= " And Codigo = " & p_intCodigo & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNivel)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Single quotes in the status are doubled before being put inside quotes. For example, O'K
    ''' becomes 'O''K'.
    ''' </summary>
    Public Overridable Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strStatuscalces As String) As List(Of basNivel) Implements INivel.fnConsulta01
        Try
            Comando = "Select" & vbNewLine
            Comando &= " Empresa," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Codigo," & vbNewLine
            Comando &= " DscGrp," & vbNewLine
            Comando &= " TamGrp," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " StatusCalces," & vbNewLine
            Comando &= " StatusVertis" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbgrpes" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " Empresa = " & p_intEmpresa & vbNewLine
            Comando &= " And StatusCalces = '" & Replace(p_strStatuscalces, "'", "''") & "'" & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNivel)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function
    ''' <summary>
    ''' Like the StatusCalces overload of fnConsulta01, but filters on StatusVertis, with the same
    ''' doubling of single quotes.
    ''' </summary>
    Public Overridable Function fnConsulta02(ByVal p_intEmpresa As Integer, ByVal p_strStatusvertis As String) As List(Of basNivel) Implements INivel.fnConsulta02
        Try
            Comando = "Select" & vbNewLine
            Comando &= " Empresa," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Codigo," & vbNewLine
            Comando &= " DscGrp," & vbNewLine
            Comando &= " TamGrp," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " StatusCalces," & vbNewLine
            Comando &= " StatusVertis" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbgrpes" & vbNewLine
            Comando &= " Where" & vbNewLine
            Comando &= " Empresa = " & p_intEmpresa & vbNewLine
            Comando &= " And StatusVertis = '" & Replace(p_strStatusvertis, "'", "''") & "'" & vbNewLine

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNivel)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Empresa, Tipo and Codigo appear only in the Where clause and are never changed. Both status
    ''' columns are always set to 'PENDENTE', whatever values p_Nivel carries. If no row matches the
    ''' key, the Update simply changes nothing.
    ''' </summary>
    Public Overridable Sub sbAlterar(ByVal p_Nivel As basNivel) Implements INivel.sbAlterar
        Try
            Comando = "Update tbgrpes SET"
            Comando &= " DscGrp = '" & Replace(p_Nivel.Dscgrp, "'", "''") & "',"
            Comando &= " TamGrp = '" & Replace(p_Nivel.Tamgrp, "'", "''") & "',"
            Comando &= " DtInc = '" & Replace(p_Nivel.Dtinc, "'", "''") & "',"
            Comando &= " HrInc = '" & Replace(p_Nivel.Hrinc, "'", "''") & "',"
            Comando &= " DtAtu = '" & Replace(p_Nivel.Dtatu, "'", "''") & "',"
            Comando &= " HrAtu = '" & Replace(p_Nivel.Hratu, "'", "''") & "',"
            Comando &= " StatusCalces = '" & "PENDENTE" & "',"
            Comando &= " StatusVertis = '" & "PENDENTE" & "',"
            ' Removes the comma after the last SET item. Without this the text would read
            ' "'PENDENTE', Where", so it must run after the final SET fragment is added.
            Comando = Comando.Substring(0, Comando.Length - 1)
            Comando &= " Where"
            Comando &= " Empresa = " & p_Nivel.Empresa
            Comando &= " And Tipo = " & p_Nivel.Tipo
            Comando &= " And Codigo = " & p_Nivel.Codigo

            ' Commits at once, so each update is committed separately and there is no way to group
            ' several calls into one transaction here.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Write failures are joined with "/", while query failures use " - ". Code that parses
            ' these messages must handle both forms.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    ''' <summary>
    ''' The key values are inserted unquoted as numbers. The date and time fields go in as quoted
    ''' text exactly as held in p_Nivel. Both status columns always start as 'PENDENTE'.
    ''' </summary>
    Public Overridable Sub sbInserir(ByVal p_Nivel As basNivel) Implements INivel.sbInserir
        Try
            Comando = "Insert Into tbgrpes ("
            Comando &= " Empresa,"
            Comando &= " Tipo,"
            Comando &= " Codigo,"
            Comando &= " DscGrp,"
            Comando &= " TamGrp,"
            Comando &= " DtInc,"
            Comando &= " HrInc,"
            Comando &= " DtAtu,"
            Comando &= " HrAtu,"
            Comando &= " StatusCalces,"
            Comando &= " StatusVertis,"
            ' Drops the comma after the last column name and closes the column list before "
            ' Values (" is appended.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            Comando &= " Values ("
            Comando &= p_Nivel.Empresa & ","
            Comando &= p_Nivel.Tipo & ","
            Comando &= p_Nivel.Codigo & ","
            Comando &= "'" & Replace(p_Nivel.Dscgrp, "'", "''") & "',"
            Comando &= "'" & Replace(p_Nivel.Tamgrp, "'", "''") & "',"
            Comando &= "'" & Replace(p_Nivel.Dtinc, "'", "''") & "',"
            Comando &= "'" & Replace(p_Nivel.Hrinc, "'", "''") & "',"
            Comando &= "'" & Replace(p_Nivel.Dtatu, "'", "''") & "',"
            Comando &= "'" & Replace(p_Nivel.Hratu, "'", "''") & "',"
            Comando &= "'" & "PENDENTE" & "',"
            Comando &= "'" & "PENDENTE" & "',"
            ' Does the same for the values list. The number of values must stay equal to the
            ' eleven columns listed above.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"


            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    ''' <summary>
    ''' Private, yet it implements INivel.sbExcluir, so it can only be called through an INivel
    ''' reference. Codigo is written here as a quoted literal, while the other methods write it
    ''' unquoted.
    ''' </summary>
    Private Sub sbExcluir(ByVal p_objNivel As basNivel) Implements INivel.sbExcluir
        Comando = "DELETE "
        Comando &= " FROM TBGRPES "
        Comando &= " WHERE EMPRESA = " & p_objNivel.Empresa
        Comando &= " AND TIPO = " & p_objNivel.Tipo
        Comando &= " AND CODIGO = '" & p_objNivel.Codigo & "'"

        Try
            ' The command text is built before this Try, so only the execute and commit steps are
            ' covered by the handlers below.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads only Tables(0). Empresa, Tipo and Codigo are taken as text: an empty string, which is
    ''' what a NULL field gives, becomes 0; otherwise CInt converts the text, and non-numeric text
    ''' throws. For example, a NULL Tipo maps to Tipo = 0. The other columns become strings, with
    ''' NULL giving "". A column missing from the result makes the DataRow indexer throw.
    ''' </summary>
    Protected Overridable Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basNivel)
        Try
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                   Select New basNivel() With {.Empresa = CInt(IIf(Registro("Empresa").ToString <> "", Registro("Empresa").ToString, 0)), _
                                               .Tipo = CInt(IIf(Registro("Tipo").ToString <> "", Registro("Tipo").ToString, 0)), _
                                               .Codigo = CInt(IIf(Registro("Codigo").ToString <> "", Registro("Codigo").ToString, 0)), _
                                               .Dscgrp = Registro("DscGrp").ToString, _
                                               .Tamgrp = Registro("TamGrp").ToString, _
                                               .Dtinc = Registro("DtInc").ToString, _
                                               .Hrinc = Registro("HrInc").ToString, _
                                               .Dtatu = Registro("DtAtu").ToString, _
                                               .Hratu = Registro("HrAtu").ToString, _
                                               .Statuscalces = Registro("StatusCalces").ToString, _
                                               .Statusvertis = Registro("StatusVertis").ToString}).ToList
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

End Class
