' Adapts an agenda record for a data-entry screen on top of the fields inherited from absAgenda.
' Dtage, Dtsol and Hrage are exposed as Date values and converted to and from the stored strings
' with fnConverterData and fnConverterHora. Blank stored values read back as today's date, and
' Date.MinValue written in stores an empty string. Op_sol_Bln maps Op_sol onto a Boolean for a
' checkbox-style control. Conversions to and from the other agenda classes, and Clone, pass
' through fnToXml and the absAgenda XDocument constructor.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.Globais
''' <summary>
''' CLASSE DE TELA ALTERNATIVA PARA A TABELA DE AGENDA
''' </summary>
Public Class basAgendaTela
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
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Construtor alternativo: Instancia um objeto baseado em um basAgendaResumo
    ''' </summary>
    ''' <param name="p_objAgendaResumo">basAgendaResumo a partir do qual será criado o objeto Agenda</param>
    Public Sub New(ByVal p_objAgendaResumo As basAgendaResumo)
        MyBase.New(p_objAgendaResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Construtor alternativo: Instancia um objeto baseado em um basAgenda
    ''' </summary>
    ''' <param name="p_objAgenda">basAgenda a partir do qual será criado o objeto Agenda</param>
    Public Sub New(ByVal p_objAgenda As basAgenda)
        ' The record is copied through XML, so editing this screen object does not change the
        ' source basAgenda.
        MyBase.New(p_objAgenda.fnToXml)
    End Sub

    ''' <summary>
    ''' Clona o objeto Agenda em uma nova instância
    ''' </summary>
    ''' <returns>Retorna uma nova instância do objeto Agenda</returns>
    Public Function Clone() As basAgendaTela
        Try
            ' The clone is built from this object's XML output, so it carries the stored strings
            ' and not the Date values the getters build.
            Return New basAgendaTela(MyBase.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "PROPRIEDADES"
    ''' <summary>
    ''' Combines the stored date strDtage with the stored time strHrage into one Date. The setter
    ''' writes only strHrage; the date part is changed only through Dtage.
    ''' </summary>
    Public Property Hrage As Date
        Get
            ' Both parts are present. For example, with strHrage "143005" the result is the date
            ' from fnConverterData(strDtage) at 14:30:05.
            If strHrage.Trim <> "" AndAlso strDtage.Trim <> "" Then
                ' The time string must be at least 6 characters long; otherwise Substring raises
                ' ArgumentOutOfRangeException. Each two-character slice is converted to an Integer
                ' implicitly, so non-digit text fails at this point.
                Return New Date(fnConverterData(strDtage).Year, fnConverterData(strDtage).Month, fnConverterData(strDtage).Day, strHrage.Substring(0, 2), strHrage.Substring(2, 2), strHrage.Substring(4, 2))
            ElseIf strHrage.Trim <> "" Then
                ' When no date is stored, the time is placed on today's date, so the result
                ' changes from day to day.
                Return New Date(Date.Today.Year, Date.Today.Month, Date.Today.Day, strHrage.Substring(0, 2), strHrage.Substring(2, 2), strHrage.Substring(4, 2))
            Else
                ' An empty time gives midnight today, not Date.MinValue, so a blank field and a
                ' midnight time read back the same.
                Return Date.Today
            End If
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue is the signal for "no value" and clears the field. A real value is
            ' converted by fnConverterHora and stored with no length cap.
            If value <> Date.MinValue Then
                strHrage = fnConverterHora(value)
            Else
                strHrage = ""
            End If
        End Set
    End Property


    Public Property Nomeresp As String
        Get
            ' The getter trims the stored text, so padded database values show without trailing
            ' spaces. The setter stores the value untrimmed, capped at 40 characters.
            Return strNomeresp.Trim
        End Get
        Set(ByVal value As String)
            If value.Length > 40 Then
                strNomeresp = value.Substring(0, 40)
            Else
                strNomeresp = value
            End If
        End Set
    End Property


    Public Property Agenda As String
        Get
            Return strAgenda.Trim
        End Get
        Set(ByVal value As String)
            If value.Length > 250 Then
                strAgenda = value.Substring(0, 250)
            Else
                strAgenda = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Unlike the other string setters, this one stores the value without a length cap. The field
    ''' is also written by Op_sol_Bln.
    ''' </summary>
    Public Property Op_sol As String
        Get
            Return strOp_sol
        End Get
        Set(ByVal value As String)
            strOp_sol = value
        End Set
    End Property
    ''' <summary>
    ''' A blank stored date reads as today, so a screen bound to this property shows today's date
    ''' for an empty field.
    ''' </summary>
    Public Property Dtsol As Date
        Get
            If strDtsol.Trim <> "" Then
                Return fnConverterData(strDtsol)
            Else
                Return Date.Today
            End If
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue clears the field to an empty string; any other date is stored as the
            ' string returned by fnConverterData.
            If value <> Date.MinValue Then
                strDtsol = fnConverterData(value)
            Else
                strDtsol = ""
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rules as Dtsol: blank reads as today, and Date.MinValue writes an empty string. Hrage's
    ''' getter depends on this field.
    ''' </summary>
    Public Property Dtage As Date
        Get
            If strDtage.Trim <> "" Then
                Return fnConverterData(strDtage)
            Else
                Return Date.Today
            End If
        End Get
        Set(ByVal value As Date)
            If value <> Date.MinValue Then
                strDtage = fnConverterData(value)
            Else
                strDtage = ""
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
    ''' Unlike Hrage, this time field stays a plain string, capped at 6 characters.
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


    Public Property Id As Double
        Get
            Return dblId
        End Get
        Set(ByVal value As Double)
            dblId = value
        End Set
    End Property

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


#End Region
#Region "VARIAVEIS AUXILIARES"
    ''' <summary>
    ''' Presents Op_sol as a Boolean. Reading and writing it replaces whatever text Op_sol held with
    ''' "Sim" or "Não".
    ''' </summary>
    Public Property Op_sol_Bln As Boolean
        Get
            ' The match is exact and case-sensitive after trimming. "sim", "S" or an empty field
            ' all read as False.
            If strOp_sol.Trim = "Sim" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            If value = True Then
                strOp_sol = "Sim"
            Else
                ' Setting False writes "Não", not an empty string, so a field that was blank
                ' becomes non-blank once False is assigned.
                strOp_sol = "Não"
            End If
        End Set
    End Property

#End Region

End Class
