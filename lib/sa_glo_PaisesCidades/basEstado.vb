''' <summary>
''' A state (UF) with its cities.
''' </summary>
Public Class basEstado

    Public Property Sigla As String = ""
    Public Property Cidades As New List(Of basCidade)

    Public Function Clone() As basEstado
        Return New basEstado With {.Sigla = Sigla, .Cidades = Cidades.Select(Function(Cidade) Cidade.Clone).ToList}
    End Function

End Class
