' Holds the payment details of a sale (parcelled order, card, bank slip, cheque and freight
' letter), each in a small class that converts itself to and from an XDocument. Each class writes
' one root element named after the class without its prefix, with one child per field. Its private
' sbMontaPorXml, called by the XDocument constructor, reads that same shape back. Clone in every
' class relies on this pair: it serializes the instance and builds a new one from the result, so a
' copy carries only what fnToXml writes. String fields are trimmed on write, and instalment counts
' are read through fnToDbl.
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_log_Documento.basTipos
''' <summary>
''' Classe para ler e gravar valores do parcelado pedido(Carnê - Diferenciado)
''' </summary>
Public Class basParceladoPedido
    ''' <summary>
    ''' Instalment count. It starts at zero in the empty constructor and is the only child written
    ''' under ParceladoPedido.
    ''' </summary>
    Dim intQtdParcelas As Integer
    Public Sub New()
        Try
            intQtdParcelas = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the record from XML shaped like fnToXml's output. Nothing is set beforehand, so any
    ''' field that sbMontaPorXml does not assign keeps its type default.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Produces a ParceladoPedido root with a single QtdParcelas child. For example, QtdParcelas =
    ''' 3 is written as the text "3".
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xml As New XDocument( _
                   New XElement("ParceladoPedido", "") _
                )

            'Gravando dados
            xml.Elements("ParceladoPedido").First.Add(New XElement("QtdParcelas", intQtdParcelas))
            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Elements on the document matches only the root, so the count is read only when the root is
    ''' named ParceladoPedido. VB's Value extension returns the first match's text, or Nothing when
    ''' there is none, and that text goes through fnToDbl before being stored in the Integer field.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            intQtdParcelas = fnToDbl(p_xmlEntrada.Elements("ParceladoPedido").Elements("QtdParcelas").Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Property QtdParcelas() As Integer
        Get
            Return intQtdParcelas
        End Get
        Set(ByVal value As Integer)
            intQtdParcelas = value
        End Set
    End Property
    ''' <summary>
    ''' Copies by a round trip through fnToXml and the XML constructor rather than by assigning
    ''' fields. Any new field must therefore be both written and read back there to survive cloning.
    ''' </summary>
    Public Function Clone() As basParceladoPedido
        Try
            Return New basParceladoPedido(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
''' <summary>
''' Card payment receipt holding the NSU, instalment count, financing type and card network code,
''' serialized under a CupomCartao root.
''' </summary>
Public Class basCupomCartao
    ''' <summary>
    ''' The empty constructor sets each string field to "", so fnToXml can call Trim on them for a
    ''' freshly created instance.
    ''' </summary>
    Private strNSU As String
    Private intQtdParcelas As Integer
    Private strTipoFianciamento As String
    Private strRedecartao As String
    ''' <summary>
    ''' Dados do Cupom Cartão
    ''' </summary>
    Public Sub New()
        Try
            strNSU = ""
            intQtdParcelas = 0
            strTipoFianciamento = ""
            strRedecartao = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Writes the four fields in a fixed order under CupomCartao and trims each string, so an NSU
    ''' of " 123 " is stored as "123".
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xml As New XDocument( _
                         New XElement("CupomCartao", "") _
                    )

            'Gravando dados
            xml.Elements("CupomCartao").First.Add(New XElement("NSU", strNSU.Trim))
            xml.Elements("CupomCartao").First.Add(New XElement("QtdParcelas", intQtdParcelas))
            xml.Elements("CupomCartao").First.Add(New XElement("TipoFianciamento", strTipoFianciamento.Trim))
            xml.Elements("CupomCartao").First.Add(New XElement("Redecartao", strRedecartao.Trim))

            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' When a child element is missing, Value returns Nothing, and that Nothing is stored
            ' as is for NSU and TipoFianciamento.
            strNSU = p_xmlEntrada.Elements("CupomCartao").Elements("NSU").Value
            intQtdParcelas = fnToDbl(p_xmlEntrada.Elements("CupomCartao").Elements("QtdParcelas").Value)
            strTipoFianciamento = p_xmlEntrada.Elements("CupomCartao").Elements("TipoFianciamento").Value
            ' Only Redecartao falls back to "" when its element is absent, so XML without this
            ' child still loads with an empty network code.
            If p_xmlEntrada.Elements("CupomCartao").Elements("Redecartao").Value IsNot Nothing Then
                strRedecartao = p_xmlEntrada.Elements("CupomCartao").Elements("Redecartao").Value
            Else
                strRedecartao = ""
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Because fnToXml trims, the clone holds trimmed strings: an NSU of " 123 " on the source
    ''' becomes "123" on the copy.
    ''' </summary>
    Public Function Clone() As basCupomCartao
        Try
            Return New basCupomCartao(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' N.S.U. Numero Sequencial Unico da Administradora.
    ''' </summary>
    Public Property NSU() As String
        Get
            Return strNSU
        End Get
        Set(ByVal value As String)
            strNSU = value
        End Set
    End Property
    ''' <summary>
    ''' Informa a quantidade de parcelas para Pagamento com Cartao
    ''' </summary>
    Public Property QtdParcelas() As Integer
        Get
            Return intQtdParcelas
        End Get
        Set(ByVal value As Integer)
            intQtdParcelas = value
        End Set
    End Property
    Public Property TipoFianciamento() As String
        Get
            Return strTipoFianciamento
        End Get
        Set(ByVal value As String)
            strTipoFianciamento = value
        End Set
    End Property
    ''' <summary>
    ''' Informa a bandeira do Cartao para preencher o campo 240-A do R02 que é destinado a identificação da Rede
    '''  001 – VISA ELECTRON
    '''  002 – VISA
    '''  003 – MASTER
    '''  004 – AMEX
    '''  005 – SOROCRED
    '''  006 – ELO ou ELO DÉBITO
    '''  007- DINNER´S
    '''  999 – A RECONHECER 
    ''' </summary>
    Public Property Redecartao() As String
        Get
            Return strRedecartao
        End Get
        Set(ByVal value As String)
            strRedecartao = value
        End Set
    End Property
End Class
''' <summary>
''' Bank slip receipt that keeps only an instalment count, serialized under CupomBoleto in the same
''' way as ParceladoPedido.
''' </summary>
Public Class basCupomBoleto
    Private intQtdParcelas As Integer
    Public Sub New()
        Try
            intQtdParcelas = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function fnToXml() As XDocument
        Try
            Dim xml As New XDocument( _
                           New XElement("CupomBoleto", "") _
                      )

            'Gravando dados
            xml.Elements("CupomBoleto").First.Add(New XElement("QtdParcelas", intQtdParcelas))

            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            ' The count is read only when the root is CupomBoleto. A missing QtdParcelas child
            ' passes Nothing to fnToDbl.
            intQtdParcelas = fnToDbl(p_xmlEntrada.Elements("CupomBoleto").Elements("QtdParcelas").Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function Clone() As basCupomBoleto
        Try
            ' The copy is built from the serialized XML, so it matches the source only in
            ' QtdParcelas.
            Return New basCupomBoleto(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property QtdParcelas() As Integer
        Get
            Return intQtdParcelas
        End Get
        Set(ByVal value As Integer)
            intQtdParcelas = value
        End Set
    End Property
End Class
''' <summary>
''' All cheque details are kept as plain strings, including the date, so no format is checked or
''' converted on read or write.
''' </summary>
Public Class basCupomCheque
    Private strBanco As String
    Private strAgencia As String
    Private strConta As String
    Private strNumeroDoCheque As String
    Private strDataDoCheque As String
    ''' <summary>
    ''' Empty strings, rather than Nothing, let fnToXml trim every field on a new instance.
    ''' </summary>
    Public Sub New()
        Try
            strBanco = ""
            strAgencia = ""
            strConta = ""
            strNumeroDoCheque = ""
            strDataDoCheque = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Writes Banco, Agencia, Conta, NumeroDoCheque and DataDoCheque in that order under
    ''' CupomCheque, trimming each one.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xml As New XDocument( _
                           New XElement("CupomCheque", "") _
                      )

            'Gravando dados
            xml.Elements("CupomCheque").First.Add(New XElement("Banco", strBanco.Trim))
            xml.Elements("CupomCheque").First.Add(New XElement("Agencia", strAgencia.Trim))
            xml.Elements("CupomCheque").First.Add(New XElement("Conta", strConta.Trim))
            xml.Elements("CupomCheque").First.Add(New XElement("NumeroDoCheque", strNumeroDoCheque.Trim))
            xml.Elements("CupomCheque").First.Add(New XElement("DataDoCheque", strDataDoCheque.Trim))


            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Each field takes the text of the matching child of a CupomCheque root. It becomes Nothing
    ''' when the root name or the child does not match. Child order in the input does not matter,
    ''' because each child is looked up by name.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            strBanco = p_xmlEntrada.Elements("CupomCheque").Elements("Banco").Value
            strAgencia = p_xmlEntrada.Elements("CupomCheque").Elements("Agencia").Value
            strConta = p_xmlEntrada.Elements("CupomCheque").Elements("Conta").Value
            strNumeroDoCheque = p_xmlEntrada.Elements("CupomCheque").Elements("NumeroDoCheque").Value
            strDataDoCheque = p_xmlEntrada.Elements("CupomCheque").Elements("DataDoCheque").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function Clone() As basCupomCheque
        Try
            ' Round-trips through XML, so the copy's strings are trimmed versions of the source's
            ' strings.
            Return New basCupomCheque(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property Banco() As String
        Get
            Return strBanco
        End Get
        Set(ByVal value As String)
            strBanco = value
        End Set
    End Property
    Public Property Agencia() As String
        Get
            Return strAgencia
        End Get
        Set(ByVal value As String)
            strAgencia = value
        End Set
    End Property
    Public Property Conta() As String
        Get
            Return strConta
        End Get
        Set(ByVal value As String)
            strConta = value
        End Set
    End Property
    Public Property NumeroDoCheque() As String
        Get
            Return strNumeroDoCheque
        End Get
        Set(ByVal value As String)
            strNumeroDoCheque = value
        End Set
    End Property
    Public Property DataDoCheque() As String
        Get
            Return strDataDoCheque
        End Get
        Set(ByVal value As String)
            strDataDoCheque = value
        End Set
    End Property
End Class
''' <summary>
''' Freight letter receipt holding only the freight order number, using the same serialize, parse
''' and clone pattern as the other receipts.
''' </summary>
Public Class basCupomCartaFrete
    Private strOrdemDeFrete As String
    Public Sub New()
        Try
            strOrdemDeFrete = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Emits a CupomCartaFrete root with a single OrdemDeFrete child whose value is trimmed.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xml As New XDocument( _
                          New XElement("CupomCartaFrete", "") _
                     )

            'Gravando dados
            xml.Elements("CupomCartaFrete").First.Add(New XElement("OrdemDeFrete", strOrdemDeFrete.Trim))


            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Left as Nothing when the root is not CupomCartaFrete or has no OrdemDeFrete child.
            strOrdemDeFrete = p_xmlEntrada.Elements("CupomCartaFrete").Elements("OrdemDeFrete").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function Clone() As basCupomCartaFrete
        Try
            ' A clone of an order number " 77 " holds "77", since the copy is parsed from the
            ' trimmed XML.
            Return New basCupomCartaFrete(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property OrdemDeFrete() As String
        Get
            Return strOrdemDeFrete
        End Get
        Set(ByVal value As String)
            strOrdemDeFrete = value
        End Set
    End Property
End Class
