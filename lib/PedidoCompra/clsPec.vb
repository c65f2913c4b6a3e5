''' <summary>
''' One purchase order row (TBPEC): the columns carry the property names.
''' </summary>
Public Class clsPec

    ''' <summary>
    ''' Empresa and Numped are the key that repPec_SqlServer.sbAlterar uses to find the row, so
    ''' changing them on an object points the update at another order.
    ''' </summary>
    Public Property Empresa As Integer
    Public Property Numped As Integer
    Public Property Valped As Double
    ''' <summary>
    ''' Dates such as Dtemiss and Dataped are text; the order queries compare DATAPED with yyyyMMdd
    ''' strings, which sort in date order.
    ''' </summary>
    Public Property Dtemiss As String = ""
    ''' <summary>
    ''' Codfor is numeric here, while the range query receives it as text and converts it with CInt.
    ''' </summary>
    Public Property Codfor As Integer
    Public Property Valsub As Double
    Public Property Obs As String = ""
    Public Property Valipi As Double
    Public Property Icms As Double
    Public Property Valdesc As Double
    Public Property Valfrete As Double
    Public Property Valseguro As Double
    Public Property Basesub As Double
    Public Property Baseipi As Double
    Public Property Baseicms As Double
    Public Property Valacresc As Double
    Public Property Tpmov As Integer
    Public Property Dataped As String = ""
    Public Property Totitens As Integer
    Public Property ValorAbatimento As Double
    Public Property Codtrans As Integer
    Public Property Nomefor As String = ""
    Public Property Valdespacess As Double
    Public Property Valfretefob As Double
    Public Property Dtatual As String = ""
    Public Property Dtent As String = ""
    Public Property Hratual As String = ""
    Public Property Natoper As Integer
    Public Property Origemped As Integer
    ''' <summary>
    ''' Status is text; the range query takes a comma list such as '2','3' and matches STATUS
    ''' against each value.
    ''' </summary>
    Public Property Status As String = ""
    Public Property Depto As Integer
    Public Property Dtprevent As String = ""
    Public Property Horaped As String = ""
    Public Property Numcomp As Integer
    Public Property Numnf As String = ""
    Public Property Tptrans As String = ""
    Public Property UsuarioAbatimento As String = ""
    Public Property Codcomp As Integer
    Public Property Contato As String = ""
    Public Property Dtcoleta As String = ""
    Public Property Dtpgto As String = ""
    Public Property Dtprevent2 As String = ""
    Public Property Dtprevent3 As String = ""
    Public Property Dtprevent4 As String = ""
    Public Property Fax As String = ""
    Public Property Flagdigita As String = ""
    Public Property Numempenho As String = ""
    Public Property Numpedfor As String = ""
    Public Property Opcaocusto As String = ""
    Public Property Percomiss As Double
    Public Property Percomp As Double
    Public Property Resfrete As String = ""
    Public Property Seq As Integer
    Public Property Seqdoc As Integer
    Public Property Serienf As String = ""
    Public Property Simples As String = ""
    ''' <summary>
    ''' Each property needs a matching name in Colunas at the same position, because the insert and
    ''' update helpers receive that list with the object; keep both in step when adding or removing
    ''' a property.
    ''' </summary>
    Public Property Sttr As Integer

    ''' <summary>The column names, in the order of the properties.</summary>
    Friend Shared ReadOnly Colunas() As String = {"Empresa", "Numped", "Valped", "Dtemiss", "Codfor", "Valsub", "Obs", "Valipi", "Icms", "Valdesc", "Valfrete", "Valseguro", "Basesub", "Baseipi", "Baseicms", "Valacresc", "Tpmov", "Dataped", "Totitens", "ValorAbatimento", "Codtrans", "Nomefor", "Valdespacess", "Valfretefob", "Dtatual", "Dtent", "Hratual", "Natoper", "Origemped", "Status", "Depto", "Dtprevent", "Horaped", "Numcomp", "Numnf", "Tptrans", "UsuarioAbatimento", "Codcomp", "Contato", "Dtcoleta", "Dtpgto", "Dtprevent2", "Dtprevent3", "Dtprevent4", "Fax", "Flagdigita", "Numempenho", "Numpedfor", "Opcaocusto", "Percomiss", "Percomp", "Resfrete", "Seq", "Seqdoc", "Serienf", "Simples", "Sttr"}

    ''' <summary>
    ''' MemberwiseClone gives a full copy here, because every property is a Double, Integer or
    ''' String; a clone can be changed without changing the original.
    ''' </summary>
    Public Function Clone() As clsPec
        Return CType(Me.MemberwiseClone, clsPec)
    End Function

End Class
