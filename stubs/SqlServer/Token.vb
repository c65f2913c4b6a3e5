' Stand-in for SQL Server (stubs/SqlServer): one token of a T-SQL batch, as the translator (Tradutor) reads it.

Public Enum enmTipoToken
    Palavra
    Texto
    Numero
    Variavel
    Simbolo
End Enum

Public Class Token

    Public Property Tipo As enmTipoToken
    Public Property Texto As String
    ''' <summary>White space (or a comment) stood before the token.</summary>
    Public Property EspacoAntes As Boolean = True

    Public Sub New(ByVal p_enmTipo As enmTipoToken, ByVal p_strTexto As String, Optional ByVal p_blnEspacoAntes As Boolean = True)
        Tipo = p_enmTipo
        Texto = p_strTexto
        EspacoAntes = p_blnEspacoAntes
    End Sub

    ''' <summary>The name without [brackets] or "quotes".</summary>
    Public ReadOnly Property Nome As String
        Get
            If Tipo = enmTipoToken.Palavra AndAlso Texto.Length >= 2 AndAlso (Texto(0) = "["c OrElse Texto(0) = """"c) Then Return Texto.Substring(1, Texto.Length - 2)
            Return Texto
        End Get
    End Property

    ''' <summary>Whether the token is one of the words (any case; a [bracketed] name is not a keyword).</summary>
    Public Function fnE(ByVal ParamArray p_strPalavras() As String) As Boolean
        If Tipo <> enmTipoToken.Palavra Then Return False
        For Each strPalavra As String In p_strPalavras
            If String.Equals(strPalavra, Texto, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Public Function fnSimbolo(ByVal p_strSimbolo As String) As Boolean
        Return Tipo = enmTipoToken.Simbolo AndAlso Texto = p_strSimbolo
    End Function

    Public Overrides Function ToString() As String
        Return Texto
    End Function

End Class
