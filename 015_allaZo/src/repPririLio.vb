Imports BancoDados

''' <summary>
''' Repository of the updater: runs the scripts' T-SQL through the data layer, each statement
''' committed at once, and keeps the database version in TBADA, in the row SISTEMA = 'BANCO_C'
''' that 002 reads as well. The name identifies the connection (a script's version, or "").
''' </summary>
Friend Class repPririLio
    Implements IDisposable

#Region " Atributos "

    Dim objDados As Dados

    Dim strNome As String

#End Region

    Public Sub New(p_strNome As String)

        Try
            strNome = p_strNome
            objDados = New Dados()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public ReadOnly Property Nome As String
        Get
            Return strNome
        End Get
    End Property

#Region " Métodos "

    Public Sub sbExecutar(p_strSql As String)

        Try
            objDados.sbExecutaComando(p_strSql, False)
        Catch ex As ExcecaoBancoDados
            ' An UPDATE or DELETE of a script that touches no row is not an error here.
            If ex.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The stored version, or "" when the row is missing.
    ''' </summary>
    Public Function fnRetornaVersao() As String

        Try
            Dim dtsVersao As DataSet = objDados.fnExecutaComando("SELECT VERSAO FROM TBADA WHERE UPPER(RTRIM(LTRIM(SISTEMA))) = 'BANCO_C'", False)
            Return dtsVersao.Tables(0).Rows(0).Item("VERSAO").ToString.Trim
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return ""
            End If
            Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Sub sbAtualizaVersao(p_strVersao As String)

        Try
            Dim dicParametros As New Dictionary(Of String, Object) From {{"@VERSAO", p_strVersao}}
            Try
                objDados.sbExecutaComando("UPDATE TBADA SET VERSAO = @VERSAO WHERE UPPER(RTRIM(LTRIM(SISTEMA))) = 'BANCO_C'", dicParametros)
            Catch ex As ExcecaoBancoDados When ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                objDados.sbExecutaComando("INSERT INTO TBADA (SISTEMA, VERSAO) SELECT 'BANCO_C', @VERSAO WHERE NOT EXISTS (SELECT 1 FROM TBADA WHERE UPPER(RTRIM(LTRIM(SISTEMA))) = 'BANCO_C')", dicParametros)
            End Try
            objDados.sbFazCommit()
        Catch ex As Exception
            Try
                objDados.sbFazRollback()
            Catch
            End Try
            Throw ex
        End Try

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose

        Try
            objDados.sbFechaBanco()
        Catch
        End Try

    End Sub

#End Region

End Class
