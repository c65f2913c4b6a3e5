' Holds one record of three integer fields and seventeen text fields, and converts it to and from
' an XDocument whose root element is Contato with one child element per field. The abstract base
' owns all the state as protected fields, and the two concrete classes only add properties over
' it. basContato adds read-write properties whose setters cut each text value to a fixed length.
' basContatoResumo adds read-only properties. Cloning and converting between the two classes both
' work by calling fnToXml and passing the result to the XDocument constructor, so the element
' names written and read must stay in step.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Base for both record classes. It cannot be instantiated, and it supplies the fields, the two
''' constructors and the XML round trip that the subclasses reuse.
''' </summary>
Public MustInherit Class absContato
    ''' <summary>
    ''' The integer fields are written as decimal text and read back through Globais.fnToDbl. The
    ''' string fields are copied as is in both directions.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected strTipo As String
    Protected intCodigo As Integer
    Protected intSeq As Integer
    Protected strNome As String
    Protected strDepto As String
    Protected strCargo As String
    Protected strDtnasc As String
    Protected strTipo1 As String
    Protected strDdi1 As String
    Protected strDdd1 As String
    Protected strTelefone1 As String
    Protected strRamal1 As String
    Protected strTipo2 As String
    Protected strDdi2 As String
    Protected strDdd2 As String
    Protected strTelefone2 As String
    Protected strRamal2 As String
    Protected strObs As String
    Protected strResppgto As String

    ''' <summary>
    ''' Sets every integer to 0 and every string to an empty string, so a freshly built object never
    ''' holds Nothing in any field.
    ''' </summary>
    Public Sub New()
        Try
            Dim strVazio As String = ""
            Dim intVazio As Integer = 0

            intEmpresa = intVazio
            strTipo = strVazio
            intCodigo = intVazio
            intSeq = intVazio
            strNome = strVazio
            strDepto = strVazio
            strCargo = strVazio
            strDtnasc = strVazio
            strTipo1 = strVazio
            strDdi1 = strVazio
            strDdd1 = strVazio
            strTelefone1 = strVazio
            strRamal1 = strVazio
            strTipo2 = strVazio
            strDdi2 = strVazio
            strDdd2 = strVazio
            strTelefone2 = strVazio
            strRamal2 = strVazio
            strObs = strVazio
            strResppgto = strVazio
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills every field from the document by delegating to sbMontaPorXml, so no field keeps a
    ''' default value.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on each call. The child elements of Contato follow a fixed order and
    ''' use exactly the names that sbMontaPorXml reads, so passing the output back to the XDocument
    ''' constructor gives the same field values. For example, Empresa 12 and Nome "Ana" become
    ''' &lt;Empresa&gt;12&lt;/Empresa&gt; and &lt;Nome&gt;Ana&lt;/Nome&gt;.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Return New XDocument(
                New XElement("Contato",
                    New XElement("Empresa", intEmpresa),
                    New XElement("Tipo", strTipo),
                    New XElement("Codigo", intCodigo),
                    New XElement("Seq", intSeq),
                    New XElement("Nome", strNome),
                    New XElement("Depto", strDepto),
                    New XElement("Cargo", strCargo),
                    New XElement("Dtnasc", strDtnasc),
                    New XElement("Tipo1", strTipo1),
                    New XElement("Ddi1", strDdi1),
                    New XElement("Ddd1", strDdd1),
                    New XElement("Telefone1", strTelefone1),
                    New XElement("Ramal1", strRamal1),
                    New XElement("Tipo2", strTipo2),
                    New XElement("Ddi2", strDdi2),
                    New XElement("Ddd2", strDdd2),
                    New XElement("Telefone2", strTelefone2),
                    New XElement("Ramal2", strRamal2),
                    New XElement("Obs", strObs),
                    New XElement("Resppgto", strResppgto)
                )
            )
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads each field from the child of the Contato root through XML axis properties. The Value
    ''' of an axis sequence is the first matching element's text, or Nothing when no such element
    ''' exists. A missing text element therefore leaves that string field Nothing, unlike the
    ''' default constructor.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            ' The text goes through Globais.fnToDbl and then CInt. CInt rounds a fractional Double
            ' to the nearest even integer, so 2.5 gives 2 and 3.5 gives 4. A value outside the
            ' Integer range raises OverflowException, which the Catch rethrows.
            intEmpresa = CInt(Globais.fnToDbl(p_xmlEntrada.<Contato>.<Empresa>.Value))
            ' Text values are stored without the length limits that basContato setters apply, so a
            ' loaded document can hold longer values than a setter would accept.
            strTipo = p_xmlEntrada.<Contato>.<Tipo>.Value
            intCodigo = CInt(Globais.fnToDbl(p_xmlEntrada.<Contato>.<Codigo>.Value))
            intSeq = CInt(Globais.fnToDbl(p_xmlEntrada.<Contato>.<Seq>.Value))
            strNome = p_xmlEntrada.<Contato>.<Nome>.Value
            strDepto = p_xmlEntrada.<Contato>.<Depto>.Value
            strCargo = p_xmlEntrada.<Contato>.<Cargo>.Value
            strDtnasc = p_xmlEntrada.<Contato>.<Dtnasc>.Value
            strTipo1 = p_xmlEntrada.<Contato>.<Tipo1>.Value
            strDdi1 = p_xmlEntrada.<Contato>.<Ddi1>.Value
            strDdd1 = p_xmlEntrada.<Contato>.<Ddd1>.Value
            strTelefone1 = p_xmlEntrada.<Contato>.<Telefone1>.Value
            strRamal1 = p_xmlEntrada.<Contato>.<Ramal1>.Value
            strTipo2 = p_xmlEntrada.<Contato>.<Tipo2>.Value
            strDdi2 = p_xmlEntrada.<Contato>.<Ddi2>.Value
            strDdd2 = p_xmlEntrada.<Contato>.<Ddd2>.Value
            strTelefone2 = p_xmlEntrada.<Contato>.<Telefone2>.Value
            strRamal2 = p_xmlEntrada.<Contato>.<Ramal2>.Value
            strObs = p_xmlEntrada.<Contato>.<Obs>.Value
            strResppgto = p_xmlEntrada.<Contato>.<Resppgto>.Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class

''' <summary>
''' Editable form of the record. Its property setters are the only place where the length limits are
''' enforced.
''' </summary>
Public Class basContato : Inherits absContato

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Copies every field of the summary form by going through its XML, so no field is left at its
    ''' default.
    ''' </summary>
    Public Sub New(ByVal p_objContatoResumo As basContatoResumo)
        MyBase.New(p_objContatoResumo.fnToXml())
    End Sub

    ''' <summary>
    ''' Returns an independent instance built from a fresh XML snapshot, so later changes to either
    ''' object do not affect the other. Because of Shadows, this method is reached only through a
    ''' basContato-typed reference.
    ''' </summary>
    Public Shadows Function Clone() As basContato
        Try
            Return New basContato(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Overloads Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal Value As Integer)
            intEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps only the first character, so "AB" becomes "A". Value must not be Nothing, because its
    ''' Length is read before anything else.
    ''' </summary>
    Public Overloads Property Tipo() As String
        Get
            Return strTipo
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                strTipo = Value.Substring(0, 1)
            Else
                strTipo = Value
            End If
        End Set
    End Property

    Public Overloads Property Codigo() As Integer
        Get
            Return intCodigo
        End Get
        Set(ByVal Value As Integer)
            intCodigo = Value
        End Set
    End Property

    Public Overloads Property Seq() As Integer
        Get
            Return intSeq
        End Get
        Set(ByVal Value As Integer)
            intSeq = Value
        End Set
    End Property

    ''' <summary>
    ''' Cuts the name to 35 characters: a 40-character input keeps its first 35, and a shorter one
    ''' is stored unchanged.
    ''' </summary>
    Public Overloads Property Nome() As String
        Get
            Return strNome
        End Get
        Set(ByVal Value As String)
            If Value.Length > 35 Then
                strNome = Value.Substring(0, 35)
            Else
                strNome = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Department is limited to 20 characters. Cargo below uses the same limit.
    ''' </summary>
    Public Overloads Property Depto() As String
        Get
            Return strDepto
        End Get
        Set(ByVal Value As String)
            If Value.Length > 20 Then
                strDepto = Value.Substring(0, 20)
            Else
                strDepto = Value
            End If
        End Set
    End Property

    Public Overloads Property Cargo() As String
        Get
            Return strCargo
        End Get
        Set(ByVal Value As String)
            If Value.Length > 20 Then
                strCargo = Value.Substring(0, 20)
            Else
                strCargo = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps at most the first 8 characters and does no date format check, so "2001-05-03" is
    ''' stored as "2001-05-".
    ''' </summary>
    Public Overloads Property Dtnasc() As String
        Get
            Return strDtnasc
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strDtnasc = Value.Substring(0, 8)
            Else
                strDtnasc = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The first phone block is limited to 1 character for Tipo1, 5 for Ddi1, 4 for Ddd1, 8 for
    ''' Telefone1 and 4 for Ramal1.
    ''' </summary>
    Public Overloads Property Tipo1() As String
        Get
            Return strTipo1
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                strTipo1 = Value.Substring(0, 1)
            Else
                strTipo1 = Value
            End If
        End Set
    End Property

    Public Overloads Property Ddi1() As String
        Get
            Return strDdi1
        End Get
        Set(ByVal Value As String)
            If Value.Length > 5 Then
                strDdi1 = Value.Substring(0, 5)
            Else
                strDdi1 = Value
            End If
        End Set
    End Property

    Public Overloads Property Ddd1() As String
        Get
            Return strDdd1
        End Get
        Set(ByVal Value As String)
            If Value.Length > 4 Then
                strDdd1 = Value.Substring(0, 4)
            Else
                strDdd1 = Value
            End If
        End Set
    End Property

    Public Overloads Property Telefone1() As String
        Get
            Return strTelefone1
        End Get
        Set(ByVal Value As String)
            ' A 9-character number such as "912345678" is stored as "91234567", because only the
            ' first 8 characters are kept.
            If Value.Length > 8 Then
                strTelefone1 = Value.Substring(0, 8)
            Else
                strTelefone1 = Value
            End If
        End Set
    End Property

    Public Overloads Property Ramal1() As String
        Get
            Return strRamal1
        End Get
        Set(ByVal Value As String)
            If Value.Length > 4 Then
                strRamal1 = Value.Substring(0, 4)
            Else
                strRamal1 = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The second phone block repeats the first block's limits field by field: 1, 5, 4, 8 and 4
    ''' characters.
    ''' </summary>
    Public Overloads Property Tipo2() As String
        Get
            Return strTipo2
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                strTipo2 = Value.Substring(0, 1)
            Else
                strTipo2 = Value
            End If
        End Set
    End Property

    Public Overloads Property Ddi2() As String
        Get
            Return strDdi2
        End Get
        Set(ByVal Value As String)
            If Value.Length > 5 Then
                strDdi2 = Value.Substring(0, 5)
            Else
                strDdi2 = Value
            End If
        End Set
    End Property

    Public Overloads Property Ddd2() As String
        Get
            Return strDdd2
        End Get
        Set(ByVal Value As String)
            If Value.Length > 4 Then
                strDdd2 = Value.Substring(0, 4)
            Else
                strDdd2 = Value
            End If
        End Set
    End Property

    Public Overloads Property Telefone2() As String
        Get
            Return strTelefone2
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strTelefone2 = Value.Substring(0, 8)
            Else
                strTelefone2 = Value
            End If
        End Set
    End Property

    Public Overloads Property Ramal2() As String
        Get
            Return strRamal2
        End Get
        Set(ByVal Value As String)
            If Value.Length > 4 Then
                strRamal2 = Value.Substring(0, 4)
            Else
                strRamal2 = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Observation text is cut to 250 characters.
    ''' </summary>
    Public Overloads Property Obs() As String
        Get
            Return strObs
        End Get
        Set(ByVal Value As String)
            If Value.Length > 250 Then
                strObs = Value.Substring(0, 250)
            Else
                strObs = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only one character is kept, the same limit as Tipo.
    ''' </summary>
    Public Overloads Property Resppgto() As String
        Get
            Return strResppgto
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1 Then
                strResppgto = Value.Substring(0, 1)
            Else
                strResppgto = Value
            End If
        End Set
    End Property

End Class

''' <summary>
''' Read-only form of the record. Its state can be set only by its constructors, whether the default
''' one, one taking XML, or one taking a basContato.
''' </summary>
Public Class basContatoResumo : Inherits absContato

    Public Sub New()
        MyBase.new
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts an editable record through its XML, so every field, including any Nothing values,
    ''' is carried over.
    ''' </summary>
    Public Sub New(ByVal p_objContato As basContato)
        MyBase.New(p_objContato.fnToXml())
    End Sub

    ''' <summary>
    ''' Builds a separate copy from the current XML snapshot, the same way basContato.Clone does.
    ''' </summary>
    Public Shadows Function Clone() As basContatoResumo
        Try
            Return New basContatoResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Like every getter in this class, it returns the stored field directly, with no length check.
    ''' Values that came from XML may therefore be longer than the basContato limits.
    ''' </summary>
    Public Overloads ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public Overloads ReadOnly Property Tipo() As String
        Get
            Return strTipo
        End Get
    End Property

    Public Overloads ReadOnly Property Codigo() As Integer
        Get
            Return intCodigo
        End Get
    End Property

    Public Overloads ReadOnly Property Seq() As Integer
        Get
            Return intSeq
        End Get
    End Property

    Public Overloads ReadOnly Property Nome() As String
        Get
            Return strNome
        End Get
    End Property

    Public Overloads ReadOnly Property Depto() As String
        Get
            Return strDepto
        End Get
    End Property

    Public Overloads ReadOnly Property Cargo() As String
        Get
            Return strCargo
        End Get
    End Property

    Public Overloads ReadOnly Property Dtnasc() As String
        Get
            Return strDtnasc
        End Get
    End Property

    Public Overloads ReadOnly Property Tipo1() As String
        Get
            Return strTipo1
        End Get
    End Property

    Public Overloads ReadOnly Property Ddi1() As String
        Get
            Return strDdi1
        End Get
    End Property

    Public Overloads ReadOnly Property Ddd1() As String
        Get
            Return strDdd1
        End Get
    End Property

    Public Overloads ReadOnly Property Telefone1() As String
        Get
            Return strTelefone1
        End Get
    End Property

    Public Overloads ReadOnly Property Ramal1() As String
        Get
            Return strRamal1
        End Get
    End Property

    Public Overloads ReadOnly Property Tipo2() As String
        Get
            Return strTipo2
        End Get
    End Property

    Public Overloads ReadOnly Property Ddi2() As String
        Get
            Return strDdi2
        End Get
    End Property

    Public Overloads ReadOnly Property Ddd2() As String
        Get
            Return strDdd2
        End Get
    End Property

    Public Overloads ReadOnly Property Telefone2() As String
        Get
            Return strTelefone2
        End Get
    End Property

    Public Overloads ReadOnly Property Ramal2() As String
        Get
            Return strRamal2
        End Get
    End Property

    Public Overloads ReadOnly Property Obs() As String
        Get
            Return strObs
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing if the source document had no Resppgto element, since no default is applied
    ''' when loading from XML.
    ''' </summary>
    Public Overloads ReadOnly Property Resppgto() As String
        Get
            Return strResppgto
        End Get
    End Property

End Class
