' Holds the data of an order on an invoice: the invoice fields it inherits from absNFCE plus its
' own order fields, with JsonProperty attributes giving the order fields upper-case keys for
' Newtonsoft.Json. The typed constructors do not copy fields directly. They call fnToXml on the
' source object and hand the resulting XDocument to the absNFCE constructor, so every route in
' goes through the same XML reading. Clone runs the other way, turning this object into XML and
' building a basNFCE from it. Many of the public properties wrap fields declared in absNFCE, and
' the fields declared here back the order properties.
Imports Newtonsoft.Json

''' <summary>
''' Adds the order data to the invoice. Each string setter cuts its input to a fixed maximum
''' length. For every property that has one, the setter reads value.Length, so a Nothing value
''' fails there, except in Observacao, which stores Nothing as it is.
''' </summary>
Public Class basNFCEPedido
    Inherits absNFCE

    'Determina os dados do pedido
    'Por exemplo, a tela em que ocorre o pedido
    'esse pedido pode ter sido feito por garçom, por self-service, por delivery, etc.

    Protected intId_pedido As Integer
    ''' <summary>
    ''' These fields are Protected, so derived types can write them directly, and a direct write
    ''' skips the length limits that the matching setters apply.
    ''' </summary>
    Protected intId_nfce As Integer
    Protected intSeq As Integer
    Protected intComanda As Integer
    Protected intCodcliente As Integer
    Protected strNomecliente As String
    Protected intId_bloco As Integer
    Protected strDatahora As String
    Protected strDataHoraFinalizacao As String
    Protected intCodvendedor As Integer
    Protected intQuantidadepessoas As Integer
    Protected strObservacao As String
    Protected intSituacao As Integer
    Protected strUsuario As String
    Protected strTimestamp As String

    Dim _xDocument As XDocument

#Disable Warning
    ''' <summary>
    ''' This constructor implicitly calls the parameterless absNFCE constructor. Until they are set,
    ''' the integer order fields stay at 0 and the string order fields stay Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

#Enable Warning

    ''' <summary>
    ''' Only the base constructor handles the document. Nothing in this class reads the order fields
    ''' from it, so they keep their default values.
    ''' </summary>
    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' The source invoice is copied by serializing it with its own fnToXml and reading that XML
    ''' back in the base constructor. A Nothing argument fails on the fnToXml call before the base
    ''' runs.
    ''' </summary>
    Sub New(p_objNFCE As basNFCE)
        MyBase.New(p_objNFCE.fnToXml())
    End Sub

    ''' <summary>
    ''' This works like the basNFCE overload. The extended object's XML is passed to the same base
    ''' constructor, so only what that XML carries ends up in the new object.
    ''' </summary>
    Sub New(p_objNFCEExtendida As basNFCEExtendida)
        MyBase.New(p_objNFCEExtendida.fnToXml())
    End Sub

    ''' <summary>
    ''' The result is a basNFCE built from this object's fnToXml output. The returned object's type
    ''' declares none of the order properties.
    ''' </summary>
    Function Clone() As basNFCE
        Try

            Return New basNFCE(fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This property and the integer ones after it wrap fields inherited from absNFCE. They store
    ''' the value as given, with no range or sign check.
    ''' </summary>
    Public Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
        Set(value As Integer)
            intEmpresa = value
        End Set
    End Property

    Public Property Id As Integer
        Get
            Return intId
        End Get
        Set(value As Integer)
            intId = value
        End Set
    End Property

    Public Property Numeropdv As Integer
        Get
            Return intNumeropdv
        End Get
        Set(value As Integer)
            intNumeropdv = value
        End Set
    End Property

    Public Property Turno As Integer
        Get
            Return intTurno
        End Get
        Set(value As Integer)
            intTurno = value
        End Set
    End Property

    ''' <summary>
    ''' The enum value is stored unchanged. No check is made that it is a defined member of
    ''' enm_StatusNFCE.
    ''' </summary>
    Public Property Status As enm_StatusNFCE
        Get
            Return enmStatus
        End Get
        Set(value As enm_StatusNFCE)
            enmStatus = value
        End Set
    End Property

    Public Property Tipomovimento As Integer
        Get
            Return intTipomovimento
        End Get
        Set(value As Integer)
            intTipomovimento = value
        End Set
    End Property

    Public Property Seqdoc As Integer
        Get
            Return intSeqdoc
        End Get
        Set(value As Integer)
            intSeqdoc = value
        End Set
    End Property

    ''' <summary>
    ''' A limit of 3 means "12345" is stored as "123", while "12" or an empty string is stored
    ''' unchanged.
    ''' </summary>
    Public Property Serienfce As String
        Get
            Return strSerienfce
        End Get
        Set(value As String)
            If value.Length > 3 Then
                strSerienfce = value.Substring(0, 3)
            Else
                strSerienfce = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The limit is 20 characters. An input of exactly 20 characters passes through the Else branch
    ''' unchanged.
    ''' </summary>
    Public Property Numnfce As String
        Get
            Return strNumnfce
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strNumnfce = value.Substring(0, 20)
            Else
                strNumnfce = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Only the first 50 characters are kept. No format or check-digit validation is done on the
    ''' key text.
    ''' </summary>
    Public Property Chavenfce As String
        Get
            Return strChavenfce
        End Get
        Set(value As String)
            If value.Length > 50 Then
                strChavenfce = value.Substring(0, 50)
            Else
                strChavenfce = value
            End If
        End Set
    End Property

    Public Property Vendedor As Integer
        Get
            Return intVendedor
        End Get
        Set(value As Integer)
            intVendedor = value
        End Set
    End Property

    Public Property Cliente As Integer
        Get
            Return intCliente
        End Get
        Set(value As Integer)
            intCliente = value
        End Set
    End Property

    ''' <summary>
    ''' Input longer than 8 characters keeps its first 8. For example, "123456789" becomes
    ''' "12345678". The content is not parsed as a date.
    ''' </summary>
    Public Property Data As String
        Get
            Return strData
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strData = value.Substring(0, 8)
            Else
                strData = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The limit is 6 characters, so "1234567" is stored as "123456". Shorter text is stored as is.
    ''' </summary>
    Public Property Hora As String
        Get
            Return strHora
        End Get
        Set(value As String)
            If value.Length > 6 Then
                strHora = value.Substring(0, 6)
            Else
                strHora = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This uses the same 8-character limit as Data, and its field is separate from strData.
    ''' </summary>
    Public Property Datainicio As String
        Get
            Return strDatainicio
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strDatainicio = value.Substring(0, 8)
            Else
                strDatainicio = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This uses the same 6-character limit as Hora, and it is stored separately in strHorainicio.
    ''' </summary>
    Public Property Horainicio As String
        Get
            Return strHorainicio
        End Get
        Set(value As String)
            If value.Length > 6 Then
                strHorainicio = value.Substring(0, 6)
            Else
                strHorainicio = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The monetary values are stored as Double without rounding. Valortotal is not derived here
    ''' from the product, discount and surcharge values, so each one must be set on its own.
    ''' </summary>
    Public Property Valorprodutos As Double
        Get
            Return dblValorprodutos
        End Get
        Set(value As Double)
            dblValorprodutos = value
        End Set
    End Property

    Public Property Valordesconto As Double
        Get
            Return dblValordesconto
        End Get
        Set(value As Double)
            dblValordesconto = value
        End Set
    End Property

    Public Property Valoracrescimo As Double
        Get
            Return dblValoracrescimo
        End Get
        Set(value As Double)
            dblValoracrescimo = value
        End Set
    End Property

    Public Property Valortotal As Double
        Get
            Return dblValortotal
        End Get
        Set(value As Double)
            dblValortotal = value
        End Set
    End Property

    ''' <summary>
    ''' The limit is 20 characters. A 25-character card number would lose its last 5 characters.
    ''' </summary>
    Public Property Cartaofidelidade As String
        Get
            Return strCartaofidelidade
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strCartaofidelidade = value.Substring(0, 20)
            Else
                strCartaofidelidade = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This uses the same 20-character limit as Cartaofidelidade.
    ''' </summary>
    Public Property Cartaodesconto As String
        Get
            Return strCartaodesconto
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strCartaodesconto = value.Substring(0, 20)
            Else
                strCartaodesconto = value
            End If
        End Set
    End Property

    Public Property Id_caixa As Integer
        Get
            Return intId_caixa
        End Get
        Set(value As Integer)
            intId_caixa = value
        End Set
    End Property

    ''' <summary>
    ''' The operator text keeps at most its first 20 characters.
    ''' </summary>
    Public Property Operador As String
        Get
            Return strOperador
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strOperador = value.Substring(0, 20)
            Else
                strOperador = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The limit is 10 characters. A value such as "ABCDEFGHIJK" is stored as "ABCDEFGHIJ".
    ''' </summary>
    Public Property Statusvertis As String
        Get
            Return strStatusvertis
        End Get
        Set(value As String)
            If value.Length > 10 Then
                strStatusvertis = value.Substring(0, 10)
            Else
                strStatusvertis = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The limit is 10 characters, the same as Statusvertis, and is applied independently.
    ''' </summary>
    Public Property Statuscalces As String
        Get
            Return strStatuscalces
        End Get
        Set(value As String)
            If value.Length > 10 Then
                strStatuscalces = value.Substring(0, 10)
            Else
                strStatuscalces = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The limit is 10 characters. An empty string is stored as empty.
    ''' </summary>
    Public Property Tipo As String
        Get
            Return strTipo
        End Get
        Set(value As String)
            If value.Length > 10 Then
                strTipo = value.Substring(0, 10)
            Else
                strTipo = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is cut at 14 characters without removing punctuation. An 18-character formatted
    ''' input keeps its first 14 characters, separators included.
    ''' </summary>
    Public Property CPFCNPJ As String
        Get
            Return strCpfCnpj
        End Get
        Set(value As String)
            If value.Length > 14 Then
                strCpfCnpj = value.Substring(0, 14)
            Else
                strCpfCnpj = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This setter has no length limit and no Nothing check, so any value, including Nothing, is
    ''' stored as given.
    ''' </summary>
    Public Property contingencia As String
        Get
            Return strContigencia
        End Get
        Set(value As String)
            strContigencia = value
        End Set
    End Property

    ''' <summary>
    ''' The setter converts the screen mode to enm_StatusNFCE before storing it, and the getter
    ''' converts it back. The value therefore travels as its underlying number through a field typed
    ''' for the other enum.
    ''' </summary>
    Public Property StatusTela As enm_ModoTela
        Get
            Return CType(enmStatusTela, enm_ModoTela)
        End Get
        Set(value As enm_ModoTela)
            enmStatusTela = CType(value, enm_StatusNFCE)
        End Set
    End Property

    ''' <summary>
    ''' Like contingencia, this has no length limit and accepts Nothing.
    ''' </summary>
    Public Property Mensagem As String
        Get
            Return strMensagem
        End Get
        Set(value As String)
            strMensagem = value
        End Set
    End Property

    ''' <summary>
    ''' The JsonProperty attribute makes Newtonsoft.Json read and write this property under the key
    ''' ID_PEDIDO. Properties without the attribute use their own names as keys.
    ''' </summary>
    <JsonProperty("ID_PEDIDO")>
    Public Property Id_pedido() As Integer
        Get
            Return intId_pedido
        End Get
        Set(value As Integer)
            intId_pedido = value
        End Set
    End Property

    <JsonProperty("ID_NFCE")>
    Public Property Id_nfce() As Integer
        Get
            Return intId_nfce
        End Get
        Set(value As Integer)
            intId_nfce = value
        End Set
    End Property

    <JsonProperty("SEQ")>
    Public Property Seq() As Integer
        Get
            Return intSeq
        End Get
        Set(value As Integer)
            intSeq = value
        End Set
    End Property

    <JsonProperty("COMANDA")>
    Public Property Comanda() As Integer
        Get
            Return intComanda
        End Get
        Set(value As Integer)
            intComanda = value
        End Set
    End Property

    <JsonProperty("CODCLIENTE")>
    Public Property Codcliente() As Integer
        Get
            Return intCodcliente
        End Get
        Set(value As Integer)
            intCodcliente = value
        End Set
    End Property

    ''' <summary>
    ''' When JSON is read, the setter runs with the incoming value. A null NOMECLIENTE therefore
    ''' reaches value.Length and throws instead of being stored.
    ''' </summary>
    <JsonProperty("NOMECLIENTE")>
    Public Property Nomecliente() As String
        Get
            Return strNomecliente
        End Get
        Set(value As String)
            If value.Length > 100 Then
                strNomecliente = value.Substring(0, 100)
            Else
                strNomecliente = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This integer has no range check. A missing key in JSON leaves it at 0.
    ''' </summary>
    <JsonProperty("ID_BLOCO")>
    Public Property Id_bloco() As Integer
        Get
            Return intId_bloco
        End Get
        Set(value As Integer)
            intId_bloco = value
        End Set
    End Property

    ''' <summary>
    ''' The limit is 50 characters. The text is stored as received and is not parsed as a date or
    ''' time.
    ''' </summary>
    <JsonProperty("DATAHORA")>
    Public Property Datahora() As String
        Get
            Return strDatahora
        End Get
        Set(value As String)
            If value.Length > 50 Then
                strDatahora = value.Substring(0, 50)
            Else
                strDatahora = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This uses the same 50-character limit as Datahora and stores into strDataHoraFinalizacao.
    ''' </summary>
    <JsonProperty("DATAHORAFINALIZACAO")>
    Public Property DatahoraFinalizacao() As String
        Get
            Return strDataHoraFinalizacao
        End Get
        Set(value As String)
            If value.Length > 50 Then
                strDataHoraFinalizacao = value.Substring(0, 50)
            Else
                strDataHoraFinalizacao = value
            End If
        End Set
    End Property

    <JsonProperty("CODVENDEDOR")>
    Public Property Codvendedor() As Integer
        Get
            Return intCodvendedor
        End Get
        Set(value As Integer)
            intCodvendedor = value
        End Set
    End Property

    ''' <summary>
    ''' Zero or negative counts are accepted as they are.
    ''' </summary>
    <JsonProperty("QUANTIDADEPESSOAS")>
    Public Property Quantidadepessoas() As Integer
        Get
            Return intQuantidadepessoas
        End Get
        Set(value As Integer)
            intQuantidadepessoas = value
        End Set
    End Property

    ''' <summary>
    ''' The IsNot Nothing check comes first, so a JSON null for OBSERVACAO is stored as Nothing. A
    ''' 600-character note keeps its first 500 characters.
    ''' </summary>
    <JsonProperty("OBSERVACAO")>
    Public Property Observacao() As String
        Get
            Return strObservacao
        End Get
        Set(value As String)
            If value IsNot Nothing AndAlso value.Length > 500 Then
                strObservacao = value.Substring(0, 500)
            Else
                strObservacao = value
            End If
        End Set
    End Property

    <JsonProperty("SITUACAO")>
    Public Property Situacao() As Integer
        Get
            Return intSituacao
        End Get
        Set(value As Integer)
            intSituacao = value
        End Set
    End Property

    ''' <summary>
    ''' The user name keeps at most 50 characters.
    ''' </summary>
    <JsonProperty("USUARIO")>
    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(value As String)
            If value.Length > 50 Then
                strUsuario = value.Substring(0, 50)
            Else
                strUsuario = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The limit is 8 characters. For example, "123456789" is stored as "12345678".
    ''' </summary>
    <JsonProperty("TIMESTAMP")>
    Public Property Timestamp() As String
        Get
            Return strTimestamp
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strTimestamp = value.Substring(0, 8)
            Else
                strTimestamp = value
            End If
        End Set
    End Property

End Class
