' Holds the thirteen fields of a production lot shared by basProducaoLote,
' basProducaoLoteExtendido and basProducaoLoteResumo, and converts them to and from an XML
' document with a ProducaoLote root and one child element per field. The subclasses build one
' another, and their clones, by passing fnToXml output into the XML constructor, which hands it to
' sbMontaPorXml, so every conversion is a round trip through these two methods. The element names
' written by fnToXml must match those read by sbMontaPorXml, or the mismatched field loses its
' value on every conversion.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

Public MustInherit Class absProducaoLote

#Region "Construtores"
    ''' <summary>
    ''' Starts every number at zero and every text field at an empty string, so a new object
    ''' serializes as zeros and empty elements.
    ''' </summary>
    Public Sub New()
        Try
            Me.intEmpresa = 0
            Me.intIdlote = 0
            Me.intCodcliente = 0
            Me.strCodmat = ""
            Me.strDescricao = ""
            Me.intQtdmat = 0
            Me.strStatus = ""
            Me.strMotcancelamento = ""
            Me.strDatainclusao = ""
            Me.strHorainclusao = ""
            Me.strUsuario = ""
            Me.intSeqSaida = 0
            Me.intSeqEntrada = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Any failure while reading the document is rethrown, so the caller gets an exception instead
    ''' of a partly filled object.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Call Me.sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Geradores de XML"
    ''' <summary>
    ''' Creates a new document on each call, with the root first and each field appended as a child.
    ''' Integers are written as decimal text, e.g. Idlote 42 becomes
    ''' &lt;Idlote&gt;42&lt;/Idlote&gt;. A text field that is Nothing becomes an empty element and
    ''' reads back as an empty string.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim objXMLRetorno As XDocument

            objXMLRetorno = New XDocument( _
                                New XElement(XName.Get("ProducaoLote", ""), _
                                            ""))

            ' First cannot fail here, since the document was created just above with this single
            ' root element.
            With objXMLRetorno
                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Empresa", ""), intEmpresa))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Idlote", ""), intIdlote))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Codcliente", ""), intCodcliente))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Codmat", ""), strCodmat))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Descricao", ""), strDescricao))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Qtdmat", ""), intQtdmat))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Status", ""), strStatus))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Motcancelamento", ""), strMotcancelamento))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Datainclusao", ""), strDatainclusao))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Horainclusao", ""), strHorainclusao))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("Usuario", ""), strUsuario))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("SeqSaida", ""), intSeqSaida))

                .Elements(XName.Get("ProducaoLote", "")).First.Add( _
                    New XElement(XName.Get("SeqEntrada", ""), intSeqEntrada))
            End With

            Return objXMLRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Interpretadores de XML"
    ''' <summary>
    ''' Each field is looked up by name under the ProducaoLote root through VB's Value extension on
    ''' the element sequence. That extension returns the first match's text, or Nothing when the
    ''' element is missing, so a missing text field becomes Nothing. Numeric fields pass through
    ''' Globais.fnToDbl before being stored as Integer.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            Me.intEmpresa = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Empresa", "")).Value)
            Me.intIdlote = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Idlote", "")).Value)
            Me.intCodcliente = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Codcliente", "")).Value)
            Me.strCodmat = p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Codmat", "")).Value
            Me.strDescricao = p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Descricao", "")).Value
            Me.intQtdmat = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Qtdmat", "")).Value)
            Me.strStatus = p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Status", "")).Value
            Me.strMotcancelamento = p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Motcancelamento", "")).Value
            Me.strDatainclusao = p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Datainclusao", "")).Value
            Me.strHorainclusao = p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Horainclusao", "")).Value
            Me.strUsuario = p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("Usuario", "")).Value
            ' SeqSaida and SeqEntrada bypass fnToDbl and rely on VB's implicit String-to-Integer
            ' conversion, so "12" becomes 12, while non-numeric text throws an
            ' InvalidCastException out of the constructor.
            Me.intSeqSaida = p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("SeqSaida", "")).Value
            Me.intSeqEntrada = p_xmlEntrada.Elements(XName.Get("ProducaoLote", "")).Elements(XName.Get("SeqEntrada", "")).Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Variaveis do objeto"
    ''' <summary>
    ''' These are Protected so subclass properties can use them directly; the length limits in those
    ''' setters do not apply to values set here or by sbMontaPorXml.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intIdlote As Integer
    Protected intCodcliente As Integer
    Protected strCodmat As String
    Protected strDescricao As String
    Protected intQtdmat As Integer
    Protected strStatus As String
    Protected strMotcancelamento As String
    Protected strDatainclusao As String
    Protected strHorainclusao As String
    Protected strUsuario As String
    Protected intSeqSaida As Integer
    Protected intSeqEntrada As Integer

#End Region

End Class
