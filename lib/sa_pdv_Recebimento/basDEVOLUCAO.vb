''' <summary>
''' A return made at a point of sale (table SATBPDV_DEVOLUCAO): the NFC-e it returns (NUMERONFCE) and the NFC-e
''' issued for the return (IDNFCEDEVOLUCAO) on the return's company and point of sale.
''' </summary>
Public Class basDEVOLUCAO
    Public Property Empresa As Integer
    Public Property Numerodav As Integer
    Public Property Numeropdv As Integer
    Public Property Numeronfce As Integer
    Public Property IdNfceDevolucao As Integer
    Public Property Empresa_ncfe As Integer
    Public Property Numeropdv_nfce As Integer
    Public Property Serienfce As String = ""
    Public Property NfceVinculado As Integer
    Public Property Valor As Double
    Public Property Status As String = ""
    Public Property Data As String = ""
    Public Property Hora As String = ""
    Public Property Operador As String = ""
    Public Property Statuscalces As String = ""
    Public Property Statusvertis As String = ""
End Class
