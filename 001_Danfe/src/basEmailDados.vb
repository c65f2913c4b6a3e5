''' <summary>
''' Plain public string fields, with no logic, for mail server connection settings and message
''' details such as addresses, subject, attachments and body.
''' </summary>
Public Class basEmailDados
    Public Usuario As String
    Public Senha As String
    Public Ssl As String
    Public Servidor As String
    Public Email As String
    Public Porta As String
    Public Autenticacao As String

    Public NomeOrigem As String
    Public NomeDestino As String
    Public EmailDestinatario As String
    Public EmailOrigem As String
    Public Assunto As String
    Public AnexoPdf As String
    Public AnexoXml As String
    Public CorpoEmail As String

End Class
