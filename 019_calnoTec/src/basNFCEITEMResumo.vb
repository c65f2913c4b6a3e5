Imports Calculo
Imports sa_pdv_PDV.basPDV

''' <summary>
''' Read-only view of an invoice line. This class adds no setters, so every value comes from the
''' base class, fed by the XML given to its constructors. Each getter returns the base field of the
''' matching name unchanged.
''' </summary>
Public Class basNFCEITEMResumo
    Inherits absNFCEITEM

    ''' <summary>
    ''' Empty summary. With no setters here, its values can only change through the base class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The document goes to the base constructor as is, so its expected layout is whatever
    ''' absNFCEITEM reads.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(p_objNFCEITEM As basNFCEITEM)
        ' Goes through the item's fnToXml instead of sharing its fields. The summary is a separate
        ' object, and later changes to the source item do not reach it. It holds only what that
        ' XML carries.
        MyBase.New(p_objNFCEITEM.fnToXml)
    End Sub

    ''' <summary>
    ''' Função que faz uma cópia deste objeto
    ''' </summary>
    ''' <returns>Cópia deste objeto</returns>
    Public Function Clone() As basNFCEITEMResumo
        Try
            ' The copy is made by writing this object to XML and reading it back. It carries
            ' exactly what fnToXml writes and shares no state with this object.
            Clone = New basNFCEITEMResumo(fnToXml)
        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Pega o id da Empresa da Nota
    ''' </summary>
    Public ReadOnly Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
    End Property
    ''' <summary>
    ''' Pega o id da Nota
    ''' </summary>
    Public ReadOnly Property Id_nfce As Integer
        Get
            Return intId_nfce
        End Get
    End Property
    ''' <summary>
    ''' Pega o numero do PDV
    ''' </summary>
    Public ReadOnly Property Numeropdv As Integer
        Get
            Return intNumeropdv
        End Get
    End Property

    ''' <summary>
    ''' Pega a Sequencia do Item
    ''' </summary>
    Public ReadOnly Property Sequencia As Integer
        Get
            Return intSequencia
        End Get
    End Property


    ''' <summary>
    ''' Pega o Status do Item
    ''' </summary>
    Public ReadOnly Property Status As String
        Get
            Return strStatus
        End Get
    End Property

    ''' <summary>
    ''' Pega a CFOP do Item
    ''' </summary>
    Public ReadOnly Property CFOP As String
        Get
            Return strCFOP
        End Get
    End Property

    ''' <summary>
    ''' Pega o codigo de barras do Item
    ''' </summary>
    Public ReadOnly Property Codequiv As String
        Get
            Return strCodequiv
        End Get
    End Property

    ''' <summary>
    ''' Pega o codido do Item
    ''' </summary>
    Public ReadOnly Property Codmat As String
        Get
            Return strCodmat
        End Get
    End Property

    ''' <summary>
    ''' Pega o nome do Item
    ''' </summary>
    Public ReadOnly Property Descricao As String
        Get
            Return strDescricao
        End Get
    End Property

    ''' <summary>
    ''' Pega a Unidade do Item
    ''' </summary>
    Public ReadOnly Property Unidade As String
        Get
            Return strUnidade
        End Get
    End Property

    Public ReadOnly Property Qtdunidade As Double
        Get
            Return dblQtdunidade
        End Get
    End Property
    ''' <summary>
    ''' Pega a Quantidade do Item
    ''' </summary>
    Public ReadOnly Property Quantidade As Double
        Get
            Return dblQuantidade
        End Get
    End Property

    ''' <summary>
    ''' Pega o Valor Unitário do Item
    ''' </summary>
    Public ReadOnly Property Valorunitario As Double
        Get
            Return dblValorunitario
        End Get
    End Property

    ''' <summary>
    ''' Pega o Valor Total do Item
    ''' </summary>
    Public ReadOnly Property Valortotal As Double
        Get
            Return dblValortotal
        End Get
    End Property


    ''' <summary>
    ''' Pega o valor de Acrescimo do Item
    ''' </summary>
    Public ReadOnly Property Valoracrescimos As Double
        Get
            Return dblValoracrescimos
        End Get
    End Property

    ''' <summary>
    ''' Pega o valor de Desconto do Item
    ''' </summary>
    Public ReadOnly Property Valordesconto As Double
        Get
            Return dblValordesconto
        End Get
    End Property

    ''' <summary>
    ''' Pega o valor Final com acrescimos e descontos do Item
    ''' </summary>
    Public ReadOnly Property Valorfinal As Double
        Get
            Return dblValorfinal
        End Get
    End Property

    ''' <summary>
    ''' Pega o tipo da tebela de preço do Item
    ''' </summary>
    Public ReadOnly Property Tipopreco As Integer
        Get
            Return intTipopreco
        End Get
    End Property

    ''' <summary>
    ''' Pega o codigo do volume do produto
    ''' </summary>
    Public ReadOnly Property Codigoabastecimento As Integer
        Get
            Return intCodigoabastecimento
        End Get
    End Property

    ''' <summary>
    ''' Pega o codigo do bico se o produto for combustivel
    ''' </summary>
    Public ReadOnly Property Codigobico As Integer
        Get
            Return intCodigobico
        End Get
    End Property

    ''' <summary>
    ''' Pega o tipo de Convenio se o produto for com Convenio
    ''' </summary>
    Public ReadOnly Property Tipoconvenio As Integer
        Get
            Return intTipoconvenio
        End Get
    End Property

    ''' <summary>
    ''' Pega o valor de recebimento de Convenio se o produto for com Convenio
    ''' </summary>
    Public ReadOnly Property Valorreceberconvenio As Double
        Get
            Return dblValorreceberconvenio
        End Get
    End Property

    ''' <summary>
    ''' Pega o valor do desconto concedido por um convenio se o produto for com Convenio
    ''' </summary>
    Public ReadOnly Property Valorereembolsoconvenio As Double
        Get
            Return dblValorereembolsoconvenio
        End Get
    End Property

    ''' <summary>
    ''' Pega o cnpj do convenio se o produto for com Convenio
    ''' </summary>
    Public ReadOnly Property Cnpjconvenio As String
        Get
            Return strCnpjconvenio
        End Get
    End Property

    ''' <summary>
    ''' Pega o tipo de autorização para venda se o produto tiver alguma 
    ''' </summary>
    Public ReadOnly Property Tipoautorizacao As Integer
        Get
            Return intTipoautorizacao
        End Get
    End Property

    ''' <summary>
    ''' Pega o codigo da Operadora pre paga se o produto for Operadora Pre Paga
    ''' </summary>
    Public ReadOnly Property Operadoraprepago As String
        Get
            Return strOperadoraprepago
        End Get
    End Property

    ''' <summary>
    ''' Pega o Numero Serial Unico ao utilizar uma Operadora Pre Paga
    ''' </summary>
    Public ReadOnly Property Nsuprepago As String
        Get
            Return strNsuprepago
        End Get
    End Property

    ''' <summary>
    ''' Pega o Numero de Telefone para recarga de Telefone pre pago
    ''' </summary>
    Public ReadOnly Property Foneprepago As String
        Get
            Return strFoneprepago
        End Get
    End Property

End Class
