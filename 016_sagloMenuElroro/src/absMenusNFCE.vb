' Holds the ten values of one menu entry and converts them to and from an XDocument whose root
' element is MenusNFCE. The XDocument constructor fills every field through sbMontaPorXml, and
' fnToXml writes the fields back under the same element names. Because of this, a document made by
' fnToXml can be read again to rebuild an equal object, and the derived classes copy and convert
' instances that way. No length or format checks are made at this level.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' The fields are Protected so each subclass chooses its own access: one adds setters with length
''' limits, the other only getters.
''' </summary>
Public MustInherit Class absMenusNFCE
    Protected intEmpresa As Integer
    Protected intSequencia As Integer
    Protected intId As Integer
    Protected strNome As String
    Protected strAcao As String
    Protected strAtalho As String
    Protected strModificadoratalho As String
    Protected strCor1 As String
    Protected strCor2 As String
    Protected strIcone As String

    ''' <summary>
    ''' Numbers start at zero and strings at empty, so after this constructor no string field is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        Try

            intEmpresa = 0
            intSequencia = 0
            intId = 0
            strNome = ""
            strAcao = ""
            strAtalho = ""
            strModificadoratalho = ""
            strCor1 = ""
            strCor2 = ""
            strIcone = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Every field comes from the document. A string element that is absent leaves its field as
    ''' Nothing, because the XML axis Value property returns Nothing when no element matches.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    Public Function fnToXml() As XDocument

        Try

            ' The root is created first so each following Add can append a child to it. Readers
            ' look children up by name, so their order here does not matter.
            Dim xmlSaida As _
                New XDocument(New Object() {New XElement("MenusNFCE", "")})

            xmlSaida.Element("MenusNFCE").Add(New XElement("Empresa", intEmpresa))
            xmlSaida.Element("MenusNFCE").Add(New XElement("Sequencia", intSequencia))
            xmlSaida.Element("MenusNFCE").Add(New XElement("Id", intId))
            xmlSaida.Element("MenusNFCE").Add(New XElement("Nome", strNome))
            xmlSaida.Element("MenusNFCE").Add(New XElement("Acao", strAcao))
            xmlSaida.Element("MenusNFCE").Add(New XElement("Atalho", strAtalho))
            xmlSaida.Element("MenusNFCE").Add(New XElement("Modificadoratalho", strModificadoratalho))
            xmlSaida.Element("MenusNFCE").Add(New XElement("Cor1", strCor1))
            xmlSaida.Element("MenusNFCE").Add(New XElement("Cor2", strCor2))
            xmlSaida.Element("MenusNFCE").Add(New XElement("Icone", strIcone))

            Return xmlSaida

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try

            ' Numeric elements pass through fnToDbl, and the result is stored into Integer fields.
            intEmpresa = fnToDbl(p_xmlEntrada.<MenusNFCE>.<Empresa>.Value)
            intSequencia = fnToDbl(p_xmlEntrada.<MenusNFCE>.<Sequencia>.Value)
            intId = fnToDbl(p_xmlEntrada.<MenusNFCE>.<Id>.Value)
            ' Text is copied exactly as it appears in the XML, with none of the length limits the
            ' editable subclass's setters apply.
            strNome = p_xmlEntrada.<MenusNFCE>.<Nome>.Value
            strAcao = p_xmlEntrada.<MenusNFCE>.<Acao>.Value
            strAtalho = p_xmlEntrada.<MenusNFCE>.<Atalho>.Value
            strModificadoratalho = p_xmlEntrada.<MenusNFCE>.<Modificadoratalho>.Value
            strCor1 = p_xmlEntrada.<MenusNFCE>.<Cor1>.Value
            strCor2 = p_xmlEntrada.<MenusNFCE>.<Cor2>.Value
            strIcone = p_xmlEntrada.<MenusNFCE>.<Icone>.Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
