Option Strict On
Option Explicit On

Imports System.Xml.Linq

''' <summary>
''' Classe para MelhoresFornecedoresPorVenda
''' </summary>
Public Class basMelhoresFornecedoresPorVendaResumo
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
    ''' Cria um objeto resumo baseado no objeto completo, informando por parâmetro um objeto junto com seus dados 
    ''' </summary>
    ''' <param name="p_objMelhoresFornecedoresPorVenda">Objeto contendo os dados para criação do objeto</param>
    Public Sub New(p_objMelhoresFornecedoresPorVenda As basMelhoresFornecedoresPorVenda)

        ' This is built from the other object's XML, so later edits to that object do not reach
        ' this one.
        MyBase.New(p_objMelhoresFornecedoresPorVenda.fnToXml)

    End Sub

    ''' <summary>
    '''     Retornar valor do objeto
    ''' </summary>
    ''' <returns>basMelhoresFornecedoresPorVendaResumo</returns>
    Public Function Clone() As basMelhoresFornecedoresPorVendaResumo
        Try
            ' The copy goes through XML, so the clone is independent of this instance.
            Return New basMelhoresFornecedoresPorVendaResumo(fnToXml())
        Catch ex As Exception
            'Clone
            Throw ex
        End Try
    End Function
    
    ''' <summary>
    ''' Get da propriedade Razsocial.
    ''' </summary>
    ''' <returns>string</returns>
    Public ReadOnly Property Razsocial() As String
        Get
            ' Values can be set only through a constructor. Strings taken from XML skip the
            ' 200-character cut that the editable class applies in its setters.
            Return strRazsocial
        End Get
    End Property
    
    ''' <summary>
    ''' Get da propriedade Codigo. 
    ''' </summary>
    ''' <returns>Int32</returns>
    Public ReadOnly Property Codigo() As Int32
        Get
            Return intCodigo
        End Get
    End Property
    
    ''' <summary>
    ''' Get da propriedade Fornecedor. 
    ''' </summary>
    ''' <returns>string</returns>
    Public ReadOnly Property Fornecedor() As String
        Get
            Return strFornecedor
        End Get
    End Property
    
    ''' <summary>
    ''' Get da propriedade Valor. 
    ''' </summary>
    ''' <returns>Double</returns>
    Public ReadOnly Property Valor() As Double
        Get
            Return dblValor
        End Get
    End Property
    
End Class
