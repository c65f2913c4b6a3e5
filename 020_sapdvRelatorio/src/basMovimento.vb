' Carries one record of nineteen fields (six Integer, one Double, twelve String) and moves it to
' and from an XML document rooted at <Movimento>, with one child element per field. fnToXml writes
' the current fields. The XML constructor hands its document to sbMontaPorXml, which reads the
' same element names back. Clone chains the two, so a field added later must be both written in
' fnToXml and read in sbMontaPorXml, or it is lost on copy. ValorItem, Desconto, Acrescimo and
' Total are held as text exactly as received, while the Integer fields and the item count pass
' through fnToDbl on load.
Imports System.ComponentModel

Public Class basMovimento

    ''' <summary>
    ''' String fields start as empty strings in the parameterless constructor but become Nothing
    ''' when loaded XML lacks their element, because the Value of an empty element sequence is
    ''' Nothing.
    ''' </summary>
    Private intPdv As Integer
    Private intSerie As Integer
    Private intNumeroNota As Integer
    Private strStatus As String
    Private strDataInicio As String
    Private strHoraInicio As String
    ''' <summary>
    ''' The only Double field, so it can hold a fractional count; it is also the one value given
    ''' locale handling in fnToXml.
    ''' </summary>
    Private dblQuantidadeItens As Double
    Private strValorItem As String
    Private strDesconto As String
    Private strAcrescimo As String
    Private strTotal As String
    Private strVendedor As String
    Private strOperador As String
    Private intTurno As Integer
    Private intPedido As Integer
    Private strChaveNota As String
    Private strCodigoVendedor As String
    Private intDocumento As Integer
    Private strModelo As String

    ''' <summary>
    ''' Gives every string a non-Nothing default so that fnToXml, which trims them, can run on a
    ''' freshly built instance.
    ''' </summary>
    Public Sub New()

        Try

            intPdv = 0
            intSerie = 0
            intNumeroNota = 0
            strStatus = ""
            strDataInicio = ""
            strHoraInicio = ""
            dblQuantidadeItens = 0
            strValorItem = ""
            strDesconto = ""
            strAcrescimo = ""
            strTotal = ""
            strVendedor = ""
            strOperador = ""
            intTurno = 0
            intPedido = 0
            strChaveNota = ""
            strCodigoVendedor = ""
            intDocumento = 0
            strModelo = ""

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns a new document on each call; every child is added to Elements("Movimento").First,
    ''' which finds the single root created just above.
    ''' </summary>
    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try

            Dim xmlRetorno As New System.Xml.Linq.XDocument(New Object() {New System.Xml.Linq.XElement("Movimento", "")})

            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Pdv", intPdv))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Serie", intSerie))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("NumeroNota", intNumeroNota))
            ' Strings are trimmed on the way out, so "  A " is written as "A" and a Clone comes
            ' back trimmed; Trim needs a value, so any string field loaded as Nothing must be set
            ' before serializing.
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Status", strStatus.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("DataInicio", strDataInicio.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("HoraInicio", strHoraInicio.Trim))
            ' Double.ToString follows the current culture, so under a comma-decimal culture 2.5
            ' prints as "2,5"; the Replace turns it into "2.5", keeping the XML the same whatever
            ' the machine's locale.
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("QuantidadeItens", dblQuantidadeItens.ToString.Replace(",", ".")))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("ValorItem", strValorItem.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Desconto", strDesconto.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Acrescimo", strAcrescimo.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Total", strTotal.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Vendedor", strVendedor.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Operador", strOperador.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Turno", intTurno))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Pedido", intPedido))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("ChaveNota", strChaveNota.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("CodigoVendedor", strCodigoVendedor.Trim))
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Documento", intDocumento))
            ' Unlike the other strings, Modelo is written without Trim, so its surrounding spaces
            ' survive a round trip, and a Nothing value is written as an empty element.
            xmlRetorno.Elements("Movimento").First.Add(New System.Xml.Linq.XElement("Modelo", strModelo))

            Return xmlRetorno

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Looks each field up by element name under the &lt;Movimento&gt; root, so element order in
    ''' the input does not matter but the root name does: with any other root, every lookup finds
    ''' nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            ' The value from fnToDbl is narrowed implicitly to the Integer field on assignment, so
            ' how the text is interpreted is decided by that helper rather than by Integer.Parse.
            intPdv = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Movimento>.<Pdv>.Value)
            intSerie = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Movimento>.<Serie>.Value)
            intNumeroNota = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Movimento>.<NumeroNota>.Value)
            ' Text fields take the element value verbatim, keeping any spaces until the next
            ' fnToXml trims them.
            strStatus = p_xmlEntrada.<Movimento>.<Status>.Value
            strDataInicio = p_xmlEntrada.<Movimento>.<DataInicio>.Value
            strHoraInicio = p_xmlEntrada.<Movimento>.<HoraInicio>.Value
            dblQuantidadeItens = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Movimento>.<QuantidadeItens>.Value)
            strValorItem = p_xmlEntrada.<Movimento>.<ValorItem>.Value
            strDesconto = p_xmlEntrada.<Movimento>.<Desconto>.Value
            strAcrescimo = p_xmlEntrada.<Movimento>.<Acrescimo>.Value
            strTotal = p_xmlEntrada.<Movimento>.<Total>.Value
            strVendedor = p_xmlEntrada.<Movimento>.<Vendedor>.Value
            strOperador = p_xmlEntrada.<Movimento>.<Operador>.Value
            intTurno = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Movimento>.<Turno>.Value)
            intPedido = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Movimento>.<Pedido>.Value)
            strChaveNota = p_xmlEntrada.<Movimento>.<ChaveNota>.Value
            strCodigoVendedor = p_xmlEntrada.<Movimento>.<CodigoVendedor>.Value
            intDocumento = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Movimento>.<Documento>.Value)
            strModelo = p_xmlEntrada.<Movimento>.<Modelo>.Value

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Makes an independent copy by serializing to XML and parsing it back, so the copy carries
    ''' fnToXml's trimming and number formatting rather than a field-for-field image of this
    ''' instance.
    ''' </summary>
    Public Function Clone() As basMovimento

        Try

            Return New basMovimento(fnToXml)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' DisplayName supplies the caption that property grids and bound columns show in place of the
    ''' property name; properties without it, such as Status, display their own name.
    ''' </summary>
    <DisplayName("PDV")>
    Public Property Pdv() As Integer
        Get
            Return intPdv
        End Get
        Set(value As Integer)
            intPdv = value
        End Set
    End Property

    <DisplayName("Série")>
    Public Property Serie() As Integer
        Get
            Return intSerie
        End Get
        Set(value As Integer)
            intSerie = value
        End Set
    End Property

    <DisplayName("Número da Nota")>
    Public Property NumeroNota() As Integer
        Get
            Return intNumeroNota
        End Get
        Set(value As Integer)
            intNumeroNota = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(value As String)
            strStatus = value
        End Set
    End Property

    <DisplayName("Data Início")>
    Public Property DataInicio() As String
        Get
            Return strDataInicio
        End Get
        Set(value As String)
            strDataInicio = value
        End Set
    End Property

    <DisplayName("Hora Início")>
    Public Property HoraInicio() As String
        Get
            Return strHoraInicio
        End Get
        Set(value As String)
            strHoraInicio = value
        End Set
    End Property

    <DisplayName("QTD. Itens")>
    Public Property QuantidadeItens() As Double
        Get
            Return dblQuantidadeItens
        End Get
        Set(value As Double)
            dblQuantidadeItens = value
        End Set
    End Property

    <DisplayName("Valor Itens")>
    Public Property ValorItem() As String
        Get
            Return strValorItem
        End Get
        Set(value As String)
            strValorItem = value
        End Set
    End Property

    Public Property Desconto() As String
        Get
            Return strDesconto
        End Get
        Set(value As String)
            strDesconto = value
        End Set
    End Property

    Public Property Acrescimo() As String
        Get
            Return strAcrescimo
        End Get
        Set(value As String)
            strAcrescimo = value
        End Set
    End Property

    Public Property Total() As String
        Get
            Return strTotal
        End Get
        Set(value As String)
            strTotal = value
        End Set
    End Property

    Public Property Vendedor() As String
        Get
            Return strVendedor
        End Get
        Set(value As String)
            strVendedor = value
        End Set
    End Property

    Public Property CodigoVendedor() As String
        Get
            Return strCodigoVendedor
        End Get
        Set(value As String)
            strCodigoVendedor = value
        End Set
    End Property

    Public Property Operador() As String
        Get
            Return strOperador
        End Get
        Set(value As String)
            strOperador = value
        End Set
    End Property

    Public Property Turno() As Integer
        Get
            Return intTurno
        End Get
        Set(value As Integer)
            intTurno = value
        End Set
    End Property

    Public Property Pedido() As Integer
        Get
            Return intPedido
        End Get
        Set(value As Integer)
            intPedido = value
        End Set
    End Property

    <DisplayName("Cháve da Nota")>
    Public Property ChaveNota() As String
        Get
            Return strChaveNota
        End Get
        Set(value As String)
            strChaveNota = value
        End Set
    End Property

    Public Property Documento() As Integer
        Get
            Return intDocumento
        End Get
        Set(value As Integer)
            intDocumento = value
        End Set
    End Property

    Public Property Modelo() As String
        Get
            Return strModelo
        End Get
        Set(value As String)
            strModelo = value
        End Set
    End Property

End Class
