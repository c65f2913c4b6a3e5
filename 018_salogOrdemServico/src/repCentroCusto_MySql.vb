' Provides the MySQL variant of the cost-centre repository. Its constructors open the shared Dados
' connection with the MySql bank type. Every query and write is inherited unchanged from
' repCentroCusto_SqlServer, except the row-capped listing, which the base class writes with SQL
' Server's Top syntax. Results still go through the inherited fnMontaRetorno, so the selected
' column names must match the names that mapping reads.
Imports BancoDados
Imports sa_glo_FuncoesGlobais
Friend Class repCentroCusto_MySql
    Inherits repCentroCusto_SqlServer

#Region " --- Propriedades --- "

#End Region

#Region " --- Construtores --- "

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Assigns the inherited objDados field; the base class's parameterless constructor runs first,
    ''' so no SQL Server connection is opened before this one.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.MySql, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, Dados.enmTipoBanco.MySql)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " --- Métodos Públicos --- "

    Public Overrides Function fnConsultaTodos(p_intLimite As Integer) As System.Collections.Generic.List(Of sa_log_OrdemServico.basCentroCusto)
        Try
            'Prepara o comando a ser executado: 
            Me.Comando = "Select" & vbNewLine
            Me.Comando += " GrpEmpresa," & vbNewLine
            Me.Comando += " CCusto," & vbNewLine
            Me.Comando += " Descricao," & vbNewLine
            Me.Comando += " Tipo," & vbNewLine
            Me.Comando += " Nivel," & vbNewLine
            Me.Comando += " CCustoPai," & vbNewLine
            Me.Comando += " CampoXML," & vbNewLine
            Me.Comando += " CampoScript," & vbNewLine
            Me.Comando += " Status" & vbNewLine
            Me.Comando += " From" & vbNewLine
            Me.Comando += " satbctb_ccusto" & vbNewLine
            ' LIMIT 0, n skips no rows and returns at most n, so p_intLimite = 50 ends the text
            ' with "LIMIT 0, 50". There is no Order By, so the server decides which rows fill the
            ' cap.
            Me.Comando += " LIMIT 0, " & p_intLimite

            'Executa o comando: 
            Me.Retorno = Me.fnMontaRetorno(objDados.fnExecutaComando(Me.Comando))

        Catch ex As ExcecaoBancoDados
            ' A no-rows error from the data layer becomes an empty list, so an empty table is not
            ' reported as a failure.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Me.Retorno = New List(Of basCentroCusto)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        'Retorna o valor da função: 
        Return Me.Retorno

    End Function

#End Region

End Class
