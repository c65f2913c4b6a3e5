''' <summary>
''' One purchase order item row (TBPECIT): the columns carry the property names.
''' </summary>
Public Class clsPecIt

    ''' <summary>
    ''' Empresa, Numped and Item are the key that repPecIt_SqlServer.sbAlterar updates by; Item also
    ''' sets the order in which fnConsulta01 returns an order's items.
    ''' </summary>
    Public Property Empresa As Integer
    Public Property Numped As Integer
    Public Property Qtdmat As Double
    Public Property Baseicmssub As Double
    ''' <summary>
    ''' String properties start as "" rather than Nothing, so code that reads a fresh object can
    ''' call string methods on them without a null check.
    ''' </summary>
    Public Property Codsittrib As String = ""
    Public Property Valunit As Double
    Public Property Baseicms As Double
    Public Property Percicms As Double
    Public Property Codmat As String = ""
    Public Property CSTCofins As String = ""
    Public Property CSTPis As String = ""
    Public Property Valsub As Double
    Public Property Percicmss As Double
    Public Property Valicms As Double
    Public Property Sittrib As Integer
    Public Property Icmsred As Double
    Public Property Dscmat As String = ""
    Public Property Valipi As Double
    Public Property ValCofins As Double
    Public Property ValPis As Double
    Public Property Qtdrec As Double
    Public Property Undmat As String = ""
    Public Property BaseCofins As Double
    Public Property BasePis As Double
    Public Property Valdespacess As Double
    Public Property Valfrete As Double
    Public Property Valseguro As Double
    Public Property AliquotaICMSSub As Double
    Public Property Baseipi As Double
    Public Property Valdesc As Double
    Public Property AliquotaCofins As Double
    Public Property AliquotaPis As Double
    ''' <summary>
    ''' Natoper also exists on clsPec; these are separate columns, and nothing in these classes
    ''' keeps them equal.
    ''' </summary>
    Public Property Natoper As Integer
    Public Property Percipi As Double
    Public Property ValTotal As Double
    Public Property Codmat2 As String = ""
    Public Property Grpmat As String = ""
    Public Property ItemAbatimento As String = ""
    Public Property Valrec As Double
    Public Property Clfisipi As String = ""
    Public Property Desc1 As Double
    Public Property Percofins As Double
    Public Property Perpis As Double
    Public Property Valfretefob As Double
    Public Property Acrescimo As Double
    Public Property BaseSubCofins As Double
    Public Property BaseSubPis As Double
    Public Property Ccusto As String = ""
    ''' <summary>
    ''' Codfor is repeated from the order row, and nothing here keeps the item's value equal to the
    ''' order's.
    ''' </summary>
    Public Property Codfor As Integer
    ''' <summary>
    ''' Desc1 to Desc8 are eight independent Double columns, not an array, so code that works on
    ''' them must name each one, and each one has its own entry in Colunas.
    ''' </summary>
    Public Property Desc2 As Double
    Public Property Desc3 As Double
    Public Property Desc4 As Double
    Public Property Desc5 As Double
    Public Property Desc6 As Double
    Public Property Desc7 As Double
    Public Property Desc8 As Double
    Public Property Despacess As Double
    Public Property Emb As Integer
    Public Property Encfin As Double
    Public Property Frete As Double
    Public Property Freteembut As Double
    Public Property Fretefob As Double
    Public Property Icmsdesp As Double
    Public Property Item As Integer
    Public Property Multvend As Integer
    ''' <summary>
    ''' Origemped and Sttr also appear on the order; here each is a separate TBPECIT column listed
    ''' in Colunas.
    ''' </summary>
    Public Property Origemped As Integer
    Public Property Per1 As Double
    Public Property Per2 As Double
    Public Property Per3 As Double
    Public Property Percpmf As Double
    Public Property Percssl As Double
    Public Property Percusfixo As Double
    Public Property Pericmsfrete As Double
    Public Property Pericmsvenda As Double
    Public Property Peripivenda As Double
    Public Property Perirpj As Double
    Public Property Permargem As Double
    Public Property Precotab As Double
    Public Property Redcredicms As Double
    Public Property Seguro As Double
    Public Property Sititem As Integer
    Public Property Sttr As Integer
    Public Property Valacresc As Double
    Public Property ValSubCofins As Double
    ''' <summary>
    ''' Each property keeps a twin entry in Colunas at the same position; the repository passes that
    ''' list with the object for inserts and updates, so a property added here without its name is
    ''' left out of that list.
    ''' </summary>
    Public Property ValSubPis As Double

    ''' <summary>The column names, in the order of the properties.</summary>
    Friend Shared ReadOnly Colunas() As String = {"Empresa", "Numped", "Qtdmat", "Baseicmssub", "Codsittrib", "Valunit", "Baseicms", "Percicms", "Codmat", "CSTCofins", "CSTPis", "Valsub", "Percicmss", "Valicms", "Sittrib", "Icmsred", "Dscmat", "Valipi", "ValCofins", "ValPis", "Qtdrec", "Undmat", "BaseCofins", "BasePis", "Valdespacess", "Valfrete", "Valseguro", "AliquotaICMSSub", "Baseipi", "Valdesc", "AliquotaCofins", "AliquotaPis", "Natoper", "Percipi", "ValTotal", "Codmat2", "Grpmat", "ItemAbatimento", "Valrec", "Clfisipi", "Desc1", "Percofins", "Perpis", "Valfretefob", "Acrescimo", "BaseSubCofins", "BaseSubPis", "Ccusto", "Codfor", "Desc2", "Desc3", "Desc4", "Desc5", "Desc6", "Desc7", "Desc8", "Despacess", "Emb", "Encfin", "Frete", "Freteembut", "Fretefob", "Icmsdesp", "Item", "Multvend", "Origemped", "Per1", "Per2", "Per3", "Percpmf", "Percssl", "Percusfixo", "Pericmsfrete", "Pericmsvenda", "Peripivenda", "Perirpj", "Permargem", "Precotab", "Redcredicms", "Seguro", "Sititem", "Sttr", "Valacresc", "ValSubCofins", "ValSubPis"}

    ''' <summary>
    ''' A shallow MemberwiseClone is a full copy, because every property is a Double, Integer or
    ''' String; a clone can be edited and passed to sbAlterar without touching the original.
    ''' </summary>
    Public Function Clone() As clsPecIt
        Return CType(Me.MemberwiseClone, clsPecIt)
    End Function

End Class
