''' <summary>
''' Holds one product line as seven text fields and converts it to and from a small XML form rooted
''' at a Dado element. The XML constructor fills the fields by reading children of Dado, and fnToXml
''' writes the same children back. Clone relies on that round trip, so the element names in both
''' methods must stay identical, including the spelling ValorUnitaroProduto. No field is parsed as a
''' number; quantities and amounts stay as the text they were given.
''' </summary>
Public Class basDadosNotaDP
    Private strCodigoProduto As String
    Private strDescricaoProduto As String
    Private strSTProduto As String
    Private strUnidadeProduto As String
    Private strQuantidadeProduto As String
    Private strValorUnitaroProduto As String
    Private strValorTotalProduto As String

    ''' <summary>
    ''' Every field starts as an empty string, which fnToXml writes out as an empty element.
    ''' </summary>
    Public Sub New()
        Try
            Me.strCodigoProduto = ""
            Me.strDescricaoProduto = ""
            Me.strSTProduto = ""
            Me.strUnidadeProduto = ""
            Me.strQuantidadeProduto = ""
            Me.strValorUnitaroProduto = ""
            Me.strValorTotalProduto = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocUment)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each read takes the first matching child of the Dado root through the VB Value extension.
    ''' When the root or the child is missing, the field becomes Nothing rather than an empty
    ''' string, and no error is raised. Repeated elements after the first are ignored.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocUment)
        Try
            Me.strCodigoProduto = p_xmlEntrada.Elements("Dado").Elements("CodigoProduto").Value
            Me.strDescricaoProduto = p_xmlEntrada.Elements("Dado").Elements("DescricaoProduto").Value
            Me.strSTProduto = p_xmlEntrada.Elements("Dado").Elements("STProduto").Value
            Me.strUnidadeProduto = p_xmlEntrada.Elements("Dado").Elements("UnidadeProduto").Value
            Me.strQuantidadeProduto = p_xmlEntrada.Elements("Dado").Elements("QuantidadeProduto").Value
            Me.strValorUnitaroProduto = p_xmlEntrada.Elements("Dado").Elements("ValorUnitaroProduto").Value
            Me.strValorTotalProduto = p_xmlEntrada.Elements("Dado").Elements("ValorTotalProduto").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            ' Builds a Dado root and appends one child per field in a fixed order. A field holding
            ' Nothing still yields an empty element, which sbMontaPorXml reads back as an empty
            ' string.
            Dim obCampos As New XDocument(new XElement("Dado" , ""))
            obCampos.Elements("Dado").First.Add(New XElement("CodigoProduto" , Me.strCodigoProduto))
            obCampos.Elements("Dado").First.Add(New XElement("DescricaoProduto" , Me.strDescricaoProduto))
            obCampos.Elements("Dado").First.Add(New XElement("STProduto" , Me.strSTProduto))
            obCampos.Elements("Dado").First.Add(New XElement("UnidadeProduto" , Me.strUnidadeProduto))
            obCampos.Elements("Dado").First.Add(New XElement("QuantidadeProduto" , Me.strQuantidadeProduto))
            obCampos.Elements("Dado").First.Add(New XElement("ValorUnitaroProduto" , Me.strValorUnitaroProduto))
            obCampos.Elements("Dado").First.Add(New XElement("ValorTotalProduto" , Me.strValorTotalProduto))
            Return obCampos
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies by serialising to XML and rebuilding, so a field that held Nothing comes back as an
    ''' empty string. Any field added to the class must go into both fnToXml and sbMontaPorXml, or
    ''' the clone will not carry it.
    ''' </summary>
    Public Function Clone() As basDadosNotaDP
        Try
            Return New basDadosNotaDP(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property CodigoProduto() As String
        Get
            Return strCodigoProduto
        End Get
        Set(ByVal value As String)
            strCodigoProduto = value
        End Set
    End Property
    Public Property DescricaoProduto() As String
        Get
            Return strDescricaoProduto
        End Get
        Set(ByVal value As String)
            strDescricaoProduto = value
        End Set
    End Property
    Public Property STProduto() As String
        Get
            Return strSTProduto
        End Get
        Set(ByVal value As String)
            strSTProduto = value
        End Set
    End Property
    Public Property UnidadeProduto() As String
        Get
            Return strUnidadeProduto
        End Get
        Set(ByVal value As String)
            strUnidadeProduto = value
        End Set
    End Property
    Public Property QuantidadeProduto() As String
        Get
            Return strQuantidadeProduto
        End Get
        Set(ByVal value As String)
            strQuantidadeProduto = value
        End Set
    End Property
    Public Property ValorUnitaroProduto() As String
        Get
            Return strValorUnitaroProduto
        End Get
        Set(ByVal value As String)
            strValorUnitaroProduto = value
        End Set
    End Property
    Public Property ValorTotalProduto() As String
        Get
            Return strValorTotalProduto
        End Get
        Set(ByVal value As String)
            strValorTotalProduto = value
        End Set
    End Property
End Class
