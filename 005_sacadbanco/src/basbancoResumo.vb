''' <summary>
''' Offers a read-only view of the bank, agency and account identifying fields kept in inherited
''' state, with no setters. Values reach it through the XDocument constructor or by converting a
''' basbanco with fnToXml, and Clone copies it the same way.
''' </summary>
Public Class basbancoResumo
    Inherits absbanco

    Public Sub New()
        MyBase.new
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.new(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts a full basbanco by writing it to XML and loading that. A Nothing argument throws
    ''' before the base constructor runs.
    ''' </summary>
    Public Sub New(p_objbanco As basbanco)
        MyBase.New(p_objbanco.fnToXml)
    End Sub

    ''' <summary>
    ''' Returns the summary type, built from this object's own XML rather than sharing its state.
    ''' </summary>
    Public Overloads Function Clone() As basbancoResumo
        Try
            Clone = New basbancoResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Propriedades"
    ''' <summary>
    ''' Returns the stored field without the length cut that basbanco applies on write, so the value
    ''' depends on what the XML load stored.
    ''' </summary>
    Public ReadOnly Property Codbco As String
        Get
            Return strCodbco
        End Get
    End Property
    Public ReadOnly Property Codage As String
        Get
            Codage = strCodage
        End Get
    End Property
    Public ReadOnly Property Codcta As String
        Get
            Codcta = strCodcta
        End Get
    End Property

    Public ReadOnly Property Tpcta As String
        Get
            Tpcta = strTpcta
        End Get
    End Property
    Public ReadOnly Property Nombco As String
        Get
            Nombco = strNombco
        End Get
    End Property
    Public ReadOnly Property Nomage As String
        Get
            Nomage = strNomage
        End Get
    End Property
    Public ReadOnly Property Praca As String
        Get
            Praca = strPraca
        End Get
    End Property
#End Region

End Class
