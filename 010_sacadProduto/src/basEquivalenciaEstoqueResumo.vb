' Builds a read-only summary row for an equivalent product, with its stock, cost and price
' figures. The DisplayName captions on its properties are read by components that use
' System.ComponentModel metadata, such as grids. Each constructor hands an XML form of its source
' to basEquivalenciaResumo. The overload taking basEquivalenciaEstoque then also copies stock
' counts, costs, prices and groups into this class and into inherited fields. Getters compute on
' demand: the case5 properties multiply a unit figure by the package size dblQtdund, and the
' case11 properties turn that package figure into a margin percent over dblPrcItem.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.Globais

Public Class basEquivalenciaEstoqueResumo
    Inherits basEquivalenciaResumo

    ''' <summary>
    ''' These private fields are set only by the constructor taking basEquivalenciaEstoque. After
    ''' the XDocument, basEquivalencia or basEquivalenciaTela constructors they stay at zero or
    ''' Nothing, so the cost, margin and stock getters then give zero-based results or blank text.
    ''' </summary>
    Private intQtsProdutoEstoque As Integer
    Private IntQtdEstoqueDisponivel As Integer
    Private intQtdItemBloquiado As Integer
    Private dblPRECOCUSTO As Double
    Private dblCUSTOMEDIO As Double
    Private dblULTIMOPRECO As Double
    Private dblPrcItem4 As Double
    Private dblPrcItem As Double
    Private dblCustMed As Double
    Private dblUltCValor As Double
    Private intQtdItAtu As Integer

    ''' <summary>
    ''' Holds the unit, a dash and the package size; it is built once in the first constructor and
    ''' returned unchanged by Acondicionamento.
    ''' </summary>
    Private strAcondicionamento As String

    Public Sub New(p_objBasequivalenciaEstoque As basEquivalenciaEstoque)
        ' The base is fully built from the source's XML before the assignments below set inherited
        ' fields such as strCoditem and dblPrcprom directly from the source object's properties.
        MyBase.New(p_objBasequivalenciaEstoque.fnToXml())
        Try
            intQtsProdutoEstoque = p_objBasequivalenciaEstoque.QuantidadeEstoque
            IntQtdEstoqueDisponivel = p_objBasequivalenciaEstoque.QtdEstoqueDisponivel
            strCoditem = p_objBasequivalenciaEstoque.Coditem
            dblPrcprom = p_objBasequivalenciaEstoque.Prcprom
            strDtfprom = p_objBasequivalenciaEstoque.Dtfprom
            strCodequiv = p_objBasequivalenciaEstoque.Codequiv
            strCodref = p_objBasequivalenciaEstoque.Codref
            strMensagem = p_objBasequivalenciaEstoque.Mensagem
            strDispon = p_objBasequivalenciaEstoque.Dispon
            strUnditem = p_objBasequivalenciaEstoque.Unditem
            intQtdItemBloquiado = p_objBasequivalenciaEstoque.QtdItemBloquiado
            dblPRECOCUSTO = p_objBasequivalenciaEstoque.PRECOCUSTO
            dblCUSTOMEDIO = p_objBasequivalenciaEstoque.CUSTOMEDIO
            dblULTIMOPRECO = p_objBasequivalenciaEstoque.ULTIMOPRECO
            dblPrcItem4 = p_objBasequivalenciaEstoque.PrcItem4
            dblPrcItem = p_objBasequivalenciaEstoque.PrcItem
            dblQtdund = p_objBasequivalenciaEstoque.Qtdund
            dblCustMed = p_objBasequivalenciaEstoque.CustMed
            dblUltCValor = p_objBasequivalenciaEstoque.lUltCValor

            intQtdItAtu = p_objBasequivalenciaEstoque.QtdItAtu
            strRazfornec = p_objBasequivalenciaEstoque.Razfornec
            strGrpitem3 = p_objBasequivalenciaEstoque.Grpitem3
            strGrpitem4 = p_objBasequivalenciaEstoque.Grpitem4
            strGrpitem = p_objBasequivalenciaEstoque.Grpitem
            strGrpitem2 = p_objBasequivalenciaEstoque.Grpitem2
            dblIpi = p_objBasequivalenciaEstoque.Ipi
            ' For unit "CX" and Qtdund 12 this gives "CX - 12". The number is converted with the
            ' current culture, so a fractional size such as 1.5 may show a decimal comma.
            strAcondicionamento = p_objBasequivalenciaEstoque.Unditem & " - " & _
                                      p_objBasequivalenciaEstoque.Qtdund

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The basEquivalencia and basEquivalenciaTela overloads below serialize their argument with
    ''' fnToXml and then take this same path.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.new(p_xmlEntrada)
    End Sub

    Public Sub New(p_objEquivalencia As basEquivalencia)
        MyBase.New(p_objEquivalencia.fnToXml())
    End Sub

    Public Sub New(p_objEquivalenciaTela As basEquivalenciaTela)
        MyBase.New(p_objEquivalenciaTela.fnToXml())
    End Sub


    ''' <summary>
    ''' Package value of the last purchase, for example unit value 2.5 times 12 per package gives
    ''' 30.0000. The formatted text is converted back to Double, so the property carries the value
    ''' rounded to four decimals.
    ''' </summary>
    <System.ComponentModel.DisplayName("Ultimo preço")>
    Public ReadOnly Property ULTIMOPRECOcase5 As Double
        Get
            Try
                Return Format(dblUltCValor * dblQtdund, "#########0.0000")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Ultimo preço")>
    Public ReadOnly Property ULTIMOPRECOcase11 As String
        Get
            Try
                ' Margin over PrcItem in percent, e.g. PrcItem 40 and cost 30 give (40 - 30) / 40
                ' * 100 = 25. Blank when the package cost or PrcItem is zero.
                If (dblUltCValor * dblQtdund) <> 0 And dblPrcItem <> 0 Then
                    Return Format((dblPrcItem - (dblUltCValor * dblQtdund)) / dblPrcItem * 100,
                                  "#########0.0000")
                Else
                    Return ""
                End If

            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Custo médio")>
    Public ReadOnly Property CUSTOMEDIOcase5 As String
        Get
            Try
                Return Format(dblCustMed * dblQtdund, "#########0.0000")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Custo médio")>
    Public ReadOnly Property CUSTOMEDIOcase11 As String
        Get
            Try
                ' Margin of PrcItem over the package average cost, for example PrcItem 50, CustMed
                ' 3.5 and Qtdund 10 give (50 - 35) / 50 * 100 = 30. The quotient is not passed
                ' through Format, so the string carries all the Double digits in the current
                ' culture.
                If (dblCustMed * dblQtdund) <> 0 And dblPrcItem <> 0 Then
                    Return (dblPrcItem - (dblCustMed * dblQtdund)) / dblPrcItem * 100
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Preço custo")>
    Public ReadOnly Property PRECOCUSTOcase5 As String
        Get
            Try
                ' Package cost taken from dblPrcItem4, for example 4 per unit in packages of 6
                ' gives 24.0000.
                Return Format(dblPrcItem4 * dblQtdund, "#########0.0000")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Preço custo")>
    Public ReadOnly Property PRECOCUSTOcase11 As String
        Get
            Try
                ' Blank when the package cost or PrcItem is zero.
                If (dblPrcItem4 * dblQtdund) <> 0 And dblPrcItem <> 0 Then
                    ' The shorter pattern prints the same as the longer one, with four decimals
                    ' and at least one integer digit, because extra integer digits are always
                    ' shown.
                    Return Format((dblPrcItem - (dblPrcItem4 * dblQtdund)) / dblPrcItem * 100,
                                  "###0.0000")
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Unidade do item")>
    Public ReadOnly Property QTDUnidade As String
        Get
            Try
                Return strUnditem
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Estoque")>
    Public ReadOnly Property QTDEstoque As Double
        Get
            Try
                Dim dblTemp As Double = 0
                ' Stock in packages is the items on hand divided by the units per package, for
                ' example 120 / 12 = 10. A zero item count returns 0 without dividing. A nonzero
                ' count with a zero package size divides a Double by zero, which yields infinity
                ' instead of raising, so the Catch does not apply.
                If intQtdItAtu <> 0 Then
                    dblTemp = intQtdItAtu / dblQtdund
                    Return dblTemp
                Else
                    Return dblTemp
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Estoque disponivel")>
    Public ReadOnly Property QTdEstoqueDisponivel As Integer
        Get
            Try
                Return IntQtdEstoqueDisponivel
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property


    <System.ComponentModel.DisplayName("Codigo do item")>
    Public ReadOnly Property CodigoItem As String
        Get
            Try
                Return strCoditem
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Preço promocional")>
    Public ReadOnly Property PrecoPromocional As String
        Get
            Try
                Return Format(dblPrcprom, "#########0.0000")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Data final da promoção")>
    Public ReadOnly Property DataFinalPromocao As String
        Get
            Try
                Return strDtfprom
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Cod.referencia")>
    Public ReadOnly Property CodigoReferencia As String
        Get
            Try
                Return strCodref
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Mensagem")>
    Public ReadOnly Property Mensagem As String
        Get
            Try
                Return strMensagem
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Disponibilidade do produto")>
    Public ReadOnly Property DisponibilidadeProduto As String
        Get
            Try
                Return strDispon
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Codigo equivalencia")>
    Public ReadOnly Property CodigoEquivalencia As String
        Get
            Try
                Return strCodequiv
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Qtd de itens bloqueados")>
    Public ReadOnly Property QtdItemBloquiado As Integer
        Get
            Try
                ' The count is formatted with four decimals and the text is converted back to
                ' Integer for the return type, so the number returned equals the stored count.
                Return Format(intQtdItemBloquiado, "#########0.0000")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Razão social")>
    Public ReadOnly Property RazaoSocial As String
        Get
            Try
                Return strRazfornec
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Quantidade do item")>
    Public ReadOnly Property QuantidadedoItem As Integer
        Get
            Try
                ' dblQtdund is narrowed to Integer using Visual Basic rounding to even on ties, so
                ' 2.5 returns 2 and 3.5 returns 4.
                Return dblQtdund
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Grupo do item 1")>
    Public ReadOnly Property GrupoItem1 As String
        Get
            Try
                Return strGrpitem
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Grupo do item 2")>
    Public ReadOnly Property GrupoItem2 As String
        Get
            Try
                Return strGrpitem2
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Grupo do item 3")>
    Public ReadOnly Property GrupoItem3 As String
        Get
            Try
                Return strGrpitem3
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Grupo do item 4")>
    Public ReadOnly Property GrupoItem4 As String
        Get
            Try
                Return strGrpitem4
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Preço com ipi")>
    Public ReadOnly Property PrecoComIPI As String
        Get
            Try
                ' Applies the IPI rate as a percentage, for example PrcItem 100 with Ipi 10 gives
                ' 100 * 1.1 = 110.0000. An Ipi of 0 leaves the price unchanged.
                Return Format(dblPrcItem * (1 + dblIpi / 100), "#########0.0000")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Promo com ipi")>
    Public ReadOnly Property PromoComIPI As String
        Get
            Try
                Return Format(dblPrcprom * (1 + dblIpi / 100), "#########0.0000")
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    <System.ComponentModel.DisplayName("Percentual com ipi")>
    Public ReadOnly Property PercentualComIPI As String
        Get
            Try
                ' Shows the raw rate with a percent sign, for example 10 gives "10%", without the
                ' four-decimal formatting used by the other getters.
                Return dblIpi & "%"
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property

    Public ReadOnly Property Acondicionamento() As String
        Get
            ' Returns Nothing when the object was not built from basEquivalenciaEstoque.
            Return strAcondicionamento
        End Get
    End Property


End Class
