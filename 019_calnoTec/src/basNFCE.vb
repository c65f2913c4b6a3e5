' Three views of one NFC-e record share the fields declared in absNFCE. basNFCE exposes them as
' editable properties, basNFCEResumo as read-only display values, and basNFCEExtendida as editable
' properties plus lists of items, cash transactions and printouts. Every conversion between the
' views and every Clone works the same way: it serialises with fnToXml and rebuilds through the
' base constructor that takes an XDocument. So a field moves across only if that XML round trip
' carries it. The text setters cut overlong input to a fixed width instead of rejecting it, and
' the Extendida lists start empty in every constructor.
Imports System.Xml.Linq
Imports sa_pdv_Recebimento
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Editable view of a note. Each property reads or writes an inherited absNFCE field with no
''' conversion; most text setters truncate to a fixed width.
''' </summary>
Public Class basNFCE
    Inherits absNFCE

    ''' <summary>
    ''' Leaves every inherited field at whatever the implicit parameterless absNFCE constructor
    ''' sets.
    ''' </summary>
    Public Sub New()
        'Construtor vazio
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        ' Rebuilds the fields from an XDocument, the same path the other constructors and Clone
        ' take with fnToXml output.
        MyBase.New(p_xmlEntrada)
        'Faz a montagem pelo XML recebido
    End Sub

    Public Sub New(p_objNFCEResumo As basNFCEResumo)
        ' Converts a summary into an editable note by serialising it and parsing it back, so the
        ' summary object itself is left unchanged.
        MyBase.New(p_objNFCEResumo.fnToXml)
    End Sub

    Public Sub New(p_objNFCEExtendida As basNFCEExtendida)
        ' basNFCE declares no lists, so the extended view's items, transactions and printouts are
        ' not carried into the new object.
        MyBase.New(p_objNFCEExtendida.fnToXml)
    End Sub

    Public Function Clone() As basNFCE
        'Retorna uma copia de este objeto
        Try
            ' The copy is a new object rebuilt from this object's XML, so it holds only what
            ' fnToXml writes and the base XML constructor reads back.
            Clone = New basNFCE(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Empresa
    Public Property Empresa() As Integer
        Get
            Empresa = intEmpresa
        End Get
        Set(Value As Integer)
            intEmpresa = Value
        End Set
    End Property

    'Id
    Public Property Id() As Integer
        Get
            Id = intId
        End Get
        Set(Value As Integer)
            intId = Value
        End Set
    End Property

    'Numeropdv
    Public Property Numeropdv() As Integer
        Get
            Numeropdv = intNumeropdv
        End Get
        Set(Value As Integer)
            intNumeropdv = Value
        End Set
    End Property

    'Turno
    Public Property Turno() As Integer
        Get
            Turno = intTurno
        End Get
        Set(Value As Integer)
            intTurno = Value
        End Set
    End Property

    'Status NFCE
    Public Property Status() As enm_StatusNFCE
        Get
            ' Kept as the enum value here; basNFCEResumo shows the same field as the enum member's
            ' name.
            Status = enmStatus
        End Get
        Set(Value As enm_StatusNFCE)
            enmStatus = Value
        End Set
    End Property

    'Status da Tela
    Public Property StatusTela() As enm_ModoTela
        Get
            StatusTela = enmStatusTela
        End Get
        Set(Value As enm_ModoTela)
            enmStatusTela = Value
        End Set
    End Property

    'Tipomovimento
    Public Property Tipomovimento() As Integer
        Get
            Tipomovimento = intTipomovimento
        End Get
        Set(Value As Integer)
            intTipomovimento = Value
        End Set
    End Property

    'Seqdoc
    Public Property Seqdoc() As Integer
        Get
            Seqdoc = intSeqdoc
        End Get
        Set(Value As Integer)
            intSeqdoc = Value
        End Set
    End Property

    'Serienfce
    Public Property Serienfce() As String
        Get
            Serienfce = strSerienfce
        End Get
        Set(Value As String)
            ' Values longer than 3 characters keep only the first 3, e.g. "00123" becomes "001";
            ' shorter values, including empty text, are stored as they are. A Nothing value throws
            ' on Length before anything is stored.
            If Value.Length > 3 Then
                strSerienfce = Value.Substring(0, 3)
            Else
                strSerienfce = Value
            End If
        End Set
    End Property

    'Numnfce
    Public Property Numnfce() As String
        Get
            Numnfce = strNumnfce
        End Get
        Set(Value As String)
            ' Cut to 20 characters: a 25-character input keeps its first 20 and the last 5 are
            ' lost without any error.
            If Value.Length > 20 Then
                strNumnfce = Value.Substring(0, 20)
            Else
                strNumnfce = Value
            End If
        End Set
    End Property

    'Chavenfce
    Public Property Chavenfce() As String
        Get
            Chavenfce = strChavenfce
        End Get
        Set(Value As String)
            ' Cut to 50 characters: a 60-character key keeps its first 50. A longer key is never
            ' rejected here, only shortened.
            If Value.Length > 50 Then
                strChavenfce = Value.Substring(0, 50)
            Else
                strChavenfce = Value
            End If
        End Set
    End Property

    'Modelo
    Public Property Modelo() As String
        Get
            Modelo = strModelo
        End Get
        Set(Value As String)
            ' No length limit applies here. basNFCEResumo.Modelo later shows a trimmed "55" as
            ' NF-e and any other value as NFC-e.
            strModelo = Value
        End Set
    End Property

    'Vendedor
    Public Property Vendedor() As Integer
        Get
            Vendedor = intVendedor
        End Get
        Set(Value As Integer)
            intVendedor = Value
        End Set
    End Property

    'Cliente
    Public Property Cliente() As Integer
        Get
            Cliente = intCliente
        End Get
        Set(Value As Integer)
            intCliente = Value
        End Set
    End Property

    'Data
    Public Property Data() As String
        Get
            Data = strData
        End Get
        Set(Value As String)
            ' Only inputs over 8 characters are cut; a 10-character value keeps its first 8.
            ' Shorter values are not padded or validated.
            If Value.Length > 8 Then
                strData = Value.Substring(0, 8)
            Else
                strData = Value
            End If
        End Set
    End Property

    'Hora
    Public Property Hora() As String
        Get
            Hora = strHora
        End Get
        Set(Value As String)
            ' Same rule as Data with a 6-character limit; a 7-character value loses its last
            ' character.
            If Value.Length > 6 Then
                strHora = Value.Substring(0, 6)
            Else
                strHora = Value
            End If
        End Set
    End Property

    'Datainicio
    Public Property Datainicio() As String
        Get
            Datainicio = strDatainicio
        End Get
        Set(Value As String)
            ' The summary's DataHora formats this field, not Data. If the formatter throws on the
            ' value stored here, the summary shows the current moment instead.
            If Value.Length > 8 Then
                strDatainicio = Value.Substring(0, 8)
            Else
                strDatainicio = Value
            End If
        End Set
    End Property

    'Horainicio
    Public Property Horainicio() As String
        Get
            Horainicio = strHorainicio
        End Get
        Set(Value As String)
            ' Cut to 6 characters. The summary's DataHora formats this field together with
            ' Datainicio.
            If Value.Length > 6 Then
                strHorainicio = Value.Substring(0, 6)
            Else
                strHorainicio = Value
            End If
        End Set
    End Property

    'Valorprodutos
    Public Property Valorprodutos() As Double
        Get
            ' The amount properties are stored independently. No setter recomputes Valortotal from
            ' products, discount and surcharge, so keeping them consistent is up to the caller.
            Valorprodutos = dblValorprodutos
        End Get
        Set(Value As Double)
            dblValorprodutos = Value
        End Set
    End Property

    'Valordesconto
    Public Property Valordesconto() As Double
        Get
            Valordesconto = dblValordesconto
        End Get
        Set(Value As Double)
            dblValordesconto = Value
        End Set
    End Property

    'Valoracrescimo
    Public Property Valoracrescimo() As Double
        Get
            Valoracrescimo = dblValoracrescimo
        End Get
        Set(Value As Double)
            dblValoracrescimo = Value
        End Set
    End Property

    'Valortotal
    Public Property Valortotal() As Double
        Get
            Valortotal = dblValortotal
        End Get
        Set(Value As Double)
            ' basNFCEResumo.Valortotal turns this number into currency text for display.
            dblValortotal = Value
        End Set
    End Property

    'Cartaofidelidade
    Public Property Cartaofidelidade() As String
        Get
            Cartaofidelidade = strCartaofidelidade
        End Get
        Set(Value As String)
            ' Cut to 20 characters, the same width as Cartaodesconto and Operador.
            If Value.Length > 20 Then
                strCartaofidelidade = Value.Substring(0, 20)
            Else
                strCartaofidelidade = Value
            End If
        End Set
    End Property

    'Cartaodesconto
    Public Property Cartaodesconto() As String
        Get
            Cartaodesconto = strCartaodesconto
        End Get
        Set(Value As String)
            If Value.Length > 20 Then
                strCartaodesconto = Value.Substring(0, 20)
            Else
                strCartaodesconto = Value
            End If
        End Set
    End Property

    'Id_caixa
    Public Property Id_caixa() As Integer
        Get
            Id_caixa = intId_caixa
        End Get
        Set(Value As Integer)
            intId_caixa = Value
        End Set
    End Property

    'Operador
    Public Property Operador() As String
        Get
            Operador = strOperador
        End Get
        Set(Value As String)
            ' Cut to 20 characters; basNFCEResumo.Operador returns the stored text without
            ' trimming it.
            If Value.Length > 20 Then
                strOperador = Value.Substring(0, 20)
            Else
                strOperador = Value
            End If
        End Set
    End Property

    'Statusvertis
    Public Property Statusvertis() As String
        Get
            Statusvertis = strStatusvertis
        End Get
        Set(Value As String)
            ' Cut to 10 characters, the same width as Statuscalces and Tipo.
            If Value.Length > 10 Then
                strStatusvertis = Value.Substring(0, 10)
            Else
                strStatusvertis = Value
            End If
        End Set
    End Property

    'Statuscalces
    Public Property Statuscalces() As String
        Get
            Statuscalces = strStatuscalces
        End Get
        Set(Value As String)
            If Value.Length > 10 Then
                strStatuscalces = Value.Substring(0, 10)
            Else
                strStatuscalces = Value
            End If
        End Set
    End Property

    'Tipo
    Public Property Tipo() As String
        Get
            Tipo = strTipo
        End Get
        Set(Value As String)
            If Value.Length > 10 Then
                strTipo = Value.Substring(0, 10)
            Else
                strTipo = Value
            End If
        End Set
    End Property

    'CPFCNPJ
    Public Property CPFCNPJ() As String
        Get
            CPFCNPJ = strCpfCnpj
        End Get
        Set(Value As String)
            ' Cut to 14 characters. A value with separators longer than that loses its tail; the
            ' separators are not removed.
            If Value.Length > 14 Then
                strCpfCnpj = Value.Substring(0, 14)
            Else
                strCpfCnpj = Value
            End If
        End Set
    End Property

    'contingencia
    Public Property contingencia() As String
        Get
            contingencia = strContigencia
        End Get
        Set(Value As String)
            ' contingencia, Mensagem and Modelo accept text of any length, and also Nothing,
            ' because their setters never read Length.
            strContigencia = Value
        End Set
    End Property

    'Mensagem
    Public Property Mensagem() As String
        Get
            Mensagem = strMensagem
        End Get
        Set(Value As String)
            ' basNFCEResumo trims this text when it shows it, so storing Nothing here makes that
            ' getter throw.
            strMensagem = Value
        End Set
    End Property

    'ValorBruto
    Public Property ValorBruto() As Double
        Get
            ValorBruto = dblValorBruto
        End Get
        Set(Value As Double)
            dblValorBruto = Value
        End Set
    End Property

End Class

''' <summary>
''' Read-only view for listings. Some getters rename fields and some turn them into display text;
''' with no setters, data enters only through the constructors.
''' </summary>
Public Class basNFCEResumo
    Inherits absNFCE

    Public Sub New()
        'Construtor vazio
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
        'Faz a montagem pelo XML recebido
    End Sub

    Public Sub New(p_objNFCE As basNFCE)
        ' Builds the summary from an editable note through the same XML round trip used by every
        ' conversion.
        MyBase.New(p_objNFCE.fnToXml)
    End Sub

    Public Sub New(p_objNFCEExtendida As basNFCEExtendida)
        MyBase.New(p_objNFCEExtendida.fnToXml)
    End Sub

    Public Function Clone() As basNFCEResumo
        'Retorna uma copia de este objeto
        Try
            ' The copy is rebuilt from this summary's XML, the same way the constructors convert
            ' between views.
            Clone = New basNFCEResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Id
    Public ReadOnly Property Id() As Integer
        Get
            Id = intId
        End Get
    End Property

    ''' <summary>
    ''' Returns the same field that Numeropdv exposes on the other two views, under a shorter name.
    ''' </summary>
    Public ReadOnly Property PDV() As Integer
        Get
            PDV = intNumeropdv
        End Get
    End Property

    'Status NFCE
    Public ReadOnly Property Status() As String
        Get
            ' Gives the enum member's name as text; a numeric value that has no member comes out
            ' as its digits.
            Status = enmStatus.ToString
        End Get
    End Property

    'Seqdoc
    Public ReadOnly Property Seq() As Integer
        Get
            Seq = intSeqdoc
        End Get
    End Property

    'Numnfce
    Public ReadOnly Property NumNFCE() As String
        Get
            NumNFCE = strNumnfce
        End Get
    End Property

    'Serienfce
    Public ReadOnly Property Serie() As String
        Get
            Serie = strSerienfce
        End Get
    End Property

    'Modelo NFE/NFCE
    Public ReadOnly Property Modelo() As String
        Get
            ' Trimming lets "55 " still match NF-e. Any other value, including empty text, shows
            ' as NFC-e, while a Nothing model throws when Trim is called on it.
            If strModelo.Trim = "55" Then
                Modelo = "NF-e"
            Else
                Modelo = "NFC-e"
            End If
        End Get

    End Property


    'Chavenfce
    Public ReadOnly Property Chave() As String
        Get
            Chave = strChavenfce
        End Get
    End Property

    'Vendedor
    Public ReadOnly Property Vendedor() As Integer
        Get
            Vendedor = intVendedor
        End Get
    End Property

    'Cliente
    Public ReadOnly Property Cliente() As Integer
        Get
            Cliente = intCliente
        End Get
    End Property

    'DataHora
    Public ReadOnly Property DataHora() As String
        Get
            Try
                ' Formats Datainicio and Horainicio, not Data and Hora. If either formatter
                ' throws, the catch shows the current date and time instead, so the getter does
                ' not fail but can show a time unrelated to the note.
                DataHora = Globais.fnFormatarData(strDatainicio) & " - " & Globais.fnFormatarHora(strHorainicio)
            Catch ex As Exception
                'Se der qualquer erro, joga no formato Hoje com hora Agora()
                DataHora = Globais.fnFormatarData(Now) & " - " & Globais.fnFormatarHora(Now)
            End Try
        End Get
    End Property

    'Valortotal
    Public ReadOnly Property Valortotal() As String
        Get
            ' Passes the stored double to the global currency formatter with the fixed flags True,
            ' False.
            Valortotal = Globais.fnFormataValorMonetario(dblValortotal, True, False)
        End Get
    End Property

    'Operador
    Public ReadOnly Property Operador() As String
        Get
            Operador = strOperador
        End Get
    End Property

    'Mensagem
    Public ReadOnly Property Mensagem() As String
        Get
            ' Trimmed for display. This getter has no Try, so a Nothing message throws to the
            ' caller.
            Mensagem = strMensagem.Trim
        End Get
    End Property

End Class

''' <summary>
''' Full view of a note: the same editable fields as basNFCE plus three lists that only this class
''' declares. Each constructor creates the lists empty, so callers can Add to them immediately.
''' </summary>
Public Class basNFCEExtendida
    Inherits absNFCE

    ''' <summary>
    ''' Each list is created empty in every constructor and filled only by callers or by Clone.
    ''' </summary>
    Private objItens As List(Of basNFCEITEM)
    Private objTransacoes As List(Of basCaixa)
    Private objImpressoes As List(Of basNFCEImpressoes)

    Public Sub New()
        Try
            ' Creating the three lists here means Clone and callers find a list, not Nothing, in a
            ' freshly built object.
            objItens = New List(Of basNFCEITEM)
            objTransacoes = New List(Of basCaixa)
            objImpressoes = New List(Of basNFCEImpressoes)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        ' The base rebuild runs first and the lists are created afterwards, so they are empty even
        ' when the XML came from another extended note.
        MyBase.New(p_xmlEntrada)
        'Faz a montagem pelo XML recebido
        Try
            objItens = New List(Of basNFCEITEM)
            objTransacoes = New List(Of basCaixa)
            objImpressoes = New List(Of basNFCEImpressoes)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub New(p_objNFCEResumo As basNFCEResumo)
        ' Turning a summary into an extended note restores the XML fields; the lists start empty
        ' because a summary has none.
        MyBase.New(p_objNFCEResumo.fnToXml)
        'Faz a montagem apartir do RESUMO para criar a EXTENDIDA
        Try
            objItens = New List(Of basNFCEITEM)
            objTransacoes = New List(Of basCaixa)
            objImpressoes = New List(Of basNFCEImpressoes)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_objNFCE As basNFCE)
        ' Converting from basNFCE also starts with empty lists, since basNFCE declares none to
        ' carry over.
        MyBase.New(p_objNFCE.fnToXml)
        Try
            objItens = New List(Of basNFCEITEM)
            objTransacoes = New List(Of basCaixa)
            objImpressoes = New List(Of basNFCEImpressoes)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function Clone() As basNFCEExtendida
        'Retorna uma copia de este objeto
        Try
            ' The XML constructor restores the base fields and creates empty lists. Each list is
            ' then replaced and filled with every element's own Clone in the same order, so the
            ' copy does not hold this note's list instances.
            Dim objRet As New basNFCEExtendida(fnToXml)

            'Itens
            objRet.Itens = New List(Of basNFCEITEM)
            ' If a list was set to Nothing through its property, this loop throws and no copy is
            ' returned.
            For Each Item As basNFCEITEM In objItens
                objRet.Itens.Add(Item.Clone)
            Next

            'Transacoes
            objRet.Transacoes = New List(Of basCaixa)
            For Each Caixa As basCaixa In objTransacoes
                objRet.Transacoes.Add(Caixa.Clone)
            Next

            'Impressoes
            objRet.Impressoes = New List(Of basNFCEImpressoes)
            For Each Impressao As basNFCEImpressoes In objImpressoes
                objRet.Impressoes.Add(Impressao.Clone)
            Next

            Return objRet

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Empresa
    Public Property Empresa() As Integer
        Get
            ' The editable properties from here on match basNFCE one for one, with the same
            ' truncation widths, so converting between the two views shortens nothing further.
            Empresa = intEmpresa
        End Get
        Set(Value As Integer)
            intEmpresa = Value
        End Set
    End Property

    'Id
    Public Property Id() As Integer
        Get
            Id = intId
        End Get
        Set(Value As Integer)
            intId = Value
        End Set
    End Property

    'Numeropdv
    Public Property Numeropdv() As Integer
        Get
            Numeropdv = intNumeropdv
        End Get
        Set(Value As Integer)
            intNumeropdv = Value
        End Set
    End Property

    'Turno
    Public Property Turno() As Integer
        Get
            Turno = intTurno
        End Get
        Set(Value As Integer)
            intTurno = Value
        End Set
    End Property

    'Status NFCE
    Public Property Status() As enm_StatusNFCE
        Get
            Status = enmStatus
        End Get
        Set(Value As enm_StatusNFCE)
            enmStatus = Value
        End Set
    End Property

    'Status da Tela
    Public Property StatusTela() As enm_ModoTela
        Get
            StatusTela = enmStatusTela
        End Get
        Set(Value As enm_ModoTela)
            enmStatusTela = Value
        End Set
    End Property

    'Tipomovimento
    Public Property Tipomovimento() As Integer
        Get
            Tipomovimento = intTipomovimento
        End Get
        Set(Value As Integer)
            intTipomovimento = Value
        End Set
    End Property

    'Seqdoc
    Public Property Seqdoc() As Integer
        Get
            Seqdoc = intSeqdoc
        End Get
        Set(Value As Integer)
            intSeqdoc = Value
        End Set
    End Property

    'Serienfce
    Public Property Serienfce() As String
        Get
            Serienfce = strSerienfce
        End Get
        Set(Value As String)
            ' Same 3-character limit as basNFCE.Serienfce; "00123" is stored as "001".
            If Value.Length > 3 Then
                strSerienfce = Value.Substring(0, 3)
            Else
                strSerienfce = Value
            End If
        End Set
    End Property

    'Numnfce
    Public Property Numnfce() As String
        Get
            Numnfce = strNumnfce
        End Get
        Set(Value As String)
            If Value.Length > 20 Then
                strNumnfce = Value.Substring(0, 20)
            Else
                strNumnfce = Value
            End If
        End Set
    End Property

    'Chavenfce
    Public Property Chavenfce() As String
        Get
            Chavenfce = strChavenfce
        End Get
        Set(Value As String)
            ' Cut to 50 characters, as in basNFCE.Chavenfce.
            If Value.Length > 50 Then
                strChavenfce = Value.Substring(0, 50)
            Else
                strChavenfce = Value
            End If
        End Set
    End Property

    'Modelo
    Public Property Modelo() As String
        Get
            Modelo = strModelo
        End Get
        Set(Value As String)
            strModelo = Value
        End Set
    End Property

    'Vendedor
    Public Property Vendedor() As Integer
        Get
            Vendedor = intVendedor
        End Get
        Set(Value As Integer)
            intVendedor = Value
        End Set
    End Property

    'Cliente
    Public Property Cliente() As Integer
        Get
            Cliente = intCliente
        End Get
        Set(Value As Integer)
            intCliente = Value
        End Set
    End Property

    'Data
    Public Property Data() As String
        Get
            Data = strData
        End Get
        Set(Value As String)
            If Value.Length > 8 Then
                strData = Value.Substring(0, 8)
            Else
                strData = Value
            End If
        End Set
    End Property

    'Hora
    Public Property Hora() As String
        Get
            Hora = strHora
        End Get
        Set(Value As String)
            If Value.Length > 6 Then
                strHora = Value.Substring(0, 6)
            Else
                strHora = Value
            End If
        End Set
    End Property

    'Datainicio
    Public Property Datainicio() As String
        Get
            Datainicio = strDatainicio
        End Get
        Set(Value As String)
            ' basNFCEResumo.DataHora formats this field; values over 8 characters keep their first
            ' 8.
            If Value.Length > 8 Then
                strDatainicio = Value.Substring(0, 8)
            Else
                strDatainicio = Value
            End If
        End Set
    End Property

    'Horainicio
    Public Property Horainicio() As String
        Get
            Horainicio = strHorainicio
        End Get
        Set(Value As String)
            If Value.Length > 6 Then
                strHorainicio = Value.Substring(0, 6)
            Else
                strHorainicio = Value
            End If
        End Set
    End Property

    'Valorprodutos
    Public Property Valorprodutos() As Double
        Get
            Valorprodutos = dblValorprodutos
        End Get
        Set(Value As Double)
            dblValorprodutos = Value
        End Set
    End Property

    'Valordesconto
    Public Property Valordesconto() As Double
        Get
            Valordesconto = dblValordesconto
        End Get
        Set(Value As Double)
            dblValordesconto = Value
        End Set
    End Property

    'Valoracrescimo
    Public Property Valoracrescimo() As Double
        Get
            Valoracrescimo = dblValoracrescimo
        End Get
        Set(Value As Double)
            dblValoracrescimo = Value
        End Set
    End Property

    'Valortotal
    Public Property Valortotal() As Double
        Get
            Valortotal = dblValortotal
        End Get
        Set(Value As Double)
            dblValortotal = Value
        End Set
    End Property

    'Cartaofidelidade
    Public Property Cartaofidelidade() As String
        Get
            Cartaofidelidade = strCartaofidelidade
        End Get
        Set(Value As String)
            If Value.Length > 20 Then
                strCartaofidelidade = Value.Substring(0, 20)
            Else
                strCartaofidelidade = Value
            End If
        End Set
    End Property

    'Cartaodesconto
    Public Property Cartaodesconto() As String
        Get
            Cartaodesconto = strCartaodesconto
        End Get
        Set(Value As String)
            If Value.Length > 20 Then
                strCartaodesconto = Value.Substring(0, 20)
            Else
                strCartaodesconto = Value
            End If
        End Set
    End Property

    'Id_caixa
    Public Property Id_caixa() As Integer
        Get
            Id_caixa = intId_caixa
        End Get
        Set(Value As Integer)
            intId_caixa = Value
        End Set
    End Property

    'Operador
    Public Property Operador() As String
        Get
            Operador = strOperador
        End Get
        Set(Value As String)
            If Value.Length > 20 Then
                strOperador = Value.Substring(0, 20)
            Else
                strOperador = Value
            End If
        End Set
    End Property

    'Statusvertis
    Public Property Statusvertis() As String
        Get
            Statusvertis = strStatusvertis
        End Get
        Set(Value As String)
            If Value.Length > 10 Then
                strStatusvertis = Value.Substring(0, 10)
            Else
                strStatusvertis = Value
            End If
        End Set
    End Property

    'Statuscalces
    Public Property Statuscalces() As String
        Get
            Statuscalces = strStatuscalces
        End Get
        Set(Value As String)
            If Value.Length > 10 Then
                strStatuscalces = Value.Substring(0, 10)
            Else
                strStatuscalces = Value
            End If
        End Set
    End Property

    'Itens da Nota
    Public Property Itens() As List(Of basNFCEITEM)
        Get
            ' Returns the live list, so an Add or Remove by a caller changes this note directly.
            Itens = objItens
        End Get
        Set(Value As List(Of basNFCEITEM))
            ' Any list is accepted as is, including Nothing. Clone then fails on that list until a
            ' list is assigned again.
            objItens = Value
        End Set
    End Property

    'Transações da nota
    Public Property Transacoes() As List(Of basCaixa)
        Get
            Transacoes = objTransacoes
        End Get
        Set(Value As List(Of basCaixa))
            ' The assigned list is held by reference, so later changes to it show up in this note
            ' and are copied by Clone.
            objTransacoes = Value
        End Set
    End Property

    'Impressões da nota
    Public Property Impressoes() As List(Of basNFCEImpressoes)
        Get
            Impressoes = objImpressoes
        End Get
        Set(Value As List(Of basNFCEImpressoes))
            ' Held by reference like the other two lists; Clone copies each printout through its
            ' own Clone.
            objImpressoes = Value
        End Set
    End Property

    'Tipo
    Public Property Tipo() As String
        Get
            Tipo = strTipo
        End Get
        Set(Value As String)
            If Value.Length > 10 Then
                strTipo = Value.Substring(0, 10)
            Else
                strTipo = Value
            End If
        End Set
    End Property

    'CPFCNPJ
    Public Property CPFCNPJ() As String
        Get
            CPFCNPJ = strCpfCnpj
        End Get
        Set(Value As String)
            ' Cut to 14 characters, as in basNFCE.CPFCNPJ.
            If Value.Length > 14 Then
                strCpfCnpj = Value.Substring(0, 14)
            Else
                strCpfCnpj = Value
            End If
        End Set
    End Property

    'contingencia
    Public Property contingencia() As String
        Get
            contingencia = strContigencia
        End Get
        Set(Value As String)
            ' Any text is accepted, including Nothing, since the setter does not read Length.
            strContigencia = Value
        End Set
    End Property

    'Mensagem
    Public Property Mensagem() As String
        Get
            Mensagem = strMensagem
        End Get
        Set(Value As String)
            strMensagem = Value
        End Set
    End Property

    'ValorBruto
    Public Property ValorBruto() As Double
        Get
            ValorBruto = dblValorBruto
        End Get
        Set(Value As Double)
            dblValorBruto = Value
        End Set
    End Property

End Class
