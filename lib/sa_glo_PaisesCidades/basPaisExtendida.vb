''' <summary>
''' A country with its states.
''' </summary>
Public Class basPaisExtendida

    Public Property Codpais As Integer
    Public Property Pais As String
    Public Property Estados As New List(Of basEstado)

    Public Sub New(ByVal p_intCodpais As Integer, ByVal p_strPais As String)
        Codpais = p_intCodpais
        Pais = p_strPais
    End Sub

    ''' <summary>
    ''' The states, and each of their cities through basEstado.Clone, are copied. Changing the
    ''' copy's lists therefore leaves this country's lists untouched.
    ''' </summary>
    Public Function Clone() As basPaisExtendida
        Return New basPaisExtendida(Codpais, Pais) With {.Estados = Estados.Select(Function(Estado) Estado.Clone).ToList}
    End Function

End Class
