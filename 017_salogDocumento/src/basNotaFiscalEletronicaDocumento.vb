' Exposes the inherited invoice document fields as public properties and adds ways to create and
' copy the object. Three constructors forward to the base class: one for empty defaults, one for
' an XDocument, and one for a basNotaFiscalEletronicaDocumentoResumo whose fnToXml output is
' parsed the same way. Clone round-trips through fnToXml and the XDocument constructor to produce
' an independent copy. Integer properties store values unchanged, while each String setter cuts
' its input to a fixed maximum length. Values loaded from XML bypass these setters and keep their
' full length.
Imports sa_glo_FuncoesGlobais.Globais
Imports System.Xml
Imports System.Xml.Linq


''' <summary>
''' Adds no fields of its own, since all state lives in the protected base fields. The inherited
''' fnToXml and XML parsing therefore cover every property declared here.
''' </summary>
Public Class basNotaFiscalEletronicaDocumento
    Inherits absNotaFiscalEletronicaDocumento


    ''' <summary>
    ''' Construtor da Classe que monta os dados
    ''' como se fosse um Create() Vazio
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Construtor da Classe com base no XML
    ''' </summary>
    ''' <param name="p_xmlEntrada">mandatorio - XML com o objeto</param>
    ''' <remarks></remarks>
    Public Sub New(p_xmlEntrada as XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Construtor da Classe com base no objeto resumido
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(p_objNotaFiscalEletronicaDocumentoResumo as basNotaFiscalEletronicaDocumentoResumo)
        ' The summary object is turned into XML with its own fnToXml and parsed by the base
        ' XDocument constructor. Only tags under a NotaFiscalEletronicaDocumento root with
        ' matching names are taken, and a String field with no matching tag is left as Nothing.
        ' Passing Nothing throws a NullReferenceException before any parsing.
        MyBase.New(p_objNotaFiscalEletronicaDocumentoResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Função para clonar o objeto
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Clone() as basNotaFiscalEletronicaDocumento
        Try
        ' Copying through XML gives a new object that shares no state with this one. A String
        ' field that was Nothing comes back as an empty string, because fnToXml writes it as an
        ' empty element.
        Return new basNotaFiscalEletronicaDocumento(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This and the other Integer properties store and return the field with no range check.
    ''' </summary>
    Public Property Empresa() As Integer
        Get
            Return Me.intEmpresa
        End Get
        Set(ByVal value As Integer)
            Me.intEmpresa = Value
        End Set
    End Property

    Public Property Seq() As Integer
        Get
            Return Me.intSeq
        End Get
        Set(ByVal value As Integer)
            Me.intSeq = Value
        End Set
    End Property

    Public Property Tpmov() As Integer
        Get
            Return Me.intTpmov
        End Get
        Set(ByVal value As Integer)
            Me.intTpmov = Value
        End Set
    End Property

    Public Property Serienf() As String
        Get
            Return Me.strSerienf
        End Get
        Set(ByVal value As String)
            ' String setters shorten over-long input instead of rejecting it, for example setting
            ' "ABCDE" stores "ABC". The value must not be Nothing, because reading its Length
            ' first throws a NullReferenceException.
            If value.Length > 3 Then
                Me.strSerienf = value.Substring(0,3)
            Else
                Me.strSerienf = value
            End If
        End Set
    End Property

    Public Property Numnf() As String
        Get
            Return Me.strNumnf
        End Get
        Set(ByVal value As String)
            ' The limit is 12 characters. Idlote, Numnfscan, Numnfnormal and Numrps use the same
            ' limit.
            If value.Length > 12 Then
                Me.strNumnf = value.Substring(0,12)
            Else
                Me.strNumnf = value
            End If
        End Set
    End Property

    Public Property Dtemdoc() As String
        Get
            Return Me.strDtemdoc
        End Get
        Set(ByVal value As String)
            ' The limit is 8 characters, shared with Datanfe, Horanfe and Dataemail. A
            ' 10-character input keeps only its first 8 and loses the last 2.
            If value.Length > 8 Then
                Me.strDtemdoc = value.Substring(0,8)
            Else
                Me.strDtemdoc = value
            End If
        End Set
    End Property

    Public Property Sttrnfe() As Integer
        Get
            Return Me.intSttrnfe
        End Get
        Set(ByVal value As Integer)
            Me.intSttrnfe = Value
        End Set
    End Property

    Public Property Numnfe() As String
        Get
            Return Me.strNumnfe
        End Get
        Set(ByVal value As String)
            ' The limit is 44 characters, so a 50-character input keeps positions 0 to 43.
            If value.Length > 44 Then
                Me.strNumnfe = value.Substring(0,44)
            Else
                Me.strNumnfe = value
            End If
        End Set
    End Property

    Public Property Datanfe() As String
        Get
            Return Me.strDatanfe
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDatanfe = value.Substring(0,8)
            Else
                Me.strDatanfe = value
            End If
        End Set
    End Property

    Public Property Horanfe() As String
        Get
            Return Me.strHoranfe
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strHoranfe = value.Substring(0,8)
            Else
                Me.strHoranfe = value
            End If
        End Set
    End Property

    Public Property Codverif() As String
        Get
            Return Me.strCodverif
        End Get
        Set(ByVal value As String)
            ' The limit is 20 characters, the same as Numprook and Nprocaninu.
            If value.Length > 20 Then
                Me.strCodverif = value.Substring(0,20)
            Else
                Me.strCodverif = value
            End If
        End Set
    End Property

    Public Property Idlote() As String
        Get
            Return Me.strIdlote
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strIdlote = value.Substring(0,12)
            Else
                Me.strIdlote = value
            End If
        End Set
    End Property

    Public Property Sttrrec() As Integer
        Get
            Return Me.intSttrrec
        End Get
        Set(ByVal value As Integer)
            Me.intSttrrec = Value
        End Set
    End Property

    Public Property Numrec() As String
        Get
            Return Me.strNumrec
        End Get
        Set(ByVal value As String)
            ' The limit is 100 characters, the largest after Msgerro.
            If value.Length > 100 Then
                Me.strNumrec = value.Substring(0,100)
            Else
                Me.strNumrec = value
            End If
        End Set
    End Property

    Public Property Sttrok() As Integer
        Get
            Return Me.intSttrok
        End Get
        Set(ByVal value As Integer)
            Me.intSttrok = Value
        End Set
    End Property

    Public Property Numprook() As String
        Get
            Return Me.strNumprook
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                Me.strNumprook = value.Substring(0,20)
            Else
                Me.strNumprook = value
            End If
        End Set
    End Property

    Public Property Sttrerro() As Integer
        Get
            Return Me.intSttrerro
        End Get
        Set(ByVal value As Integer)
            Me.intSttrerro = Value
        End Set
    End Property

    Public Property Msgerro() As String
        Get
            Return Me.strMsgerro
        End Get
        Set(ByVal value As String)
            ' The limit is 255 characters, the largest in the class. Longer text is shortened
            ' without notice, so the end of the message is lost.
            If value.Length > 255 Then
                Me.strMsgerro = value.Substring(0,255)
            Else
                Me.strMsgerro = value
            End If
        End Set
    End Property

    Public Property Sttrcaninu() As Integer
        Get
            Return Me.intSttrcaninu
        End Get
        Set(ByVal value As Integer)
            Me.intSttrcaninu = Value
        End Set
    End Property

    Public Property Nprocaninu() As String
        Get
            Return Me.strNprocaninu
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                Me.strNprocaninu = value.Substring(0,20)
            Else
                Me.strNprocaninu = value
            End If
        End Set
    End Property

    Public Property Tipoemiss() As Integer
        Get
            Return Me.intTipoemiss
        End Get
        Set(ByVal value As Integer)
            Me.intTipoemiss = Value
        End Set
    End Property

    Public Property Numnfscan() As String
        Get
            Return Me.strNumnfscan
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strNumnfscan = value.Substring(0,12)
            Else
                Me.strNumnfscan = value
            End If
        End Set
    End Property

    Public Property Numnfnormal() As String
        Get
            Return Me.strNumnfnormal
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strNumnfnormal = value.Substring(0,12)
            Else
                Me.strNumnfnormal = value
            End If
        End Set
    End Property

    Public Property Numrps() As String
        Get
            Return Me.strNumrps
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                Me.strNumrps = value.Substring(0,12)
            Else
                Me.strNumrps = value
            End If
        End Set
    End Property

    Public Property Emailenv() As String
        Get
            Return Me.strEmailenv
        End Get
        Set(ByVal value As String)
            ' The limit is 30 characters. An input of exactly 30 is stored whole, because the test
            ' is strictly greater than.
            If value.Length > 30 Then
                Me.strEmailenv = value.Substring(0,30)
            Else
                Me.strEmailenv = value
            End If
        End Set
    End Property

    Public Property Dataemail() As String
        Get
            Return Me.strDataemail
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                Me.strDataemail = value.Substring(0,8)
            Else
                Me.strDataemail = value
            End If
        End Set
    End Property

    Public Property Horaemail() As String
        Get
            Return Me.strHoraemail
        End Get
        Set(ByVal value As String)
            ' The limit is 6 characters, unlike the 8 of Horanfe. An 8-character input keeps only
            ' its first 6.
            If value.Length > 6 Then
                Me.strHoraemail = value.Substring(0,6)
            Else
                Me.strHoraemail = value
            End If
        End Set
    End Property

End Class
