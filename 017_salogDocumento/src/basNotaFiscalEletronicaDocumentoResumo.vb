' Offers a read-only summary view of an electronic invoice document whose data lives in the
' inherited base class. Each property returns a base field with no conversion. The object is
' filled by the base constructors: empty, from XML, or from a full
' basNotaFiscalEletronicaDocumento serialized with fnToXml.
Imports System.Xml.Linq

Public Class basNotaFiscalEletronicaDocumentoResumo
    Inherits sa_log_Documento.absNotaFiscalEletronicaDocumento

    Sub New()
        MyBase.New()
    End Sub

    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Only the XML produced by fnToXml reaches the base constructor, not the source object itself,
    ''' so the summary is built from the source's state at the moment of the call.
    ''' </summary>
    Sub New(p_objNotaFiscalEletronicaDocumento As basNotaFiscalEletronicaDocumento)
        MyBase.New(p_objNotaFiscalEletronicaDocumento.fnToXml())
    End Sub

    ''' <summary>
    ''' Shadows the inherited Clone so the copy keeps the summary type. It rebuilds the copy from
    ''' the inherited fnToXml output.
    ''' </summary>
    Shadows Function Clone() As basNotaFiscalEletronicaDocumentoResumo
        Try
            Return New basNotaFiscalEletronicaDocumentoResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' None of the properties below has a setter, so after construction these values change only
    ''' through inherited members.
    ''' </summary>
    ReadOnly Property Empresa As Integer
        Get
            Empresa = intEmpresa
        End Get
    End Property

    ''' <summary>
    ''' Each getter assigns to the variable named after the property, which VB returns when the
    ''' getter ends.
    ''' </summary>
    ReadOnly Property Seq As Integer
        Get
            Seq = intSeq
        End Get
    End Property

    ReadOnly Property Tpmov As Integer
        Get
            Tpmov = intTpmov
        End Get
    End Property

    ReadOnly Property Serienf As String
        Get
            Serienf = strSerienf
        End Get
    End Property

    ReadOnly Property Numnf As String
        Get
            Numnf = strNumnf
        End Get
    End Property

    ReadOnly Property Dtemdoc As String
        Get
            Dtemdoc = strDtemdoc
        End Get
    End Property

    ''' <summary>
    ''' Integer fields such as this one are returned as the base holds them, with no translation to
    ''' text, unlike the transaction code in basDadosRelatorioELTARIO.
    ''' </summary>
    ReadOnly Property Sttrnfe As Integer
        Get
            Sttrnfe = intSttrnfe
        End Get
    End Property


    ReadOnly Property Numnfe As String
        Get
            Numnfe = strNumnfe
        End Get
    End Property

    ReadOnly Property Datanfe As String
        Get
            Datanfe = strDatanfe
        End Get
    End Property

    ReadOnly Property Horanfe As String
        Get
            Horanfe = strHoranfe
        End Get
    End Property

    ReadOnly Property Codverif As String
        Get
            Codverif = strCodverif
        End Get
    End Property

    ReadOnly Property Idlote As String
        Get
            Idlote = strIdlote
        End Get
    End Property

    ReadOnly Property Sttrrec As Integer
        Get
            Sttrrec = intSttrrec
        End Get
    End Property


    ReadOnly Property Numrec As String
        Get
            Numrec = strNumrec
        End Get
    End Property

    ReadOnly Property Sttrok As Integer
        Get
            Sttrok = intSttrok
        End Get
    End Property

    ReadOnly Property Numprook As String
        Get
            Numprook = strNumprook
        End Get
    End Property


    ReadOnly Property Sttrerro As Integer
        Get
            Sttrerro = intSttrerro
        End Get
    End Property


    ReadOnly Property Msgerro As String
        Get
            Msgerro = strMsgerro
        End Get
    End Property


    ReadOnly Property Sttrcaninu As Integer
        Get
            Sttrcaninu = intSttrcaninu
        End Get
    End Property


    ReadOnly Property Nprocaninu As String
        Get
            Nprocaninu = strNprocaninu
        End Get
    End Property

    ReadOnly Property Tipoemiss As Integer
        Get
            Tipoemiss = intTipoemiss
        End Get
    End Property

    ReadOnly Property Numnfscan As String
        Get
            Numnfscan = strNumnfscan
        End Get
    End Property

    ReadOnly Property Numnfnormal As String
        Get
            Numnfnormal = strNumnfnormal
        End Get
    End Property

    ReadOnly Property Numrps As String
        Get
            Numrps = strNumrps
        End Get
    End Property

    ReadOnly Property Emailenv As String
        Get
            Emailenv = strEmailenv
        End Get
    End Property

    ''' <summary>
    ''' Date and time values are passed through as the strings the base holds; no parsing happens
    ''' here.
    ''' </summary>
    ReadOnly Property Dataemail As String
        Get
            Dataemail = strDataemail
        End Get
    End Property

    ReadOnly Property Horaemail As String
        Get
            Horaemail = strHoraemail
        End Get
    End Property

End Class
