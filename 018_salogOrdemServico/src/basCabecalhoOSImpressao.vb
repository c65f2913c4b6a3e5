' Represents a header that converts to and from an XML document rooted at Cabecalho. Clone copies
' it by passing the output of fnToXml to the XML constructor, which hands it to sbMontaPorXml.
Imports System.Xml.Linq

Friend Class basCabecalhoOSImpressao

    Public Sub New()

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

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            ' The result is only an empty Cabecalho root, which basOSImpressao places under its
            ' own root.
            Dim xmlDoc As New XDocument(New XElement("Cabecalho", ""))


            Return xmlDoc

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Clone() As basCabecalhoOSImpressao
        Try
            Return New basCabecalhoOSImpressao(fnToXml())

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#Region "Propriedades"

#End Region
End Class
