' Represents one line of the cash movement report. It holds a description and a value kept as
' text, plus a numeric transaction type and two totals in public fields. The object converts to
' and from a MovimentacaoCaixa XML document, which Clone uses for copying, and to and from JSON
' through Json.NET.
Imports Newtonsoft.Json

''' <summary>
''' Classe para movimentacao do caixa
''' </summary>

Public Class basMovimentacaoCaixa
    '
    Public TipoTransacao As Int64
    ''' <summary>
    ''' TipoTransacao, this field and TotalATransportar are public fields, written to the XML
    ''' (so Clone keeps them) and to the JSON.
    ''' </summary>
    Public TotalLiquido As Double
    Public TotalATransportar As Double

    ''' <summary>
    ''' fnToXml trims strDescicao, so it must not be Nothing when XML is produced; strValor is
    ''' written untrimmed.
    ''' </summary>
    Dim strDescicao As String
    Dim strValor As String
    '
    Public Sub New()
        ' The three public fields are not touched here and keep their numeric default of 0.
        Try
            '
            strDescicao = ""
            strValor = ""
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Sub New(p_xmlentrada As XDocument)
        Try
            '
            sbMontaPorXml(p_xmlentrada)
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Function fnToXml() As XDocument

        Try
            '
            Dim xmlRetorno = New XDocument(New XElement("MovimentacaoCaixa", ""))
            '

            xmlRetorno.Elements("MovimentacaoCaixa").First.Add(
             New XElement("Descicao", strDescicao.Trim)
            )
            '
            xmlRetorno.Elements("MovimentacaoCaixa").First.Add(
             New XElement("Valor", strValor)
            )
            '
            xmlRetorno.Elements("MovimentacaoCaixa").First.Add(
             New XElement("TipoTransacao", TipoTransacao),
             New XElement("TotalLiquido", TotalLiquido),
             New XElement("TotalATransportar", TotalATransportar)
            )
            '
            Return xmlRetorno
            '
        Catch ex As Exception
            Throw ex
            '
        End Try
    End Function
    '
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        ' A missing Descicao or Valor element leaves its field as Nothing.
        Try
            '
            strDescicao = p_xmlEntrada.Elements("MovimentacaoCaixa").Elements("Descicao").Value
            strValor = p_xmlEntrada.Elements("MovimentacaoCaixa").Elements("Valor").Value
            ' The element text is converted implicitly to Int64, so non-numeric text such as "abc"
            ' throws, and the exception is rethrown to the caller.
            TipoTransacao = p_xmlEntrada.Elements("MovimentacaoCaixa").Elements("TipoTransacao").Value
            ' Both totals are required: a missing element passes Nothing and Double.Parse throws.
            ' Under invariant rules the dot is the decimal separator, so text written by fnToXml
            ' parses to the same number under any current culture.
            TotalLiquido = Double.Parse(p_xmlEntrada.Elements("MovimentacaoCaixa").Elements("TotalLiquido").Value, Globalization.CultureInfo.InvariantCulture)
            TotalATransportar = Double.Parse(p_xmlEntrada.Elements("MovimentacaoCaixa").Elements("TotalATransportar").Value, Globalization.CultureInfo.InvariantCulture)
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clona o objeto
    ''' </summary>
    Public Function Clone() As basMovimentacaoCaixa
        ' The copy keeps Descicao (trimmed), Valor and the three public fields.
        Try
            '
            Return New basMovimentacaoCaixa(fnToXml)
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    Public Function fnSerializar() As String
        Try
            '
            Return JsonConvert.SerializeObject(Me)
            '
        Catch ex As Exception
            Throw
        End Try
    End Function
    '
    Public Shared Function fnSerializar(p_objbasMovimentacaoCaixa As basMovimentacaoCaixa) As String
        Try
            '
            Return JsonConvert.SerializeObject(p_objbasMovimentacaoCaixa)
            '
        Catch ex As Exception
            Throw
        End Try
    End Function
    '
    Public Shared Function fnDeserializar(p_strJson As String) As basMovimentacaoCaixa
        Try
            '
            Return JsonConvert.DeserializeObject(Of basMovimentacaoCaixa)(p_strJson)
            '
        Catch ex As Exception
            Throw
        End Try
    End Function
    '
    <JsonProperty("DESCICAO")>
    Public Property Descicao As String
        Get
            Return strDescicao
        End Get
        Set(ByVal value As String)
            strDescicao = value
        End Set
    End Property
    '
    <JsonProperty("VALOR")>
    Public Property Valor As String
        Get
            Return strValor
        End Get
        Set(ByVal value As String)
            strValor = value
        End Set
    End Property
    '
End Class
