''' <summary>
''' Provides a summary view of a service-order item that exposes only the code, description, serial
''' number and the two Situacao fields, under its own property names. Every setter has an empty
''' body, so assignments are accepted and silently discarded. The values come only from the
''' constructors, which copy from XML or from a full basordemServicoItm via its fnToXml, and from
''' Clone, which round-trips through the same XML.
''' </summary>
Public Class basordemServicoItmResumo
    Inherits absordemServicoItm

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(p_objordemServicoItm As basordemServicoItm)
        MyBase.New(p_objordemServicoItm.fnToXml)
    End Sub

    Public Function Clone() As basordemServicoItmResumo
        Try
            Return New basordemServicoItmResumo(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Metodos e Propriedades Staticas"

#End Region

#Region "Propriedades e Metodos Publicos"
    Public Property CodigoItem As String
        Get
            Return strCoditem
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property Descricao As String
        Get
            Return strDescricao
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property NumeroDeSerie As String
        Get
            Return strNumeroserie
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property SituacaoDoLacre As String
        Get
            Return strSituacaolacre
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property SituacaoDoserie As String
        Get
            Return strSituacaoserie
        End Get
        Set(value As String)

        End Set
    End Property
#End Region
End Class
