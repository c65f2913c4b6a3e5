' Describes one web service endpoint entry (method name, URL, version, UF, environment number and
' contingency flag) and converts it to and from an <EnderecoNFE> XDocument. clsEnderecosNFE keeps
' a list of these entries and loads each one from its own <EnderecoNFE> element. Clone copies
' through fnToXml, so the copy holds trimmed values and an upper-case contingency flag rather than
' the raw ones.
Option Explicit On
Option Strict On
Public Class clsEnderecoNFe
    '************************************************************
    '* Declaração de Variáveis
    '************************************************************
    Private strMetodo As String
    Private strURL As String
    Private strVersao As String
    Private strUF As String
    Private intAmbiente As Integer
    Private strContingencia As String
    '************************************************************
    '* Métodos de Construtor da Classe
    '************************************************************
    Public Sub New()
        Try
            '
            strMetodo = ""
            strURL = ""
            strVersao = ""
            strUF = ""
            ' The environment starts at 2 while every text field starts empty.
            intAmbiente = 2
            strContingencia = ""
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
            xmlConsulta = New Xml.Linq.XDocument(<EnderecoNFE></EnderecoNFE>)
            '
            xmlConsulta.Elements(<EnderecoNFE></EnderecoNFE>.Name).First.Add(<Metodo><%= strMetodo.Trim %></Metodo>)
            xmlConsulta.Elements(<EnderecoNFE></EnderecoNFE>.Name).First.Add(<URL><%= strURL.Trim %></URL>)
            xmlConsulta.Elements(<EnderecoNFE></EnderecoNFE>.Name).First.Add(<Versao><%= strVersao.Trim %></Versao>)
            xmlConsulta.Elements(<EnderecoNFE></EnderecoNFE>.Name).First.Add(<UF><%= strUF.Trim %></UF>)
            ' Written as decimal text, which sbMontaPorXml turns back into an Integer with CInt.
            xmlConsulta.Elements(<EnderecoNFE></EnderecoNFE>.Name).First.Add(<Ambiente><%= intAmbiente %></Ambiente>)
            xmlConsulta.Elements(<EnderecoNFE></EnderecoNFE>.Name).First.Add(<Contingencia><%= strContingencia.Trim.ToUpper %></Contingencia>)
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
            strMetodo = p_xmlEntrada.Elements(<EnderecoNFE></EnderecoNFE>.Name).Elements(<Metodo></Metodo>.Name).Value
            strURL = p_xmlEntrada.Elements(<EnderecoNFE></EnderecoNFE>.Name).Elements(<URL></URL>.Name).Value
            strVersao = p_xmlEntrada.Elements(<EnderecoNFE></EnderecoNFE>.Name).Elements(<Versao></Versao>.Name).Value
            strUF = p_xmlEntrada.Elements(<EnderecoNFE></EnderecoNFE>.Name).Elements(<UF></UF>.Name).Value
            ' CInt throws InvalidCastException when the text is not numeric, and the Catch
            ' rethrows it.
            intAmbiente = CInt(p_xmlEntrada.Elements(<EnderecoNFE></EnderecoNFE>.Name).Elements(<Ambiente></Ambiente>.Name).Value)
            ' A missing <Contingencia> element leaves nothing to call Trim on, so loading throws.
            strContingencia = p_xmlEntrada.Elements(<EnderecoNFE></EnderecoNFE>.Name).Elements(<Contingencia></Contingencia>.Name).Value.Trim.ToUpper
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Function Clone() As clsEnderecoNFe
        Try
            Return New clsEnderecoNFe(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    '************************************************************
    '* Métodos de Alteração e Consulta de Dados
    '************************************************************
    '
    Public Property Metodo() As String
        Get
            Return strMetodo
        End Get
        Set(value As String)
            ' None of the setters trim or check their value; clsEnderecosNFE trims and compares
            ' case-insensitively at lookup time.
            strMetodo = value
        End Set
    End Property
    '
    Public Property URL() As String
        Get
            Return strURL
        End Get
        Set(value As String)
            strURL = value
        End Set
    End Property
    '
    Public Property Versao() As String
        Get
            Return strVersao
        End Get
        Set(value As String)
            strVersao = value
        End Set
    End Property
    '
    Public Property UF() As String
        Get
            Return strUF
        End Get
        Set(value As String)
            strUF = value
        End Set
    End Property
    '
    Public Property Ambiente() As Integer
        Get
            Return intAmbiente
        End Get
        Set(value As Integer)
            intAmbiente = value
        End Set
    End Property
    '
    Public Property Contingencia() As String
        Get
            Return strContingencia
        End Get
        Set(value As String)
            ' Stored as given; the flag is normalized to trimmed upper case only in fnToXml and
            ' sbMontaPorXml.
            strContingencia = value
        End Set
    End Property
    '
End Class
