''' <summary>
''' Writes the licence file (.lic) after an activation. The file is in the product's hidden format,
''' which is not reproduced here: no licence file is written and the activation counts as not done.
''' </summary>
Public Class criador
    Public Shared Function criarArquivo(ByVal p_intDias As Integer, ByVal p_intPrevio As Integer) As Boolean
        Return False
    End Function
End Class
