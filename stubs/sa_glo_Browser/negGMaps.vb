''' <summary>
''' Stand-in for the map screen of sa_glo_Browser, which shows an address on an outside map site
''' that can't be reached here: it shows the address it would look up.
''' </summary>
Public Module negGMaps

    Public Sub fnChamaTelaGMaps(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strPais As String, ByVal p_strUf As String,
                                ByVal p_strCidade As String, ByVal p_strEndereco As String)
        MessageBox.Show(String.Join(", ", {p_strEndereco, p_strCidade, p_strUf, p_strPais}.Where(Function(s) s <> "")), "Mapa")
    End Sub

End Module
