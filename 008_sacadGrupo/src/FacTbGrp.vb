' Builds the ITbGrp repository for the database type reported by a new BancoDados.Dados. SQL
' Server gets RepTbGrp_SqlServer. MySql and Oracle construct classes whose constructors throw
' NotImplementedException. Any other type returns Nothing.
Option Strict On
Option Explicit On

Public Class FacTbGrp

#Region "Atributos"

    ''' <summary>
    ''' Shared by all callers and replaced on every fnConstruir call; it is only read here to pick
    ''' the repository.
    ''' </summary>
    Private Shared objDados As BancoDados.Dados

#End Region

#Region "Método Construtor"

    Private Sub New()

    End Sub

#End Region

#Region "Métodos Estáticos"

    Friend Shared Function fnConstruir() As ITbGrp

        Dim objRetorno As ITbGrp = Nothing

        Try
            objDados = New BancoDados.Dados
            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                objRetorno = New RepTbGrp_SqlServer()
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Mysql Then
                objRetorno = CType(New RepTbGrp_MySql(), ITbGrp)
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                objRetorno = CType(New RepTbGrp_Oracle(), ITbGrp)
            End If
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

        Return objRetorno

    End Function

#End Region

End Class
