''' <summary>
''' Builds the purchase-order repository of the database in use.
''' </summary>
Public Class FacPec
    Public Shared Function fnConstruir() As IPec
        Return New repPec_SqlServer
    End Function
End Class
