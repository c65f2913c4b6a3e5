' Holds one agenda record as editable typed properties over the fields inherited from absAgenda,
' cutting each string to a fixed maximum length as it is assigned. Records move between basAgenda,
' basAgendaResumo and basAgendaTela as XML: each conversion constructor calls the source object's
' fnToXml and hands the XDocument to the absAgenda constructor, which fills the shared fields.
' Clone uses the same XML round trip. Getters return the stored value unchanged. Integer and
' Double setters store the value as given, with no range check.
Imports System.Xml.Linq
Imports Impressao.util
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' CLASSE DE DADOS ALTERNATIVA PARA A TABELA AGENDA
''' </summary>
Public Class basAgenda
    Inherits absAgenda
#Region "CONSTRUTORES"
    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Construtor alternativo: Instancia um objeto baseado em um XDocument
    ''' </summary>
    ''' <param name="p_xmlEntrada">XDocument que será utilizado como base para o objeto</param>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        ' All field loading is left to the absAgenda constructor; this class adds no parsing of
        ' its own. Any field that the XML does not supply keeps whatever value absAgenda gives it.
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Construtor alternativo: Instancia um objeto baseado em um basAgendaResumo
    ''' </summary>
    ''' <param name="p_objAgendaResumo">basAgendaResumo a partir do qual será criado o objeto Agenda</param>
    Public Sub New(ByVal p_objAgendaResumo As basAgendaResumo)
        ' Converts a summary object by serialising it with fnToXml and rebuilding from that XML.
        ' The new object is therefore independent of the summary's fields, and it carries only
        ' what fnToXml writes out.
        MyBase.New(p_objAgendaResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Construtor alternativo: Instancia um objeto baseado em um basAgendaTela
    ''' </summary>
    ''' <param name="p_objAgenda">basAgendaTela a partir do qual será criado o objeto Agenda</param>
    Public Sub New(ByVal p_objAgenda As basAgendaTela)
        ' Same XML round trip as the summary constructor, here starting from the screen form of
        ' the record.
        MyBase.New(p_objAgenda.fnToXml)
    End Sub

    ''' <summary>
    ''' Clona o objeto Agenda em uma nova instância
    ''' </summary>
    ''' <returns>Retorna uma nova instância do objeto Agenda</returns>
    Public Function Clone() As basAgenda
        ' Builds the copy from this object's own XML rather than by copying fields one at a time.
        ' The clone therefore holds exactly the values that fnToXml serialises.
        Try
            Return New basAgenda(MyBase.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "PROPRIEDADES"
    ''' <summary>
    ''' Integer properties such as this one pass values straight through; zero and negative numbers
    ''' are stored as given.
    ''' </summary>
    Public Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property


    Public Property Codcliente As Integer
        Get
            Return intCodcliente
        End Get
        Set(ByVal value As Integer)
            intCodcliente = value
        End Set
    End Property


    ''' <summary>
    ''' The setter keeps at most the first 8 characters. For example, "2024011599" is stored as
    ''' "20240115", while shorter strings, including the empty string, are stored unchanged.
    ''' </summary>
    Public Property Dtage As String
        Get
            Return strDtage
        End Get
        Set(ByVal value As String)
            ' Value must not be Nothing: reading Length on a null string raises
            ' NullReferenceException before anything is stored. This holds for every string setter
            ' in the class.
            If value.Length > 8 Then
                strDtage = value.Substring(0, 8)
            Else
                strDtage = value
            End If
        End Set
    End Property


    Public Property Hrage As String
        Get
            Return strHrage
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strHrage = value.Substring(0, 8)
            Else
                strHrage = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Capped at 40 characters. For example, a 45-character name keeps characters 0 to 39, and the
    ''' last 5 are dropped silently with no error.
    ''' </summary>
    Public Property Nomeresp As String
        Get
            Return strNomeresp
        End Get
        Set(ByVal value As String)
            If value.Length > 40 Then
                strNomeresp = value.Substring(0, 40)
            Else
                strNomeresp = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The free-text field has the largest cap in the class: 250 characters, with anything beyond
    ''' that cut off.
    ''' </summary>
    Public Property Agenda As String
        Get
            Return strAgenda
        End Get
        Set(ByVal value As String)
            If value.Length > 250 Then
                strAgenda = value.Substring(0, 250)
            Else
                strAgenda = value
            End If
        End Set
    End Property


    Public Property Dtsol As String
        Get
            Return strDtsol
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtsol = value.Substring(0, 8)
            Else
                strDtsol = value
            End If
        End Set
    End Property


    Public Property Tpsol As Integer
        Get
            Return intTpsol
        End Get
        Set(ByVal value As Integer)
            intTpsol = value
        End Set
    End Property


    ''' <summary>
    ''' Time values such as this one are capped at 6 characters, whereas Hrage allows 8. A value
    ''' like "143005" fits exactly.
    ''' </summary>
    Public Property Horasol As String
        Get
            Return strHorasol
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                strHorasol = value.Substring(0, 6)
            Else
                strHorasol = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Capped at 16 characters here. basAgendaTela's Op_sol setter stores its value without any
    ''' cap, so the two classes treat this field differently.
    ''' </summary>
    Public Property Op_sol As String
        Get
            Return strOp_sol
        End Get
        Set(ByVal value As String)
            If value.Length > 16 Then
                strOp_sol = value.Substring(0, 16)
            Else
                strOp_sol = value
            End If
        End Set
    End Property


    Public Property Op_age As String
        Get
            Return strOp_age
        End Get
        Set(ByVal value As String)
            If value.Length > 16 Then
                strOp_age = value.Substring(0, 16)
            Else
                strOp_age = value
            End If
        End Set
    End Property


    Public Property Codhist As String
        Get
            Return strCodhist
        End Get
        Set(ByVal value As String)
            If value.Length > 10 Then
                strCodhist = value.Substring(0, 10)
            Else
                strCodhist = value
            End If
        End Set
    End Property


    Public Property Deschist As String
        Get
            Return strDeschist
        End Get
        Set(ByVal value As String)
            If value.Length > 50 Then
                strDeschist = value.Substring(0, 50)
            Else
                strDeschist = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same 8-character cap as the other date fields.
    ''' </summary>
    Public Property Dtaviso As String
        Get
            Return strDtaviso
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtaviso = value.Substring(0, 8)
            Else
                strDtaviso = value
            End If
        End Set
    End Property

    Public Property Horaaviso As String
        Get
            Return strHoraaviso
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                strHoraaviso = value.Substring(0, 6)
            Else
                strHoraaviso = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Capped at 64 characters.
    ''' </summary>
    Public Property Cxapostal As String
        Get
            Return strCxapostal
        End Get
        Set(ByVal value As String)
            If value.Length > 64 Then
                strCxapostal = value.Substring(0, 64)
            Else
                strCxapostal = value
            End If
        End Set
    End Property


    Public Property Codser As String
        Get
            Return strCodser
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strCodser = value.Substring(0, 5)
            Else
                strCodser = value
            End If
        End Set
    End Property


    Public Property Numcontr As String
        Get
            Return strNumcontr
        End Get
        Set(ByVal value As String)
            If value.Length > 10 Then
                strNumcontr = value.Substring(0, 10)
            Else
                strNumcontr = value
            End If
        End Set
    End Property


    Public Property Login As String
        Get
            Return strLogin
        End Get
        Set(ByVal value As String)
            If value.Length > 16 Then
                strLogin = value.Substring(0, 16)
            Else
                strLogin = value
            End If
        End Set
    End Property


    Public Property Dtinc As String
        Get
            Return strDtinc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtinc = value.Substring(0, 8)
            Else
                strDtinc = value
            End If
        End Set
    End Property


    Public Property Horainc As String
        Get
            Return strHorainc
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                strHorainc = value.Substring(0, 6)
            Else
                strHorainc = value
            End If
        End Set
    End Property


    Public Property Tipo As Integer
        Get
            Return intTipo
        End Get
        Set(ByVal value As Integer)
            intTipo = value
        End Set
    End Property


    Public Property Statusaviso As Integer
        Get
            Return intStatusaviso
        End Get
        Set(ByVal value As Integer)
            intStatusaviso = value
        End Set
    End Property


    Public Property Statusproce As Integer
        Get
            Return intStatusproce
        End Get
        Set(ByVal value As Integer)
            intStatusproce = value
        End Set
    End Property


    Public Property Qtdperiodos As Integer
        Get
            Return intQtdperiodos
        End Get
        Set(ByVal value As Integer)
            intQtdperiodos = value
        End Set
    End Property


    ''' <summary>
    ''' Only one character is kept: "MS" becomes "M", and "" stays "".
    ''' </summary>
    Public Property Periodo As String
        Get
            Return strPeriodo
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strPeriodo = value.Substring(0, 1)
            Else
                strPeriodo = value
            End If
        End Set
    End Property


    Public Property Dtultenvio As String
        Get
            Return strDtultenvio
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtultenvio = value.Substring(0, 8)
            Else
                strDtultenvio = value
            End If
        End Set
    End Property


    Public Property Qtdenvios As Integer
        Get
            Return intQtdenvios
        End Get
        Set(ByVal value As Integer)
            intQtdenvios = value
        End Set
    End Property


    Public Property Coddep As Integer
        Get
            Return intCoddep
        End Get
        Set(ByVal value As Integer)
            intCoddep = value
        End Set
    End Property


    Public Property Dttermino As String
        Get
            Return strDttermino
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDttermino = value.Substring(0, 8)
            Else
                strDttermino = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The identifier is held as a Double and stored exactly as assigned, without rounding or
    ''' truncation.
    ''' </summary>
    Public Property Id As Double
        Get
            Return dblId
        End Get
        Set(ByVal value As Double)
            dblId = value
        End Set
    End Property


#End Region
End Class
