' Holds the list of endpoint entries and serializes it as an <EnderecosNFE> document with one
' <EnderecoNFE> child per entry. It answers URL lookups through the default property. The
' XDocument constructor and Clone rebuild every entry from its own element, so a clone shares no
' entry objects with the source. A lookup scans the list in order and returns the URL of the first
' entry that matches all five criteria, or throws when none does.
Option Explicit On
Option Strict On

Public Class clsEnderecosNFE
    '************************************************************
    '* Declaração de Variáveis
    '************************************************************
	Private objEnderecos As List(Of clsEnderecoNFe)
    '************************************************************
    '* Métodos de Construtor da Classe
    '************************************************************
    Public Sub New()
        Try
            '
            objEnderecos = New List(Of clsEnderecoNFe)
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Sub New(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Function fnToXml() As Xml.Linq.XDocument
        Dim xmlConsulta As Xml.Linq.XDocument
        Try
            '
            xmlConsulta = New Xml.Linq.XDocument(<EnderecosNFE></EnderecosNFE>)
            '
            Dim intContador As Integer
            For intContador = 0 To objEnderecos.Count - 1
                ' Appends each entry's root <EnderecoNFE> element in list order, which is also the
                ' order in which lookups search.
                xmlConsulta.Elements(<EnderecosNFE></EnderecosNFE>.Name).First.Add(objEnderecos(intContador).fnToXml.Elements)
            Next
            '
            Return xmlConsulta
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As Xml.Linq.XDocument)
        Try
            '
            objEnderecos = New List(Of clsEnderecoNFe)
            '
            Dim intContador As Integer
            For intContador = 0 To p_xmlEntrada.Elements(<EnderecosNFE></EnderecosNFE>.Name).Elements(<EnderecoNFE></EnderecoNFE>.Name).Count - 1

                ' Each child is wrapped in its own XDocument for the single-entry constructor. A
                ' child that fails to load, such as one with a non-numeric <Ambiente>, throws and
                ' aborts the whole load.
                objEnderecos.Add(New clsEnderecoNFe(New Xml.Linq.XDocument(p_xmlEntrada.Elements(<EnderecosNFE></EnderecosNFE>.Name).Elements(<EnderecoNFE></EnderecoNFE>.Name)(intContador))))
                '
            Next
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Function Clone() As clsEnderecosNFE
        Try
            Return New clsEnderecosNFE(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    Private Function fnBuscaURL(p_strUF As String, p_intAmbiente As Integer, p_strMetodo As String, p_strVersao As String, p_strContingencia As String) As Object
        Try
            '
            Dim strRetorno As String = ""
            ' A Nothing flag is treated as 'NAO', so such a call matches only entries whose
            ' Contingencia is NAO.
            If p_strContingencia Is Nothing Then
                p_strContingencia = "NAO"
            End If
			' Versao is matched by substring: the entry's trimmed version must contain the
			' requested one. A request for '4' therefore matches an entry '4.00', and an empty
			' request matches any version. Because And evaluates every test, an entry checked
			' before the match that has a Nothing field makes the lookup throw.
			Dim objEndereco As clsEnderecoNFe = objEnderecos.Find(Function(Ender) Ender.UF.Trim.ToUpper = p_strUF.Trim.ToUpper And Ender.Ambiente = p_intAmbiente And
																			Ender.Metodo.Trim.ToUpper = p_strMetodo.Trim.ToUpper And Ender.Versao.Trim.Contains(p_strVersao.Trim.ToUpper) And
																			Ender.Contingencia.Trim.ToUpper = p_strContingencia.Trim.ToUpper)
			If objEndereco IsNot Nothing Then
                strRetorno = objEndereco.URL.Trim
            Else
                ' The message lists UF, method, environment and version, but not the contingency
                ' flag.
                Throw New Exception("URL de Webservice não encontrada: UF: " & p_strUF & " Metodo: " & p_strMetodo & " Ambiente: " & p_intAmbiente & " Versão: " & p_strVersao)
            End If
            '
            Return strRetorno
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    Public Property Enderecos() As List(Of clsEnderecoNFe)
        Get
            ' Returns the live list, so changes made through it affect later fnToXml calls and
            ' lookups, and setting it to Nothing makes both throw.
            Return objEnderecos
        End Get
        Set(value As List(Of clsEnderecoNFe))
            objEnderecos = value
        End Set
    End Property
    '
    Default Public ReadOnly Property URL(p_strUF As String, p_intAmbiente As Integer, p_strMetodo As String, p_strVersao As String, p_strContingencia As String) As Object
        Get
            ' As the default property, it lets the collection be indexed as obj(UF, ambiente,
            ' metodo, versao, contingencia), returning the found URL typed as Object.
            Return fnBuscaURL(p_strUF, p_intAmbiente, p_strMetodo, p_strVersao, p_strContingencia)
        End Get
    End Property
End Class
