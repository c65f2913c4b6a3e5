Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' State the licence forms share (company, CNPJ, product, .lic path, answer, chosen option) and the
''' reading of the licence file. The .lic content is in the product's hidden format: this class does
''' not decode it, so only a missing file gets its own answer ("77") and any file that exists is
''' reported as an error that cannot be validated. The licence check stays in force.
''' </summary>
Public Class Cripto
    Public Shared GNome As String = ""
    Public Shared GCNPJ As String = ""
    Public Shared GProduto As String = ""
    Public Shared GCaminho As String = ""
    Public Shared GEmpresa As Integer
    Public Shared erro As String = ""
    Public Shared Resposta As String = ""
    Public Shared Gopcao As Integer
    Public Shared GocultarMsg As Boolean

    ''' <summary>
    ''' Machine ID sent in the request code: 20 characters from 0-9 and A-F, which the activation
    ''' forms cut back out of the answer (39 characters less CNPJ, days and previous code).
    ''' </summary>
    Public Shared ReadOnly Property ID As String
        Get
            Return fnIdentificacaoMaquina()
        End Get
    End Property

    ''' <summary>
    ''' Checks the licence file in GCaminho and leaves the code in Resposta and any error in erro.
    ''' </summary>
    Public Shared Sub sequencia()
        If Not File.Exists(GCaminho) Then
            Resposta = "77 - Arquivo de licença não encontrado."
        Else
            Resposta = "99"
            erro = "Arquivo de licença não pode ser validado"
        End If
    End Sub

    Public Shared Function FormataCNPJ(ByVal p_strCnpj As String) As String
        Dim strCnpj As String = Trim(p_strCnpj).Replace(".", "").Replace("/", "").Replace("-", "")
        If Len(strCnpj) <> 14 Then Return p_strCnpj
        Return Mid(strCnpj, 1, 2) & "." & Mid(strCnpj, 3, 3) & "." & Mid(strCnpj, 6, 3) & "/" & Mid(strCnpj, 9, 4) & "-" & Mid(strCnpj, 13, 2)
    End Function

    Public Shared Function fnIdentificacaoMaquina() As String
        Using objSha As New SHA1Managed
            Dim bytHash() As Byte = objSha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Environment.MachineName.ToUpper))
            Return BitConverter.ToString(bytHash).Replace("-", "").Substring(0, 20)
        End Using
    End Function
End Class
