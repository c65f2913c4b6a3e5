' Reads and writes rows of the RelatorioMelhoresPorVenda table on SQL Server: list all, list the
' first n, find by code and supplier, update Valor, and insert. Each method builds its SQL in
' Comando, runs it through the shared objDados, and, for queries, turns the first result table
' into basRelatorioMelhoresPorVenda objects via fnMontaRetorno. A missing-record error becomes an
' empty list; other database errors are rethrown as plain exceptions. Dispose closes the database
' when the caller is finished.
Imports BancoDados

Class repRelatorioMelhoresPorVenda_SqlServer
    Implements IRelatorioMelhoresPorVenda

#Region "Atributos"
    ''' <summary>
    ''' Database object shared by all queries and writes. The constructors set it and Dispose closes
    ''' it.
    ''' </summary>
    Protected objDados As BancoDados.Dados
    ''' <summary>
    ''' Rebuilt from an empty assignment at the start of every method.
    ''' </summary>
    Protected Comando As String
    ''' <summary>
    ''' Returned after the Try block, so the "record not found" branch can hand back an empty list.
    ''' </summary>
    Protected Retorno As List(Of basRelatorioMelhoresPorVenda)
#End Region

#Region "Construtores..."
    ''' <summary>
    ''' Connects with the configured settings. Opens no connection yet, leaving a subclass free to
    ''' assign objDados itself.
    ''' </summary>
    Public Sub New()
        objDados = New BancoDados.Dados()
    End Sub
    ''' <summary>
    ''' Server and database given; user and password from the connection settings.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer)
        ' Forwards to the five-argument constructor with the configured user and password.
        Me.New(p_strServidor, p_strBanco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco, p_intIdConexao)
    End Sub
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String)
        ' Forwards to the four-argument constructor, which passes no connection id.
        Me.New(p_strServidor, p_strBanco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco)
    End Sub
    Public Sub New(ByVal p_intIdConexao As Integer)
        ' Everything except the connection id comes from the configuration.
        Me.New(Configuracao.Config.IN_Servidor, Configuracao.Config.IN_Banco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco, p_intIdConexao)
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
#End Region

#Region "Destrutores..."
    ''' <summary>
    ''' Closing errors are swallowed, so a failed close is never reported.
    ''' </summary>
    Public Sub Dispose() Implements IRelatorioMelhoresPorVenda.Dispose
        Try
            objDados.sbFechaBanco()
        Catch Ex As Exception

        End Try
    End Sub
#End Region

#Region "Métodos..."
    ''' <summary>
    ''' Returns every row. RegistroNaoEncontrado becomes an empty list; other BancoDados errors are
    ''' rethrown as "code - message".
    ''' </summary>
    Public Overridable Function fnConsultaTodos() As List(Of basRelatorioMelhoresPorVenda) Implements IRelatorioMelhoresPorVenda.fnConsultaTodos
        Try
            Comando = "Select" & vbCrLf
            Comando += " codigo," & vbCrLf
            Comando += " Fornecedor," & vbCrLf
            Comando += " Valor" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " RelatorioMelhoresPorVenda"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            If ExBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRelatorioMelhoresPorVenda)
            Else
                Throw New Exception(ExBanco.Codigo & " - " & ExBanco.Mensagem)
            End If
        Catch Ex As Exception
            Throw Ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' For a limit of 20 the text starts "Select Top 20". Without ORDER BY, the server chooses
    ''' which rows are returned.
    ''' </summary>
    Public Overridable Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basRelatorioMelhoresPorVenda) Implements IRelatorioMelhoresPorVenda.fnConsultaTodos
        Try
            Comando = "Select Top " & p_intLimite & vbCrLf
            Comando += " codigo," & vbCrLf
            Comando += " Fornecedor," & vbCrLf
            Comando += " Valor" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " RelatorioMelhoresPorVenda"
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            If ExBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRelatorioMelhoresPorVenda)
            Else
                Throw New Exception(ExBanco.Codigo & " - " & ExBanco.Mensagem)
            End If
        Catch Ex As Exception
            Throw Ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the rows whose codigo equals p_intCodigo and whose Fornecedor matches exactly. A
    ''' name such as D'AGUA is written as 'D''AGUA' so the quote stays inside the literal.
    ''' </summary>
    Public Overridable Function fnConsulta01(ByVal p_intCodigo As Integer,
                                             ByVal p_strFornecedor As String) As List(Of basRelatorioMelhoresPorVenda) Implements IRelatorioMelhoresPorVenda.fnConsulta01
        Try
            Comando = "Select" & vbCrLf
            Comando += " codigo," & vbCrLf
            Comando += " Fornecedor," & vbCrLf
            Comando += " Valor" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " RelatorioMelhoresPorVenda" & vbCrLf
            Comando += " Where" & vbCrLf
            Comando += " codigo = " & p_intCodigo & vbCrLf
            Comando += " And Fornecedor = '" & Replace(p_strFornecedor, "'", "''") & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            If ExBanco.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basRelatorioMelhoresPorVenda)
            Else
                Throw New Exception(ExBanco.Codigo & " - " & ExBanco.Mensagem)
            End If
        Catch Ex As Exception
            Throw Ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Writes Valor into the text with the invariant culture, so 12.5 appears as "12.5" and not
    ''' "12,5". The trailing comma is then cut. Every row with the same codigo and Fornecedor is
    ''' updated and committed at once.
    ''' </summary>
    Public Overridable Sub sbAlterar(ByVal p_RelatorioMelhoresPorVenda As basRelatorioMelhoresPorVenda) Implements IRelatorioMelhoresPorVenda.sbAlterar
        Try
            Comando = "Update RelatorioMelhoresPorVenda SET"
            Comando += " Valor = " & Convert.ToString(p_RelatorioMelhoresPorVenda.Valor, System.Globalization.CultureInfo.InvariantCulture) & ","
            Comando = Comando.Substring(0, Comando.Length - 1)
            Comando += " Where"
            Comando += " codigo = " & p_RelatorioMelhoresPorVenda.Codigo
            Comando += " And Fornecedor = '" & Replace(p_RelatorioMelhoresPorVenda.Fornecedor, "'", "''") & "'"
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            ' Write errors join code and message with "/", while the queries use " - ".
            Throw New Exception(ExBanco.Codigo & "/" & ExBanco.Mensagem)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
    ''' <summary>
    ''' Both the column list and the values list are built with a trailing comma that is cut before
    ''' ")" is appended. For example: "Insert Into RelatorioMelhoresPorVenda ( codigo, Fornecedor,
    ''' Valor) Values (3,'X',12.5)".
    ''' </summary>
    Public Overridable Sub sbInserir(ByVal p_RelatorioMelhoresPorVenda As basRelatorioMelhoresPorVenda) Implements IRelatorioMelhoresPorVenda.sbInserir
        Try
            Comando = "Insert Into RelatorioMelhoresPorVenda ("
            Comando += " codigo,"
            Comando += " Fornecedor,"
            Comando += " Valor,"
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            Comando += " Values ("
            Comando += p_RelatorioMelhoresPorVenda.Codigo & ","
            Comando += "'" & Replace(p_RelatorioMelhoresPorVenda.Fornecedor, "'", "''") & "',"
            Comando += Convert.ToString(p_RelatorioMelhoresPorVenda.Valor, System.Globalization.CultureInfo.InvariantCulture) & ","
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ExBanco As BancoDados.ExcecaoBancoDados
            Throw New Exception(ExBanco.Codigo & "/" & ExBanco.Mensagem)
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
#End Region

#Region "Métodos..."
    ''' <summary>
    ''' Maps each row of the first table. Blank or null codigo and Valor become 0; other values are
    ''' assigned as text and converted by Visual Basic to the property's type.
    ''' </summary>
    Protected Overridable Function fnMontaRetorno(ByVal p_dtsEntrada As DataSet) As List(Of basRelatorioMelhoresPorVenda)
        Try
            Dim Retorno = (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                           Select New basRelatorioMelhoresPorVenda With {.Codigo = IIf(Registro("codigo").ToString <> "", Registro("codigo").ToString, 0),
                                                                         .Fornecedor = Registro("Fornecedor").ToString,
                                                                         .Valor = IIf(Registro("Valor").ToString <> "", Registro("Valor").ToString, 0)}).ToList
            Return Retorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
