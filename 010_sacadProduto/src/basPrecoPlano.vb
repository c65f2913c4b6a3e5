' Holds Descricao, Preco and PrecoIPI, which can be converted to XML with a PrecoPlano root or to
' JSON through Newtonsoft.Json. Clone copies through fnToXml and the XML constructor, while the
' JSON methods work on the public properties under their JsonProperty names.
Imports System.Xml
Imports System.Data.SqlClient
Imports BancoDados
Imports Configuracao
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports Newtonsoft.Json

Public Class basPrecoPlano

  Private strDescricao As String
  Private dblPreco As Double
  Private dblPrecoIPI As Double

  Sub New()
    Try
      strDescricao = ""
      dblPreco = 0
      dblPrecoIPI = 0

    Catch ex As Exception
      Throw ex
    End Try
  End Sub
  Sub New(ByVal p_xmlEntrada As XDocument)
    Try
      sbMontaPorXml(p_xmlEntrada)

    Catch ex As Exception
      Throw ex
    End Try
  End Sub
  Public Function fnToXml() As XDocument
    Try
      Dim xml = New XDocument(New Object() {New XElement("PrecoPlano", "")})
      Dim xmlPai As XElement = xml.Elements("PrecoPlano").First
      Dim elem As XElement

      elem = New XElement("Descricao")
      ' Descricao is trimmed on output, so a Clone of " Plano A " holds "Plano A". Nothing is
      ' written as an empty string.
      elem.Add(If(strDescricao, "").Trim)
      xmlPai.Add(elem)

      elem = New XElement("Preco")
      ' Double.ToString uses the current culture, so a comma decimal separator is replaced with a
      ' period: 10.25 under a comma culture becomes "10,25" and is written as "10.25".
      elem.Add(dblPreco.ToString.Replace(",", "."))
      xmlPai.Add(elem)

      elem = New XElement("PrecoIPI")
      elem.Add(dblPrecoIPI.ToString.Replace(",", "."))
      xmlPai.Add(elem)

      Return xml

    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' Unlike the writer, this stores Descricao untrimmed and passes the prices through fnToDbl.
  ''' </summary>
  Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
    Try
      strDescricao = p_xmlEntrada.Elements("PrecoPlano").Elements("Descricao").Value
      dblPreco = fnToDbl(p_xmlEntrada.Elements("PrecoPlano").Elements("Preco").Value)
      dblPrecoIPI = fnToDbl(p_xmlEntrada.Elements("PrecoPlano").Elements("PrecoIPI").Value)

    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  Public Function Clone() As basPrecoPlano
    Try


      Return New basPrecoPlano(Me.fnToXml)
    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' Newtonsoft writes the public properties under their JsonProperty names, giving the keys
  ''' DESCRICAO, PRECO and PRECOIPI; the private fields are not written separately.
  ''' </summary>
  Public Function fnSerializar() As String
    Try
      Return JsonConvert.SerializeObject(Me)

    Catch ex As Exception
      Throw
    End Try
  End Function
  Public Shared Function fnSerializar(ByVal p_objbasPrecoPlano As basPrecoPlano) As String
    Try
      Return JsonConvert.SerializeObject(p_objbasPrecoPlano)

    Catch ex As Exception
      Throw
    End Try

  End Function
  ''' <summary>
  ''' Newtonsoft builds the object with the parameterless constructor and then calls the property
  ''' setters, so keys missing from the JSON leave "" and 0 in place.
  ''' </summary>
  Public Shared Function fnDeserializar(ByVal p_strJson As String) As basPrecoPlano
    Try
      Return JsonConvert.DeserializeObject(Of basPrecoPlano)(p_strJson)

    Catch ex As Exception
      Throw
    End Try
  End Function

  <JsonProperty("DESCRICAO")>
  Public Property Descricao As String
  Get
      Return strDescricao
  End Get
  Set(value As String)
      strDescricao = value
  End Set
  End Property

  <JsonProperty("PRECO")>
  Public Property Preco As Double
  Get
      Return dblPreco
  End Get
  Set(value As Double)
      dblPreco = value
  End Set
  End Property

  <JsonProperty("PRECOIPI")>
  Public Property PrecoIPI As Double
  Get
      Return dblPrecoIPI
  End Get
  Set(value As Double)
      dblPrecoIPI = value
  End Set
  End Property


End Class
