' Holds the header fields of an NFCE report as strings and converts them to and from an XML
' document whose root is Cabecalho. Values come in either through the property setters, after the
' parameterless constructor has emptied every field, or from XML through the document constructor,
' which reads each child of the Cabecalho root. fnToXml writes the fields back out in a fixed
' order. Clone builds its copy by passing that output to the XML constructor, so the element names
' used for reading and for writing must stay in step.
Imports sa_pdv_PDV.basPDV
Friend Class basCabecalhoNFCERelatorio

    ''' <summary>
    ''' Backing fields for the properties below; all are plain strings, so no format check or
    ''' conversion happens on any read or write.
    ''' </summary>
    Private strEmpRazaoSocial As String
    Private strEmpCNPJ As String
    Private strEmpInscEst As String
    Private strEmpEndereco1 As String
    Private strEmpEndereco2 As String
    Private strOperacao As String
    Private strDataProtocolo As String
    Private strPDV As String
    Private strUsuario As String
    Private strTurno As String
    Private strCliente As String
    Private strTelefone As String
    Private strData As String


    ''' <summary>
    ''' Starting every field at an empty string means a fresh object's getters return "" rather than
    ''' Nothing, and fnToXml on it writes only empty elements.
    ''' </summary>
    Public Sub New()
        Try
            strCliente = ""
            strEmpRazaoSocial = ""
            strEmpCNPJ = ""
            strEmpInscEst = ""
            strEmpEndereco1 = ""
            strEmpEndereco2 = ""
            strOperacao = ""
            strDataProtocolo = ""
            strPDV = ""
            strUsuario = ""
            strTurno = ""
            strTelefone = ""
            strData = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The document's root must be Cabecalho; with any other root every lookup finds nothing and
    ''' all twelve XML-backed fields end up Nothing.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each .Value reads the first matching child of the Cabecalho root, or gives Nothing when that
    ''' child is absent. A header without Telefone therefore leaves Telefone as Nothing while the
    ''' other fields still load, and unknown extra elements are ignored.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strEmpRazaoSocial = p_xmlEntrada.<Cabecalho>.<EmpRazaoSocial>.Value
            strEmpCNPJ = p_xmlEntrada.<Cabecalho>.<EmpCNPJ>.Value
            strEmpInscEst = p_xmlEntrada.<Cabecalho>.<EmpInscEst>.Value
            strEmpEndereco1 = p_xmlEntrada.<Cabecalho>.<EmpEndereco1>.Value
            strEmpEndereco2 = p_xmlEntrada.<Cabecalho>.<EmpEndereco2>.Value
            ' The element is spelled Opracao on both the read and the write side; renaming it in
            ' only one place would make Operacao vanish on every XML round trip and every Clone.
            strOperacao = p_xmlEntrada.<Cabecalho>.<Opracao>.Value
            strDataProtocolo = p_xmlEntrada.<Cabecalho>.<DataProtocolo>.Value
            strPDV = p_xmlEntrada.<Cabecalho>.<PDV>.Value
            strUsuario = p_xmlEntrada.<Cabecalho>.<Usuario>.Value
            strTurno = p_xmlEntrada.<Cabecalho>.<Turno>.Value
            strCliente = p_xmlEntrada.<Cabecalho>.<Cliente>.Value
            strTelefone = p_xmlEntrada.<Cabecalho>.<Telefone>.Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes twelve elements under a new Cabecalho root in a fixed order. A Nothing field is
    ''' written as an empty element, which reads back as an empty string. For example, cloning an
    ''' object built from XML that lacked Cliente yields "" where the source held Nothing.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            ' The XML literal creates a fresh document with an empty Cabecalho root on each call,
            ' so repeated calls never share or accumulate elements.
            Dim p_xmlSaida As XDocument = _
                <?xml version='1.0' encoding='utf-8'?>
                <Cabecalho>
                </Cabecalho>

            p_xmlSaida.<Cabecalho>.First.Add(<EmpRazaoSocial><%= strEmpRazaoSocial %></EmpRazaoSocial>)
            p_xmlSaida.<Cabecalho>.First.Add(<EmpCNPJ><%= strEmpCNPJ %></EmpCNPJ>)
            p_xmlSaida.<Cabecalho>.First.Add(<EmpInscEst><%= strEmpInscEst %></EmpInscEst>)
            p_xmlSaida.<Cabecalho>.First.Add(<EmpEndereco1><%= strEmpEndereco1 %></EmpEndereco1>)
            p_xmlSaida.<Cabecalho>.First.Add(<EmpEndereco2><%= strEmpEndereco2 %></EmpEndereco2>)
            ' A Nothing Operacao, as after reading XML without Opracao, becomes an empty
            ' element, like the other fields.
            p_xmlSaida.<Cabecalho>.First.Add(<Opracao><%= strOperacao %></Opracao>)
            p_xmlSaida.<Cabecalho>.First.Add(<DataProtocolo><%= strDataProtocolo %></DataProtocolo>)
            p_xmlSaida.<Cabecalho>.First.Add(<PDV><%= strPDV %></PDV>)
            p_xmlSaida.<Cabecalho>.First.Add(<Usuario><%= strUsuario %></Usuario>)
            p_xmlSaida.<Cabecalho>.First.Add(<Turno><%= strTurno %></Turno>)
            p_xmlSaida.<Cabecalho>.First.Add(<Cliente><%= strCliente %></Cliente>)
            p_xmlSaida.<Cabecalho>.First.Add(<Telefone><%= strTelefone %></Telefone>)

            fnToXml = p_xmlSaida

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Função que faz uma cópia deste objeto
    ''' </summary>
    ''' <returns>Cópia deste objeto</returns>
    Public Function Clone() As basCabecalhoNFCERelatorio
        Try
            ' The copy goes through fnToXml, which omits Data, so Data is copied directly.
            Clone = New basCabecalhoNFCERelatorio(fnToXml)
            Clone.Data = strData
        Catch ex As Exception
            Throw ex

        End Try
    End Function

    Public Property Telefone As String
        Get
            Return strTelefone
        End Get
        Set(value As String)
            strTelefone = value
        End Set
    End Property

    Public Property Cliente As String
        Get
            ' Only the returned text is cut to 33 characters; the stored value and the XML keep
            ' the full name. A 40-character name reads back as its first 33 characters. A
            ' Nothing value, as after XML without Cliente, is returned as is.
            If strCliente IsNot Nothing AndAlso strCliente.Length > 33 Then
                Return (strCliente.Substring(0, 33))
            Else
                Return (strCliente)

            End If
        End Get
        Set(value As String)
            strCliente = value
        End Set
    End Property
    Public Property EmpRazaoSocial As String
        Get
            Return strEmpRazaoSocial
        End Get
        Set(value As String)
            strEmpRazaoSocial = value
        End Set
    End Property
    Public Property EmpCNPJ As String
        Get
            Return strEmpCNPJ
        End Get
        Set(value As String)
            strEmpCNPJ = value
        End Set
    End Property
    Public Property EmpInscEst As String
        Get
            Return strEmpInscEst
        End Get
        Set(value As String)
            strEmpInscEst = value
        End Set
    End Property
    Public Property EmpEndereco1 As String
        Get
            Return strEmpEndereco1
        End Get
        Set(value As String)
            strEmpEndereco1 = value
        End Set
    End Property
    Public Property EmpEndereco2 As String
        Get
            Return strEmpEndereco2
        End Get
        Set(value As String)
            strEmpEndereco2 = value
        End Set
    End Property
    ''' <summary>
    ''' Operacao is stored and read through the Opracao XML element.
    ''' </summary>
    Public Property Operacao As String
        Get
            Return strOperacao
        End Get
        Set(value As String)
            strOperacao = value
        End Set
    End Property
    Public Property DataProtocolo As String
        Get
            Return strDataProtocolo
        End Get
        Set(value As String)
            strDataProtocolo = value
        End Set
    End Property
    Public Property PDV As String
        Get
            Return strPDV
        End Get
        Set(value As String)
            strPDV = value
        End Set
    End Property
    Public Property Usuario As String
        Get
            Return strUsuario
        End Get
        Set(value As String)
            strUsuario = value
        End Set
    End Property
    Public Property Turno As String
        Get
            Return strTurno
        End Get
        Set(value As String)
            strTurno = value
        End Set
    End Property
    ''' <summary>
    ''' Data is neither written by fnToXml nor read back, so any XML round trip drops it; Clone copies it directly.
    ''' After building from XML it is Nothing.
    ''' </summary>
    Public Property Data As String
        Get
            Return strData
        End Get
        Set(value As String)
            strData = value
        End Set
    End Property

End Class
