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
End Class
