''' <summary>
''' The sell-out repository (SQL Server only).
''' </summary>
Friend Class facSELLOUT

    Private Sub New()
    End Sub

    Public Shared Function fnConstruir() As ISELLOUT
        Return New repSELLOUT_SqlServer()
    End Function

End Class
