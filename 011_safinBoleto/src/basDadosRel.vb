' Holds a header and a list of text-only records, and converts them to and from XML shaped as
' ImpArquivoRetorno containing Cabecalho, then Dados with one Dado per record. The root object
' owns one header object and a list of record objects. Each of the three classes reads its
' fragment from an XDocument whose root is its own element, and writes a new XDocument using the
' same element names it reads. Parsing flows down: the root splits the input into one header
' document and one document per Dado. Serialising flows up: the root gathers the children's
' elements under new ImpArquivoRetorno and Dados nodes. Clone in every class is a round trip
' through fnToXml and the XML constructor.
Imports System.Xml.Linq
Imports Impressao

Public Class basImpArquivoRetorno


    ''' <summary>
    ''' Header of the report; it is Nothing only if a caller assigns Nothing through the Cabecalho
    ''' property, and fnToXml then throws a NullReferenceException.
    ''' </summary>
    Private objCabecalho As basCabecalhoImpArquivoRetorno
    ''' <summary>
    ''' Records in output order; fnToXml writes them in list index order, so Dado elements come out
    ''' in the same order they were read.
    ''' </summary>
    Private objDados As List(Of basDadosImpArquivoRetorno)


    Public Sub New()
        Try


            objCabecalho = New basCabecalhoImpArquivoRetorno
            objDados = New List(Of basDadosImpArquivoRetorno)


        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Expects the document root to be ImpArquivoRetorno. If Cabecalho is missing, the header
    ''' document is empty, and every header field becomes Nothing through the Value extension. If
    ''' more than one Cabecalho exists, the XDocument constructor throws, because a document allows
    ''' only one root element.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' Wrapping the fragment in its own XDocument makes Cabecalho the root, which is the
            ' shape the header's parser queries. Because the element already has a parent, LINQ to
            ' XML copies it, so the input document is left intact.
            objCabecalho = New basCabecalhoImpArquivoRetorno(New XDocument(p_xmlEntrada.<ImpArquivoRetorno>.<Cabecalho>))


            objDados = New List(Of basDadosImpArquivoRetorno)
            objCabecalho = New basCabecalhoImpArquivoRetorno(New XDocument(p_xmlEntrada.<ImpArquivoRetorno>.<Cabecalho>))


            ' The For bound is evaluated once, so for three Dado elements i runs 0, 1, 2. With no
            ' Dado elements the list stays empty.
            For i As Integer = 0 To p_xmlEntrada.<ImpArquivoRetorno>.<Dados>.<Dado>.Count - 1
                ' Each record is re-queried by index and wrapped in its own document, so the
                ' record parser sees Dado as the root.
                objDados.Add(
                    New basDadosImpArquivoRetorno(New XDocument(p_xmlEntrada.<ImpArquivoRetorno>.<Dados>.<Dado>(i)))
                    )

            Next i


        Catch ex As Exception
            Throw ex

        End Try
    End Sub
    ''' <summary>
    ''' Produces the same element layout that sbMontaPorXml reads, which is what lets Clone and a
    ''' save-and-reload reproduce the object.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xmlDocumento As New XDocument(<ImpArquivoRetorno></ImpArquivoRetorno>)
            ' Elements of the header document yields its single Cabecalho root, which is added as
            ' the first child.
            xmlDocumento.<ImpArquivoRetorno>.First.Add(objCabecalho.fnToXml.Elements)

            ' Dados is always written, even with zero records, so the output keeps a fixed shape.
            xmlDocumento.<ImpArquivoRetorno>.First.Add(<Dados></Dados>)
            For i As Integer = 0 To objDados.Count - 1
                ' Each record contributes its one Dado element to the Dados container created
                ' above.
                xmlDocumento.<ImpArquivoRetorno>.<Dados>.First.Add(objDados(i).fnToXml.Elements)

            Next i

            Return xmlDocumento

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Builds the copy from serialized XML, so it shares no header or list instance with this
    ''' object. Changes to either object afterwards do not affect the other.
    ''' </summary>
    Public Function Clone() As basImpArquivoRetorno
        Try

            Return New basImpArquivoRetorno(Me.fnToXml)

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    Public Property Cabecalho() As basCabecalhoImpArquivoRetorno
        Get

            Return objCabecalho
        End Get
        Set(value As basCabecalhoImpArquivoRetorno)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the live list, so adding or removing items through it changes what
    ''' fnToXml writes. The setter stores the given list without copying it.
    ''' </summary>
    Public Property Dados() As List(Of basDadosImpArquivoRetorno)
        Get

            Return objDados
        End Get
        Set(value As List(Of basDadosImpArquivoRetorno))
            objDados = value
        End Set
    End Property


End Class

''' <summary>
''' Report header made of five text fields. Its XML element names match the public property names,
''' not the private field names.
''' </summary>
Public Class basCabecalhoImpArquivoRetorno

    Private strTitulo As String
    Private strstrRazaoSocialEmpresa As String
    Private strstrNomeSistema As String
    Private strstrNomeModulo As String
    Private strstrNomeUsuario As String


    Public Sub New()
        Try

            strTitulo = ""
            strstrRazaoSocialEmpresa = ""
            strstrNomeSistema = ""
            strstrNomeModulo = ""
            strstrNomeUsuario = ""

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' A missing child element yields Nothing for that field through the Value extension, instead
    ''' of throwing. For example, a Cabecalho without Titulo leaves Titulo as Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strTitulo = p_xmlEntrada.<Cabecalho>.<Titulo>.Value
            strstrRazaoSocialEmpresa = p_xmlEntrada.<Cabecalho>.<strRazaoSocialEmpresa>.Value
            strstrNomeSistema = p_xmlEntrada.<Cabecalho>.<strNomeSistema>.Value
            strstrNomeModulo = p_xmlEntrada.<Cabecalho>.<strNomeModulo>.Value
            strstrNomeUsuario = p_xmlEntrada.<Cabecalho>.<strNomeUsuario>.Value

        Catch ex As Exception
            Throw ex

        End Try
    End Sub
    ''' <summary>
    ''' Element order here is Titulo, strRazaoSocialEmpresa, strNomeSistema, strNomeModulo,
    ''' strNomeUsuario. The parser looks each one up by name, so the order is not required for
    ''' reading back.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xmlDocumento As New XDocument(<Cabecalho></Cabecalho>)

            xmlDocumento.<Cabecalho>.First.Add(<Titulo><%= strTitulo %></Titulo>)
            xmlDocumento.<Cabecalho>.First.Add(<strRazaoSocialEmpresa><%= strstrRazaoSocialEmpresa %></strRazaoSocialEmpresa>)
            xmlDocumento.<Cabecalho>.First.Add(<strNomeSistema><%= strstrNomeSistema %></strNomeSistema>)
            xmlDocumento.<Cabecalho>.First.Add(<strNomeModulo><%= strstrNomeModulo %></strNomeModulo>)
            xmlDocumento.<Cabecalho>.First.Add(<strNomeUsuario><%= strstrNomeUsuario %></strNomeUsuario>)

            Return xmlDocumento

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    Public Function Clone() As basCabecalhoImpArquivoRetorno
        Try

            Return New basCabecalhoImpArquivoRetorno(Me.fnToXml)

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    Public Property Titulo() As String
        Get

            Return strTitulo
        End Get
        Set(value As String)
            strTitulo = value
        End Set
    End Property

    Public Property strRazaoSocialEmpresa() As String
        Get

            Return strstrRazaoSocialEmpresa
        End Get
        Set(value As String)
            strstrRazaoSocialEmpresa = value
        End Set
    End Property

    Public Property strNomeSistema() As String
        Get

            Return strstrNomeSistema
        End Get
        Set(value As String)
            strstrNomeSistema = value
        End Set
    End Property

    Public Property strNomeModulo() As String
        Get

            Return strstrNomeModulo
        End Get
        Set(value As String)
            strstrNomeModulo = value
        End Set
    End Property

    Public Property strNomeUsuario() As String
        Get

            Return strstrNomeUsuario
        End Get
        Set(value As String)
            strstrNomeUsuario = value
        End Set
    End Property

End Class

''' <summary>
''' One record row. All eight values are kept as raw strings, including the amount and the dates;
''' the class neither parses nor validates any of them.
''' </summary>
Public Class basDadosImpArquivoRetorno

    Private strtxtRazaoSocialCliente As String
    Private strtxtNumeroTitulo As String
    Private strtxtNossoNumero As String
    Private strtxtValor As String
    Private strtxtDataVencimento As String
    Private strtxtDataPagamento As String
    Private strtxtStatus As String
    Private strtxtMensagemRetorno As String
    ''' <summary>
    ''' Starts every field as an empty string. The XML constructor instead leaves Nothing in fields
    ''' whose element is absent.
    ''' </summary>
    Public Sub New()
        Try

            strtxtRazaoSocialCliente = ""
            strtxtNumeroTitulo = ""
            strtxtNossoNumero = ""
            strtxtValor = ""
            strtxtDataVencimento = ""
            strtxtDataPagamento = ""
            strtxtStatus = ""
            strtxtMensagemRetorno = ""

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Reads from a document whose root is Dado, which is the shape produced by the root class's
    ''' loop. A field whose element is absent is set to Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strtxtRazaoSocialCliente = p_xmlEntrada.<Dado>.<txtRazaoSocialCliente>.Value
            strtxtNumeroTitulo = p_xmlEntrada.<Dado>.<txtNumeroTitulo>.Value
            strtxtNossoNumero = p_xmlEntrada.<Dado>.<txtNossoNumero>.Value
            strtxtValor = p_xmlEntrada.<Dado>.<txtValor>.Value
            strtxtDataVencimento = p_xmlEntrada.<Dado>.<txtDataVencimento>.Value
            strtxtDataPagamento = p_xmlEntrada.<Dado>.<txtDataPagamento>.Value
            strtxtStatus = p_xmlEntrada.<Dado>.<txtStatus>.Value
            strtxtMensagemRetorno = p_xmlEntrada.<Dado>.<txtMensagemRetorno>.Value

        Catch ex As Exception
            Throw ex

        End Try
    End Sub
    ''' <summary>
    ''' Writes all eight fields back verbatim as element text, under the same names the parser
    ''' reads.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xmlDocumento As New XDocument(<Dado></Dado>)

            xmlDocumento.<Dado>.First.Add(<txtRazaoSocialCliente><%= strtxtRazaoSocialCliente %></txtRazaoSocialCliente>)
            xmlDocumento.<Dado>.First.Add(<txtNumeroTitulo><%= strtxtNumeroTitulo %></txtNumeroTitulo>)
            xmlDocumento.<Dado>.First.Add(<txtNossoNumero><%= strtxtNossoNumero %></txtNossoNumero>)
            xmlDocumento.<Dado>.First.Add(<txtValor><%= strtxtValor %></txtValor>)
            xmlDocumento.<Dado>.First.Add(<txtDataVencimento><%= strtxtDataVencimento %></txtDataVencimento>)
            xmlDocumento.<Dado>.First.Add(<txtDataPagamento><%= strtxtDataPagamento %></txtDataPagamento>)
            xmlDocumento.<Dado>.First.Add(<txtStatus><%= strtxtStatus %></txtStatus>)
            xmlDocumento.<Dado>.First.Add(<txtMensagemRetorno><%= strtxtMensagemRetorno %></txtMensagemRetorno>)

            Return xmlDocumento

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' The copy is rebuilt from XML text. A field that was Nothing, written as an empty element,
    ''' may come back as an empty string.
    ''' </summary>
    Public Function Clone() As basDadosImpArquivoRetorno
        Try

            Return New basDadosImpArquivoRetorno(Me.fnToXml)

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    Public Property txtRazaoSocialCliente() As String
        Get

            Return strtxtRazaoSocialCliente
        End Get
        Set(value As String)
            strtxtRazaoSocialCliente = value
        End Set
    End Property

    Public Property txtNumeroTitulo() As String
        Get

            Return strtxtNumeroTitulo
        End Get
        Set(value As String)
            strtxtNumeroTitulo = value
        End Set
    End Property

    Public Property txtNossoNumero() As String
        Get

            Return strtxtNossoNumero
        End Get
        Set(value As String)
            strtxtNossoNumero = value
        End Set
    End Property

    Public Property txtValor() As String
        Get

            Return strtxtValor
        End Get
        Set(value As String)
            strtxtValor = value
        End Set
    End Property

    Public Property txtDataVencimento() As String
        Get

            Return strtxtDataVencimento
        End Get
        Set(value As String)
            strtxtDataVencimento = value
        End Set
    End Property

    Public Property txtDataPagamento() As String
        Get

            Return strtxtDataPagamento
        End Get
        Set(value As String)
            strtxtDataPagamento = value
        End Set
    End Property

    Public Property txtStatus() As String
        Get

            Return strtxtStatus
        End Get
        Set(value As String)
            strtxtStatus = value
        End Set
    End Property

    Public Property txtMensagemRetorno() As String
        Get

            Return strtxtMensagemRetorno
        End Get
        Set(value As String)
            strtxtMensagemRetorno = value
        End Set
    End Property

End Class
