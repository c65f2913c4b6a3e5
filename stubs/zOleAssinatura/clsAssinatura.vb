Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Stand-in for the legacy VB6 COM server zOleAssinatura.clsAssinatura, which can't be had here;
''' CreateObject finds it by its ProgId. 015 (06044001) signs the TBPAF seed row with it.
''' </summary>
<ProgId("zOleAssinatura.clsAssinatura"), ComVisible(True)>
Public Class clsAssinatura

    ''' <summary>The MD5 of the text, as 32 lower-case hexadecimal digits.</summary>
    Public Function fcGeraMD5(p_strTexto As String) As String
        Using objMD5 As MD5 = MD5.Create()
            Return String.Concat(objMD5.ComputeHash(Encoding.UTF8.GetBytes(p_strTexto)).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

End Class
