' Holds a code, an active flag and a list of clsUsuario entries, and converts the whole group to
' and from a Classe XML document. fnToXml writes Codigo, then a Usuarios wrapper filled with each
' user's own XML, then Ativa. The XDocument constructor reads the same shape back through
' sbMontaPorXml, which hands each Usuario element to the clsUsuario constructor. Clone relies on
' that round trip, so a field survives a copy only if fnToXml writes it and sbMontaPorXml reads
' it. fnVerificaUsuario searches the list by name.
Imports System.Xml.Serialization
Imports System.Xml.Linq


Public Class clsClasse

    Sub New()
        Try
            strCodigo = ""
            objUsuarios = New List(Of clsUsuario)()
            blnAtiva = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Propriedades"
    Private strCodigo As String
    Public Property Codigo() As String
        Get
            Return strCodigo
        End Get
        Set(ByVal value As String)
            strCodigo = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as an empty list in the parameterless constructor; sbMontaPorXml replaces it with a
    ''' new list rather than appending to it.
    ''' </summary>
    Private objUsuarios As List(Of clsUsuario)
    Public Property Usuarios() As List(Of clsUsuario)
        Get
            Return objUsuarios
        End Get
        Set(ByVal value As List(Of clsUsuario))
            objUsuarios = value
        End Set
    End Property

    Private blnAtiva As Boolean
    Public Property Ativa() As Boolean
        Get
            Return blnAtiva
        End Get
        Set(ByVal value As Boolean)
            blnAtiva = value
        End Set
    End Property
#End Region


    Public Function fnToXml() As XDocument
        Try
            Dim objxmlSaida = New XDocument(<Classe></Classe>)

            ' Codigo must not be Nothing here because Trim is called on it; the trim means " A1 "
            ' is written as "A1".
            objxmlSaida.Elements("Classe").First().Add(<Codigo><%= Me.strCodigo.Trim %></Codigo>)
            objxmlSaida.Elements("Classe").First().Add(<Usuarios></Usuarios>)

            Dim intcont As Integer
            For intcont = 0 To Me.objUsuarios.Count - 1

                objxmlSaida.Elements("Classe").Elements("Usuarios").First().Add(Me.objUsuarios.Item(intcont).fnToXml.Elements)

            Next intcont

            ' Boolean.ToString gives "True" or "False", so the element holds TRUE or FALSE, the
            ' form sbMontaPorXml compares against.
            objxmlSaida.Elements("Classe").First().Add(<Ativa><%= Me.blnAtiva.ToString.Trim.ToUpper %></Ativa>)

            Return objxmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            Me.strCodigo = p_xmlEntrada.Elements("Classe").<Codigo>.Value


            Me.objUsuarios = New List(Of clsUsuario)
            For intitem As Integer = 0 To p_xmlEntrada.Elements("Classe").Elements("Usuarios").Elements("Usuario").Count - 1
                ' Wrapping the element in a new XDocument gives each user a document with Usuario
                ' as its root, which is the shape clsUsuario's constructor reads.
                Me.objUsuarios.Add(New clsUsuario(New XDocument(p_xmlEntrada.Elements("Classe").Elements("Usuarios").Elements("Usuario")(intitem))))
            Next intitem

            ' The comparison trims and ignores case, so " true " gives True, while "1", "yes" or
            ' any other text gives False.
            Me.blnAtiva = CBool(IIf(p_xmlEntrada.Elements("Classe").<Ativa>.Value.Trim.ToUpper = "TRUE", True, False))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As clsClasse
        Try
            ' Deep copy by XML round trip: the copy gets its own list and user objects, and its
            ' code and names come back trimmed.
            Return (New clsClasse(fnToXml))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnVerificaUsuario(p_strUsuario As String) As Boolean
        Try
            Dim blnRetorno As Boolean = False

            ' Names are trimmed and upper-cased on both sides, so " abc " finds "ABC". The Ativo
            ' flag is not checked, and two entries with the same name still give just True.
            Dim intQtdade As Integer = (Me.objUsuarios.FindAll(Function(Usuario As clsUsuario) Usuario.Nome.Trim.ToUpper = p_strUsuario.Trim.ToUpper)).Count
            If intQtdade > 0 Then
                blnRetorno = True
            End If

            Return blnRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
