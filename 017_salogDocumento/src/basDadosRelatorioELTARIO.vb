' Represents one line item of the ELTARIO report as text fields that round-trip through a Dado XML
' element. Items come from the default constructor, from XML through sbMontaPorXml, or from the
' property setters. fnToXml emits the same children, and Clone chains the two to make a detached
' copy. Only the transaction code is interpreted: its property turns short codes into words on
' read, while storage and XML keep the raw code.
Imports System.Xml.Linq
Friend Class basDadosRelatorioELTARIO

#Region "Atributos"
    ''' <summary>
    ''' Quantity, value and date are held as text with no parsing or validation, so their format is
    ''' whatever the caller or the XML supplied.
    ''' </summary>
    Private strtxtFabricante As String
    Private strtxtCodBarra As String
    Private strtxtQuantidade As String
    Private strtxtValorLiquidoTotal As String
    Private strtxtDataTransacao As String
    Private strtxtDescricaoCliente As String
    Private strtxtSifrao As String
    Private strtxtCPFCNPJ As String
    ''' <summary>
    ''' This is set through txtTransacao and carried by sbMontaPorXml and fnToXml, so an item
    ''' built from XML or cloned keeps its transaction code.
    ''' </summary>
    Private strTransacao As String
#End Region

#Region "Construtores"

    ''' <summary>
    ''' Every field, including the transaction code, starts as an empty string, so a blank item
    ''' serializes to empty elements and reads back the same.
    ''' </summary>
    Public Sub New()
        Try
            strtxtFabricante = ""
            strtxtCodBarra = ""
            strtxtQuantidade = ""
            strtxtValorLiquidoTotal = ""
            strtxtDataTransacao = ""
            strtxtDescricaoCliente = ""
            strtxtSifrao = ""
            strtxtCPFCNPJ = ""
            strTransacao = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Delegates to sbMontaPorXml. basRelatorioELTARIO calls this with each Dado element wrapped in
    ''' its own document.
    ''' </summary>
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
    ''' Expects the root to be Dado. A missing child leaves its field as Nothing, and for the
    ''' transaction code that makes txtTransacao return Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strtxtFabricante = p_xmlEntrada.Elements("Dado").Elements("txtFabricante").Value
            strtxtCodBarra = p_xmlEntrada.Elements("Dado").Elements("txtCodBarra").Value
            strtxtQuantidade = p_xmlEntrada.Elements("Dado").Elements("txtQuantidade").Value
            strtxtValorLiquidoTotal = p_xmlEntrada.Elements("Dado").Elements("txtValorLiquidoTotal").Value
            strtxtDataTransacao = p_xmlEntrada.Elements("Dado").Elements("txtDataTransacao").Value
            strtxtDescricaoCliente = p_xmlEntrada.Elements("Dado").Elements("txtDescricaoCliente").Value
            strtxtSifrao = p_xmlEntrada.Elements("Dado").Elements("txtSifrao").Value
            strtxtCPFCNPJ = p_xmlEntrada.Elements("Dado").Elements("txtCPFCNPJ").Value
            strTransacao = p_xmlEntrada.Elements("Dado").Elements("txtTransacao").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Names and order must match sbMontaPorXml, since Clone and basRelatorioELTARIO rebuild items
    ''' from this output.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            fnToXml = New XDocument(New XElement("Dado", ""))
            fnToXml.Elements("Dado").First.Add(New XElement("txtFabricante", strtxtFabricante))
            fnToXml.Elements("Dado").First.Add(New XElement("txtCodBarra", strtxtCodBarra))
            fnToXml.Elements("Dado").First.Add(New XElement("txtQuantidade", strtxtQuantidade))
            fnToXml.Elements("Dado").First.Add(New XElement("txtValorLiquidoTotal", strtxtValorLiquidoTotal))
            fnToXml.Elements("Dado").First.Add(New XElement("txtDataTransacao", strtxtDataTransacao))
            fnToXml.Elements("Dado").First.Add(New XElement("txtDescricaoCliente", strtxtDescricaoCliente))
            fnToXml.Elements("Dado").First.Add(New XElement("txtSifrao", strtxtSifrao))
            fnToXml.Elements("Dado").First.Add(New XElement("txtCPFCNPJ", strtxtCPFCNPJ))
            fnToXml.Elements("Dado").First.Add(New XElement("txtTransacao", strTransacao))
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Copies through fnToXml, so the clone gets the raw transaction code, not the word that
    ''' txtTransacao shows.
    ''' </summary>
    Public Shadows Function Clone() As basDadosRelatorioELTARIO
        Try
            Return New basDadosRelatorioELTARIO(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region

#Region "Propriedades da classe"

    Property txtFabricante() As String
        Get
            Return strtxtFabricante
        End Get

        Set(ByVal oValue As String)
            strtxtFabricante = oValue
        End Set
    End Property

    Property txtCodBarra() As String
        Get
            Return strtxtCodBarra
        End Get

        Set(ByVal oValue As String)
            strtxtCodBarra = oValue
        End Set
    End Property

    Property txtQuantidade() As String
        Get
            Return strtxtQuantidade
        End Get

        Set(ByVal oValue As String)
            strtxtQuantidade = oValue
        End Set
    End Property

    Property txtValorLiquidoTotal() As String
        Get
            Return strtxtValorLiquidoTotal
        End Get

        Set(ByVal oValue As String)
            strtxtValorLiquidoTotal = oValue
        End Set
    End Property

    Property txtDataTransacao() As String
        Get
            Return strtxtDataTransacao
        End Get

        Set(ByVal oValue As String)
            strtxtDataTransacao = oValue
        End Set
    End Property

    Property txtDescricaoCliente() As String
        Get
            Return strtxtDescricaoCliente
        End Get

        Set(ByVal oValue As String)
            strtxtDescricaoCliente = oValue
        End Set
    End Property

    Property txtSifrao() As String
        Get
            Return strtxtSifrao
        End Get

        Set(ByVal oValue As String)
            strtxtSifrao = oValue
        End Set
    End Property

    Property txtCPFCNPJ() As String
        Get
            Return strtxtCPFCNPJ
        End Get

        Set(ByVal oValue As String)
            strtxtCPFCNPJ = oValue
        End Set
    End Property

    ''' <summary>
    ''' Reading and writing are not symmetric: the setter stores whatever it gets, while the getter
    ''' translates known codes. Copying one item to another through this property therefore stores
    ''' the word. For example, a source holding "V" yields "Venda" in the target, and fnToXml then
    ''' writes "Venda".
    ''' </summary>
    Property txtTransacao() As String
        Get
            ' Five codes are translated; for example, "DV" reads as "Devolução" and "C" as
            ' "Cancelamento".
            If strTransacao = "V" Then
                Return "Venda"
            ElseIf strTransacao = "DV" Then
                Return "Devolução"
            ElseIf strTransacao = "B" Then
                Return "Bonificação"
            ElseIf strTransacao = "T" Then
                Return "Transferência"
            ElseIf strTransacao = "C" Then
                Return "Cancelamento"
            Else
                ' Any other value, such as an already translated word or an unknown code, is
                ' returned as stored.
                Return strTransacao
            End If
        End Get

        Set(ByVal oValue As String)
            ' The value is not checked against the known codes.
            strTransacao = oValue
        End Set
    End Property

#End Region

End Class
