' Holds one record as protected fields shared by the subclasses, and converts it to and from an
' XML document rooted at XmlNFE that has one child element per field. The parameterless
' constructor sets empty strings, zeros and Nothing, while the XDocument constructor fills every
' field through sbMontaPorXml. fnToXml writes the same element names that sbMontaPorXml reads, and
' the subclasses rely on that round trip for Clone and for converting between the editable and
' read-only forms. The two XDocument fields are nested as the content of the Xmlnfe and
' Conciliacao elements, not written as text.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

Public MustInherit Class absXmlNFE

#Region "Atributos"

    Protected intEmpresa As Integer
    Protected strChvnfe As String
    Protected intNumped As Integer
    Protected intSeq As Integer
    Protected strNumnf As String
    Protected strSerienf As String
    ''' <summary>
    ''' Embedded payload document, Nothing when absent. fnToXml writes its root as the content of
    ''' Xmlnfe, and sbMontaPorXml rebuilds it from there.
    ''' </summary>
    Protected xmlXmlnfe As XDocument
    Protected strStatus As String
    Protected intTpmov As Integer
    Protected strTipofc As String
    Protected intCodfc As Integer
    Protected strDatainclusao As String
    Protected strHorainclusao As String
    Protected strUsuario As String
    Protected xmlConciliacao As XDocument

#End Region

#Region "Construtores e Destrutores"

    ''' <summary>
    ''' Only the two documents are left Nothing, so a fresh instance serializes to zeros and empty
    ''' elements.
    ''' </summary>
    Public Sub New()

        Try
            intEmpresa = 0
            strChvnfe = ""
            intNumped = 0
            intSeq = 0
            strNumnf = ""
            strSerienf = ""
            xmlXmlnfe = Nothing
            strStatus = ""
            intTpmov = 0
            strTipofc = ""
            intCodfc = 0
            strDatainclusao = ""
            strHorainclusao = ""
            strUsuario = ""
            xmlConciliacao = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub New(p_xmlEntrada As XDocument)

        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception

            Throw ex
        End Try
    End Sub

#End Region

#Region "Funções"

    Public Function fnToXml() As XDocument

        Dim xmlDocumento As XDocument
        Try
            ' The element names here must stay identical to those read in sbMontaPorXml, or a
            ' round trip drops the renamed field. An empty string is written as an empty element
            ' and reads back as an empty string.
            xmlDocumento = New XDocument(<XmlNFE>
                                             <Empresa><%= intEmpresa %></Empresa>
                                             <Chvnfe><%= strChvnfe %></Chvnfe>
                                             <Numped><%= intNumped %></Numped>
                                             <Seq><%= intSeq %></Seq>
                                             <Numnf><%= strNumnf %></Numnf>
                                             <Serienf><%= strSerienf %></Serienf>
                                             <Xmlnfe></Xmlnfe>
                                             <Status><%= strStatus %></Status>
                                             <Tpmov><%= intTpmov %></Tpmov>
                                             <Tipofc><%= strTipofc %></Tipofc>
                                             <Codfc><%= intCodfc %></Codfc>
                                             <Datainclusao><%= strDatainclusao %></Datainclusao>
                                             <Horainclusao><%= strHorainclusao %></Horainclusao>
                                             <Usuario><%= strUsuario %></Usuario>
                                             <Conciliacao></Conciliacao>
                                         </XmlNFE>)

            ' When the payload is Nothing the element stays empty but is still written. Reading it
            ' back finds no child element and gives Nothing.
            If Not xmlXmlnfe Is Nothing Then
                ' The stored root already has a parent document, so LINQ to XML adds a copy and
                ' the payload field keeps its own tree.
                xmlDocumento.<XmlNFE>.<Xmlnfe>.First().Add(xmlXmlnfe.Elements)
            End If
            If Not xmlConciliacao Is Nothing Then
                xmlDocumento.<XmlNFE>.<Conciliacao>.First().Add(xmlConciliacao.Elements)
            End If

            Return xmlDocumento
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)

        Try

            ' Numeric children go through fnToDbl before landing in Integer fields. Text children
            ' are taken as they are, and a missing text element leaves its field Nothing rather
            ' than an empty string.
            intEmpresa = fnToDbl(p_xmlEntrada.<XmlNFE>.<Empresa>.Value)
            strChvnfe = p_xmlEntrada.<XmlNFE>.<Chvnfe>.Value
            intNumped = fnToDbl(p_xmlEntrada.<XmlNFE>.<Numped>.Value)
            intSeq = fnToDbl(p_xmlEntrada.<XmlNFE>.<Seq>.Value)
            strNumnf = p_xmlEntrada.<XmlNFE>.<Numnf>.Value
            strSerienf = p_xmlEntrada.<XmlNFE>.<Serienf>.Value
            ' Only a non-empty Xmlnfe element yields a document. A second child element would make
            ' the XDocument constructor throw, because a document takes a single root.
            If p_xmlEntrada.<XmlNFE>.<Xmlnfe>.Elements.Count > 0 Then
                xmlXmlnfe = New XDocument(p_xmlEntrada.<XmlNFE>.<Xmlnfe>.Elements)
            Else
                xmlXmlnfe = Nothing
            End If
            strStatus = p_xmlEntrada.<XmlNFE>.<Status>.Value
            intTpmov = fnToDbl(p_xmlEntrada.<XmlNFE>.<Tpmov>.Value)
            strTipofc = p_xmlEntrada.<XmlNFE>.<Tipofc>.Value
            intCodfc = fnToDbl(p_xmlEntrada.<XmlNFE>.<Codfc>.Value)
            strDatainclusao = p_xmlEntrada.<XmlNFE>.<Datainclusao>.Value
            strHorainclusao = p_xmlEntrada.<XmlNFE>.<Horainclusao>.Value
            strUsuario = p_xmlEntrada.<XmlNFE>.<Usuario>.Value
            If p_xmlEntrada.<XmlNFE>.<Conciliacao>.Elements.Count > 0 Then
                xmlConciliacao = New XDocument(p_xmlEntrada.<XmlNFE>.<Conciliacao>.Elements)
            Else
                xmlConciliacao = Nothing
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
