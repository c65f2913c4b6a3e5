' Stores document data as plain strings and converts each holder class to and from a small XML
' document. Every class follows one pattern: a constructor taking an XDocument hands it to
' sbMontaPorXml, fnToXml writes the current state back out, and Clone chains the two. Copies are
' therefore made by serializing and re-reading, not by copying fields. The correction letter class
' combines one header object with a list of detail objects. It cuts its input into one XDocument
' per part, and when writing it nests each part's output root under its own root. Reading and
' writing are coded separately, so the element names and nesting in each fnToXml must match what
' the matching sbMontaPorXml looks for, or Clone loses the unmatched data.
Imports System.Xml
Imports System.Xml.XPath

''' <summary>
''' Flat record of string fields, each carried by a child element of a Dado root whose name is the
''' field name without the str prefix. No field is validated or parsed, so dates, numbers and codes
''' stay exactly as the text that was given.
''' </summary>
Public Class basDadosCancelamentoNfEeletronica
    Private strDadosMODELO As String
    Private strDadosSERIE As String
    Private strDadosNumero As String
    Private strDadosMesAnoEmissao As String
    Private strDadosChaveAcesso As String
    Private strDadosOrgao As String
    Private strDadosAmbiente As String
    Private strDadosDataHoraEvento As String
    Private strDadosStatus As String
    Private strDadosProtocolo As String
    Private strDadosDataHoraDoRegistro As String
    Private strDadosNomeRazaoSocial As String
    Private strDadosCNPJCPF As String
    Private strDadosEndereco As String
    Private strDadosBairro As String
    Private strDadosCep As String
    Private strDadosMunicipio As String
    Private strDadosFoneFax As String
    Private strDadosEstado As String
    Private strDadosInscricaoEstadual As String
    Private strDadosDataHoraImpressao As String
    Private strDadosMotivoCancelamento As String
    ''' <summary>
    ''' Carried through XML under CodigoDeBarras0 like the other fields; nothing in this class
    ''' computes or checks its content.
    ''' </summary>
    Private strCodigoDeBarras0 As String


    ''' <summary>
    ''' Presets every field to an empty string, so the getters return empty text rather than Nothing
    ''' before anything is assigned.
    ''' </summary>
    Public Sub New()
        Try
            strDadosMODELO = ""
            strDadosSERIE = ""
            strDadosNumero = ""
            strDadosMesAnoEmissao = ""
            strDadosChaveAcesso = ""
            strDadosOrgao = ""
            strDadosAmbiente = ""
            strDadosDataHoraEvento = ""
            strDadosStatus = ""
            strDadosProtocolo = ""
            strDadosDataHoraDoRegistro = ""
            strDadosNomeRazaoSocial = ""
            strDadosCNPJCPF = ""
            strDadosEndereco = ""
            strDadosBairro = ""
            strDadosCep = ""
            strDadosMunicipio = ""
            strDadosFoneFax = ""
            strDadosEstado = ""
            strDadosInscricaoEstadual = ""
            strDadosDataHoraImpressao = ""
            strDadosMotivoCancelamento = ""


            strCodigoDeBarras0 = ""

        Catch ex As Exception
            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' Builds from XML whose root element is Dado, such as the output of fnToXml. Fields are not
    ''' preset on this path, so an element missing from the input leaves its field Nothing instead
    ''' of the empty string the parameterless constructor gives.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            'Monta em XML
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' Each field is read through the Visual Basic Value extension on the element sequence, which
    ''' returns the text of the first matching child and Nothing when there is none. If the root is
    ''' not named Dado, every field comes back Nothing. A repeated child counts only once, and a
    ''' child with nested markup contributes its concatenated text.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            strDadosMODELO =
                p_xmlEntrada.Elements("Dado").Elements("DadosMODELO").Value
            strDadosSERIE =
                p_xmlEntrada.Elements("Dado").Elements("DadosSERIE").Value
            strDadosNumero =
                p_xmlEntrada.Elements("Dado").Elements("DadosNumero").Value
            strDadosMesAnoEmissao =
                p_xmlEntrada.Elements("Dado").Elements("DadosMesAnoEmissao").Value
            strDadosChaveAcesso =
                p_xmlEntrada.Elements("Dado").Elements("DadosChaveAcesso").Value
            strDadosOrgao =
                p_xmlEntrada.Elements("Dado").Elements("DadosOrgao").Value
            strDadosAmbiente =
                p_xmlEntrada.Elements("Dado").Elements("DadosAmbiente").Value
            strDadosDataHoraEvento =
                p_xmlEntrada.Elements("Dado").Elements("DadosDataHoraEvento").Value
            strDadosStatus =
                p_xmlEntrada.Elements("Dado").Elements("DadosStatus").Value
            strDadosProtocolo =
                p_xmlEntrada.Elements("Dado").Elements("DadosProtocolo").Value
            strDadosDataHoraDoRegistro =
                p_xmlEntrada.Elements("Dado").Elements("DadosDataHoraDoRegistro").Value
            strDadosNomeRazaoSocial =
                p_xmlEntrada.Elements("Dado").Elements("DadosNomeRazaoSocial").Value
            strDadosCNPJCPF =
                p_xmlEntrada.Elements("Dado").Elements("DadosCNPJCPF").Value
            strDadosEndereco =
                p_xmlEntrada.Elements("Dado").Elements("DadosEndereco").Value
            strDadosBairro =
                p_xmlEntrada.Elements("Dado").Elements("DadosBairro").Value
            strDadosCep =
                p_xmlEntrada.Elements("Dado").Elements("DadosCep").Value
            strDadosMunicipio =
                p_xmlEntrada.Elements("Dado").Elements("DadosMunicipio").Value
            strDadosFoneFax =
                p_xmlEntrada.Elements("Dado").Elements("DadosFoneFax").Value
            strDadosEstado =
                p_xmlEntrada.Elements("Dado").Elements("DadosEstado").Value
            strDadosInscricaoEstadual =
                p_xmlEntrada.Elements("Dado").Elements("DadosInscricaoEstadual").Value
            strDadosDataHoraImpressao =
                p_xmlEntrada.Elements("Dado").Elements("DadosDataHoraImpressao").Value
            strDadosMotivoCancelamento =
                p_xmlEntrada.Elements("Dado").Elements("DadosMotivoCancelamento").Value


            strCodigoDeBarras0 = p_xmlEntrada.Elements("Dado").Elements("CodigoDeBarras0").Value


        Catch ex As Exception
            Throw ex

        End Try
    End Sub
    ''' <summary>
    ''' Writes each field as a child of a single Dado root, in a fixed order and under the same
    ''' names sbMontaPorXml reads, so the result can go straight back into the XDocument
    ''' constructor. A field holding Nothing still produces an element, but an empty one, which
    ''' reads back as an empty string. For example, a field left Nothing by incomplete input XML
    ''' becomes "" in a Clone.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            ' Every Add below reaches this root again through doc.Elements("Dado").First, so the
            ' child order in the output follows the order of the Add calls.
            Dim doc As New XDocument(New XElement("Dado", ""))

            doc.Elements("Dado").First.Add( _
                    New XElement("DadosMODELO", Me.strDadosMODELO))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosSERIE", Me.strDadosSERIE))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosNumero", Me.strDadosNumero))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosMesAnoEmissao", Me.strDadosMesAnoEmissao))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosChaveAcesso", Me.strDadosChaveAcesso))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosOrgao", Me.strDadosOrgao))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosAmbiente", Me.strDadosAmbiente))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosDataHoraEvento", Me.strDadosDataHoraEvento))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosStatus", Me.strDadosStatus))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosProtocolo", Me.strDadosProtocolo))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosDataHoraDoRegistro", Me.strDadosDataHoraDoRegistro))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosNomeRazaoSocial", Me.strDadosNomeRazaoSocial))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosCNPJCPF", Me.strDadosCNPJCPF))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosEndereco", Me.strDadosEndereco))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosBairro", Me.strDadosBairro))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosCep", Me.strDadosCep))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosMunicipio", Me.strDadosMunicipio))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosFoneFax", Me.strDadosFoneFax))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosEstado", Me.strDadosEstado))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosInscricaoEstadual", Me.strDadosInscricaoEstadual))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosDataHoraImpressao", Me.strDadosDataHoraImpressao))
            doc.Elements("Dado").First.Add( _
                    New XElement("DadosMotivoCancelamento", Me.strDadosMotivoCancelamento))

            ' A new field must be written here and read in sbMontaPorXml under the same element
            ' name, or it will be lost on every Clone.
            doc.Elements("Dado").First.Add( _
                    New XElement("CodigoDeBarras0", Me.strCodigoDeBarras0))


            Return doc

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Returns an independent copy by writing to XML and parsing it back. The copy shares no state
    ''' with this object, and any Nothing field becomes an empty string in it.
    ''' </summary>
    Public Function Clone() As basDadosCancelamentoNfEeletronica
        Try
            Dim objClone As New basDadosCancelamentoNfEeletronica(Me.fnToXml)

            Return objClone
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Each property below passes straight through to its backing field without validation, so a
    ''' value set here is written unchanged by fnToXml.
    ''' </summary>
    Public Property DadosMODELO As String
        Get
            Return strDadosMODELO
        End Get
        Set(ByVal value As String)
            strDadosMODELO = value
        End Set
    End Property
    Public Property DadosSERIE As String
        Get
            Return strDadosSERIE
        End Get
        Set(ByVal value As String)
            strDadosSERIE = value
        End Set
    End Property
    Public Property DadosNumero As String
        Get
            Return strDadosNumero
        End Get
        Set(ByVal value As String)
            strDadosNumero = value
        End Set
    End Property
    Public Property DadosMesAnoEmissao As String
        Get
            Return strDadosMesAnoEmissao
        End Get
        Set(ByVal value As String)
            strDadosMesAnoEmissao = value
        End Set
    End Property
    Public Property DadosChaveAcesso As String
        Get
            Return strDadosChaveAcesso
        End Get
        Set(ByVal value As String)
            strDadosChaveAcesso = value
        End Set
    End Property
    Public Property DadosOrgao As String
        Get
            Return strDadosOrgao
        End Get
        Set(ByVal value As String)
            strDadosOrgao = value
        End Set
    End Property
    Public Property DadosAmbiente As String
        Get
            Return strDadosAmbiente
        End Get
        Set(ByVal value As String)
            strDadosAmbiente = value
        End Set
    End Property
    Public Property DadosDataHoraEvento As String
        Get
            Return strDadosDataHoraEvento
        End Get
        Set(ByVal value As String)
            strDadosDataHoraEvento = value
        End Set
    End Property
    Public Property DadosStatus As String
        Get
            Return strDadosStatus
        End Get
        Set(ByVal value As String)
            strDadosStatus = value
        End Set
    End Property
    Public Property DadosProtocolo As String
        Get
            Return strDadosProtocolo
        End Get
        Set(ByVal value As String)
            strDadosProtocolo = value
        End Set
    End Property
    Public Property DadosDataHoraDoRegistro As String
        Get
            Return strDadosDataHoraDoRegistro
        End Get
        Set(ByVal value As String)
            strDadosDataHoraDoRegistro = value
        End Set
    End Property
    Public Property DadosNomeRazaoSocial As String
        Get
            Return strDadosNomeRazaoSocial
        End Get
        Set(ByVal value As String)
            strDadosNomeRazaoSocial = value
        End Set
    End Property
    Public Property DadosCNPJCPF As String
        Get
            Return strDadosCNPJCPF
        End Get
        Set(ByVal value As String)
            strDadosCNPJCPF = value
        End Set
    End Property
    Public Property DadosEndereco As String
        Get
            Return strDadosEndereco
        End Get
        Set(ByVal value As String)
            strDadosEndereco = value
        End Set
    End Property
    Public Property DadosBairro As String
        Get
            Return strDadosBairro
        End Get
        Set(ByVal value As String)
            strDadosBairro = value
        End Set
    End Property
    Public Property DadosCep As String
        Get
            Return strDadosCep
        End Get
        Set(ByVal value As String)
            strDadosCep = value
        End Set
    End Property
    Public Property DadosMunicipio As String
        Get
            Return strDadosMunicipio
        End Get
        Set(ByVal value As String)
            strDadosMunicipio = value
        End Set
    End Property
    Public Property DadosFoneFax As String
        Get
            Return strDadosFoneFax
        End Get
        Set(ByVal value As String)
            strDadosFoneFax = value
        End Set
    End Property
    Public Property DadosEstado As String
        Get
            Return strDadosEstado
        End Get
        Set(ByVal value As String)
            strDadosEstado = value
        End Set
    End Property
    Public Property DadosInscricaoEstadual As String
        Get
            Return strDadosInscricaoEstadual
        End Get
        Set(ByVal value As String)
            strDadosInscricaoEstadual = value
        End Set
    End Property
    Public Property DadosDataHoraImpressao As String
        Get
            Return strDadosDataHoraImpressao
        End Get
        Set(ByVal value As String)
            strDadosDataHoraImpressao = value
        End Set
    End Property
    Public Property DadosMotivoCancelamento As String
        Get
            Return strDadosMotivoCancelamento
        End Get
        Set(ByVal value As String)
            strDadosMotivoCancelamento = value
        End Set
    End Property


    Public Property CodigoDeBarras0 As String
        Get
            Return strCodigoDeBarras0
        End Get
        Set(ByVal value As String)
            strCodigoDeBarras0 = value
        End Set
    End Property


End Class
''' <summary>
''' Correction letter container: one header object plus an ordered list of detail objects. Each part
''' handles its own XML through the same constructor and fnToXml pattern, so this class only slices
''' the input and nests their documents.
''' </summary>
Public Class basCartaCorrecaoEeletronica
    Private objCabecalho As basCabecalhoCartaCorrecaoEeletronica
    ''' <summary>
    ''' List order is the order of the Dado elements in the input, and the order in which they are
    ''' written back.
    ''' </summary>
    Private objDados As List(Of basDadosCartaCorrecaoEeletronica)
    ''' <summary>
    ''' Starts with an empty header and an empty list, so fnToXml on a fresh object writes an empty
    ''' Cabecalho and an empty Dados element.
    ''' </summary>
    Public Sub New()
        Try
            objCabecalho = New basCabecalhoCartaCorrecaoEeletronica
            objDados = New List(Of basDadosCartaCorrecaoEeletronica)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Expects a root CartaCorrecaoEeletronica holding a Cabecalho element and a Dados element with
    ''' Dado children, which is the shape fnToXml produces.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' Each part is cut out of the input and wrapped in its own XDocument, so the part classes can
    ''' find their root by name. LINQ to XML clones an element that already has a parent when it is
    ''' added to a new document, so the input stays untouched. More than one Cabecalho makes the
    ''' XDocument constructor throw, because a document allows only one root element.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            objCabecalho = New basCabecalhoCartaCorrecaoEeletronica( _
                   New XDocument( _
                            p_xmlEntrada.Elements("CartaCorrecaoEeletronica").Elements("Cabecalho")) _
                                               )


            objDados = New List(Of basDadosCartaCorrecaoEeletronica)
            objCabecalho = New basCabecalhoCartaCorrecaoEeletronica( _
                   New XDocument( _
                                    p_xmlEntrada.Elements("CartaCorrecaoEeletronica").Elements("Cabecalho")) _
                                               )
            ' Loops by index over the Dado children and re-queries the sequence on each pass. With
            ' three Dado elements, indices 0, 1 and 2 each produce one item. Without a Dados
            ' element, Count is 0, the range is 0 To -1, and the body never runs, leaving the list
            ' empty.
            For intIndex As Integer = 0 To _
                p_xmlEntrada.Elements("CartaCorrecaoEeletronica").Elements("Dados").Elements("Dado").Count - 1
                ' Each Dado element is cloned as the root of a new document before it is handed to
                ' the item constructor, so every item sees a standalone document.
                objDados.Add(New basDadosCartaCorrecaoEeletronica( _
                            New XDocument( _
                               p_xmlEntrada.Elements("CartaCorrecaoEeletronica").Elements("Dados").Elements("Dado").ElementAtOrDefault(intIndex))) _
                                              )

            Next intIndex

        Catch ex As Exception
            Throw ex

        End Try
    End Sub
    ''' <summary>
    ''' Produces the nested shape that the XML constructor reads: the header root, then a Dados
    ''' element, then each item's root element in list order. Item documents are added through their
    ''' Elements sequence, so each one contributes only its root. Those roots must be named Dado for
    ''' sbMontaPorXml to find them again.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim doc As New XDocument(New XElement("CartaCorrecaoEeletronica", ""))

            ' objCabecalho.fnToXml.Elements yields the header's root Cabecalho element, which is
            ' copied in as the first child. A header set to Nothing throws NullReferenceException
            ' here.
            doc.Elements("CartaCorrecaoEeletronica").First.Add( _
                    objCabecalho.fnToXml.Elements)

            ' The Dados wrapper is written even for an empty list, so the output keeps the same
            ' shape and reads back as an empty list.
            doc.Elements("CartaCorrecaoEeletronica").First.Add( _
                   New XElement("Dados", ""))

            ' Items are appended to the first Dados element in list order, which keeps the
            ' sequence that sbMontaPorXml read. A list set to Nothing fails here at Count.
            For intIndex As Integer = 0 To Me.objDados.Count - 1
                doc.Elements("CartaCorrecaoEeletronica").Elements("Dados").First.Add( _
                      objDados.Item(intIndex).fnToXml.Elements)

            Next intIndex

            Return doc

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Deep copy through fnToXml and the XML constructor. The header and items in the copy are new
    ''' objects rebuilt from XML, not the same instances.
    ''' </summary>
    Public Function Clone() As basCartaCorrecaoEeletronica
        Try
            Dim objClone As New basCartaCorrecaoEeletronica(Me.fnToXml)

            Return objClone

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The getter returns the live header instance, so changes made to it show up in later fnToXml
    ''' output.
    ''' </summary>
    Public Property Cabecalho() As basCabecalhoCartaCorrecaoEeletronica
        Get
            Return objCabecalho

        End Get
        Set(ByVal value As basCabecalhoCartaCorrecaoEeletronica)
            objCabecalho = value

        End Set
    End Property
    ''' <summary>
    ''' Returns the live list, so callers can add or remove items directly, and those changes are
    ''' serialized by fnToXml.
    ''' </summary>
    Public Property Dados() As List(Of basDadosCartaCorrecaoEeletronica)
        Get
            Return objDados

        End Get
        Set(ByVal value As List(Of basDadosCartaCorrecaoEeletronica))
            objDados = value

        End Set
    End Property
End Class
''' <summary>
''' Header part that stores no data: its input XML is accepted but nothing is taken from it, and its
''' output is an empty Cabecalho element.
''' </summary>
Public Class basCabecalhoCartaCorrecaoEeletronica

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Receives the Cabecalho document that basCartaCorrecaoEeletronica cuts out of its input,
    ''' which may have no root when the input lacks that element.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex

        End Try

    End Sub
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

    End Sub
    ''' <summary>
    ''' Returns a document whose single root is an empty Cabecalho element, which the container
    ''' copies in as its first child.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim doc As New XDocument(New XElement("Cabecalho", ""))


            Return doc

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Round-trips through fnToXml, so the clone is another header with no data, not the same
    ''' instance.
    ''' </summary>
    Public Function Clone() As basCabecalhoCartaCorrecaoEeletronica
        Try
            Dim objClone As New basCabecalhoCartaCorrecaoEeletronica(Me.fnToXml)

            Return objClone

        Catch ex As Exception
            Throw ex
        End Try

    End Function
End Class
