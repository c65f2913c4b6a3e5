' Holds one data line of an NFCE report, a value plus a type description split into three parts,
' and converts it to and from an XML document whose root is Dado. The parameterless constructor
' starts all four fields as empty strings, the document constructor reads them from the Dado root,
' and fnToXml writes them back. Clone makes its copy by running fnToXml output through the
' document constructor.
Imports Calculo
Imports sa_pdv_PDV.basPDV
Friend Class basDadosNFCERelatorio

    Private strValor As String
    Private strTipoValor As String
    Private strTipoValorPT2 As String
    Private strTipoValorPT3 As String

    Public Sub New()
        Try
            strValor = ""
            strTipoValor = ""
            strTipoValorPT2 = ""
            strTipoValorPT3 = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' A missing child leaves its field Nothing. Fields are matched by element name, so
    ''' TipoValorPT2 and TipoValorPT3 come from TipoValorParte2 and TipoValorParte3.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strValor = p_xmlEntrada.<Dado>.<Valor>.Value
            strTipoValor = p_xmlEntrada.<Dado>.<TipoValor>.Value
            strTipoValorPT2 = p_xmlEntrada.<Dado>.<TipoValorParte2>.Value
            strTipoValorPT3 = p_xmlEntrada.<Dado>.<TipoValorParte3>.Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' All four fields are written, so Clone keeps every value. A Nothing field comes back as an
    ''' empty string, because it is written as an empty element.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim p_xmlSaida As XDocument = _
                <?xml version='1.0' encoding='utf-8'?>
                <Dado>
                </Dado>

            p_xmlSaida.<Dado>.First.Add(<Valor><%= strValor %></Valor>)
            p_xmlSaida.<Dado>.First.Add(<TipoValor><%= strTipoValor %></TipoValor>)
            p_xmlSaida.<Dado>.First.Add(<TipoValorParte2><%= strTipoValorPT2 %></TipoValorParte2>)
            p_xmlSaida.<Dado>.First.Add(<TipoValorParte3><%= strTipoValorPT3 %></TipoValorParte3>)


            fnToXml = p_xmlSaida

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Função que faz uma cópia deste objeto
    ''' </summary>
    ''' <returns>Cópia deste objeto</returns>
    Public Function Clone() As basDadosNFCERelatorio
        Try
            Clone = New basDadosNFCERelatorio(fnToXml)
        Catch ex As Exception
            Throw ex

        End Try
    End Function


    Public Property Valor As String
        Get
            Return strValor
        End Get
        Set(value As String)
            strValor = value
        End Set
    End Property
    Public Property TipoValor As String
        Get
            Return strTipoValor
        End Get
        Set(value As String)
            strTipoValor = value
        End Set
    End Property
    Public Property TipoValorParte2 As String
        Get
            Return strTipoValorPT2
        End Get
        Set(value As String)
            strTipoValorPT2 = value
        End Set
    End Property
    Public Property TipoValorParte3 As String
        Get
            Return strTipoValorPT3
        End Get
        Set(value As String)
            strTipoValorPT3 = value
        End Set
    End Property
End Class
