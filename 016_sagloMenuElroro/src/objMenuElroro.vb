' Holds one menu record and moves it to and from a MenuElroro XML document. The record holds a
' company number, a nested clsMenu, creation and change date/time text, and the changing user.
' absMenuElroro keeps the fields and does both conversions: fnToXml writes them out, and
' sbMontaPorXml reads them back from a Menu element that wraps the clsMenu document's root.
' basMenuElroro adds settable, length-limited properties and basMenuElroroResumo adds read-only
' ones; each clones itself and converts into the other by passing through fnToXml, so any such
' copy needs Menu set.
Imports System.Xml.Linq
Imports Conversoes = sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Classe de Negócios
''' </summary>
Public MustInherit Class absMenuElroro

    'Atributos de entrada
    Protected intEmpresa As Integer
    ''' <summary>
    ''' Nothing until it is set or read from XML; fnToXml calls into it, so serializing, cloning or
    ''' converting an object without a Menu throws a NullReferenceException.
    ''' </summary>
    Protected objMenu As clsMenu
    Protected strDatacriacao As String
    Protected strHoracriacao As String
    Protected strDataalteracao As String
    Protected strHoraalteracao As String
    Protected strUsuarioalteracao As String


    Public Sub New()
        Try
            ' Defaults give company 0, empty texts and no Menu; such an object can be filled
            ' through basMenuElroro's setters but cannot be serialized until Menu is assigned.
            intEmpresa = 0
            objMenu = Nothing
            strDatacriacao = ""
            strHoracriacao = ""
            strDataalteracao = ""
            strHoraalteracao = ""
            strUsuarioalteracao = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Expects a document whose root is MenuElroro; values go straight into the fields, so the 8-
    ''' and 100-character limits of the basMenuElroro setters are not applied.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim xmlRetorno As New XDocument(<MenuElroro></MenuElroro>)
            xmlRetorno.Elements("MenuElroro").First.Add(<Empresa><%= intEmpresa %></Empresa>)
            xmlRetorno.Elements("MenuElroro").First.Add(<Menu></Menu>)
            ' objMenu.fnToXml returns a document, so its root element becomes the only child of
            ' Menu, which is exactly the shape sbMontaPorXml unwraps.
            xmlRetorno.Elements("MenuElroro").First.Element("Menu").Add(objMenu.fnToXml.Elements)
            xmlRetorno.Elements("MenuElroro").First.Add(<Datacriacao><%= strDatacriacao %></Datacriacao>)
            xmlRetorno.Elements("MenuElroro").First.Add(<Horacriacao><%= strHoracriacao %></Horacriacao>)
            xmlRetorno.Elements("MenuElroro").First.Add(<Dataalteracao><%= strDataalteracao %></Dataalteracao>)
            xmlRetorno.Elements("MenuElroro").First.Add(<Horaalteracao><%= strHoraalteracao %></Horaalteracao>)
            xmlRetorno.Elements("MenuElroro").First.Add(<Usuarioalteracao><%= strUsuarioalteracao %></Usuarioalteracao>)
            Return xmlRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' The Double from fnToDbl is narrowed to Integer by VB rounding, where halves go to
            ' even (2.5 gives 2, 3.5 gives 4), and a value beyond the Integer range throws
            ' OverflowException.
            intEmpresa = Conversoes.fnToDbl(p_xmlEntrada.Elements("MenuElroro").Elements("Empresa").Value)
            ' The children of Menu are copied into a new document for clsMenu; a document takes
            ' one root, so more than one child under Menu makes the XDocument constructor throw.
            objMenu = New clsMenu(New XDocument(p_xmlEntrada.Elements("MenuElroro").Elements("Menu").Elements))
            ' Text fields are taken as they are, and an absent element makes Value return Nothing,
            ' so the field holds Nothing instead of an empty string.
            strDatacriacao = p_xmlEntrada.Elements("MenuElroro").Elements("Datacriacao").Value
            strHoracriacao = p_xmlEntrada.Elements("MenuElroro").Elements("Horacriacao").Value
            strDataalteracao = p_xmlEntrada.Elements("MenuElroro").Elements("Dataalteracao").Value
            strHoraalteracao = p_xmlEntrada.Elements("MenuElroro").Elements("Horaalteracao").Value
            strUsuarioalteracao = p_xmlEntrada.Elements("MenuElroro").Elements("Usuarioalteracao").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class

''' <summary>
''' Classe MenuElroro
''' </summary>
Public Class basMenuElroro
    Inherits absMenuElroro

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converting from the read-only form goes through its XML, so the new object gets its own
    ''' clsMenu built from that XML rather than sharing the source's instance.
    ''' </summary>
    Public Sub New(ByVal p_objMenuElroroResumo As basMenuElroroResumo)
        MyBase.New(p_objMenuElroroResumo.fnToXml)
    End Sub

    Public Function Clone() As basMenuElroro
        Try
            ' The copy is a separate object rebuilt from this one's XML, including a new clsMenu,
            ' so editing the copy leaves the original untouched.
            Return New basMenuElroro(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal p_intEmpresa As Integer)
            intEmpresa = p_intEmpresa
        End Set
    End Property

    Public Property Menu() As clsMenu
        Get
            Return objMenu
        End Get
        Set(ByVal p_objMenu As clsMenu)
            objMenu = p_objMenu
        End Set
    End Property

    Public Property Datacriacao() As String
        Get
            Return strDatacriacao
        End Get
        Set(ByVal p_strDatacriacao As String)
            ' Values longer than 8 characters keep their first 8, so "123456789" is stored as
            ' "12345678"; assigning Nothing throws here because Length is read before any check.
            If p_strDatacriacao.Length > 8 Then
                strDatacriacao = p_strDatacriacao.Substring(0, 8)
            Else
                strDatacriacao = p_strDatacriacao
            End If
        End Set
    End Property

    Public Property Horacriacao() As String
        Get
            Return strHoracriacao
        End Get
        Set(ByVal p_strHoracriacao As String)
            If p_strHoracriacao.Length > 8 Then
                strHoracriacao = p_strHoracriacao.Substring(0, 8)
            Else
                strHoracriacao = p_strHoracriacao
            End If
        End Set
    End Property

    Public Property Dataalteracao() As String
        Get
            Return strDataalteracao
        End Get
        Set(ByVal p_strDataalteracao As String)
            If p_strDataalteracao.Length > 8 Then
                strDataalteracao = p_strDataalteracao.Substring(0, 8)
            Else
                strDataalteracao = p_strDataalteracao
            End If
        End Set
    End Property

    Public Property Horaalteracao() As String
        Get
            Return strHoraalteracao
        End Get
        Set(ByVal p_strHoraalteracao As String)
            If p_strHoraalteracao.Length > 8 Then
                strHoraalteracao = p_strHoraalteracao.Substring(0, 8)
            Else
                strHoraalteracao = p_strHoraalteracao
            End If
        End Set
    End Property

    Public Property Usuarioalteracao() As String
        Get
            Return strUsuarioalteracao
        End Get
        Set(ByVal p_strUsuarioalteracao As String)
            ' The user name is capped at 100 characters instead of 8, and as in the other setters,
            ' Nothing throws on Length.
            If p_strUsuarioalteracao.Length > 100 Then
                strUsuarioalteracao = p_strUsuarioalteracao.Substring(0, 100)
            Else
                strUsuarioalteracao = p_strUsuarioalteracao
            End If
        End Set
    End Property

End Class

''' <summary>
''' Classe MenuElroro Resumo
''' </summary>
Public Class basMenuElroroResumo
    Inherits absMenuElroro

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Builds the read-only view from an editable record's XML, so later edits to the source do not
    ''' show up in this object.
    ''' </summary>
    Public Sub New(ByVal p_objMenuElroro As basMenuElroro)
        MyBase.New(p_objMenuElroro.fnToXml)
    End Sub

    Public Function Clone() As basMenuElroroResumo
        Try
            Return New basMenuElroroResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This class offers no setters, so the values read here change only by building a new
    ''' instance.
    ''' </summary>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public ReadOnly Property Menu() As clsMenu
        Get
            Return objMenu
        End Get
    End Property

    Public ReadOnly Property Datacriacao() As String
        Get
            Return strDatacriacao
        End Get
    End Property

    Public ReadOnly Property Horacriacao() As String
        Get
            Return strHoracriacao
        End Get
    End Property

    Public ReadOnly Property Dataalteracao() As String
        Get
            Return strDataalteracao
        End Get
    End Property

    Public ReadOnly Property Horaalteracao() As String
        Get
            Return strHoraalteracao
        End Get
    End Property

    Public ReadOnly Property Usuarioalteracao() As String
        Get
            Return strUsuarioalteracao
        End Get
    End Property

End Class
