''' <summary>
''' The address of the company or of a participant of a note.
''' </summary>
Public Class basEndereco
    Public Property Endereco As String = ""
    Public Property Numero As String = ""
    Public Property Complemento As String = ""
    Public Property Bairro As String = ""
    Public Property Municipio As String = ""
    Public Property UF As String = ""
    Public Property CEP As String = ""
End Class
