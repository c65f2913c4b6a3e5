' Stores service order history entries as a small set of fields that round-trip through XML. The
' abstract base owns the eight protected fields. It writes them under an ordemServicoHistorico
' root in fnToXml and reads the same element names back in sbMontaPorXml. The editable class and
' the read-only summary both build on it and convert into each other through that XML. Editable
' setters cut text to fixed lengths, while the summary exposes the same fields through getters
' only.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Base for history entries. It alone defines the fields and their XML form, so adding a field
''' means updating the default constructor, fnToXml and sbMontaPorXml together, or clones and
''' conversions will drop it.
''' </summary>
Public MustInherit Class absordemServicoHistorico
    Protected intIdordemservico As Integer
    Protected strDescricao As String
    Protected strUsuario As String
    Protected strDtinc As String
    Protected strHrinc As String
    Protected strDtatu As String
    Protected strHratu As String
    Protected strStatus As String

    ''' <summary>
    ''' Starts the identifier at 0 and every text field at an empty string, so a fresh instance
    ''' serialises with all eight elements present.
    ''' </summary>
    Public Sub New()
        Try
            intIdordemservico = 0
            strDescricao = ""
            strUsuario = ""
            strDtinc = ""
            strHrinc = ""
            strDtatu = ""
            strHratu = ""
            strStatus = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on each call, with one child per field appended in the order of the
    ''' Add calls below. Element names must match those read by sbMontaPorXml for Clone and the
    ''' cross-type constructors to work.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim x_xml As New XDocument(
                  New XElement("ordemServicoHistorico", ""))

            ' Each line looks up the root again and appends to its end, so moving a line changes
            ' the child order in the output.
            x_xml.Elements("ordemServicoHistorico").First.Add(New XElement("Idordemservico", intIdordemservico))
            x_xml.Elements("ordemServicoHistorico").First.Add(New XElement("Descricao", strDescricao))
            x_xml.Elements("ordemServicoHistorico").First.Add(New XElement("Usuario", strUsuario))
            x_xml.Elements("ordemServicoHistorico").First.Add(New XElement("Dtinc", strDtinc))
            x_xml.Elements("ordemServicoHistorico").First.Add(New XElement("Hrinc", strHrinc))
            x_xml.Elements("ordemServicoHistorico").First.Add(New XElement("Dtatu", strDtatu))
            x_xml.Elements("ordemServicoHistorico").First.Add(New XElement("Hratu", strHratu))
            x_xml.Elements("ordemServicoHistorico").First.Add(New XElement("Status", strStatus))
            Return x_xml

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reads each field from the child of the ordemServicoHistorico root with the same name. Value
    ''' on the element sequence takes the first match and gives Nothing when the element is absent,
    ''' so a missing text element leaves that field as Nothing rather than failing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' The identifier text goes through fnToDbl from the global helpers, and the result is
            ' then stored in the Integer field.
            intIdordemservico = fnToDbl(p_xmlEntrada.Elements("ordemServicoHistorico").Elements("Idordemservico").Value)
            strDescricao = p_xmlEntrada.Elements("ordemServicoHistorico").Elements("Descricao").Value
            strUsuario = p_xmlEntrada.Elements("ordemServicoHistorico").Elements("Usuario").Value
            strDtinc = p_xmlEntrada.Elements("ordemServicoHistorico").Elements("Dtinc").Value
            strHrinc = p_xmlEntrada.Elements("ordemServicoHistorico").Elements("Hrinc").Value
            strDtatu = p_xmlEntrada.Elements("ordemServicoHistorico").Elements("Dtatu").Value
            strHratu = p_xmlEntrada.Elements("ordemServicoHistorico").Elements("Hratu").Value
            strStatus = p_xmlEntrada.Elements("ordemServicoHistorico").Elements("Status").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class


''' <summary>
''' Editable history entry whose setters keep the same length caps as the matching properties of
''' basordemServico.
''' </summary>
Public Class basordemServicoHistorico
    Inherits absordemServicoHistorico

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Both this constructor and Clone below pass through fnToXml, so only the eight base fields
    ''' are copied.
    ''' </summary>
    Public Sub New(p_objordemServicoHistoricoResumo As basordemServicoHistoricoResumo)
        MyBase.New(p_objordemServicoHistoricoResumo.fnToXml)
    End Sub

    Public Function Clone() As basordemServicoHistorico
        Try
            Return New basordemServicoHistorico(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Idordemservico() As Integer
        Get
            Return intIdordemservico
        End Get
        Set(ByVal Value As Integer)
            intIdordemservico = Value
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Return strDescricao
        End Get
        Set(ByVal Value As String)
            ' Descricao keeps up to 5000 characters, and a longer value keeps its first 5000.
            ' Assigning Nothing raises an exception because Length is read.
            If Value.Length > 5000 Then
                strDescricao = Value.Substring(0, 5000)
            Else
                strDescricao = Value
            End If
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(ByVal Value As String)
            If Value.Length > 50 Then
                strUsuario = Value.Substring(0, 50)
            Else
                strUsuario = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Date fields are capped at 8 characters and time fields at 6, as in basordemServico; a
    ''' 9-character Dtinc keeps its first 8.
    ''' </summary>
    Public Property Dtinc() As String
        Get
            Return strDtinc
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strDtinc = Value.Substring(0, 8)
            Else
                strDtinc = Value
            End If
        End Set
    End Property
    Public Property Hrinc() As String
        Get
            Return strHrinc
        End Get
        Set(ByVal Value As String)
            If Value.Length > 6 Then
                strHrinc = Value.Substring(0, 6)
            Else
                strHrinc = Value
            End If
        End Set
    End Property
    Public Property Dtatu() As String
        Get
            Return strDtatu
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strDtatu = Value.Substring(0, 8)
            Else
                strDtatu = Value
            End If
        End Set
    End Property
    Public Property Hratu() As String
        Get
            Return strHratu
        End Get
        Set(ByVal Value As String)
            If Value.Length > 6 Then
                strHratu = Value.Substring(0, 6)
            Else
                strHratu = Value
            End If
        End Set
    End Property
    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal Value As String)
            If Value.Length > 25 Then
                strStatus = Value.Substring(0, 25)
            Else
                strStatus = Value
            End If
        End Set
    End Property
End Class


''' <summary>
''' Read-only summary of a history entry. It exposes all eight base fields, so converting to and
''' from basordemServicoHistorico carries every field across through the shared XML form.
''' </summary>
Public Class basordemServicoHistoricoResumo
    Inherits absordemServicoHistorico

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    Public Sub New(p_objordemServicoHistorico As basordemServicoHistorico)
        MyBase.New(p_objordemServicoHistorico.fnToXml)
    End Sub

    Public Function Clone() As basordemServicoHistoricoResumo
        Try
            Return New basordemServicoHistoricoResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' These getters return stored values as they are, with no cap applied on this side.
    ''' </summary>
    Public ReadOnly Property Idordemservico() As Integer
        Get
            Return intIdordemservico
        End Get
    End Property
    Public ReadOnly Property Descricao() As String
        Get
            Return strDescricao
        End Get
    End Property
    Public ReadOnly Property Usuario() As String
        Get
            Return strUsuario
        End Get
    End Property
    Public ReadOnly Property Dtinc() As String
        Get
            Return strDtinc
        End Get
    End Property
    Public ReadOnly Property Hrinc() As String
        Get
            Return strHrinc
        End Get
    End Property
    Public ReadOnly Property Dtatu() As String
        Get
            Return strDtatu
        End Get
    End Property
    Public ReadOnly Property Hratu() As String
        Get
            Return strHratu
        End Get
    End Property
    Public ReadOnly Property Status() As String
        Get
            Return strStatus
        End Get
    End Property
End Class
