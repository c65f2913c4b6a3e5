' Presents one supplier record, held in the absTBFOR base, as a short view: a selection flag plus
' trimmed, formatted read-only properties. Apart from the parameterless constructor, each
' constructor hands the base an XDocument, either directly or from the fnToXml output of a
' basTBFOR or basTBFORExtendido. The selection flag is kept only in this object, and each property
' rebuilds its text from base fields on every read.
Imports System.ServiceModel
Imports sa_glo_FuncoesGlobais
''' <summary>RESUMO DO Fornecedor</summary>
Public Class basFornecedorResumido
    Inherits absTBFOR

#Region "Variaveis Locais"
    ''' <summary>
    ''' Backs Sel. Three constructors set it to False, and the XDocument constructor relies on the
    ''' Boolean default, which is also False.
    ''' </summary>
    Private blnMarcado As Boolean
#End Region

#Region "Construtores"
    Public Sub New()
        MyBase.New()
        Try
            blnMarcado = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_xmlentrada As XDocument)
        MyBase.New(p_xmlentrada)
    End Sub
    Public Sub New(ByVal p_objTBFOR As basTBFOR)
        ' The source object is turned into XML so that the base loads it through the same path as
        ' the XDocument constructor.
        MyBase.New(p_objTBFOR.fnToXml)
        Try
            blnMarcado = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_objTBFORextendido As basTBFORExtendido)
        MyBase.New(p_objTBFORextendido.fnToXml)
        Try
            blnMarcado = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Metodos Publicos"

#End Region

#Region "Metodos Privados"

#End Region

#Region "Funcoes de Apoio"

#End Region

#Region "Implementacoes da interface IDisposable"

#End Region

#Region "Propriedades da Classe"
    ''' <summary>Marcado? Nao persistida no bando de dados (Controle Interno).</summary>
    Public Property Sel As Boolean
        Get
            Return blnMarcado
        End Get
        Set(ByVal value As Boolean)
            blnMarcado = value
        End Set
    End Property
    Public ReadOnly Property Codigo As Integer
        Get
            Return intCodforn
        End Get
    End Property
    Public ReadOnly Property Nome As String
        Get
            Return strRazsocial.Trim
        End Get
    End Property
    Public ReadOnly Property CNPJCPF As String
        Get
            ' A formatted value is returned only if the trimmed value is non-blank, numeric and
            ' exactly 11 or 14 characters long, so a 12-digit value gives "".
            If strCgccpf.Trim <> "" Then
                If IsNumeric(strCgccpf.Trim) Then
                    If strCgccpf.Trim.Length = 11 OrElse strCgccpf.Trim.Length = 14 Then
                        Return Globais.fnFormataCPFouCNPJ(strCgccpf)
                    End If
                End If
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property Uf As String
        Get
            Return strUf
        End Get
    End Property
    Public ReadOnly Property Cidade As String
        Get
            Return strCidade
        End Get
    End Property
    Public ReadOnly Property Endereco As String
        Get
            ' Each optional part is added with its separator only when it is non-blank. For
            ' example "Rua A", "10", no complement, "Centro", "X" and "SP" give "Rua A, 10 -
            ' Centro, X - SP".
            Return strEndereco.Trim & IIf(strNumero.Trim <> "", ", " & strNumero.Trim, "") & IIf(strComplemento.Trim <> "", " - " & strComplemento.Trim, "") & IIf(strBairro.Trim <> "", " - " & strBairro.Trim, "") & IIf(strCidade.Trim <> "", ", " & strCidade.Trim, "") & IIf(strUf.Trim <> "", " - " & strUf.Trim, "")
        End Get
    End Property
    Public ReadOnly Property Telefone As String
        Get
            ' The first non-blank of the four numbers wins, paired with its own area code. A blank
            ' phone 1 and phone 2 "5555" with DDD "11" give "(11) - 5555", and a blank area code
            ' gives "() - 5555".
            If Not String.IsNullOrEmpty(strTelefone1.Trim) Then
                Return "(" & strDdd1.Trim & ") - " & strTelefone1.Trim
            End If
            If Not String.IsNullOrEmpty(strTelefone2.Trim) Then
                Return "(" & strDdd2.Trim & ") - " & strTelefone2.Trim
            End If
            If Not String.IsNullOrEmpty(strTelefone3.Trim) Then
                Return "(" & strDdd3.Trim & ") - " & strTelefone3.Trim
            End If
            If Not String.IsNullOrEmpty(strTelefone4.Trim) Then
                Return "(" & strDdd4.Trim & ") - " & strTelefone4.Trim
            End If

            Return ""
        End Get
    End Property
    ''' <summary>Nome Fantasia do Fornecedor</summary>
    Public ReadOnly Property NomeFantasia As String
        Get
            Return strNomefant.Trim()
        End Get
    End Property
#End Region

#Region "Eventos"

#End Region

End Class
