''' <summary>
''' Editable form of the signed-XML record, adding read-write properties over the base fields. It
''' can be built from an XDocument, from a basXmlAssinadoResumo or by cloning, and each copy goes
''' through fnToXml and the base XDocument constructor.
''' </summary>
Public Class basXmlAssinado
    Inherits absXmlAssinado
    '************************************************************
    '* Métodos de Construtor da Classe
    '************************************************************
    '
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    Public Sub New(p_objXmlAssinadoResumo As basXmlAssinadoResumo)
        ' The copy is made through XML, so the embedded document is rebuilt rather than shared,
        ' and the summary's Campo_xml must not be Nothing.
        MyBase.New(p_objXmlAssinadoResumo.fnToXml)
    End Sub
    '
    Public Function Clone() As basXmlAssinado
        Try
            Return New basXmlAssinado(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    '************************************************************
    '* Métodos de Alteração e Consulta de Dados
    '************************************************************
    '
    Public Property Chavenfe() As String
        Get
            Return strChavenfe
        End Get
        Set(value As String)
            ' The setters cut text to 44, 20, 8 and 6 characters, so a 50-character key keeps its
            ' first 44. A Nothing value throws here on Length. Values loaded through the XDocument
            ' constructor bypass these setters and are not cut.
            If value.Length > 44 Then
                strChavenfe = value.Substring(0, 44)
            Else
                strChavenfe = value
            End If
        End Set
    End Property
    '
    Public Property Nlote() As Double
        Get
            Return dblNlote
        End Get
        Set(value As Double)
            dblNlote = value
        End Set
    End Property
    '
    Public Property Campo_xml() As Xml.Linq.XDocument
        Get
            Return xmlCampo_xml
        End Get
        Set(value As Xml.Linq.XDocument)
            ' Stores the caller's document itself, so later edits to it show up in this record.
            xmlCampo_xml = value
        End Set
    End Property
    '
    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strUsuario = value.Substring(0, 20)
            Else
                strUsuario = value
            End If
        End Set
    End Property
    '
    Public Property Dtinc() As String
        Get
            Return strDtinc
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strDtinc = value.Substring(0, 8)
            Else
                strDtinc = value
            End If
        End Set
    End Property
    '
    Public Property Hrinc() As String
        Get
            Return strHrinc
        End Get
        Set(value As String)
            If value.Length > 6 Then
                strHrinc = value.Substring(0, 6)
            Else
                strHrinc = value
            End If
        End Set
    End Property
End Class
