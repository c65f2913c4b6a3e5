''' <summary>
''' Builds the purchase-order item repository of the database in use.
''' </summary>
Public Class FacPecIt
    Public Shared Function fnConstruir() As IPecIt
        Return New repPecIt_SqlServer
    End Function
End Class
