' Holds the five fields of a unit record and converts them to and from an XDocument whose root is
' Unidade, with one child element per field. Subclasses expose the fields and make copies by
' writing with fnToXml and reading back through the XML constructor. The element names written in
' fnToXml must match those read in sbMontaPorXml for that round trip to keep every value.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports BancoDados
Imports sa_glo_FuncoesGlobais

Public MustInherit Class absUnidade
    '##INICIO DEFINIÇÕES GERADAS AUTOMATICAMENTE SCRIPT	
    Protected intEmpresa As Integer
    Protected strCodigo As String
    Protected strDscund As String
    Protected strStatuscalces As String
    Protected strStatusvertis As String
    '##FIM DEFINIÇÕES GERADAS AUTOMATICAMENTE SCRIPT


    '##INICIO PROPIEDADES GERADAS AUTOMATICAMENTE SCRIPT	
    '##FIM PROPIEDADES GERADAS AUTOMATICAMENTE SCRIPT

#Region "Construtores"
    '##INICIO CONSTRUTOR GERADO AUTOMATICAMENTE SCRIPT	
    Public Sub New()
        Try
            intEmpresa = 0
            strCodigo = ""
            strDscund = ""
            strStatuscalces = ""
            strStatusvertis = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '##FIM CONSTRUTOR GERADO AUTOMATICAMENTE SCRIPT	

    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

    Public Function fnToXml() As Xml.Linq.XDocument
        Try

            Dim obj( 0 ) As Object

            ' The root starts with empty text content, and the five children below are appended to
            ' it in fixed order.
            obj( 0 ) = New XElement("Unidade", "")

            Dim xml As New XDocument(obj)
            '##INICIO XML GERADO AUTOMATICAMENTE SCRIPT	
            Call xml.Elements("Unidade").First.Add(New XElement("Empresa", intEmpresa))
            Call xml.Elements("Unidade").First.Add(New XElement("Codigo", strCodigo))
            Call xml.Elements("Unidade").First.Add(New XElement("Dscund", strDscund))
            Call xml.Elements("Unidade").First.Add(New XElement("Statuscalces", strStatuscalces))
            Call xml.Elements("Unidade").First.Add(New XElement("Statusvertis", strStatusvertis))
            '##FIM XML GERADO AUTOMATICAMENTE SCRIPT	

            Return xml

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            '##INICIO _PROPERTY_XML GERADO AUTOMATICAMENTE SCRIPT	
            intEmpresa = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("Unidade").Elements("Empresa").Value))
            ' Strings are stored as read, without the length limits that the basUnidade setters
            ' apply.
            strCodigo = p_xmlEntrada.Elements("Unidade").Elements("Codigo").Value
            strDscund = p_xmlEntrada.Elements("Unidade").Elements("Dscund").Value
            strStatuscalces = p_xmlEntrada.Elements("Unidade").Elements("Statuscalces").Value
            strStatusvertis = p_xmlEntrada.Elements("Unidade").Elements("Statusvertis").Value
            '##FIM _PROPERTY_XML GERADO AUTOMATICAMENTE SCRIPT	
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
