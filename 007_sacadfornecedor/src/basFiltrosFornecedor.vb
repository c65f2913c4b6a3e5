''' <summary>
''' Carries the supplier search filters (code range, person type, CPF/CNPJ, ABC class, state
''' registration, names, country, state, city and activity) as strings and converts them to and from
''' an XML document whose root is FiltrosFornecedor. Values come in through the properties, most of
''' which trim on assignment, or through the XML constructor, which copies element text as it
''' stands. fnToXml trims every field again on the way out, and Clone rebuilds a new instance from
''' that output. A cloned filter therefore never carries surrounding spaces, even when the original
''' does.
''' </summary>
Public Class basFiltrosFornecedor

#Region " Atributos "

    ''' <summary>
    ''' Stored as assigned, not trimmed; the CodigoInicial getter and fnToXml trim it on the way
    ''' out.
    ''' </summary>
    Dim strCodigoInicial As String
    Dim strCodigoFinal As String
    ''' <summary>
    ''' Holds a one-letter code, "F" or "J", or an empty string, when set through Pessoa; the XML
    ''' constructor stores whatever text the element has.
    ''' </summary>
    Dim strFisicaJuridica As String
    Dim strCPFCNPJ As String
    Dim strClassificacaoABC As String
    Dim strInscricaoEstadual As String
    Dim strNomeRazaoSocial As String
    Dim strApelidoNomeFantasia As String
    Dim strPais As String
    Dim strUF As String
    Dim strCidade As String
    Dim strAtividade As String

#End Region

#Region " Construtores "

    ''' <summary>
    ''' Every field starts as an empty string, which fnToXml needs because it calls Trim on each
    ''' field.
    ''' </summary>
    Public Sub New()

        Try

            strCodigoInicial = ""
            strCodigoFinal = ""
            strFisicaJuridica = ""
            strCPFCNPJ = ""
            strClassificacaoABC = ""
            strInscricaoEstadual = ""
            strNomeRazaoSocial = ""
            strApelidoNomeFantasia = ""
            strPais = ""
            strUF = ""
            strCidade = ""
            strAtividade = ""

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Any element missing from the input leaves its field as Nothing, after which fnToXml and the
    ''' trimming getters raise NullReferenceException.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region

#Region " Métodos "

    ''' <summary>
    ''' Writes the twelve fields in declaration order, each trimmed, so the output can differ from
    ''' the stored values. For example, CodigoInicial assigned as " 10 " is written as
    ''' &lt;CodigoInicial&gt;10&lt;/CodigoInicial&gt;.
    ''' </summary>
    Public Function fnToXml() As XDocument

        Try

            Dim xmlSaida = New XDocument(<FiltrosFornecedor></FiltrosFornecedor>)

            xmlSaida.<FiltrosFornecedor>.First.Add(<CodigoInicial><%= strCodigoInicial.Trim %></CodigoInicial>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<CodigoFinal><%= strCodigoFinal.Trim %></CodigoFinal>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<FisicaJuridica><%= strFisicaJuridica.Trim %></FisicaJuridica>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<CPFCNPJ><%= strCPFCNPJ.Trim %></CPFCNPJ>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<ClassificacaoABC><%= strClassificacaoABC.Trim %></ClassificacaoABC>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<InscricaoEstadual><%= strInscricaoEstadual.Trim %></InscricaoEstadual>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<NomeRazaoSocial><%= strNomeRazaoSocial.Trim %></NomeRazaoSocial>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<ApelidoNomeFantasia><%= strApelidoNomeFantasia.Trim %></ApelidoNomeFantasia>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<Pais><%= strPais.Trim %></Pais>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<UF><%= strUF.Trim %></UF>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<Cidade><%= strCidade.Trim %></Cidade>)
            xmlSaida.<FiltrosFornecedor>.First.Add(<Atividade><%= strAtividade.Trim %></Atividade>)

            Return xmlSaida

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Takes each element's text verbatim, without trimming, from the child of the
    ''' FiltrosFornecedor root. Extra elements are ignored, and the Pessoa word mapping is not
    ''' applied here.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        Try

            strCodigoInicial = p_xmlEntrada.<FiltrosFornecedor>.<CodigoInicial>.Value
            strCodigoFinal = p_xmlEntrada.<FiltrosFornecedor>.<CodigoFinal>.Value
            strFisicaJuridica = p_xmlEntrada.<FiltrosFornecedor>.<FisicaJuridica>.Value
            strCPFCNPJ = p_xmlEntrada.<FiltrosFornecedor>.<CPFCNPJ>.Value
            strClassificacaoABC = p_xmlEntrada.<FiltrosFornecedor>.<ClassificacaoABC>.Value
            strInscricaoEstadual = p_xmlEntrada.<FiltrosFornecedor>.<InscricaoEstadual>.Value
            strNomeRazaoSocial = p_xmlEntrada.<FiltrosFornecedor>.<NomeRazaoSocial>.Value
            strApelidoNomeFantasia = p_xmlEntrada.<FiltrosFornecedor>.<ApelidoNomeFantasia>.Value
            strPais = p_xmlEntrada.<FiltrosFornecedor>.<Pais>.Value
            strUF = p_xmlEntrada.<FiltrosFornecedor>.<UF>.Value
            strCidade = p_xmlEntrada.<FiltrosFornecedor>.<Cidade>.Value
            strAtividade = p_xmlEntrada.<FiltrosFornecedor>.<Atividade>.Value

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' The copy passes through fnToXml, so it carries trimmed values. A field holding " SP " in
    ''' this instance holds "SP" in the clone.
    ''' </summary>
    Public Function Clone() As basFiltrosFornecedor

        Try

            Return New basFiltrosFornecedor(fnToXml)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Unlike the other properties, this one trims in the getter and stores the raw value in the
    ''' setter. A Nothing assignment is accepted but makes the getter throw.
    ''' </summary>
    Public Property CodigoInicial() As String
        Get
            Return strCodigoInicial.Trim
        End Get
        Set(ByVal value As String)
            strCodigoInicial = value
        End Set
    End Property

    ''' <summary>
    ''' The remaining setters trim on assignment, so they expect a non-Nothing value. " 99 " is
    ''' stored as "99".
    ''' </summary>
    Public Property CodigoFinal() As String
        Get
            Return strCodigoFinal
        End Get
        Set(ByVal value As String)
            strCodigoFinal = value.Trim
        End Set
    End Property


    ''' <summary>
    ''' Accepts a person-type word and exposes the stored one-letter code, so the getter does not
    ''' return what was assigned.
    ''' </summary>
    Public Property Pessoa() As String
        Get
            Return strFisicaJuridica
        End Get
        Set(ByVal value As String)
            ' The comparison uppercases with the current culture and accepts the spelling with or
            ' without the accent. "física" becomes "FÍSICA", which matches, so "F" is stored.
            ' "Jurídica" gives "J". Any other text, including "F" itself or a word padded with
            ' spaces, stores an empty string.
            If value.ToUpper = "FÍSICA" OrElse value.ToUpper = "FISICA" Then
                strFisicaJuridica = "F"
            ElseIf value.ToUpper = "JURÍDICA" OrElse value.ToUpper = "JURIDICA" Then
                strFisicaJuridica = "J"
            Else
                strFisicaJuridica = ""
            End If
        End Set
    End Property

    Public Property CPFCNPJ() As String
        Get
            Return strCPFCNPJ
        End Get
        Set(ByVal value As String)
            strCPFCNPJ = value.Trim
        End Set
    End Property

    Public Property ClassificacaoABC() As String
        Get
            Return strClassificacaoABC
        End Get
        Set(ByVal value As String)
            strClassificacaoABC = value.Trim
        End Set
    End Property

    Public Property InscricaoEstadual() As String
        Get
            Return strInscricaoEstadual
        End Get
        Set(ByVal value As String)
            strInscricaoEstadual = value.Trim
        End Set
    End Property

    Public Property NomeRazaoSocial() As String
        Get
            Return strNomeRazaoSocial
        End Get
        Set(ByVal value As String)
            strNomeRazaoSocial = value.Trim
        End Set
    End Property

    Public Property ApelidoNomeFantasia() As String
        Get
            Return strApelidoNomeFantasia
        End Get
        Set(ByVal value As String)
            strApelidoNomeFantasia = value.Trim
        End Set
    End Property

    Public Property Pais() As String
        Get
            Return strPais
        End Get
        Set(ByVal value As String)
            strPais = value.Trim
        End Set
    End Property

    Public Property UF() As String
        Get
            Return strUF
        End Get
        Set(ByVal value As String)
            strUF = value.Trim
        End Set
    End Property

    Public Property Cidade() As String
        Get
            Return strCidade
        End Get
        Set(ByVal value As String)
            strCidade = value.Trim
        End Set
    End Property

    Public Property Atividade() As String
        Get
            Return strAtividade
        End Get
        Set(ByVal value As String)
            strAtividade = value.Trim
        End Set
    End Property

#End Region

End Class
