' Presents a document item as a read-only set of display values, mostly formatted text built from
' the inherited fields. It can be built empty, from XML, or from a basItemDocumento,
' basItemDocumentoTela or basItemNotaResumo. Each of these copies the source by serializing it
' with fnToXml and handing the XML to the absItemDocumento constructor, as Clone does with itself.
' Monetary amounts go through Globais.fnFormataValorMonetario with both flags False. Quantities
' and percentages go through Globais.fnFormataValor, and codes, units and integer identifiers are
' returned unformatted.
Imports sa_glo_FuncoesGlobais
Public Class basItemDocumentoResumo

    Inherits absItemDocumento

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Only the values that the source's fnToXml writes reach this object, since construction goes
    ''' through that XML.
    ''' </summary>
    Public Sub New(ByVal p_objItemDocumento As basItemDocumento)
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub

    Public Sub New(ByVal p_objItemDocumento As basItemDocumentoTela)
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub

    Public Sub New(ByVal p_objItemDocumento As basItemNotaResumo)
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub

    Public Function Clone() As basItemDocumentoResumo
        Try
            Return New basItemDocumentoResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public ReadOnly Property Item As Int32
        Get
            Return intItem
        End Get
    End Property

    Public ReadOnly Property Descricao As String
        Get
            ' The description is the only text field trimmed before display; NCM, unit and tax
            ' codes come back as stored.
            Return Trim(strDscmat)
        End Get
    End Property

    Public ReadOnly Property ValorUnitario As String
        Get
            ' Unit price, total, IPI and ICMS bases and values, freight, insurance, surcharge and
            ' other expenses all use this same monetary call with both flags False. Changing the
            ' flags on one property would put its column out of step with the rest.
            Return Globais.fnFormataValorMonetario(dblValunit, False, False)
        End Get
    End Property

    Public ReadOnly Property ValorTotal As String
        Get
            Return Globais.fnFormataValorMonetario(dblValtotal, False, False)
        End Get
    End Property

    Public ReadOnly Property QuantidadeDaUnidade As String
        Get
            ' Quantities, like the IPI and ICMS percentages, use the general value formatter
            ' rather than the monetary one.
            Return Globais.fnFormataValor(dblQtdund)
        End Get
    End Property

    Public ReadOnly Property QuantidadeProdutos As String
        Get
            Return Globais.fnFormataValor(dblQtdmat)
        End Get
    End Property

    Public ReadOnly Property QuantidadeEstoque As String
        Get
            Return Globais.fnFormataValor(dblQtdest)
        End Get
    End Property

    Public ReadOnly Property NCM As String
        Get
            Return strClfisipi
        End Get
    End Property

    Public ReadOnly Property BaseIPI As String
        Get
            Return Globais.fnFormataValorMonetario(dblBaseipi, False, False)
        End Get
    End Property

    Public ReadOnly Property PercentualIPI As String
        Get
            Return Globais.fnFormataValor(dblPercipi)
        End Get
    End Property

    Public ReadOnly Property ValorIPI As String
        Get
            Return Globais.fnFormataValorMonetario(dblValipi, False, False)
        End Get
    End Property

    Public ReadOnly Property BaseICMS As String
        Get
            Return Globais.fnFormataValorMonetario(dblBaseicms, False, False)
        End Get
    End Property

    Public ReadOnly Property PercentualICMS As String
        Get
            Return Globais.fnFormataValor(dblPercicms)
        End Get
    End Property

    Public ReadOnly Property ValorICMS As String
        Get
            Return Globais.fnFormataValorMonetario(dblValicms, False, False)
        End Get
    End Property

    ''' <summary>
    ''' The substitution base, rate and value read the separate dblBaseicmss, dblPercicmss and
    ''' dblValicmss fields, not the plain ICMS ones.
    ''' </summary>
    Public ReadOnly Property BaseICMSSubstituto As String
        Get
            Return Globais.fnFormataValorMonetario(dblBaseicmss, False, False)
        End Get
    End Property

    Public ReadOnly Property PercentualICMSSubstituicao As String
        Get
            Return Globais.fnFormataValor(dblPercicmss)
        End Get
    End Property

    Public ReadOnly Property ValorICMSSubstituto As String
        Get
            Return Globais.fnFormataValorMonetario(dblValicmss, False, False)
        End Get
    End Property

    Public ReadOnly Property ValorFrete As String
        Get
            Return Globais.fnFormataValorMonetario(dblValfrete, False, False)
        End Get
    End Property

    Public ReadOnly Property ValorSeguro As String
        Get
            Return Globais.fnFormataValorMonetario(dblValseguro, False, False)
        End Get
    End Property

    Public ReadOnly Property ValorAcrescimo As String
        Get
            Return Globais.fnFormataValorMonetario(dblValacresc, False, False)
        End Get
    End Property

    Public ReadOnly Property UnidadeProduto As String
        Get
            Return strUndmat
        End Get
    End Property

    Public ReadOnly Property SituacaoTributaria As String
        Get
            Return strSittrib
        End Get
    End Property

    ''' <summary>
    ''' Item, this sequence and NaturezaOperacao return the raw integer field with no formatting.
    ''' </summary>
    Public ReadOnly Property SequencialItemProduto As Int32
        Get
            Return intSeqmat
        End Get
    End Property

    Public ReadOnly Property OutrasDespesas As String
        Get
            Return Globais.fnFormataValorMonetario(dblValdespacess, False, False)
        End Get
    End Property

    ''' <summary>
    ''' Returns the code untrimmed, whereas the CSTICMS lookup in basItemDocumentoAux trims before
    ''' matching.
    ''' </summary>
    Public ReadOnly Property CodigoSituacaoTributaria As String
        Get
            Return strCodsittrib
        End Get
    End Property

    Public ReadOnly Property NaturezaOperacao As Int32
        Get
            Return intNatoper
        End Get
    End Property

End Class
