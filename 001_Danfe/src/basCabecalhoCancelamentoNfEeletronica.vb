''' <summary>
''' Header of a cancellation document that carries no data. The XML constructor reads nothing, and
''' fnToXml always yields an empty Cabecalho element. Clone round-trips through that XML, so it
''' returns a new, equally empty header.
''' </summary>
Public Class basCabecalhoCancelamentoNfEeletronica

    Public Sub New()

    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
    End Sub

    Public Function fnToXml() As XDocument

        Try
            Return New XDocument(<Cabecalho></Cabecalho>)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Clone() As basCabecalhoCancelamentoNfEeletronica

        Try
            Return New basCabecalhoCancelamentoNfEeletronica(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
