Option Strict On
Option Explicit On

Imports System.Xml.Linq

''' <summary>
''' Classe para MelhoresFornecedoresPorVenda
''' </summary>
Public Class basMelhoresFornecedoresPorVenda
    Inherits absMelhoresFornecedoresPorVenda

    ''' <summary> Define que o objeto deverá ser construido apenas com seu valor padrão.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Método Construtor principal da classe que recebe como parâmetro um Xml.
    ''' </summary>
    ''' <param name="p_xmlEntrada">Xml contendo todos os dados do objeto MelhoresFornecedoresPorVenda.</param>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Cria um objeto baseado no objeto resumo, informando por parâmetro um objeto junto com seus dados 
    ''' </summary>
    ''' <param name="p_objMelhoresFornecedoresPorVendaResumo">Objeto contendo os dados para criação do objeto</param>
    Public Sub New(p_objMelhoresFornecedoresPorVendaResumo As basMelhoresFornecedoresPorVendaResumo)

        ' The values are copied through XML, so the new object shares nothing with the read-only
        ' source.
        MyBase.New(p_objMelhoresFornecedoresPorVendaResumo.fnToXml)

    End Sub

    ''' <summary>
    '''     Retornar valor do objeto
    ''' </summary>
    ''' <returns>basMelhoresFornecedoresPorVenda</returns>
    Public Function Clone() As basMelhoresFornecedoresPorVenda
        Try
            ' Clone goes through fnToXml and the XML constructor. A field added later must be both
            ' written and read there, or it will not survive a clone.
            Return New basMelhoresFornecedoresPorVenda(fnToXml())
        Catch ex As Exception
            'Clone
            Throw ex
        End Try
    End Function
    
    ''' <summary>
    ''' Get e Set da propriedade Razsocial.
    ''' </summary>
    ''' <value>string</value>
    ''' <returns>string</returns>
    Public Property Razsocial() As String
        Get
            Return strRazsocial
        End Get
        Set(value As String)
            ' Values longer than 200 characters keep only their first 200. A Nothing value throws
            ' here, because Length is read before any check.
            If value.Length > 200 Then
                strRazsocial = value.Substring(0, 200)
            Else
                strRazsocial = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Get e Set da propriedade Codigo. 
    ''' </summary>
    ''' <value>Int32</value>
    ''' <returns>Int32</returns>
    Public Property Codigo() As Int32
        Get
            Return intCodigo
        End Get
        Set(value As Int32)
            intCodigo = value
        End Set
    End Property
    
    ''' <summary>
    ''' Get e Set da propriedade Fornecedor. 
    ''' </summary>
    ''' <value>string</value>
    ''' <returns>string</returns>
    Public Property Fornecedor() As String
        Get
            Return strFornecedor
        End Get
        Set(value As String)
            ' Fornecedor has the same 200-character limit and the same failure on Nothing as
            ' Razsocial.
            If value.Length > 200 Then
                strFornecedor = value.Substring(0, 200)
            Else
                strFornecedor = value
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Get e Set da propriedade Valor. 
    ''' </summary>
    ''' <value>Double</value>
    ''' <returns>Double</returns>
    Public Property Valor() As Double
        Get
            Return dblValor
        End Get
        Set(value As Double)
            dblValor = value
        End Set
    End Property
    
End Class
