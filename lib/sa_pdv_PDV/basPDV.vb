''' <summary>
''' A point-of-sale terminal of the company (SATBPDV_PDV), with its shift.
''' </summary>
Public Class basPDV

    Public Property Empresa As Integer
    Public Property Numeropdv As Integer
    Public Property Descricao As String = ""
    Public Property Status As String = ""
    Public Property Ultimaatividade As String = ""
    Public Property Mensagem As String = ""
    Public Property Operador As String = ""
    Public Property Turno As Integer
    Public Property StatusTurno As String = ""
    ''' <summary>The day of the terminal's last cash movement (SATBPDV_CAIXA), or of its last activity when it has none.</summary>
    Public Property DataUltimoMovimento As String = ""

End Class
