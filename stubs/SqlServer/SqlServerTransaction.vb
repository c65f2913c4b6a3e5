' Stand-in for SQL Server (stubs/SqlServer): a transaction. Every connection to one database shares one
' SQLite connection (BancoArquivo), so a transaction joins the database's open SQLite transaction at its
' first statement; its Commit or Rollback ends that SQLite transaction when it still takes part in it.
Imports System.Data.Common

Public Class SqlServerTransaction
    Inherits DbTransaction

    Private ReadOnly objConexao As SqlServerConnection
    ''' <summary>The database's SQLite transaction this one takes part in (0: none yet).</summary>
    Friend Geracao As Integer
    Friend Encerrada As Boolean

    Friend Sub New(ByVal p_objConexao As SqlServerConnection)
        objConexao = p_objConexao
    End Sub

    Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
        Get
            Return IsolationLevel.ReadCommitted
        End Get
    End Property

    Protected Overrides ReadOnly Property DbConnection As DbConnection
        Get
            Return objConexao
        End Get
    End Property

    Public Overrides Sub Commit()
        sbEncerrar(True)
    End Sub

    Public Overrides Sub Rollback()
        sbEncerrar(False)
    End Sub

    Private Sub sbEncerrar(ByVal p_blnConfirmar As Boolean)
        If Encerrada Then Throw New InvalidOperationException("This SqlTransaction has completed; it is no longer usable.")
        Encerrada = True
        objConexao.Banco.sbEncerrarTransacao(Me, p_blnConfirmar)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not Encerrada AndAlso objConexao.Banco IsNot Nothing Then sbEncerrar(False)
        MyBase.Dispose(disposing)
    End Sub

End Class
