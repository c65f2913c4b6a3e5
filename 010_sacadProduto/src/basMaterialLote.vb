' Stores one record made of Id, Empresa, Coditem, Numlote, Serie, Datafab, Dataval, Qtditatu,
' Qtditbloq, Idendereco, Usuario, Data, Hora and Status in protected fields of an abstract base
' that two concrete classes inherit. The base converts the record to and from XML: fnToXml writes
' a MaterialLote root with one child per field, and the XDocument constructor reads those same
' children back by name. basMaterialLote exposes writable properties that cut strings to fixed
' lengths, while basMaterialLoteResumo exposes the same fourteen values read-only. Clone and the
' cross-type constructors all copy by writing XML from one object and parsing it into a new one,
' so element names in the writer and reader must stay identical.
Imports System.Xml
Imports System.Data.SqlClient
Imports BancoDados
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

''' <summary>
''' MustInherit, so it is only created through a subclass, which decides whether the shared fields
''' can be written.
''' </summary>
Public MustInherit Class absMaterialLote

  ''' <summary>
  ''' Protected so subclass properties read them directly and, in basMaterialLote, write them; the
  ''' XML element names mirror these field names without their type prefix.
  ''' </summary>
  Protected intId As Integer
  Protected intEmpresa As Integer
  Protected strCoditem As String
  Protected strNumlote As String
  Protected strSerie As String
  Protected strDatafab As String
  Protected strDataval As String
  Protected dblQtditatu As Double
  Protected dblQtditbloq As Double
  Protected intIdendereco As Integer
  Protected strUsuario As String
  Protected strData As String
  Protected strHora As String
  Protected strStatus As String

  ''' <summary>
  ''' Starts every string as an empty string and every number at zero, so a new object serializes to
  ''' a complete MaterialLote document with empty or 0 children.
  ''' </summary>
  Sub New()
    Try
      intId = 0
      intEmpresa = 0
      strCoditem = ""
      strNumlote = ""
      strSerie = ""
      strDatafab = ""
      strDataval = ""
      dblQtditatu = 0
      dblQtditbloq = 0
      intIdendereco = 0
      strUsuario = ""
      strData = ""
      strHora = ""
      strStatus = ""

    Catch ex As Exception
      Throw ex
    End Try
  End Sub
  ''' <summary>
  ''' Fills the fields from a document shaped like fnToXml's output; no property setter runs here,
  ''' so strings longer than the basMaterialLote limits are kept whole.
  ''' </summary>
  Sub New(ByVal p_xmlEntrada As XDocument)
    Try
      sbMontaPorXml(p_xmlEntrada)

    Catch ex As Exception
      Throw ex
    End Try
  End Sub
  ''' <summary>
  ''' Writes the fields in a fixed order under one MaterialLote root. Numbers are added as typed
  ''' values, so XElement formats them with invariant culture (1.5 is written as 1.5, not 1,5),
  ''' whatever the thread culture.
  ''' </summary>
  Public Function fnToXml() As XDocument
    Try
      Dim xml = New XDocument(New Object() {New XElement("MaterialLote", "")})
      Dim xmlPai As XElement = xml.Elements("MaterialLote").First
      Dim elem As XElement

      elem = New XElement("Id")
      elem.Add(intId)
      xmlPai.Add(elem)

      elem = New XElement("Empresa")
      elem.Add(intEmpresa)
      xmlPai.Add(elem)

      elem = New XElement("Coditem")
      elem.Add(strCoditem)
      xmlPai.Add(elem)

      elem = New XElement("Numlote")
      elem.Add(strNumlote)
      xmlPai.Add(elem)

      elem = New XElement("Serie")
      elem.Add(strSerie)
      xmlPai.Add(elem)

      elem = New XElement("Datafab")
      elem.Add(strDatafab)
      xmlPai.Add(elem)

      elem = New XElement("Dataval")
      elem.Add(strDataval)
      xmlPai.Add(elem)

      elem = New XElement("Qtditatu")
      elem.Add(dblQtditatu)
      xmlPai.Add(elem)

      elem = New XElement("Qtditbloq")
      elem.Add(dblQtditbloq)
      xmlPai.Add(elem)

      elem = New XElement("Idendereco")
      elem.Add(intIdendereco)
      xmlPai.Add(elem)

      elem = New XElement("Usuario")
      elem.Add(strUsuario)
      xmlPai.Add(elem)

      elem = New XElement("Data")
      elem.Add(strData)
      xmlPai.Add(elem)

      elem = New XElement("Hora")
      elem.Add(strHora)
      xmlPai.Add(elem)

      elem = New XElement("Status")
      elem.Add(strStatus)
      xmlPai.Add(elem)
      Return xml

    Catch ex As Exception
      Throw ex
    End Try
  End Function
  ''' <summary>
  ''' Each value comes from the first element of that name under the MaterialLote root, through the
  ''' Visual Basic Value extension on the element sequence; a missing element yields Nothing, which
  ''' the string fields store as is. Id, Empresa, Qtditatu, Qtditbloq and Idendereco pass through
  ''' fnToDbl, and the Integer fields take its result by implicit conversion.
  ''' </summary>
  Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
    Try
      intId = fnToDbl(p_xmlEntrada.Elements("MaterialLote").Elements("Id").Value)
      intEmpresa = fnToDbl(p_xmlEntrada.Elements("MaterialLote").Elements("Empresa").Value)
      strCoditem = p_xmlEntrada.Elements("MaterialLote").Elements("Coditem").Value
      strNumlote = p_xmlEntrada.Elements("MaterialLote").Elements("Numlote").Value
      strSerie = p_xmlEntrada.Elements("MaterialLote").Elements("Serie").Value
      strDatafab = p_xmlEntrada.Elements("MaterialLote").Elements("Datafab").Value
      strDataval = p_xmlEntrada.Elements("MaterialLote").Elements("Dataval").Value
      dblQtditatu = fnToDbl(p_xmlEntrada.Elements("MaterialLote").Elements("Qtditatu").Value)
      dblQtditbloq = fnToDbl(p_xmlEntrada.Elements("MaterialLote").Elements("Qtditbloq").Value)
      intIdendereco = fnToDbl(p_xmlEntrada.Elements("MaterialLote").Elements("Idendereco").Value)
      strUsuario = p_xmlEntrada.Elements("MaterialLote").Elements("Usuario").Value
      strData = p_xmlEntrada.Elements("MaterialLote").Elements("Data").Value
      strHora = p_xmlEntrada.Elements("MaterialLote").Elements("Hora").Value
      strStatus = p_xmlEntrada.Elements("MaterialLote").Elements("Status").Value

    Catch ex As Exception
      Throw ex
    End Try
  End Sub

End Class

''' <summary>
''' Editable form: each property writes straight to the shared field, and the string setters cut
''' input to a fixed maximum length.
''' </summary>
Public Class basMaterialLote
  Inherits absMaterialLote

  Sub New()
    MyBase.New()

  End Sub
  Sub New(ByVal p_xmlEntrada As XDocument)
    MyBase.New(p_xmlEntrada)

  End Sub

  ''' <summary>
  ''' Copies a summary into an editable object by round-tripping its XML, so all fourteen fields
  ''' come across unchanged.
  ''' </summary>
  Sub New(ByVal p_objMaterialLoteResumo As basMaterialLoteResumo)
    MyBase.New(p_objMaterialLoteResumo.fnToXml)

  End Sub
  ''' <summary>
  ''' Returns an independent copy built by serializing to XML and parsing it back; later changes to
  ''' the clone leave this object untouched.
  ''' </summary>
  Public Function Clone() As basMaterialLote
    Try

      Return New basMaterialLote(Me.fnToXml)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public Property Id As Integer
  Get
      Return intId
  End Get
  Set(value As Integer)
      intId = value
  End Set
  End Property

  Public Property Empresa As Integer
  Get
      Return intEmpresa
  End Get
  Set(value As Integer)
      intEmpresa = value
  End Set
  End Property

  ''' <summary>
  ''' Longer input keeps only its first 20 characters, so a 25-character code loses its last 5. A
  ''' Nothing value throws on value.Length instead of being stored.
  ''' </summary>
  Public Property Coditem As String
  Get
      Return strCoditem
  End Get
  Set(value As String)
      If value.Length > 20 Then
          strCoditem = value.Substring(0, 20)
      Else
          strCoditem = value
      End If
  End Set
  End Property

  Public Property Numlote As String
  Get
      Return strNumlote
  End Get
  Set(value As String)
      If value.Length > 20 Then
          strNumlote = value.Substring(0, 20)
      Else
          strNumlote = value
      End If
  End Set
  End Property

  Public Property Serie As String
  Get
      Return strSerie
  End Get
  Set(value As String)
      If value.Length > 20 Then
          strSerie = value.Substring(0, 20)
      Else
          strSerie = value
      End If
  End Set
  End Property

  ''' <summary>
  ''' Kept to 8 characters, as are Dataval and Data; Hora is kept to 6, Usuario to 30 and Status to
  ''' 7, each by the same first-characters cut.
  ''' </summary>
  Public Property Datafab As String
  Get
      Return strDatafab
  End Get
  Set(value As String)
      If value.Length > 8 Then
          strDatafab = value.Substring(0, 8)
      Else
          strDatafab = value
      End If
  End Set
  End Property

  Public Property Dataval As String
  Get
      Return strDataval
  End Get
  Set(value As String)
      If value.Length > 8 Then
          strDataval = value.Substring(0, 8)
      Else
          strDataval = value
      End If
  End Set
  End Property

  ''' <summary>
  ''' The quantity setters store any Double as given, and nothing here relates Qtditatu to
  ''' Qtditbloq.
  ''' </summary>
  Public Property Qtditatu As Double
  Get
      Return dblQtditatu
  End Get
  Set(value As Double)
      dblQtditatu = value
  End Set
  End Property

  Public Property Qtditbloq As Double
  Get
      Return dblQtditbloq
  End Get
  Set(value As Double)
      dblQtditbloq = value
  End Set
  End Property

  Public Property Idendereco As Integer
  Get
      Return intIdendereco
  End Get
  Set(value As Integer)
      intIdendereco = value
  End Set
  End Property

  Public Property Usuario As String
  Get
      Return strUsuario
  End Get
  Set(value As String)
      If value.Length > 30 Then
          strUsuario = value.Substring(0, 30)
      Else
          strUsuario = value
      End If
  End Set
  End Property

  Public Property Data As String
  Get
      Return strData
  End Get
  Set(value As String)
      If value.Length > 8 Then
          strData = value.Substring(0, 8)
      Else
          strData = value
      End If
  End Set
  End Property

  Public Property Hora As String
  Get
      Return strHora
  End Get
  Set(value As String)
      If value.Length > 6 Then
          strHora = value.Substring(0, 6)
      Else
          strHora = value
      End If
  End Set
  End Property

  Public Property Status As String
  Get
      Return strStatus
  End Get
  Set(value As String)
      If value.Length > 7 Then
          strStatus = value.Substring(0, 7)
      Else
          strStatus = value
      End If
  End Set
  End Property


End Class

''' <summary>
''' Read-only view over the same fields: all fourteen values can be read but set only through a
''' constructor. Changing one therefore means building a new object from edited XML or from a
''' basMaterialLote.
''' </summary>
Public Class basMaterialLoteResumo
  Inherits absMaterialLote

  Sub New()
    MyBase.New()

  End Sub
  Sub New(ByVal p_xmlEntrada As XDocument)
    MyBase.New(p_xmlEntrada)

  End Sub


  ''' <summary>
  ''' Converting from the editable form keeps every field, because both types share the MaterialLote
  ''' XML shape.
  ''' </summary>
  Sub New(ByVal p_objMaterialLote As basMaterialLote)
    MyBase.New(p_objMaterialLote.fnToXml)

  End Sub
  Public Function Clone() As basMaterialLoteResumo
    Try

      Return New basMaterialLoteResumo(Me.fnToXml)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  Public ReadOnly Property Id As Integer
  Get
      Return intId
  End Get
  End Property

  Public ReadOnly Property Empresa As Integer
  Get
      Return intEmpresa
  End Get
  End Property

  Public ReadOnly Property Coditem As String
  Get
      Return strCoditem
  End Get
  End Property

  Public ReadOnly Property Numlote As String
  Get
      Return strNumlote
  End Get
  End Property

  Public ReadOnly Property Serie As String
  Get
      Return strSerie
  End Get
  End Property

  Public ReadOnly Property Datafab As String
  Get
      Return strDatafab
  End Get
  End Property

  Public ReadOnly Property Dataval As String
  Get
      Return strDataval
  End Get
  End Property

  Public ReadOnly Property Qtditatu As Double
  Get
      Return dblQtditatu
  End Get
  End Property

  Public ReadOnly Property Qtditbloq As Double
  Get
      Return dblQtditbloq
  End Get
  End Property

  Public ReadOnly Property Idendereco As Integer
  Get
      Return intIdendereco
  End Get
  End Property

  Public ReadOnly Property Usuario As String
  Get
      Return strUsuario
  End Get
  End Property

  Public ReadOnly Property Data As String
  Get
      Return strData
  End Get
  End Property

  Public ReadOnly Property Hora As String
  Get
      Return strHora
  End Get
  End Property

  Public ReadOnly Property Status As String
  Get
      Return strStatus
  End Get
  End Property

End Class
