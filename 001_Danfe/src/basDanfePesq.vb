' Carries one row of a DANFE search: note number and series, Tipo, access key, participant code
' and name, issue date, status, the NFEmiss value and the note's own XML. fnToXml writes every
' field as a child of a DanfePesq root, and the XML constructor reads the same element names back.
' Clone depends on that pair matching. The participant and note data are all kept as strings, and
' the embedded note XML is stored as escaped text inside the XmlNfe element rather than as child
' elements.
Imports sa_glo_FuncoesGlobais

Public Class basDanfePesq
    Private intSeq As Integer
    Private strNumeroNota As String
    Private strSerieNota As String
    Private enmTipo As enm_TipoDanfe
    Private strChaveNfe As String
    Private intCodigoParticipante As Integer
    Private strNomeParticipante As String
    Private strDataEmissao As String
    Private xmlXmlNfe As Xml.Linq.XDocument
    Private strStatusDoc As String
    Private strNFEmiss As String

#Region "Construtores"
    Public Sub New()
        Try
            ' Every string starts as an empty string and XmlNfe as an empty document, so fnToXml
            ' can call Trim and ToString on a freshly built object. Tipo defaults to Saida.
            intSeq = 0
            strNumeroNota = ""
            strSerieNota = ""
            enmTipo = enm_TipoDanfe.Saida
            strChaveNfe = ""
            intCodigoParticipante = 0
            strNomeParticipante = ""
            strDataEmissao = ""
            xmlXmlNfe = New Xml.Linq.XDocument
            strStatusDoc = ""
            strNFEmiss = ""
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub
    Public Sub New(p_xmlEntrada As Xml.Linq.XDocument)
        Try
            'Sobrecarga de construtor para gerar objeto a partir de XML
            sbMontaPorXml(p_xmlEntrada)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' NumeroNota, SerieNota, ChaveNfe, NomeParticipante and DataEmissao are trimmed on output, so
    ''' padding does not survive a Clone. StatusDoc and NFEmiss are written as they are. Any string
    ''' field set to Nothing makes this method throw when Trim or ToString is called on it.
    ''' </summary>
    Public Function fnToXml() As Xml.Linq.XDocument
        Try
            Dim objXml As New Xml.Linq.XDocument(New Xml.Linq.XElement("DanfePesq", ""))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("Seq", intSeq))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("NumeroNota", strNumeroNota.Trim))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("SerieNota", strSerieNota.Trim))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("Tipo", enmTipo.ToString))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("ChaveNfe", strChaveNfe.Trim))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("CodigoParticipante", intCodigoParticipante))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("NomeParticipante", strNomeParticipante.Trim))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("DataEmissao", strDataEmissao.Trim))
            ' The whole note document is serialized to a string and stored as the text of XmlNfe,
            ' so its markup is escaped. An empty XDocument yields an empty string here, which
            ' sbMontaPorXml turns back into an empty document.
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("XmlNfe", xmlXmlNfe.ToString))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("StatusDoc", strStatusDoc.ToString))
            objXml.Elements("DanfePesq").First.Add(New Xml.Linq.XElement("NFEmiss", strNFEmiss.ToString))
            Return objXml
        Catch excecao As Exception
            Throw excecao
        End Try
    End Function
    Private Sub sbMontaPorXml(p_xmlEntrada As Xml.Linq.XDocument)
        Try
            ' The text passes through Globais.fnToDbl before CInt, so a fractional value is
            ' rounded half to even (2.5 becomes 2). A missing element makes the VB Value axis
            ' property return Nothing before conversion.
            intSeq = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("DanfePesq").Elements("Seq").Value))
            strNumeroNota = p_xmlEntrada.Elements("DanfePesq").Elements("NumeroNota").Value
            strSerieNota = p_xmlEntrada.Elements("DanfePesq").Elements("SerieNota").Value
            ' Tipo is read back by enum member name, matching the ToString written by fnToXml; a
            ' missing or unknown name makes Enum.Parse throw.
            enmTipo = [Enum].Parse(GetType(enm_TipoDanfe), p_xmlEntrada.Elements("DanfePesq").Elements("Tipo").Value)
            strChaveNfe = p_xmlEntrada.Elements("DanfePesq").Elements("ChaveNfe").Value
            intCodigoParticipante = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("DanfePesq").Elements("CodigoParticipante").Value))
            strNomeParticipante = p_xmlEntrada.Elements("DanfePesq").Elements("NomeParticipante").Value
            strDataEmissao = p_xmlEntrada.Elements("DanfePesq").Elements("DataEmissao").Value
            ' Empty or whitespace-only text gives an empty document instead of calling Parse,
            ' which would throw on it. Any other text must be well-formed XML.
            Dim strXmlNfe As String = p_xmlEntrada.Elements("DanfePesq").Elements("XmlNfe").Value
            If String.IsNullOrWhiteSpace(strXmlNfe) Then
                xmlXmlNfe = New Xml.Linq.XDocument
            Else
                xmlXmlNfe = Xml.Linq.XDocument.Parse(strXmlNfe)
            End If
            strStatusDoc = p_xmlEntrada.Elements("DanfePesq").Elements("StatusDoc").Value
            strNFEmiss = p_xmlEntrada.Elements("DanfePesq").Elements("NFEmiss").Value
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub
    ''' <summary>
    ''' Clone is a full round trip through fnToXml and the XML constructor, so it also re-parses the
    ''' embedded note XML and trims the strings that fnToXml trims.
    ''' </summary>
    Public Function Clone() As basDanfePesq
        Try
            Return New basDanfePesq(Me.fnToXml)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Function
#End Region

#Region "Funções"
    Public Property Seq As Integer
        Get
            Return intSeq
        End Get
        Set(value As Integer)
            intSeq = value
        End Set
    End Property
    Public Property NumeroNota As String
        Get
            Return strNumeroNota
        End Get
        Set(value As String)
            strNumeroNota = value
        End Set
    End Property
    Public Property SerieNota As String
        Get
            Return strSerieNota
        End Get
        Set(value As String)
            strSerieNota = value
        End Set
    End Property
    Public Property Tipo As enm_TipoDanfe
        Get
            Return enmTipo
        End Get
        Set(value As enm_TipoDanfe)
            enmTipo = value
        End Set
    End Property
    Public Property ChaveNfe As String
        Get
            Return strChaveNfe
        End Get
        Set(value As String)
            strChaveNfe = value
        End Set
    End Property
    Public Property CodigoParticipante As Integer
        Get
            Return intCodigoParticipante
        End Get
        Set(value As Integer)
            intCodigoParticipante = value
        End Set
    End Property
    Public Property NomeParticipante As String
        Get
            Return strNomeParticipante
        End Get
        Set(value As String)
            strNomeParticipante = value
        End Set
    End Property
    Public Property DataEmissao As String
        Get
            Return strDataEmissao
        End Get
        Set(value As String)
            strDataEmissao = value
        End Set
    End Property
    Public Property StatusDoc As String
        Get
            Return strStatusDoc
        End Get
        Set(value As String)
            strStatusDoc = value
        End Set
    End Property
    Public Property NFEmiss As String
        Get
            Return strNFEmiss
        End Get
        Set(value As String)
            strNFEmiss = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the stored document itself, so changes made through it alter this
    ''' object's note XML.
    ''' </summary>
    Public Property XmlNfe As Xml.Linq.XDocument
        Get
            Return xmlXmlNfe
        End Get
        Set(value As Xml.Linq.XDocument)
            xmlXmlNfe = value
        End Set
    End Property
#End Region

End Class
