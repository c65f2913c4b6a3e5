''' <summary>
''' One item of a sales order (table TBPEVIT, one row per EMPRESA, NUMPED and ITEM).
''' </summary>
Public Class basAtendimentoClienteItem
    ''' <summary>
    ''' Properties carry the names of the TBPEVIT columns, and sbInserirItem reads each one by
    ''' column name ignoring case. Empresa, Numped and Item together identify the row.
    ''' </summary>
    Public Property Empresa As Integer
    Public Property Numped As Integer
    Public Property Item As Integer
    ''' <summary>
    ''' Text properties start as "", so a new item inserts empty text instead of a null value.
    ''' </summary>
    Public Property Codmat As String = ""
    Public Property Codmat2 As String = ""
    Public Property Dscmat As String = ""
    Public Property Undmat As String = ""
    Public Property Grpmat As String = ""
    Public Property Qtdmat As Double
    Public Property Valunit As Double
    Public Property Valitem As Double
    Public Property Valdesc As Double
    Public Property Valtotal As Double
    Public Property Percicms As Double
    Public Property Sittrib As String = ""
    Public Property Codsittrib As String = ""
    Public Property Natoper As Integer
    Public Property Precovenda As Integer
    Public Property Status As Integer
    Public Property Stsconf As Integer
    Public Property Obsconf As String = ""
End Class
