Imports sa_glo_FuncoesGlobais

''' <summary>
''' Base class for a group level. It holds the stored fields and converts them to and from a "Nivel"
''' XML element. Subclasses choose which fields they expose.
''' </summary>
Public MustInherit Class absNivel
#Region "Atributos"
    Protected intEmpresa As Int32
    Protected intTipo As Int32
    Protected intCodigo As Int32
    Protected strDscgrp As String
    Protected strTamgrp As String
    Protected strDtinc As String
    Protected strHrinc As String
    Protected strDtatu As String
    Protected strHratu As String
    Protected strStatuscalces As String
    Protected strStatusvertis As String
#End Region
    ''' <summary>
    ''' Every field starts at 0 or empty, so a new instance writes all eleven elements with empty or
    ''' zero values.
    ''' </summary>
    Public Sub New()

        Try

            intEmpresa = 0
            intTipo = 0
            intCodigo = 0
            strDscgrp = ""
            strTamgrp = ""
            strDtinc = ""
            strHrinc = ""
            strDtatu = ""
            strHratu = ""
            strStatuscalces = ""
            strStatusvertis = ""

        Catch ex As Exception

            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' Fields come only from the XML. No defaults are set first, so a field whose element is
    ''' missing stays Nothing.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            Call sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub
    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try

            ' Element names here must match the ones sbMontaPorXml reads. Clone and the copy
            ' constructors in the subclasses depend on this round trip, so renaming one side drops
            ' that field.
            Dim x As New System.Xml.Linq.XDocument(New System.Xml.Linq.XElement("Nivel", "")) 'string

            ''''''''''''''''''''''''''''''''''''''''
            'Trecho dos campos
            ''''''''''''''''''''''''''''''''''''''''
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Empresa", intEmpresa))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Tipo", intTipo))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Codigo", intCodigo))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Dscgrp", strDscgrp))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Tamgrp", strTamgrp))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Dtinc", strDtinc))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Hrinc", strHrinc))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Dtatu", strDtatu))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Hratu", strHratu))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Statuscalces", strStatuscalces))
            '-----------------------------------------------------
            'campo
            '[DECLARAR ESTA SEÇÃO SOMENTE SE O CAMPO NÃO É UMA CHAVE PRIMÁRIA]
            x.Elements("Nivel").First().Add(New XElement("Statusvertis", strStatusvertis))
            '-----------------------------------------------------
            ''''''''''''''''''''''''''''''''''''''''
            'Fim do trecho dos campos
            ''''''''''''''''''''''''''''''''''''''''

            Return x

        Catch ex As Exception

            Throw ex

        End Try

    End Function
    ''' <summary>
    ''' Only the first matching element under the "Nivel" root is read. Extra elements and unknown
    ''' names are ignored, and a missing element gives Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            ''''''''''''''''''''''''''''''''''''''''
            'Trecho dos campos
            ''''''''''''''''''''''''''''''''''''''''
            'campo
            intEmpresa = Globais.fnToDbl(p_xmlEntrada.Elements("Nivel").Elements("Empresa").Value)
            'campo
            intTipo = Globais.fnToDbl(p_xmlEntrada.Elements("Nivel").Elements("Tipo").Value)
            'campo
            intCodigo = Globais.fnToDbl(p_xmlEntrada.Elements("Nivel").Elements("Codigo").Value)
            'campo
            strDscgrp = p_xmlEntrada.Elements("Nivel").Elements("Dscgrp").Value
            'campo
            strTamgrp = p_xmlEntrada.Elements("Nivel").Elements("Tamgrp").Value
            'campo
            strDtinc = p_xmlEntrada.Elements("Nivel").Elements("Dtinc").Value
            'campo
            strHrinc = p_xmlEntrada.Elements("Nivel").Elements("Hrinc").Value
            'campo
            strDtatu = p_xmlEntrada.Elements("Nivel").Elements("Dtatu").Value
            'campo
            strHratu = p_xmlEntrada.Elements("Nivel").Elements("Hratu").Value
            'campo
            strStatuscalces = p_xmlEntrada.Elements("Nivel").Elements("Statuscalces").Value
            'campo
            strStatusvertis = p_xmlEntrada.Elements("Nivel").Elements("Statusvertis").Value
            ''''''''''''''''''''''''''''''''''''''''
            'Fim do trecho dos campos
            ''''''''''''''''''''''''''''''''''''''''

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

End Class
