' Holds five company header strings and maps them to and from an XML document whose root is
' Cabecalho, with one child element per field. fnToXml writes those children and sbMontaPorXml
' reads them back by the same element names. Clone copies by going through XML, so the two methods
' must stay in step for any value to survive. basOsSaida builds this object from its own Cabecalho
' element and embeds the output of fnToXml.
Imports System.Xml.Linq

Friend Class basCabecalhoOsSaida

    ''' <summary>
    ''' Sets every field to an empty string so a fresh object's getters never return Nothing.
    ''' </summary>
    Public Sub New()

        Try
            strNomeEmpresa = ""
            strEnderecoEmpresa = ""
            strCNPJEmpresa = ""
            strInscEstEmpresa = ""
            strTelefoneEmpresa = ""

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
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' The document root must be Cabecalho. If the root or a child is missing, the VB Value
            ' axis property returns Nothing instead of throwing, and that field becomes Nothing.
            strNomeEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("NomeEmpresa").Value
            strEnderecoEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("EnderecoEmpresa").Value

            strCNPJEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("CNPJEmpresa").Value
            strInscEstEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("InscEstEmpresa").Value
            strTelefoneEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("TelefoneEmpresa").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim xmlDoc As New XDocument(New XElement("Cabecalho", ""))
            ' First is the root just created. Children are appended in a fixed order, but
            ' sbMontaPorXml reads them by name rather than by position.
            xmlDoc.Elements("Cabecalho").First.Add(New XElement("NomeEmpresa", strNomeEmpresa))
            xmlDoc.Elements("Cabecalho").First.Add(New XElement("EnderecoEmpresa", strEnderecoEmpresa))
            xmlDoc.Elements("Cabecalho").First.Add(New XElement("CNPJEmpresa", strCNPJEmpresa))
            xmlDoc.Elements("Cabecalho").First.Add(New XElement("InscEstEmpresa", strInscEstEmpresa))
            xmlDoc.Elements("Cabecalho").First.Add(New XElement("TelefoneEmpresa", strTelefoneEmpresa))

            Return xmlDoc

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Clone() As basCabecalhoOsSaida
        Try
            ' A field that is Nothing is written as an empty element, so it comes back as an empty
            ' string in the copy.
            Return New basCabecalhoOsSaida(fnToXml())

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#Region "Propriedades"

    Private strNomeEmpresa As String
    Public Property NomeEmpresa() As String
        Get
            Return strNomeEmpresa
        End Get
        Set(ByVal value As String)
            strNomeEmpresa = value
        End Set
    End Property

    Private strEnderecoEmpresa As String
    Public Property EnderecoEmpresa() As String
        Get
            Return strEnderecoEmpresa
        End Get
        Set(ByVal value As String)
            strEnderecoEmpresa = value
        End Set
    End Property

    Private strCNPJEmpresa As String
    Public Property CNPJEmpresa() As String
        Get
            Return strCNPJEmpresa
        End Get
        Set(ByVal value As String)
            strCNPJEmpresa = value
        End Set
    End Property

    Private strInscEstEmpresa As String
    ''' <summary>
    ''' Reads and writes the value stored under the InscEstEmpresa element, although the property is
    ''' named InscEsEmpresa.
    ''' </summary>
    Public Property InscEsEmpresa() As String
        Get
            Return strInscEstEmpresa
        End Get
        Set(ByVal value As String)
            strInscEstEmpresa = value
        End Set
    End Property

    Private strTelefoneEmpresa As String
    Public Property TelefoneEmpresa() As String
        Get
            Return strTelefoneEmpresa
        End Get
        Set(ByVal value As String)
            strTelefoneEmpresa = value
        End Set
    End Property
#End Region
End Class
