' Holds a menu entry's ten fields in two shapes. basMenusNFCE is the record the repository and the
' business layer pass around. basMenusNFCEResumo is the summary that negMenusNFCE builds by
' copying a basMenusNFCE through the one-argument constructor.
Partial Public Class basMenusNFCEResumo
    Public Property Empresa As Int32
    Public Property Sequencia As Int32
    Public Property Id As Int32
    Public Property Nome As String
    Public Property Acao As String
    Public Property Atalho As String
    Public Property ModificadorAtalho As String
    Public Property Cor1 As String
    Public Property Cor2 As String
    Public Property Icone As String

    ''' <summary>
    ''' Copies the ten properties one by one, so any property added to basMenusNFCE must also be
    ''' added here. A Nothing argument throws NullReferenceException on the first read.
    ''' </summary>
    Public Sub New(p_basMenuNForm As basMenusNFCE)

        Empresa = p_basMenuNForm.Empresa
        Sequencia = p_basMenuNForm.Sequencia
        Id = p_basMenuNForm.Id
        Nome = p_basMenuNForm.Nome
        Acao = p_basMenuNForm.Acao
        Atalho = p_basMenuNForm.Atalho
        ModificadorAtalho = p_basMenuNForm.ModificadorAtalho
        Cor1 = p_basMenuNForm.Cor1
        Cor2 = p_basMenuNForm.Cor2
        Icone = p_basMenuNForm.Icone

    End Sub

    Public Sub New()
    End Sub

End Class

Partial Public Class basMenusNFCE

    Public Property Empresa As Int32
    Public Property Sequencia As Int32
    Public Property Id As Int32
    Public Property Nome As String
    Public Property Acao As String
    Public Property Atalho As String
    Public Property ModificadorAtalho As String
    Public Property Cor1 As String
    Public Property Cor2 As String
    Public Property Icone As String

End Class
