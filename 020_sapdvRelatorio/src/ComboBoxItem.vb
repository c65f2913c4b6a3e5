''' <summary>
''' Pairs a display text with a separate value string; the constructor sets both together, and each
''' can later be read or replaced through its own property without any checks.
''' </summary>
Public Class ComboBoxItem
    Dim strTexto As String
    Dim strValor As String
    Public Sub New(p_strTexto As String, p_strValor As String)
        strTexto = p_strTexto
        strValor = p_strValor
    End Sub
    Public Property Valor() As String
        Get
            Return strValor
        End Get
        Set
            strValor = Value
        End Set
    End Property
    Public Property Texto() As String
        Get
            Return strTexto
        End Get
        Set
            strTexto = Value
        End Set
    End Property
End Class
