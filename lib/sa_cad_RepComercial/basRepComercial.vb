''' <summary>
''' A commercial representative (table TBREP).
''' </summary>
Public Class basRepComercial

    Public Property Empresa As Integer
    Public Property Codrepcom As Integer
    Public Property Razsocial As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' CInt raises on a DBNull EMPRESA or CODREPCOM. A DBNull RAZSOCIAL becomes "".
    ''' </summary>
    Friend Sub New(ByVal p_drwRegistro As DataRow)
        Empresa = CInt(p_drwRegistro("EMPRESA"))
        Codrepcom = CInt(p_drwRegistro("CODREPCOM"))
        Razsocial = p_drwRegistro("RAZSOCIAL").ToString
    End Sub

End Class
