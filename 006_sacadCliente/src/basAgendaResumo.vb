' Presents an agenda record as a read-only view over the fields inherited from absAgenda, meant
' for listing and lookup. The object is built from an XDocument, or from a basAgenda or
' basAgendaTela by way of their fnToXml output. Some getters pass the stored string through
' fnFormatarData or fnFormatarHora, while the others return the raw field. No property has a
' setter, so the data can change only by building a new object.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.Globais


''' <summary>
''' CLASSE DE PESQUISA ALTERNATIVA PARA A TABELA DE AGENDA
''' </summary>
Public Class basAgendaResumo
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
    ''' Construtor alternativo: Instancia um objeto baseado em um basAgenda
    ''' </summary>
    ''' <param name="p_objAgenda">basAgenda a partir do qual será criado o objeto Agenda</param>
    Public Sub New(ByVal p_objAgenda As basAgenda)
        ' The summary receives the record through XML, so any later change to the source basAgenda
        ' does not reach this object.
        MyBase.New(p_objAgenda.fnToXml)
    End Sub

    ''' <summary>
    ''' Construtor alternativo: Instancia um objeto baseado em um basAgendaTela
    ''' </summary>
    ''' <param name="p_objAgenda">basAgendaTela a partir do qual será criado o objeto Agenda</param>
    Public Sub New(ByVal p_objAgenda As basAgendaTela)
        MyBase.New(p_objAgenda.fnToXml)
    End Sub

    ''' <summary>
    ''' Clona o objeto Agenda em uma nova instância
    ''' </summary>
    ''' <returns>Retorna uma nova instância do objeto Agenda</returns>
    Public Function Clone() As basAgendaResumo
        Try
            ' The copy is rebuilt from this object's XML, so it carries the unformatted stored
            ' fields, not the values shown by the getters.
            Return New basAgendaResumo(MyBase.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
#Region "PROPRIEDADES"
    ''' <summary>
    ''' Every property in this class is ReadOnly, so each one exposes a field without giving a way
    ''' to change it.
    ''' </summary>
    Public ReadOnly Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
    End Property


    Public ReadOnly Property Codcliente As Integer
        Get
            Return intCodcliente
        End Get
    End Property


    Public ReadOnly Property Dtage As String
        Get
            ' Returns the stored date string after passing it through fnFormatarData; the raw
            ' field itself is left unchanged.
            Return fnFormatarData(strDtage)
        End Get
    End Property


    Public ReadOnly Property Hrage As String
        Get
            ' The time fields Hrage, Horasol, Horaaviso and Horainc are the ones passed through
            ' fnFormatarHora.
            Return fnFormatarHora(strHrage)
        End Get
    End Property


    Public ReadOnly Property Nomeresp As String
        Get
            Return strNomeresp
        End Get
    End Property


    Public ReadOnly Property Agenda As String
        Get
            Return strAgenda
        End Get
    End Property


    Public ReadOnly Property Dtsol As String
        Get
            Return fnFormatarData(strDtsol)
        End Get
    End Property


    Public ReadOnly Property Tpsol As Integer
        Get
            Return intTpsol
        End Get
    End Property


    Public ReadOnly Property Horasol As String
        Get
            Return fnFormatarHora(strHorasol)
        End Get
    End Property


    Public ReadOnly Property Op_sol As String
        Get
            Return strOp_sol
        End Get
    End Property


    Public ReadOnly Property Op_age As String
        Get
            Return strOp_age
        End Get
    End Property


    Public ReadOnly Property Codhist As String
        Get
            Return strCodhist
        End Get
    End Property


    Public ReadOnly Property Deschist As String
        Get
            Return strDeschist
        End Get
    End Property
    Public ReadOnly Property Dtaviso As String
        Get
            ' Returned raw, without fnFormatarData, unlike Dtage and Dtsol. Callers therefore get
            ' this date in its stored form.
            Return strDtaviso
        End Get
    End Property

    Public ReadOnly Property Horaaviso As String
        Get
            Return fnFormatarHora(strHoraaviso)
        End Get
    End Property


    Public ReadOnly Property Cxapostal As String
        Get
            Return strCxapostal
        End Get
    End Property


    Public ReadOnly Property Codser As String
        Get
            Return strCodser
        End Get
    End Property


    Public ReadOnly Property Numcontr As String
        Get
            Return strNumcontr
        End Get
    End Property


    Public ReadOnly Property Login As String
        Get
            Return strLogin
        End Get
    End Property


    Public ReadOnly Property Dtinc As String
        Get
            ' Dtinc, Dtultenvio and Dttermino are returned unformatted, while the matching Horainc
            ' is formatted.
            Return strDtinc
        End Get
    End Property


    Public ReadOnly Property Horainc As String
        Get
            Return fnFormatarHora(strHorainc)
        End Get
    End Property


    Public ReadOnly Property Tipo As Integer
        Get
            Return intTipo
        End Get
    End Property


    Public ReadOnly Property Statusaviso As Integer
        Get
            Return intStatusaviso
        End Get
    End Property


    Public ReadOnly Property Statusproce As Integer
        Get
            Return intStatusproce
        End Get
    End Property


    Public ReadOnly Property Qtdperiodos As Integer
        Get
            Return intQtdperiodos
        End Get
    End Property


    Public ReadOnly Property Periodo As String
        Get
            Return strPeriodo
        End Get
    End Property


    Public ReadOnly Property Dtultenvio As String
        Get
            Return strDtultenvio
        End Get
    End Property


    Public ReadOnly Property Qtdenvios As Integer
        Get
            Return intQtdenvios
        End Get
    End Property


    Public ReadOnly Property Coddep As Integer
        Get
            Return intCoddep
        End Get
    End Property


    Public ReadOnly Property Dttermino As String
        Get
            Return strDttermino
        End Get
    End Property


    ''' <summary>
    ''' The Double identifier is returned as stored.
    ''' </summary>
    Public ReadOnly Property Id As Double
        Get
            Return dblId
        End Get
    End Property


#End Region
End Class
