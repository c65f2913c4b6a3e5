''' <summary>
''' Four factories work the same way: on each call, fnConstruir builds a new BancoDados.Dados, reads
''' its TipoBanco and returns a new SQL Server, MySQL or Oracle repository for IProducaoItem,
''' IProducaoLote, IProducaoNaoDistribuidos or IProducaoPeriferico. The classes share no state with
''' each other. Each keeps its own shared objDados, which is replaced on every call. If TipoBanco
''' matches none of the three branches, the caller gets Nothing back. Any exception raised while
''' building Dados reaches the caller with its type unchanged.
''' </summary>
Friend Class facProducaoItem
    ''' <summary>
    ''' Private, so the class is reached only through its shared fnConstruir.
    ''' </summary>
    Private Sub New()


    End Sub
    ''' <summary>
    ''' Holds the Dados built by the most recent fnConstruir call, overwritten each time.
    ''' </summary>
    Private Shared objDados As BancoDados.Dados

    Public Shared Function fnConstruir() As IProducaoItem
        ' Starts as Nothing, so an unmatched TipoBanco value returns Nothing rather than a default
        ' repository.
        Dim objProducaoItem As IProducaoItem = Nothing
        Try
            ' TipoBanco is read from a fresh Dados on every call, not cached between calls.
            objDados = New BancoDados.Dados()

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                objProducaoItem = New repProducaoItem_SqlServer

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                objProducaoItem = New repProducaoItem_MySql

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                objProducaoItem = New repProducaoItem_Oracle

            End If

        Catch excBanco As BancoDados.ExcecaoBancoDados
            ' Database errors and other errors both go on to the caller as the same exception
            ' types.
            Throw excBanco

        Catch ex As Exception
            Throw ex

        End Try

        Return objProducaoItem
    End Function
End Class

''' <summary>
''' Same selection as facProducaoItem, returning an IProducaoLote repository.
''' </summary>
Friend Class facProducaoLote
    Private Sub New()

    End Sub
    Private Shared objDados As BancoDados.Dados

    Public Shared Function fnConstruir() As IProducaoLote
        ' Stays Nothing when TipoBanco is not one of the three handled values.
        Dim objProducaoLote As IProducaoLote = Nothing
        Try
            objDados = New BancoDados.Dados()

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                objProducaoLote = New repProducaoLote_SqlServer

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                objProducaoLote = New repProducaoLote_MySql

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                objProducaoLote = New repProducaoLote_Oracle

            End If

        Catch excBanco As BancoDados.ExcecaoBancoDados
            Throw excBanco

        Catch ex As Exception
            Throw ex

        End Try

        Return objProducaoLote
    End Function
End Class

''' <summary>
''' Same selection as facProducaoItem, returning an IProducaoNaoDistribuidos repository.
''' </summary>
Friend Class facProducaoNaoDistribuidos
    Private Sub New()

    End Sub
    Private Shared objDados As BancoDados.Dados

    Public Shared Function fnConstruir() As IProducaoNaoDistribuidos
        Dim objProducaoNaoDistribuidos As IProducaoNaoDistribuidos = Nothing
        Try
            objDados = New BancoDados.Dados()

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                objProducaoNaoDistribuidos = New repProducaoNaoDistribuidos_SqlServer

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                objProducaoNaoDistribuidos = New repProducaoNaoDistribuidos_MySql

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                objProducaoNaoDistribuidos = New repProducaoNaoDistribuidos_Oracle

            End If

        Catch excBanco As BancoDados.ExcecaoBancoDados
            Throw excBanco

        Catch ex As Exception
            Throw ex

        End Try

        Return objProducaoNaoDistribuidos
    End Function
End Class

''' <summary>
''' Same selection as facProducaoItem, returning an IProducaoPeriferico repository.
''' </summary>
Friend Class facProducaoPeriferico
    Private Sub New()

    End Sub
    Private Shared objDados As BancoDados.Dados

    Public Shared Function fnConstruir() As IProducaoPeriferico
        ' Stays Nothing when TipoBanco is not one of the three handled values.
        Dim objProducaoPeriferico As IProducaoPeriferico = Nothing
        Try
            objDados = New BancoDados.Dados()

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                objProducaoPeriferico = New repProducaoPeriferico_SqlServer

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                objProducaoPeriferico = New repProducaoPeriferico_MySql

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                objProducaoPeriferico = New repProducaoPeriferico_Oracle

            End If

        Catch excBanco As BancoDados.ExcecaoBancoDados
            Throw excBanco

        Catch ex As Exception
            Throw ex

        End Try

        Return objProducaoPeriferico
    End Function
End Class
