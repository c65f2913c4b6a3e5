' Builds and serializes the whole ELTARIO report by delegating to the header and item classes.
' Reading splits the XML into a Cabecalho document and one document per Dado, and hands each to
' its class constructor. Writing asks each part for its own XML and nests the results under the
' root.
Imports System.Xml.Linq
''' <summary>
''' Report with one header and any number of line items. It is saved as RelatorioELTARIO holding a
''' Cabecalho child and a Dados child, with one Dado per item.
''' </summary>
Friend Class basRelatorioELTARIO

#Region "Atributos"
    Private objCabecalho As basCabecalhoRelatorioELTARIO
    Private objDados As List(Of basDadosRelatorioELTARIO)
#End Region

#Region "Construtores"

    Public Sub New()
        Try
            objCabecalho = New basCabecalhoRelatorioELTARIO
            objDados = New List(Of basDadosRelatorioELTARIO)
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

#Region "Métodos Privados"

    ''' <summary>
    ''' A missing Dados element gives zero items and an empty list. A missing Cabecalho gives a
    ''' header whose fields are Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            objCabecalho = New basCabecalhoRelatorioELTARIO(New XDocument(p_xmlEntrada.Elements("RelatorioELTARIO").Elements("Cabecalho")))
            objDados = New List(Of basDadosRelatorioELTARIO)
            objCabecalho = New basCabecalhoRelatorioELTARIO(New XDocument(p_xmlEntrada.Elements("RelatorioELTARIO").Elements("Cabecalho")))
            For i As Integer = 0 To p_xmlEntrada.Elements("RelatorioELTARIO").Elements("Dados").Elements("Dado").Count - 1
                ' Each Dado is wrapped in a new document, which copies the element, so item
                ' objects never touch the input tree.
                objDados.Add(New basDadosRelatorioELTARIO(New XDocument(p_xmlEntrada.Elements("RelatorioELTARIO").Elements("Dados").Elements("Dado")(i))))
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            fnToXml = New XDocument(New XElement("RelatorioELTARIO", ""))

            ' Adds the header's root Cabecalho element. That element belongs to another document,
            ' so it is copied in.
            fnToXml.Elements("RelatorioELTARIO").First.Add(objCabecalho.fnToXml.Elements)

            ' Dados is always written, even when empty, so a report with no items still reads back
            ' with an empty list.
            fnToXml.Elements("RelatorioELTARIO").First.Add(New XElement("Dados", ""))
            For i As Integer = 0 To objDados.Count - 1
                fnToXml.Elements("RelatorioELTARIO").Elements("Dados").First.Add(objDados.Item(i).fnToXml.Elements)
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shadows Function Clone() As basRelatorioELTARIO
        Try
            Return New basRelatorioELTARIO(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades da classe"

    Property Cabecalho As basCabecalhoRelatorioELTARIO
        Get
            Return objCabecalho
        End Get

        Set(ByVal oValue As basCabecalhoRelatorioELTARIO)
            objCabecalho = oValue
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, so adding to it changes what fnToXml writes. Setting it to Nothing
    ''' makes fnToXml fail at objDados.Count.
    ''' </summary>
    Property Dados() As List(Of basDadosRelatorioELTARIO)
        Get
            Return objDados
        End Get

        Set(ByVal oValue As List(Of basDadosRelatorioELTARIO))
            objDados = oValue
        End Set
    End Property

#End Region

End Class
