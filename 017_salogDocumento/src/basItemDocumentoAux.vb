' Extends the document item with a numeric-index view of the tax situation code. The code text is
' translated to and from positions 0 to 10 in a fixed list of eleven codes. The copy constructors
' and Clone serialize the source through fnToXml and rebuild the object from that XML.
Imports sa_glo_FuncoesGlobais

Public Class basItemDocumentoAux

    Inherits basItemDocumento

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(ByVal p_objItemDocumentoResumo As basItemDocumentoResumo)
        MyBase.New(p_objItemDocumentoResumo.fnToXml)
    End Sub

    Public Sub New(ByVal p_objItemDocumento As basItemDocumento)
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub

    Public Function Clone() As basItemDocumentoAux
        Try
            Return New basItemDocumentoAux(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function fnSelecionaCST() As Integer
        Try
            Dim intIndice As Integer = -1

            ' Both "0" and "00" map to index 0, and any other text, blank included, leaves -1. For
            ' example, " 41 " trims to "41" and yields 5.
            Select Case strCodsittrib.Trim
                Case "00" : intIndice = 0
                Case "0" : intIndice = 0
                Case "10" : intIndice = 1
                Case "20" : intIndice = 2
                Case "30" : intIndice = 3
                Case "40" : intIndice = 4
                Case "41" : intIndice = 5
                Case "50" : intIndice = 6
                Case "51" : intIndice = 7
                Case "60" : intIndice = 8
                Case "70" : intIndice = 9
                Case "90" : intIndice = 10
            End Select

            Return intIndice
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Sub sbSelecionaCST(ByVal p_intIndex As Integer)
        Try
            ' An index outside 0 to 10 matches no case and leaves Codsittrib unchanged.
            Select Case p_intIndex
                Case 0 : Codsittrib = "00"
                Case 1 : Codsittrib = "10"
                Case 2 : Codsittrib = "20"
                Case 3 : Codsittrib = "30"
                Case 4 : Codsittrib = "40"
                Case 5 : Codsittrib = "41"
                Case 6 : Codsittrib = "50"
                Case 7 : Codsittrib = "51"
                Case 8 : Codsittrib = "60"
                Case 9 : Codsittrib = "70"
                Case 10 : Codsittrib = "90"
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The getter returns the integer index as text. The setter converts its text to an integer
    ''' before the lookup, so "5" stores "41", and a non-numeric value fails in that conversion.
    ''' </summary>
    Public Property CSTICMS As String
        Get
            Return fnSelecionaCST()
        End Get
        Set(value As String)
            sbSelecionaCST(value)
        End Set
    End Property

End Class
