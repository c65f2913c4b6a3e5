''' <summary>
''' The stock of a company on one date, one item per product with stock (Sintegra record 74).
''' </summary>
Public Class basInventario

    Private lstItens As New List(Of basItemInventario)

    Public ReadOnly Property Itens() As List(Of basItemInventario)
        Get
            Return lstItens
        End Get
    End Property

End Class
