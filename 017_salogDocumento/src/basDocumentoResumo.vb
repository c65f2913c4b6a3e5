' A read-only summary view of one document, built on absDocumento. Each constructor passes the
' base an XML document, either given directly or produced by fnToXml from a basDocumento or
' basDocumentoExtendido, so all state lives in the base fields read here. Numbers and text come
' back unchanged, the two dates go through fnFormatarData, and Status turns the stored code into a
' label.
Imports sa_log_Documento.absDocumento
Imports sa_glo_FuncoesGlobais

Public Class basDocumentoResumo
    Inherits absDocumento

#Region " Métodos Construtores "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(ByVal p_objDocumento As basDocumento)
        MyBase.New(p_objDocumento.fnToXml)
    End Sub

    Public Sub New(ByVal p_objDocumentoResumoExtendido As basDocumentoExtendido)
        MyBase.New(p_objDocumentoResumoExtendido.fnToXml)
    End Sub

    ''' <summary>
    ''' Builds a new instance from the XML that fnToXml produces for this one, so the copy holds
    ''' only what that XML carries and shares no object with the original.
    ''' </summary>
    Public Function Clone() As basDocumentoResumo
        Try
            Clone = New basDocumentoResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Métodos Públicos "

    Public ReadOnly Property NumDoc() As Integer
        Get
            Return intSeq
        End Get
    End Property

    Public ReadOnly Property TipoMovimento() As Integer
        Get
            Return intTpmov
        End Get
    End Property

    Public ReadOnly Property NumeroDaNotaFiscal() As String
        Get
            Return strNumnf
        End Get
    End Property

    Public ReadOnly Property Serie() As String
        Get
            Return strSerienf
        End Get
    End Property

    Public ReadOnly Property CodigoParticipante() As Integer
        Get
            Return intCodfc
        End Get
    End Property

    Public ReadOnly Property Valtotnota() As Double
        Get
            Return dblValtotnota
        End Get
    End Property

    Public ReadOnly Property Totitens() As Integer
        Get
            Return intTotitens
        End Get
    End Property

    Public ReadOnly Property DataEmissao() As String
        Get
            Return fnFormatarData(strDtemdoc)
        End Get
    End Property

    Public ReadOnly Property DataEntradaSaida() As String
        Get
            ' Unlike DataEmissao, an exception from fnFormatarData is swallowed here. The getter
            ' then ends without a Return and yields Nothing instead of a date text.
            Try
                Return fnFormatarData(strDtesdoc)
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public ReadOnly Property Status() As String
        Get
            ' strStatus is compared with the text of each enuDocumento value. A code that matches
            ' none of them, including an empty string or Nothing, gets the same "Impresso" label
            ' as enuDocumento.Impresso.
            Select Case strStatus
                Case CStr(enuDocumento.Digitado)
                    Return "Digitado"
                Case CStr(enuDocumento.Atualizado)
                    Return "Atualizado"
                Case CStr(enuDocumento.Cancelado)
                    Return "Cancelado"
                Case CStr(enuDocumento.GeradoParaImpressao)
                    Return "Gerado para impressão"
                Case CStr(enuDocumento.Impresso)
                    Return "Impresso"
                Case CStr(enuDocumento.ImpressoCupom)
                    Return "Impresso cupom"
                Case Else
                    Return "Impresso"
            End Select
        End Get
    End Property

#End Region

End Class
