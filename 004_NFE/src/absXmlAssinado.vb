''' <summary>
''' Holds one signed-XML record in protected fields that derived classes expose: a key, a lot
''' number, an embedded XML document, a user, and an inclusion date and time. It converts the record
''' to and from an &lt;XmlAssinado&gt; XDocument. The parameterless constructor sets the strings to
''' empty text, the number to 0 and the document to Nothing, while the XDocument constructor fills
''' every field through sbMontaPorXml. fnToXml and sbMontaPorXml use the same element names, so
''' passing one instance's fnToXml output to the XDocument constructor copies it, which is how the
''' derived classes clone and convert.
''' </summary>
Public MustInherit Class absXmlAssinado
    '************************************************************
    '* Declaração de Variáveis
    '************************************************************
    '
    Protected strChavenfe As String
    Protected dblNlote As Double
    ''' <summary>
    ''' Nothing after the parameterless constructor, and fnToXml needs it set because it reads its
    ''' Elements.
    ''' </summary>
    Protected xmlCampo_xml As Xml.Linq.XDocument
    Protected strUsuario As String
    Protected strDtinc As String
    Protected strHrinc As String
    '
    '************************************************************
    '* Métodos de Construtor da Classe
    '************************************************************
    '
    Public Sub New()
        Try
            '
            strChavenfe = ""
            dblNlote = 0
            xmlCampo_xml = Nothing
            strUsuario = ""
            strDtinc = ""
            strHrinc = ""
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Sub New(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Function fnToXml() As Xml.Linq.XDocument
        Dim xmlConsulta As Xml.Linq.XDocument
        Try
            '
            xmlConsulta = New XDocument(<XmlAssinado></XmlAssinado>)
            '
            xmlConsulta.Elements(<XmlAssinado></XmlAssinado>.Name).First.Add(<Chavenfe><%= strChavenfe %></Chavenfe>)
            '
            xmlConsulta.Elements(<XmlAssinado></XmlAssinado>.Name).First.Add(<Nlote><%= dblNlote %></Nlote>)
            xmlConsulta.Elements(<XmlAssinado></XmlAssinado>.Name).First.Add(<Campo_xml></Campo_xml>)
            ' Places the embedded document's root element inside <Campo_xml>, from where
            ' sbMontaPorXml later lifts it back out as the root of a new document.
            xmlConsulta.Elements(<XmlAssinado></XmlAssinado>.Name).Elements(<Campo_xml></Campo_xml>.Name).First.Add(xmlCampo_xml.Elements)
            xmlConsulta.Elements(<XmlAssinado></XmlAssinado>.Name).First.Add(<Usuario><%= strUsuario %></Usuario>)
            xmlConsulta.Elements(<XmlAssinado></XmlAssinado>.Name).First.Add(<Dtinc><%= strDtinc %></Dtinc>)
            xmlConsulta.Elements(<XmlAssinado></XmlAssinado>.Name).First.Add(<Hrinc><%= strHrinc %></Hrinc>)
            '
            Return xmlConsulta
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        Try
            '
            strChavenfe = p_xmlEntrada.Elements(<XmlAssinado></XmlAssinado>.Name).Elements(<Chavenfe></Chavenfe>.Name).Value
            dblNlote = CDbl(p_xmlEntrada.Elements(<XmlAssinado></XmlAssinado>.Name).Elements(<Nlote></Nlote>.Name).Value)
            ' Builds a new document from the children of <Campo_xml>: with no child the document
            ' is empty, and with more than one element the XDocument constructor throws, since a
            ' document allows only one root.
            xmlCampo_xml = New Xml.Linq.XDocument(p_xmlEntrada.Elements(<XmlAssinado></XmlAssinado>.Name).Elements(<Campo_xml></Campo_xml>.Name).Elements)
            strUsuario = p_xmlEntrada.Elements(<XmlAssinado></XmlAssinado>.Name).Elements(<Usuario></Usuario>.Name).Value
            strDtinc = p_xmlEntrada.Elements(<XmlAssinado></XmlAssinado>.Name).Elements(<Dtinc></Dtinc>.Name).Value
            strHrinc = p_xmlEntrada.Elements(<XmlAssinado></XmlAssinado>.Name).Elements(<Hrinc></Hrinc>.Name).Value
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
