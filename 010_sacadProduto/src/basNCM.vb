' Stores Ncm, Descricao, Classificacao and Unidade in an abstract base that reads and writes them
' as an XML document with an NCM root. An editable class and a summary class share this base. Both
' concrete classes, and their Clone methods, copy data by passing one object's fnToXml output into
' the other's XML constructor. basNCM truncates strings in its setters, while basNCMResumo carries
' all four fields but exposes only Ncm and Descricao.
Imports System.Xml
Imports System.Data.SqlClient
Imports BancoDados
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public MustInherit Class absNCM

  Protected strNcm As String
  Protected strDescricao As String
  Protected strClassificacao As String
  Protected strUnidade As String

  Sub New()
    Try
      strNcm = ""
      strDescricao = ""
      strClassificacao = ""
      strUnidade = ""

    Catch ex As Exception
      Throw ex
    End Try
  End Sub
  ''' <summary>
  ''' No setter limits apply here, so an Ncm value longer than 8 characters in the XML is kept
  ''' whole.
  ''' </summary>
  Sub New(ByVal p_xmlEntrada As XDocument)
    Try
      sbMontaPorXml(p_xmlEntrada)

    Catch ex As Exception
      Throw ex
    End Try
  End Sub
  ''' <summary>
  ''' Children are written in the order Ncm, Descricao, Classificacao, Unidade; sbMontaPorXml looks
  ''' them up by name, so their order doesn't matter on reading, but the names must match.
  ''' </summary>
  Public Function fnToXml() As XDocument
    Try
      Dim xml = New XDocument(New Object() {New XElement("NCM", "")})
      Dim xmlPai As XElement = xml.Elements("NCM").First
      Dim elem As XElement

      elem = New XElement("Ncm")
      elem.Add(strNcm)
      xmlPai.Add(elem)

      elem = New XElement("Descricao")
      elem.Add(strDescricao)
      xmlPai.Add(elem)

      elem = New XElement("Classificacao")
      elem.Add(strClassificacao)
      xmlPai.Add(elem)

      elem = New XElement("Unidade")
      elem.Add(strUnidade)
      xmlPai.Add(elem)

      Return xml

    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' A missing child element leaves Nothing rather than an empty string in its field.
  ''' </summary>
  Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
    Try
      strNcm = p_xmlEntrada.Elements("NCM").Elements("Ncm").Value
      strDescricao = p_xmlEntrada.Elements("NCM").Elements("Descricao").Value
      strClassificacao = p_xmlEntrada.Elements("NCM").Elements("Classificacao").Value
      strUnidade = p_xmlEntrada.Elements("NCM").Elements("Unidade").Value


    Catch ex As Exception
      Throw ex
    End Try
  End Sub

End Class

Public Class basNCM
  Inherits absNCM

  Sub New()
    MyBase.New()

  End Sub
  Sub New(ByVal p_xmlEntrada As XDocument)
    MyBase.New(p_xmlEntrada)

  End Sub

  Sub New(ByVal p_objNCMResumo As basNCMResumo)
    MyBase.New(p_objNCMResumo.fnToXml)

  End Sub
  Public Function Clone() As basNCM
    Try

      Return New basNCM(Me.fnToXml)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' The setters keep at most 8, 100, 2 and 10 characters for Ncm, Descricao, Classificacao and
  ''' Unidade, so a 12-character Ncm keeps its first 8. A Nothing value throws on value.Length.
  ''' </summary>
  Public Property Ncm As String
  Get
      Return strNcm
  End Get
  Set(value As String)
      If value.Length > 8 Then
          strNcm = value.Substring(0, 8)
      Else
          strNcm = value
      End If
  End Set
  End Property

  Public Property Descricao As String
  Get
      Return strDescricao
  End Get
  Set(value As String)
      If value.Length > 100 Then
          strDescricao = value.Substring(0, 100)
      Else
          strDescricao = value
      End If
  End Set
  End Property

  Public Property Classificacao As String
  Get
      Return strClassificacao
  End Get
  Set(value As String)
      If value.Length > 2 Then
          strClassificacao = value.Substring(0, 2)
      Else
          strClassificacao = value
      End If
  End Set
  End Property

  Public Property Unidade As String
  Get
      Return strUnidade
  End Get
  Set(value As String)
      If value.Length > 10 Then
          strUnidade = value.Substring(0, 10)
      Else
          strUnidade = value
      End If
  End Set
  End Property


End Class

''' <summary>
''' Classificacao and Unidade have no property here but still pass through fnToXml, so converting a
''' basNCM to a summary and back keeps them.
''' </summary>
Public Class basNCMResumo
  Inherits absNCM

  Sub New()
    MyBase.New()

  End Sub
  Sub New(ByVal p_xmlEntrada As XDocument)
    MyBase.New(p_xmlEntrada)

  End Sub


  Sub New(ByVal p_objNCM As basNCM)
    MyBase.New(p_objNCM.fnToXml)

  End Sub
  Public Function Clone() As basNCMResumo
    Try

      Return New basNCMResumo(Me.fnToXml)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public ReadOnly Property Ncm As String
    Get
      Return strNcm
    End Get
  End Property

  Public ReadOnly Property Descricao As String
    Get
      Return strDescricao
    End Get
  End Property

End Class
