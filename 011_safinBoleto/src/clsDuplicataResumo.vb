' Read-only summary of a duplicata with one writable selection flag. DisplayName attributes give
' captions for data binding, and JsonProperty attributes fix the upper-case JSON keys. Instances
' are filled through sbMontaPorXml, either from an XDocument or from a full clsDuplicata's fnToXml
' output, and Clone uses the same XML round trip. Serialization writes the upper-case keys
' directly, while deserialization goes through clsDuplicata as its doc comment describes.
Imports Newtonsoft.Json

Public Class clsDuplicataResumo

    Inherits absDuplicata

    ''' <summary>
    ''' Sets nothing itself, so the fields keep whatever absDuplicata's construction gives them.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_objDuplicata As clsDuplicata)
        Try
            sbMontaPorXml(p_objDuplicata.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As clsDuplicataResumo
        Try
            Return New clsDuplicataResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objclsDuplicata As clsDuplicataResumo) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsDuplicata)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Json.NET does not fill properties that have no setter, so the JSON is read as a
    ''' clsDuplicata, which uses the same keys, and the summary is built from it.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As clsDuplicataResumo
        Try
            Dim objDuplicata As clsDuplicata = clsDuplicata.fnDeserializar(p_strJson)
            ' If the intermediate object is Nothing, Nothing is returned instead of building a
            ' summary, because the constructor calls p_objDuplicata.fnToXml and would throw on a
            ' Nothing argument.
            If objDuplicata Is Nothing Then Return Nothing
            Return New clsDuplicataResumo(objDuplicata)
        Catch ex As Exception
            Throw
        End Try
    End Function

#Region " Propriedades "
    ''' <summary>
    ''' Selecao is the only property here with a setter, so it is the one value a caller can change
    ''' on a summary; every other property only mirrors a field filled during construction.
    ''' </summary>
    <JsonProperty("SELECAO")>
    <System.ComponentModel.DisplayName("Sel")>
    Public Property Selecao As Boolean
        Get
            Return blnSelecao
        End Get
        Set(value As Boolean)
            blnSelecao = value
        End Set
    End Property

    <JsonProperty("NUMERODUPLICATA")>
    <System.ComponentModel.DisplayName("Nº Dup.")>
    Public ReadOnly Property NumeroDuplicata As String
        Get
            Return strNumeroDuplicata
        End Get
    End Property

    <JsonProperty("RAZSOCIALCLIENTE")>
    <System.ComponentModel.DisplayName("Cliente")>
    Public ReadOnly Property RazSocialCliente As String
        Get
            Return strRazSocialCliente
        End Get
    End Property

    ''' <summary>
    ''' The type code is the only value exposed as an Integer; amounts and dates are passed through
    ''' as the strings held in the fields, with no parsing or formatting here.
    ''' </summary>
    <JsonProperty("CODIGOTIPODUPLICATA")>
    <System.ComponentModel.DisplayName("Tipo Duplicata")>
    Public ReadOnly Property CodigoTipoDuplicata As Integer
        Get
            Return intCodigoTipoDuplicata
        End Get
    End Property

    <JsonProperty("VALORDADUPLICATA")>
    <System.ComponentModel.DisplayName("Valor Duplicata")>
    Public ReadOnly Property ValorDaDuplicata As String
        Get
            Return strValorDaDuplicata
        End Get
    End Property

    <JsonProperty("VALORLIQUIDO")>
    <System.ComponentModel.DisplayName("Valor Líquido")>
    Public ReadOnly Property ValorLiquido As String
        Get
            Return strValorLiquido
        End Get
    End Property

    <JsonProperty("DATAEMISSAO")>
    <System.ComponentModel.DisplayName("Emissão")>
    Public ReadOnly Property DataEmissao As String
        Get
            Return strDataEmissao
        End Get
    End Property

    <JsonProperty("DATAVENCIMENTO")>
    <System.ComponentModel.DisplayName("Vencimento")>
    Public ReadOnly Property DataVencimento As String
        Get
            Return strDataVencimento
        End Get
    End Property
#End Region

End Class
