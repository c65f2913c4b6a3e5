''' <summary>
''' Represents the header of the Ipem print layout but holds no data. The XML constructor ignores
''' its input and fnToXml returns an empty &lt;Cabecalho/&gt; document, so Clone yields a new,
''' equally empty instance.
''' </summary>
Class basCabecalhoImpressaoOsIpem

#Region "Construtores e Destrutores"

    Public Sub New()
    End Sub


    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Métodos Private"

    ''' <summary>
    ''' Empty body, so any document is accepted, including one without a Cabecalho element.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)
    End Sub
#End Region

#Region "Métodos Public"


    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try


            Dim xmlSaida As New System.Xml.Linq.XDocument(
                <Cabecalho></Cabecalho>)

            Return xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Métodos Friend"

    Public Function Clone() As basCabecalhoImpressaoOsIpem
        Try

            Return New basCabecalhoImpressaoOsIpem(Me.fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
