''' <summary>
''' Holds one service record's text fields, a client code, an amount and a nested XDocument, and
''' converts them to and from an XmlServico document; Clone is that round trip. The nested document
''' is written as its text inside the XmlNfe element, so it travels as escaped text and is parsed
''' again on reading. rps has no element in this form, so a clone or a rebuilt object holds Nothing
''' for it.
''' </summary>
Public Class basXmlServico
    Private numeroNota As String
    Private chave As String
    Private data As String
    Private codCliente As Integer
    Private nomeCliente As String
    Private valor As Double
    Private xmlXmlNfse As XDocument
    Private numRps As String
    Sub new (ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Gives every serialised field a non-Nothing value. fnToXml needs this because it calls Trim
    ''' on the strings and ToString on the document. numRps is left as Nothing.
    ''' </summary>
    Sub new ()
        Try
            numeroNota = ""
            chave = ""
            data = ""
            codCliente = 0
            nomeCliente = ""
            valor = 0
            xmlXmlNfse = New XDocument
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function fnToXml() As XDocument
        Try

            ' Element names differ from the property names (numero goes to Numero, chaveNfe to
            ' Chave, val to Valor) and must match those read in sbMontaPorXml. The strings are
            ' trimmed, so a clone loses leading and trailing spaces.
            Dim obCamposPersonalizados As New XDocument(new XElement("XmlServico" , ""))
            obCamposPersonalizados.Elements("XmlServico").First.Add(New XElement("Numero" , numero.Trim))
            obCamposPersonalizados.Elements("XmlServico").First.Add(New XElement("Chave" , chaveNfe.Trim))
            obCamposPersonalizados.Elements("XmlServico").First.Add(New XElement("Data" , data.Trim))
            ' A Double passed as content is written with invariant formatting, so 1234.5 stays
            ' 1234.5 on any machine and matches the invariant parse on reading.
            obCamposPersonalizados.Elements("XmlServico").First.Add(New XElement("Valor" , valor))
            obCamposPersonalizados.Elements("XmlServico").First.Add(New XElement("CodCliente" , codCliente))
            obCamposPersonalizados.Elements("XmlServico").First.Add(New XElement("NomeCliente" , nomeCliente.Trim))
            ' An empty XDocument gives an empty string here, which sbMontaPorXml turns back into a
            ' new empty XDocument instead of parsing it.
            obCamposPersonalizados.Elements("XmlServico").First.Add(New XElement("XmlNfe" , XmlNfse.ToString()))
            Return obCamposPersonalizados
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            numeroNota = p_xmlEntrada.Elements("XmlServico").Elements("Numero").Value
            chave = p_xmlEntrada.Elements("XmlServico").Elements("Chave").Value
            data = p_xmlEntrada.Elements("XmlServico").Elements("Data").Value
            ' The text is converted implicitly, so a non-numeric CodCliente throws
            ' InvalidCastException. Valor is read as invariant text, so a non-numeric Valor throws
            ' FormatException.
            codCliente = p_xmlEntrada.Elements("XmlServico").Elements("CodCliente").Value
            nomeCliente = p_xmlEntrada.Elements("XmlServico").Elements("NomeCliente").Value
            valor = Convert.ToDouble(p_xmlEntrada.Elements("XmlServico").Elements("Valor").Value, System.Globalization.CultureInfo.InvariantCulture)
            ' A missing XmlNfe element yields Nothing and an empty one yields an empty string;
            ' both become an empty XDocument. Any other text must be well-formed XML, or Parse
            ' throws.
            Dim textoNfe As String = p_xmlEntrada.Elements("XmlServico").Elements("XmlNfe").Value
            XmlNfse = If(String.IsNullOrEmpty(textoNfe), New XDocument, XDocument.Parse(textoNfe))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As basXmlServico
        Try
            Return New basXmlServico(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property numero As String
        Get
            Return numeroNota
        End Get
        Set(ByVal value As String)
            numeroNota = value
        End Set
    End Property
    Public Property chaveNfe As String
        Get
            Return chave
        End Get
        Set(ByVal value As String)
            chave = value
        End Set
    End Property
    Public Property dataEmissao As String
        Get
            Return data
        End Get
        Set(ByVal value As String)
            data = value
        End Set
    End Property
    Public Property codigo As Integer
        Get
            Return codCliente
        End Get
        Set(ByVal value As Integer)
            codCliente = value
        End Set
    End Property
    Public Property nome As String
        Get
            Return nomeCliente
        End Get
        Set(ByVal value As String)
            nomeCliente = value
        End Set
    End Property
    Public Property val As Double
        Get
            Return valor
        End Get
        Set(ByVal value As Double)
            valor = value
        End Set
    End Property
    Public Property XmlNfse As XDocument
        Get
            Return xmlXmlNfse
        End Get
        Set(ByVal value As XDocument)
            xmlXmlNfse = value
        End Set
    End Property
    Public Property rps As String
        Get
            Return numRps
        End Get
        Set(ByVal value As String)
            numRps = value
        End Set
    End Property
End Class
