''' <summary>
''' Holds a report filter's criteria as fifteen text values and three flags, and converts them to
''' and from an XML document whose root is Filtro, with one child element per value. The
''' parameterless constructor gives each text value an empty string and each flag its default. The
''' XDocument constructor fills the values from XML through sbMontaPorXml. fnToXml and sbMontaPorXml
''' mirror each other element by element, so a value written by one is read back by the other. Clone
''' relies on this by writing the object to XML and building a new one from it, so a new field needs
''' the constructor, both converters and a property.
''' </summary>
Public Class basFiltro

#Region "Declarações"

    Private strPdv As String
    Private strVendedor As String
    Private strApenasCancelados As String
    Private strApenasApenasAtivos As String
    Private strDataInicial As String
    Private strDataFinal As String
    Private strHoraInicial As String
    Private strHoraFinal As String
    Private strTurnoInicial As String
    Private strTurnoFinal As String
    Private strDocumento As String
    Private strNumeroNota As String
    Private strSerie As String
    Private strChaveNota As String
    Private strEmpresa As String
    ''' <summary>
    ''' These three flags are real Booleans, unlike the text criteria above, and in XML they are
    ''' carried as the words true or false.
    ''' </summary>
    Private blnNFCE As Boolean
    Private blnNFE As Boolean
    Private blnContigencia As Boolean

#End Region

#Region "Proriedades"


    ''' <summary>
    ''' Setters store whatever they receive, including Nothing. fnToXml calls Trim on each text
    ''' field, so a Nothing stored through any text property makes fnToXml and Clone throw
    ''' NullReferenceException.
    ''' </summary>
    Public Property Pdv() As String
        Set(ByVal value As String)
            strPdv = value
        End Set
        Get
            Return strPdv
        End Get
    End Property
    Public Property Vendedor() As String
        Set(ByVal value As String)
            strVendedor = value
        End Set
        Get
            Return strVendedor
        End Get
    End Property
    Public Property ApenasCancelados() As String
        Set(ByVal value As String)
            strApenasCancelados = value
        End Set
        Get
            Return strApenasCancelados
        End Get
    End Property
    Public Property ApenasApenasAtivos() As String
        Set(ByVal value As String)
            strApenasApenasAtivos = value
        End Set
        Get
            Return strApenasApenasAtivos
        End Get
    End Property
    Public Property DataInicial() As String
        Set(ByVal value As String)
            strDataInicial = value
        End Set
        Get
            Return strDataInicial
        End Get
    End Property
    Public Property DataFinal() As String
        Set(ByVal value As String)
            strDataFinal = value
        End Set
        Get
            Return strDataFinal
        End Get
    End Property
    Public Property HoraInicial() As String
        Set(ByVal value As String)
            strHoraInicial = value
        End Set
        Get
            Return strHoraInicial
        End Get
    End Property
    Public Property HoraFinal() As String
        Set(ByVal value As String)
            strHoraFinal = value
        End Set
        Get
            Return strHoraFinal
        End Get
    End Property
    Public Property TurnoInicial() As String
        Set(ByVal value As String)
            strTurnoInicial = value
        End Set
        Get
            Return strTurnoInicial
        End Get
    End Property
    Public Property TurnoFinal() As String
        Set(ByVal value As String)
            strTurnoFinal = value
        End Set
        Get
            Return strTurnoFinal
        End Get
    End Property
    Public Property Documento() As String
        Set(ByVal value As String)
            strDocumento = value
        End Set
        Get
            Return strDocumento
        End Get
    End Property
    Public Property NumeroNota() As String
        Set(ByVal value As String)
            strNumeroNota = value
        End Set
        Get
            Return strNumeroNota
        End Get
    End Property
    Public Property Serie() As String
        Set(ByVal value As String)
            strSerie = value
        End Set
        Get
            Return strSerie
        End Get
    End Property
    Public Property ChaveNota() As String
        Set(ByVal value As String)
            strChaveNota = value
        End Set
        Get
            Return strChaveNota
        End Get
    End Property
    Public Property Empresa() As String
        Set(ByVal value As String)
            strEmpresa = value
        End Set
        Get
            Return strEmpresa
        End Get
    End Property
    Public Property Contigencia() As Boolean
        Set(ByVal value As Boolean)
            blnContigencia = value
        End Set
        Get
            Return blnContigencia
        End Get
    End Property
    Public Property NFE() As Boolean
        Set(ByVal value As Boolean)
            blnNFE = value
        End Set
        Get
            Return blnNFE
        End Get
    End Property
    Public Property NFCE() As Boolean
        Set(ByVal value As Boolean)
            blnNFCE = value
        End Set
        Get
            Return blnNFCE
        End Get
    End Property
#End Region

#Region "Funções"

    ''' <summary>
    ''' Each text field starts as an empty string rather than Nothing, so fnToXml and Clone can call
    ''' Trim on it at once.
    ''' </summary>
    Public Sub New()

        Try

            strPdv = ""
            strVendedor = ""
            strApenasCancelados = ""
            strApenasApenasAtivos = ""
            strDataInicial = ""
            strDataFinal = ""
            strHoraInicial = ""
            strHoraFinal = ""
            strTurnoInicial = ""
            strTurnoFinal = ""
            strDocumento = ""
            strNumeroNota = ""
            strSerie = ""
            strChaveNota = ""
            strEmpresa = ""
            blnContigencia = False
            ' NFCE starts enabled while NFE and Contigencia start off, so a fresh filter writes
            ' NFCE as true and the other two as false.
            blnNFCE = True
            blnNFE = False
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Expects XML shaped like fnToXml's output, and any exception raised while reading is passed
    ''' on to the caller.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds a new document on every call, with root Filtro and eighteen children in a fixed
    ''' order. Text values are trimmed on the way out, so a Pdv of " 01 " is written as 01.
    ''' </summary>
    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try

            Dim dcmXml As New XDocument(
                        New XElement("Filtro", ""))

            ' Elements("Filtro").First finds the root element created just above. Each Add appends
            ' after the previous child, which is what fixes the element order.
            dcmXml.Elements("Filtro").First.Add(New XElement("Pdv", strPdv.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("Vendedor", strVendedor.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("ApenasCancelados", strApenasCancelados.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("ApenasApenasAtivos", strApenasApenasAtivos.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("DataInicial", strDataInicial.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("DataFinal", strDataFinal.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("HoraInicial", strHoraInicial.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("HoraFinal", strHoraFinal.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("TurnoInicial", strTurnoInicial.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("TurnoFinal", strTurnoFinal.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("Documento", strDocumento.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("NumeroNota", strNumeroNota.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("Serie", strSerie.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("ChaveNota", strChaveNota.Trim()))
            dcmXml.Elements("Filtro").First.Add(New XElement("Empresa", strEmpresa.Trim()))
            ' XElement turns Boolean content into the text true or false, and sbMontaPorXml
            ' compares it without regard to case, so the value survives the round trip.
            dcmXml.Elements("Filtro").First.Add(New XElement("NFCE", blnNFCE))
            dcmXml.Elements("Filtro").First.Add(New XElement("NFE", blnNFE))
            dcmXml.Elements("Filtro").First.Add(New XElement("Contigencia", blnContigencia))

            Return dcmXml

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Reads the children of the root element named Filtro, and element order does not matter here.
    ''' The axis .&lt;Name&gt;.Value takes the first matching child and yields Nothing when none
    ''' exists, so a missing text element leaves its field Nothing rather than empty.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            ' Text values are stored exactly as read, surrounding spaces included, because
            ' trimming happens only when fnToXml writes them.
            strPdv = p_xmlEntrada.Elements("Filtro").<Pdv>.Value
            strVendedor = p_xmlEntrada.Elements("Filtro").<Vendedor>.Value
            strApenasCancelados = p_xmlEntrada.Elements("Filtro").<ApenasCancelados>.Value
            strApenasApenasAtivos = p_xmlEntrada.Elements("Filtro").<ApenasApenasAtivos>.Value
            strDataInicial = p_xmlEntrada.Elements("Filtro").<DataInicial>.Value
            strDataFinal = p_xmlEntrada.Elements("Filtro").<DataFinal>.Value
            strHoraInicial = p_xmlEntrada.Elements("Filtro").<HoraInicial>.Value
            strHoraFinal = p_xmlEntrada.Elements("Filtro").<HoraFinal>.Value
            strTurnoInicial = p_xmlEntrada.Elements("Filtro").<TurnoInicial>.Value
            strTurnoFinal = p_xmlEntrada.Elements("Filtro").<TurnoFinal>.Value
            strDocumento = p_xmlEntrada.Elements("Filtro").<Documento>.Value
            strNumeroNota = p_xmlEntrada.Elements("Filtro").<NumeroNota>.Value
            strSerie = p_xmlEntrada.Elements("Filtro").<Serie>.Value
            strChaveNota = p_xmlEntrada.Elements("Filtro").<ChaveNota>.Value
            strEmpresa = p_xmlEntrada.Elements("Filtro").<Empresa>.Value
            ' A flag becomes True only when its text, trimmed and uppercased, equals TRUE: true,
            ' True and " TRUE " all give True, while 1 or yes give False. If the NFCE, NFE or
            ' Contigencia element is missing, Value is Nothing, so Trim throws
            ' NullReferenceException and the constructor fails.
            blnNFCE = p_xmlEntrada.Elements("Filtro").<NFCE>.Value.Trim.ToUpper = "TRUE"
            blnNFE = p_xmlEntrada.Elements("Filtro").<NFE>.Value.Trim.ToUpper = "TRUE"
            blnContigencia = p_xmlEntrada.Elements("Filtro").<Contigencia>.Value.Trim.ToUpper = "TRUE"

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies by a round trip, calling fnToXml and then the XDocument constructor, so the result is
    ''' a separate basFiltro. Because fnToXml trims, the copy holds trimmed text: a Vendedor of "
    ''' 12" comes back as "12".
    ''' </summary>
    Public Function Clone() As basFiltro
        Try
            Dim bln As New basFiltro(Me.fnToXml)
            Return bln
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
