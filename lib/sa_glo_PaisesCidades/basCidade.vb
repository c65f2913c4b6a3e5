''' <summary>
''' A city of the IBGE table (TBIBGE), as the address lists show it.
''' </summary>
Public Class basCidade

    Public Property CodCIDADE As Integer
    Public Property Nomecidade As String = ""

    Public Function Clone() As basCidade
        Return New basCidade With {.CodCIDADE = CodCIDADE, .Nomecidade = Nomecidade}
    End Function

End Class
