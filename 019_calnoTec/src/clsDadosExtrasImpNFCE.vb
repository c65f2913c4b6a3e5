''' <summary>
''' Holds the extra values used when printing an NFC-e: two SEFAZ addresses, the CSC, a message,
''' reprint and cancelled flags, the cancellation protocol and its date and time, the change amount
''' and the seller. The state lives in private fields behind plain properties. fnToXml writes every
''' field as a child of a DadosExtrasImpNFCE root, and the XDocument constructor reads the same
''' layout back through sbMontaPorXml. Clone chains the two, so a copy carries exactly what that XML
''' round trip keeps. Every method catches an exception only to throw it again.
''' </summary>
Public Class clsDadosExtrasImpNFCE
    Private strEnderecoSEFAZCons As String
    Private strEnderecoSEFAZqrcode As String
    Private strCSC As String
    Private strMensagem As String
    Private blnReimpressao As Boolean
    Private blnCancelada As Boolean
    Private strProtocoloCancelamento As String
    Private strDataHoraCancelamento As String
    Private dblTroco As Double
    Private strVendedor As String

    ''' <summary>
    ''' Every string starts as an empty string rather than Nothing, because fnToXml calls Trim on
    ''' most of them and a Nothing field would throw there.
    ''' </summary>
    Public Sub New()
        Try
            strEnderecoSEFAZCons = ""
            strEnderecoSEFAZqrcode = ""
            strCSC = ""
            strMensagem = ""
            blnReimpressao = False
            blnCancelada = False
            strProtocoloCancelamento = ""
            strDataHoraCancelamento = ""
            dblTroco = 0
            strVendedor = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Expects the layout written by fnToXml. A string element missing from the input leaves its
    ''' field as Nothing, while a missing boolean reads as False.
    ''' </summary>
    Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Function fnToXml() As XDocument
        Try
            ' The root is created first and each child is appended to it in a fixed order.
            ' sbMontaPorXml looks children up by name, so their order does not matter when
            ' reading.
            Dim p_xmlSaida As XDocument = New XDocument(New Object() {New XElement("DadosExtrasImpNFCE", "")})

            Dim EnderecoSEFAZCons As XElement = New XElement("EnderecoSEFAZCons")
            ' Trim drops leading and trailing whitespace, so "  abc " is written as "abc"; a round
            ' trip changes such values.
            EnderecoSEFAZCons.Add(strEnderecoSEFAZCons.Trim)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(EnderecoSEFAZCons)

            Dim EnderecoSEFAZqrcode As XElement = New XElement("EnderecoSEFAZqrcode")
            EnderecoSEFAZqrcode.Add(strEnderecoSEFAZqrcode.Trim)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(EnderecoSEFAZqrcode)

            Dim CSC As XElement = New XElement("CSC")
            CSC.Add(strCSC.Trim)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(CSC)

            Dim Mensagem As XElement = New XElement("Mensagem")
            Mensagem.Add(strMensagem.Trim)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(Mensagem)

            Dim Reimpressao As XElement = New XElement("Reimpressao")
            ' Boolean.ToString gives "True" or "False", which Boolean.TryParse in sbMontaPorXml
            ' accepts without regard to case.
            Reimpressao.Add(blnReimpressao.ToString)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(Reimpressao)

            Dim Cancelada As XElement = New XElement("Cancelada")
            Cancelada.Add(blnCancelada.ToString)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(Cancelada)

            Dim ProtocoloCancelamento As XElement = New XElement("ProtocoloCancelamento")
            ProtocoloCancelamento.Add(strProtocoloCancelamento.Trim)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(ProtocoloCancelamento)

            Dim DataHoraCancelamento As XElement = New XElement("DataHoraCancelamento")
            DataHoraCancelamento.Add(strDataHoraCancelamento.Trim)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(DataHoraCancelamento)


            Dim Troco As XElement = New XElement("Troco")
            ' The Double is written in XML number format, with a period as the decimal separator.
            ' The reader converts it back using the invariant culture, which uses the same
            ' separator.
            Troco.Add(dblTroco)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(Troco)

            Dim Vendedor As XElement = New XElement("Vendedor")
            ' Unlike the other strings, Vendedor is not trimmed, so its whitespace survives a
            ' round trip. A Nothing value adds no content, leaving an empty element that reads
            ' back as "".
            Vendedor.Add(strVendedor)
            p_xmlSaida.Elements("DadosExtrasImpNFCE").First.Add(Vendedor)


            Return p_xmlSaida
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' The Value axis property returns the text of the first matching element, or Nothing
            ' when there is none.
            strEnderecoSEFAZCons = p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("EnderecoSEFAZCons").Value
            strEnderecoSEFAZqrcode = p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("EnderecoSEFAZqrcode").Value
            strCSC = p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("CSC").Value
            strMensagem = p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("Mensagem").Value
            ' TryParse already stores False on failure; the explicit reset only makes that default
            ' plain. For example "true" gives True, while "1" or a missing element gives False.
            If Not Boolean.TryParse(p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("Reimpressao").Value, blnReimpressao) Then
                blnReimpressao = False
            End If

            If Not Boolean.TryParse(p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("Cancelada").Value, blnCancelada) Then
                blnCancelada = False
            End If

            strProtocoloCancelamento = p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("ProtocoloCancelamento").Value
            ' This parses with invariant culture rules, so text that does not parse as a number
            ' throws here. A missing element reads as 0.
            dblTroco = Double.Parse(If(p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("Troco").Value, "0"), System.Globalization.CultureInfo.InvariantCulture)
            strVendedor = p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("Vendedor").Value
            ' This field is read last but written before Troco; since each element is looked up by
            ' name, the two orders need not match.
            strDataHoraCancelamento = p_xmlEntrada.Elements("DadosExtrasImpNFCE").Elements("DataHoraCancelamento").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Function Clone() As clsDadosExtrasImpNFCE
        Try

            ' Gives a copy that shares no fields with the source, built by serialising and then
            ' parsing. Values are trimmed on the way, so a CSC of " 123 " comes back as "123".
            Return New clsDadosExtrasImpNFCE(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Gets or sets o vendedor
    ''' </summary>
    Public Property Vendedor() As String
        Get
            Return strVendedor
        End Get
        Set(ByVal value As String)
            ' The setter stores the value as given, Nothing included; no trimming or checking
            ' happens until fnToXml runs.
            strVendedor = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets o endereco pra consulta da nota eletronica
    ''' </summary>
    Public Property EnderecoSEFAZCons() As String
        Get
            Return strEnderecoSEFAZCons
        End Get
        Set(ByVal value As String)
            ' Stored as free text; nothing here checks that the value is a valid address.
            strEnderecoSEFAZCons = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets o endereco pra consulta da nota com qrcode
    ''' </summary>
    Public Property EnderecoSEFAZqrcode() As String
        Get
            Return strEnderecoSEFAZqrcode
        End Get
        Set(ByVal value As String)
            strEnderecoSEFAZqrcode = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets o CSC
    ''' </summary>
    Public Property CSC() As String
        Get
            Return strCSC
        End Get
        Set(ByVal value As String)
            strCSC = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets o mensagem pra exibir na nota
    ''' </summary>
    Public Property Mensagem() As String
        Get
            Return strMensagem
        End Get
        Set(ByVal value As String)
            strMensagem = value
        End Set
    End Property
    ''' <summary>
    ''' gets or sets reimpressao 
    ''' </summary>
    Public Property Reimpressao() As Boolean
        Get
            Return blnReimpressao
        End Get
        Set(ByVal value As Boolean)
            ' A plain flag with no link to the other fields; the class never sets it by itself.
            blnReimpressao = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets se a nota esta cancelada
    ''' </summary>
    Public Property Cancelada() As Boolean
        Get
            Return blnCancelada
        End Get
        Set(ByVal value As Boolean)
            ' Independent of ProtocoloCancelamento and DataHoraCancelamento; the class does not
            ' require them to agree, so a note can be marked cancelled with an empty protocol.
            blnCancelada = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets o protocolo de cancelamento
    ''' </summary>
    Public Property ProtocoloCancelamento() As String
        Get
            Return strProtocoloCancelamento
        End Get
        Set(ByVal value As String)
            strProtocoloCancelamento = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets a data hora de cancelamento
    ''' </summary>
    Public Property DataHoraCancelamento() As String
        Get
            Return strDataHoraCancelamento
        End Get
        Set(ByVal value As String)
            ' Kept as a string, not parsed as a date, so any format passes through the XML
            ' unchanged apart from trimming.
            strDataHoraCancelamento = value
        End Set
    End Property
End Class
