''' <summary>
''' Campos nomeados de um bloco (nome -> texto), sem distinguir maiúsculas, como os campos do banco que lhes dão nome. Os nomes vêm do construtor ou de sbAdicionar; ler um nome que não
''' existe lança KeyNotFoundException. get_Valor/set_Valor são as formas de chamada de Valor que os blocos usam.
''' </summary>
Public Class clsDicionario
    Inherits absDicionario

    Public Sub New()
    End Sub

    Public Sub New(p_lstCampos As List(Of String))
        For Each strCampo As String In p_lstCampos
            dicValores(strCampo) = ""
        Next
    End Sub

    Public Sub sbAdicionar(p_strCampo As String, p_strValor As String)
        dicValores(p_strCampo) = p_strValor
    End Sub

    Public Shadows Function get_Valor(p_strCampo As String) As String
        Return Valor(p_strCampo)
    End Function

    Public Shadows Sub set_Valor(p_strCampo As String, p_objValor As Object)
        Valor(p_strCampo) = If(p_objValor Is Nothing, "", p_objValor.ToString)
    End Sub

End Class

Public MustInherit Class absDicionario

    Protected dicValores As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Property Valor(p_strCampo As String) As String
        Get
            Return dicValores(p_strCampo)
        End Get
        Set(value As String)
            dicValores(p_strCampo) = value
        End Set
    End Property

End Class

''' <summary>Campos nomeados com uma lista de textos cada (por exemplo, uma coluna por item).</summary>
Public Class clsDicionarioList

    Private dicValores As New Dictionary(Of String, List(Of String))

    Public Sub New()
    End Sub

    Public Sub New(p_lstCampos As List(Of String))
        For Each strCampo As String In p_lstCampos
            dicValores(strCampo) = New List(Of String)
        Next
    End Sub

    Public Function Valor(p_strCampo As String) As List(Of String)
        Return dicValores(p_strCampo)
    End Function

    ''' <summary>Forma indexada de Valor (objDados(campo)).</summary>
    Default Public ReadOnly Property Item(p_strCampo As String) As List(Of String)
        Get
            Return dicValores(p_strCampo)
        End Get
    End Property

End Class
