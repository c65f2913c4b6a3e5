' Holds the shared fields of a service-order item and converts them to and from an XML document
' whose root is ordemServicoItm, with one child element per field. The subclasses
' basordemServicoItm and basordemServicoItmResumo inherit these protected fields and differ only
' in the properties they expose. Copies between the two subclasses, and clones, go through fnToXml
' followed by the XML constructor, so the element names written by fnToXml and read by
' sbMontaPorXml must stay identical. The XML constructor fills the fields directly, with no length
' checks.
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Cannot be instantiated; callers create one of the two subclasses, which share this field layout.
''' </summary>
Public MustInherit Class absordemServicoItm
    Protected intIdordemservico As Integer
    Protected strCoditem As String
    Protected strDescricao As String
    Protected strNumeroserie As String
    Protected strSituacaolacre As String
    Protected strSituacaoserie As String
    Protected dblQuantidade As Double
    Protected strDtinc As String
    Protected strHrinc As String
    Protected strDtatu As String
    Protected strHratu As String
    Protected strUsuario As String
    Protected strNumeroLacre As String
    Protected strUtilizado As String

    ''' <summary>
    ''' The fields set here start as empty strings or zero, so a new item serializes to a document
    ''' of empty elements.
    ''' </summary>
    Public Sub New()
        Try
            intIdordemservico = 0
            strCoditem = ""
            strDescricao = ""
            strNumeroserie = ""
            strSituacaolacre = ""
            dblQuantidade = 0
            strDtinc = ""
            strHrinc = ""
            strDtatu = ""
            strHratu = ""
            strUsuario = ""
            strNumeroLacre = ""
            strUtilizado = ""
        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Expects a document whose root is ordemServicoItm; the document is only read from, not kept.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on each call. The children are written in a fixed order, but
    ''' sbMontaPorXml looks them up by name, so the order is not relied on when reading.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xml As New XDocument(New Object() {New XElement("ordemServicoItm", "")})

            xml.Element("ordemServicoItm").Add(New XElement("Idordemservico", intIdordemservico))
            xml.Element("ordemServicoItm").Add(New XElement("Coditem", strCoditem))
            xml.Element("ordemServicoItm").Add(New XElement("Descricao", strDescricao))
            xml.Element("ordemServicoItm").Add(New XElement("Numeroserie", strNumeroserie))
            xml.Element("ordemServicoItm").Add(New XElement("Situacaolacre", strSituacaolacre))
            xml.Element("ordemServicoItm").Add(New XElement("Situacaoserie", strSituacaoserie))
            ' LINQ to XML writes the Double in invariant form, so 1.5 becomes "1.5" whatever the
            ' thread culture.
            xml.Element("ordemServicoItm").Add(New XElement("Quantidade", dblQuantidade))
            xml.Element("ordemServicoItm").Add(New XElement("Dtinc", strDtinc))
            xml.Element("ordemServicoItm").Add(New XElement("Hrinc", strHrinc))
            xml.Element("ordemServicoItm").Add(New XElement("Dtatu", strDtatu))
            xml.Element("ordemServicoItm").Add(New XElement("Hratu", strHratu))
            xml.Element("ordemServicoItm").Add(New XElement("Usuario", strUsuario))
            xml.Element("ordemServicoItm").Add(New XElement("NumeroLacre", strNumeroLacre))
            xml.Element("ordemServicoItm").Add(New XElement("Utilizado", strUtilizado))
            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try

            ' The text goes through Globais.fnToDbl, and CInt then rounds the Double to the
            ' nearest integer with ties going to even, so 2.5 gives 2 and 3.5 gives 4.
            intIdordemservico = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("ordemServicoItm").Elements("Idordemservico").Value))
            ' In Visual Basic, Value on an element sequence returns the text of the first match,
            ' or Nothing when no element matches. A missing child therefore leaves the field
            ' Nothing rather than empty.
            strCoditem = p_xmlEntrada.Elements("ordemServicoItm").Elements("Coditem").Value
            strDescricao = p_xmlEntrada.Elements("ordemServicoItm").Elements("Descricao").Value
            strNumeroserie = p_xmlEntrada.Elements("ordemServicoItm").Elements("Numeroserie").Value
            strSituacaolacre = p_xmlEntrada.Elements("ordemServicoItm").Elements("Situacaolacre").Value
            strSituacaoserie = p_xmlEntrada.Elements("ordemServicoItm").Elements("Situacaoserie").Value
            dblQuantidade = Globais.fnToDbl(p_xmlEntrada.Elements("ordemServicoItm").Elements("Quantidade").Value)
            strDtinc = p_xmlEntrada.Elements("ordemServicoItm").Elements("Dtinc").Value
            strHrinc = p_xmlEntrada.Elements("ordemServicoItm").Elements("Hrinc").Value
            strDtatu = p_xmlEntrada.Elements("ordemServicoItm").Elements("Dtatu").Value
            strHratu = p_xmlEntrada.Elements("ordemServicoItm").Elements("Hratu").Value
            strUsuario = p_xmlEntrada.Elements("ordemServicoItm").Elements("Usuario").Value
            strNumeroLacre = p_xmlEntrada.Elements("ordemServicoItm").Elements("NumeroLacre").Value
            strUtilizado = p_xmlEntrada.Elements("ordemServicoItm").Elements("Utilizado").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
