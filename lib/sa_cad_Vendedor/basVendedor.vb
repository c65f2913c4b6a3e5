''' <summary>
''' One seller of the register (table TBVEN, one row per EMPRESA and CODVEND).
''' </summary>
Public Class basVendedor
    Public Property Empresa As Integer
    Public Property Codvend As Integer
    Public Property Nome As String = ""
    Public Property Depto As String = ""

    Public Sub New()
    End Sub

    Friend Sub New(p_drwRegistro As DataRow)
        Try
            Empresa = CInt(p_drwRegistro("EMPRESA"))
            Codvend = CInt(p_drwRegistro("CODVEND"))
            Nome = If(IsDBNull(p_drwRegistro("NOME")), "", CStr(p_drwRegistro("NOME")))
            Depto = If(IsDBNull(p_drwRegistro("DEPTO")), "", CStr(p_drwRegistro("DEPTO")))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
