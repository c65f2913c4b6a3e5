' Carries six string properties (nOS, CNPJ, Cliente, CCusto, Problema, Situacao) for one row and
' converts to and from an XML document rooted at Dado. fnToXml writes none of the six values and
' sbMontaPorXml reads none, so they exist only in memory. basOSImpressao creates one instance per
' Dado element and collects their XML under Dados.
Imports System.Xml.Linq

Friend Class basDadosOSImpressao

    ''' <summary>
    ''' Leaves all six fields as Nothing.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)

        Try

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            ' The root name Dado is what basOSImpressao looks for under its Dados element when it
            ' rebuilds rows.
            Dim xmlDoc As New XDocument(New XElement("Dado", ""))


            Return xmlDoc

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Clone() As basDadosOSImpressao
        Try
            ' The XML carries no field values, so every property of the returned copy is Nothing.
            Return New basDadosOSImpressao(fnToXml())

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#Region "Propriedades"

    ''' <summary>
    ''' Each property is a plain pass-through to its field, with no validation, and its setter
    ''' accepts Nothing.
    ''' </summary>
    Private strNOS As String
    Public Property nOS() As String
        Get
            Return strNOS
        End Get
        Set(ByVal value As String)
            strNOS = value
        End Set
    End Property

    Private strCNPJ As String
    Public Property CNPJ() As String
        Get
            Return strCNPJ
        End Get
        Set(ByVal value As String)
            strCNPJ = value
        End Set
    End Property

    Private strCliente As String
    Public Property Cliente() As String
        Get
            Return strCliente
        End Get
        Set(ByVal value As String)
            strCliente = value
        End Set
    End Property

    Private strCCusto As String
    Public Property CCusto() As String
        Get
            Return strCCusto
        End Get
        Set(ByVal value As String)
            strCCusto = value
        End Set
    End Property

    Private strProblema As String
    Public Property Problema() As String
        Get
            Return strProblema
        End Get
        Set(ByVal value As String)
            strProblema = value
        End Set
    End Property

    Private strSituacao As String
    Public Property Situacao() As String
        Get
            Return strSituacao
        End Get
        Set(ByVal value As String)
            strSituacao = value
        End Set
    End Property
#End Region
End Class
