''' <summary>
''' The countries known to the registers (those of negPaisesCidades), looked up one at a time.
''' </summary>
Public Class negPais

    Private ReadOnly objPaises As negPaisesCidades

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        objPaises = negPaisesCidades.fnCriarInstancia(p_intEmpresa, p_strUsuario)
    End Sub

    ''' <summary>The country with the code, or with the name, given; Nothing when none is known.</summary>
    Public Function fnConsultaUnico(ByVal p_strPais As String) As basPais
        Dim strPais As String = If(p_strPais, "").Trim
        Dim objPais As basPaisExtendida = objPaises.Paises.Find(Function(Pais) Pais.Codpais.ToString = strPais OrElse String.Equals(Pais.Pais, strPais, StringComparison.OrdinalIgnoreCase))
        If objPais Is Nothing Then Return Nothing
        Return New basPais With {.Codpais = objPais.Codpais, .Pais = objPais.Pais}
    End Function

End Class
