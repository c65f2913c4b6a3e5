' Wraps the group operations behind ITbGrp so that each one takes an XML string in and returns an
' XML string out. Every public function first creates the ITbGrp instance on first use, then
' parses the <ENTRADA> document and reads its parameters or its <TBGRP> record. It calls the
' matching ITbGrp method and wraps the outcome in a <RETORNO> envelope with SITUACAO and MENSAGEM.
' The private helpers convert between the <TBGRP> markup and basTbGrp objects: one reads a single
' incoming record, and the other writes a list of records for query results.
Option Strict On
Option Explicit On

Imports BancoDados
Imports System
Imports System.Data.SqlClient

Imports Newtonsoft.Json
Imports System.Xml

Public Class TbGrp
  ''' <summary>
  ''' Stays Nothing until a public function first runs, and is then reused by every later call on
  ''' the same TbGrp instance.
  ''' </summary>
  Private objTbGrp As ITbGrp

  ''' <summary>
  ''' Fills objTbGrp from FacTbGrp.fnConstruir; each public function calls this only while the field
  ''' is still Nothing.
  ''' </summary>
  Private Sub CriarBancoDeDados()
    objTbGrp = FacTbGrp.fnConstruir
  End Sub

  ''' <summary>
  ''' Query keyed by EMPRESA, TIPO and CODIGO. On success it returns
  ''' &lt;RETORNO&gt;&lt;DADOS&gt;&lt;ListaTBGRP&gt;…&lt;/ListaTBGRP&gt;&lt;/DADOS&gt;&lt;SITUACAO&gt;00&lt;/SITUACAO&gt;&lt;MENSAGEM&gt;Ok&lt;/MENSAGEM&gt;&lt;/RETORNO&gt;;
  ''' any failure returns only SITUACAO and MENSAGEM, with no DADOS.
  ''' </summary>
  Public Function fnConsulta01(ByVal [p_EntradaXml] As String) As String
    Try
      If (objTbGrp Is Nothing) Then
        CriarBancoDeDados()
      End If
      ' Malformed input makes Parse throw an XmlException, which the general catch below turns
      ' into SITUACAO 99.
      Dim docEntradaXml As XDocument = XDocument.Parse([p_EntradaXml])
      ' The ... axis matches at any depth, and .Value is Nothing only when no such element exists.
      ' An element that is present but empty, such as <TIPO/>, gives "" and passes this check.
      ' CType then fails on it, and the general catch returns SITUACAO 99 with the conversion
      ' message.
      If Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value Is Nothing) And Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TIPO>.Value Is Nothing) And Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<CODIGO>.Value Is Nothing) Then
        ' EMPRESA and TIPO are converted to Integer while CODIGO is passed as text; a non-numeric
        ' value such as <EMPRESA>x</EMPRESA> throws here, before the database call.
        Dim varTbGrp = objTbGrp.fnConsulta01(CType(docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value, Integer), CType(docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TIPO>.Value, Integer), docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<CODIGO>.Value)
        ' The ListaTBGRP document is written between DADOS and the status elements, so callers
        ' find the data first and SITUACAO 00 last.
        Dim strT As String = "<RETORNO>"
        strT &= "<DADOS>"
        strT &= fnClasseParaXml(varTbGrp).ToString
        strT &= "</DADOS>"
        strT &= "<SITUACAO>00</SITUACAO>"
        strT &= "<MENSAGEM>Ok</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      Else
        ' A required parameter element is absent, so ITbGrp is never called.
        Dim strT As String = "<RETORNO>"
        strT &= "<SITUACAO>99</SITUACAO>"
        strT &= "<MENSAGEM>Parametros Inválidos</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      End If
    Catch objException As ExcecaoBancoDados
      ' ExcecaoBancoDados is caught before the general Exception because the reverse order would
      ' make this handler unreachable. Its own Codigo replaces the fixed 99.
      Dim strT As String = "<RETORNO>"
      strT &= "<SITUACAO>" & CStr(objException.Codigo) & "</SITUACAO>"
      strT &= "<MENSAGEM>" & objException.Mensagem & "</MENSAGEM>"
      strT &= "</RETORNO>"
      Return strT
    Catch Exception As Exception
      ' Catches parse errors, conversion errors and anything rethrown by the helpers; the message
      ' is escaped so that characters such as < or & keep the envelope well-formed.
      Dim strT As String = "<RETORNO>"
      strT &= "<SITUACAO>99</SITUACAO>"
      strT &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(Exception.Message) & "</MENSAGEM>"
      strT &= "</RETORNO>"
      Return strT
    End Try
  End Function

  ''' <summary>
  ''' Query keyed by EMPRESA and the DSCGRP text, with the same envelope and error handling as
  ''' fnConsulta01.
  ''' </summary>
  Public Function fnConsulta02(ByVal [p_EntradaXml] As String) As String
    Try
      If (objTbGrp Is Nothing) Then
        CriarBancoDeDados()
      End If
      Dim docEntradaXml As XDocument = XDocument.Parse([p_EntradaXml])
      If Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value Is Nothing) And Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<DSCGRP>.Value Is Nothing) Then
        ' Calls the two-argument ITbGrp.fnConsulta01 with EMPRESA and DSCGRP, not a method named
        ' fnConsulta02.
        Dim varTbGrp = objTbGrp.fnConsulta01(CType(docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value, Integer), docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<DSCGRP>.Value)
        Dim strT As String = "<RETORNO>"
        strT &= "<DADOS>"
        strT &= fnClasseParaXml(varTbGrp).ToString
        strT &= "</DADOS>"
        strT &= "<SITUACAO>00</SITUACAO>"
        strT &= "<MENSAGEM>Ok</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      Else
        Dim strT As String = "<RETORNO>"
        strT &= "<SITUACAO>99</SITUACAO>"
        strT &= "<MENSAGEM>Parametros Inválidos</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      End If
    Catch objException As ExcecaoBancoDados
      Dim strT As String = "<RETORNO>"
      strT &= "<SITUACAO>" & CStr(objException.Codigo) & "</SITUACAO>"
      strT &= "<MENSAGEM>" & objException.Mensagem & "</MENSAGEM>"
      strT &= "</RETORNO>"
      Return strT
    Catch Exception As Exception
      Dim strT As String = "<RETORNO>"
      strT &= "<SITUACAO>99</SITUACAO>"
      strT &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(Exception.Message) & "</MENSAGEM>"
      strT &= "</RETORNO>"
      Return strT
    End Try
  End Function

  ''' <summary>
  ''' Query keyed by EMPRESA, TIPO, CODIGO and TPNIVEL; all four elements must be present or
  ''' SITUACAO 99 is returned.
  ''' </summary>
  Public Function fnConsulta03(ByVal [p_EntradaXml] As String) As String
    Try
      If (objTbGrp Is Nothing) Then
        CriarBancoDeDados()
      End If
      Dim docEntradaXml As XDocument = XDocument.Parse([p_EntradaXml])
      If Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value Is Nothing) And Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TIPO>.Value Is Nothing) And Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<CODIGO>.Value Is Nothing) And Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TPNIVEL>.Value Is Nothing) Then
        ' Calls the four-argument ITbGrp.fnConsulta01, with TPNIVEL passed as text.
        Dim varTbGrp = objTbGrp.fnConsulta01(CType(docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value, Integer), CType(docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TIPO>.Value, Integer), docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<CODIGO>.Value, docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TPNIVEL>.Value)
        Dim strT As String = "<RETORNO>"
        strT &= "<DADOS>"
        strT &= fnClasseParaXml(varTbGrp).ToString
        strT &= "</DADOS>"
        strT &= "<SITUACAO>00</SITUACAO>"
        strT &= "<MENSAGEM>Ok</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      Else
        Dim strT As String = "<RETORNO>"
        strT &= "<SITUACAO>99</SITUACAO>"
        strT &= "<MENSAGEM>Parametros Inválidos</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      End If
    Catch objException As ExcecaoBancoDados
      Dim strT As String = "<RETORNO>"
      strT &= "<SITUACAO>" & CStr(objException.Codigo) & "</SITUACAO>"
      strT &= "<MENSAGEM>" & objException.Mensagem & "</MENSAGEM>"
      strT &= "</RETORNO>"
      Return strT
    Catch Exception As Exception
      Dim strT As String = "<RETORNO>"
      strT &= "<SITUACAO>99</SITUACAO>"
      strT &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(Exception.Message) & "</MENSAGEM>"
      strT &= "</RETORNO>"
      Return strT
    End Try
  End Function

  ''' <summary>
  ''' Query keyed by EMPRESA, TIPO, DSCGRP and TPNIVEL; it is the only public query that calls
  ''' ITbGrp.fnConsulta02.
  ''' </summary>
  Public Function fnConsulta04(ByVal [p_EntradaXml] As String) As String
    Try
      If (objTbGrp Is Nothing) Then
        CriarBancoDeDados()
      End If
      Dim docEntradaXml As XDocument = XDocument.Parse([p_EntradaXml])
      If Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value Is Nothing) And Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TIPO>.Value Is Nothing) And Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<DSCGRP>.Value Is Nothing) And Not (docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TPNIVEL>.Value Is Nothing) Then
        Dim varTbGrp = objTbGrp.fnConsulta02(CType(docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value, Integer), CType(docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TIPO>.Value, Integer), docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<DSCGRP>.Value, docEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<TPNIVEL>.Value)
        Dim strT As String = "<RETORNO>"
        strT &= "<DADOS>"
        strT &= fnClasseParaXml(varTbGrp).ToString
        strT &= "</DADOS>"
        strT &= "<SITUACAO>00</SITUACAO>"
        strT &= "<MENSAGEM>Ok</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      Else
        Dim strT As String = "<RETORNO>"
        strT &= "<SITUACAO>99</SITUACAO>"
        strT &= "<MENSAGEM>Parametros Inválidos</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      End If
    Catch objException As ExcecaoBancoDados
      Dim strT As String = "<RETORNO>"
      strT &= "<SITUACAO>" & CStr(objException.Codigo) & "</SITUACAO>"
      strT &= "<MENSAGEM>" & objException.Mensagem & "</MENSAGEM>"
      strT &= "</RETORNO>"
      Return strT
    Catch Exception As Exception
      Dim strT As String = "<RETORNO>"
      strT &= "<SITUACAO>99</SITUACAO>"
      strT &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(Exception.Message) & "</MENSAGEM>"
      strT &= "</RETORNO>"
      Return strT
    End Try
  End Function

  ''' <summary>
  ''' Updates one group record read from &lt;ENTRADA&gt;&lt;DADOS&gt;&lt;TBGRP&gt;. On success it
  ''' returns only SITUACAO 00 and Ok, with no DADOS element.
  ''' </summary>
  Public Function fnAlterar(ByVal [p_EntradaXml] As String) As String
    Try
      If (objTbGrp Is Nothing) Then
        CriarBancoDeDados()
      End If
      Dim docEntradaXml As XDocument = XDocument.Parse([p_EntradaXml])
      ' This only proves that some TBGRP element exists below DADOS; its individual fields are
      ' checked later, one by one, in fnXmlParaClasse.
      If Not (docEntradaXml...<ENTRADA>...<DADOS>...<TBGRP>.Value Is Nothing) Then
        ' DADOS becomes the root of a new XDocument, which fnXmlParaClasse then searches for TBGRP
        ' children. If the input holds more than one DADOS element, building a document with two
        ' roots throws, and SITUACAO 99 is returned.
        objTbGrp.sbAlterar(fnXmlParaClasse(New XDocument(docEntradaXml...<ENTRADA>...<DADOS>)))
        Dim strT As String = "<RETORNO>"
        strT &= "<SITUACAO>00</SITUACAO>"
        strT &= "<MENSAGEM>Ok</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      Else
        Dim strT As String = "<RETORNO>"
        strT &= "<SITUACAO>99</SITUACAO>"
        strT &= "<MENSAGEM>Estrutura do XML de entrada inválida.</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      End If
    Catch objException As ExcecaoBancoDados
      Dim strTb As String = "<RETORNO>"
      strTb &= "<SITUACAO>" + CStr(objException.Codigo) + "</SITUACAO>"
      strTb &= "<MENSAGEM>" + objException.Mensagem + "</MENSAGEM>"
      strTb &= "</RETORNO>"
      Return strTb
    Catch Exception As Exception
      Dim strTb As String = "<RETORNO>"
      strTb &= "<SITUACAO>" + "99" + "</SITUACAO>"
      strTb &= "<MENSAGEM>" + System.Security.SecurityElement.Escape(Exception.Message) + "</MENSAGEM>"
      strTb &= "</RETORNO>"
      Return strTb
    End Try
  End Function

  ''' <summary>
  ''' Inserts one group record, reading and answering exactly as fnAlterar does but calling
  ''' sbInserir.
  ''' </summary>
  Public Function fnInserir(ByVal [p_EntradaXml] As String) As String
    Try
      If (objTbGrp Is Nothing) Then
        CriarBancoDeDados()
      End If
      Dim docEntradaXml As XDocument = XDocument.Parse([p_EntradaXml])
      If Not (docEntradaXml...<ENTRADA>...<DADOS>...<TBGRP>.Value Is Nothing) Then
        objTbGrp.sbInserir(fnXmlParaClasse(New XDocument(docEntradaXml...<ENTRADA>...<DADOS>)))
        Dim strT As String = "<RETORNO>"
        strT &= "<SITUACAO>00</SITUACAO>"
        strT &= "<MENSAGEM>Ok</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      Else
        Dim strT As String = "<RETORNO>"
        strT &= "<SITUACAO>99</SITUACAO>"
        strT &= "<MENSAGEM>Estrutura do XML de entrada inválida.</MENSAGEM>"
        strT &= "</RETORNO>"
        Return strT
      End If
    Catch objException As ExcecaoBancoDados
      Dim strTb As String = "<RETORNO>"
      strTb &= "<SITUACAO>" + CStr(objException.Codigo) + "</SITUACAO>"
      strTb &= "<MENSAGEM>" + objException.Mensagem + "</MENSAGEM>"
      strTb &= "</RETORNO>"
      Return strTb
    Catch Exception As Exception
      Dim strTb As String = "<RETORNO>"
      strTb &= "<SITUACAO>" + "99" + "</SITUACAO>"
      strTb &= "<MENSAGEM>" + System.Security.SecurityElement.Escape(Exception.Message) + "</MENSAGEM>"
      strTb &= "</RETORNO>"
      Return strTb
    End Try
  End Function

  ''' <summary>
  ''' Builds one basTbGrp from the first TBGRP in document order; any further TBGRP elements are
  ''' ignored. A missing Integer field becomes 0 and a missing text field becomes Nothing. For
  ''' example,
  ''' &lt;TBGRP&gt;&lt;EMPRESA&gt;1&lt;/EMPRESA&gt;&lt;CODIGO&gt;A&lt;/CODIGO&gt;&lt;/TBGRP&gt;
  ''' gives Empresa 1, Tipo 0, Codigo "A", Sttr 0, Mpdobem 0, and every other field Nothing.
  ''' </summary>
  Private Function fnXmlParaClasse(p_EntradaXml As XDocument) As basTbGrp
    Dim objSaida As New basTbGrp
    Try
      ' ...<TBGRP>...<EMPRESA> also matches an EMPRESA nested deeper inside TBGRP, and .Value
      ' takes the first match.
      If Not (p_EntradaXml...<TBGRP>...<EMPRESA>.Value Is Nothing) Then
        objSaida.Empresa = CType(p_EntradaXml...<TBGRP>...<EMPRESA>.Value, Integer)
      Else
        objSaida.Empresa = 0
      End If
      If Not (p_EntradaXml...<TBGRP>...<TIPO>.Value Is Nothing) Then
        objSaida.Tipo = CType(p_EntradaXml...<TBGRP>...<TIPO>.Value, Integer)
      Else
        objSaida.Tipo = 0
      End If
      If Not (p_EntradaXml...<TBGRP>...<CODIGO>.Value Is Nothing) Then
        ' Text fields are copied unchanged, and an empty element gives "" rather than Nothing.
        objSaida.Codigo = (p_EntradaXml...<TBGRP>...<CODIGO>.Value)
      Else
        objSaida.Codigo = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<DSCGRP>.Value Is Nothing) Then
        objSaida.Dscgrp = (p_EntradaXml...<TBGRP>...<DSCGRP>.Value)
      Else
        objSaida.Dscgrp = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<NIVEL>.Value Is Nothing) Then
        objSaida.Nivel = (p_EntradaXml...<TBGRP>...<NIVEL>.Value)
      Else
        objSaida.Nivel = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<FOTO>.Value Is Nothing) Then
        objSaida.Foto = (p_EntradaXml...<TBGRP>...<FOTO>.Value)
      Else
        objSaida.Foto = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<MENSAGEM>.Value Is Nothing) Then
        objSaida.Mensagem = (p_EntradaXml...<TBGRP>...<MENSAGEM>.Value)
      Else
        objSaida.Mensagem = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<TPNIVEL>.Value Is Nothing) Then
        objSaida.Tpnivel = (p_EntradaXml...<TBGRP>...<TPNIVEL>.Value)
      Else
        objSaida.Tpnivel = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<STTR>.Value Is Nothing) Then
        ' STTR and MPDOBEM are the only fields converted to Integer after EMPRESA and TIPO, so a
        ' non-numeric value in any of these four throws.
        objSaida.Sttr = CType(p_EntradaXml...<TBGRP>...<STTR>.Value, Integer)
      Else
        objSaida.Sttr = 0
      End If
      If Not (p_EntradaXml...<TBGRP>...<DTINC>.Value Is Nothing) Then
        objSaida.Dtinc = (p_EntradaXml...<TBGRP>...<DTINC>.Value)
      Else
        objSaida.Dtinc = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<HRINC>.Value Is Nothing) Then
        objSaida.Hrinc = (p_EntradaXml...<TBGRP>...<HRINC>.Value)
      Else
        objSaida.Hrinc = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<DTATU>.Value Is Nothing) Then
        objSaida.Dtatu = (p_EntradaXml...<TBGRP>...<DTATU>.Value)
      Else
        objSaida.Dtatu = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<HRATU>.Value Is Nothing) Then
        objSaida.Hratu = (p_EntradaXml...<TBGRP>...<HRATU>.Value)
      Else
        objSaida.Hratu = Nothing
      End If
      If Not (p_EntradaXml...<TBGRP>...<MPDOBEM>.Value Is Nothing) Then
        objSaida.Mpdobem = CType(p_EntradaXml...<TBGRP>...<MPDOBEM>.Value, Integer)
      Else
        objSaida.Mpdobem = 0
      End If
      Return objSaida
    Catch Exception As Exception
      ' The exception is passed up to the calling public function, whose general catch reports it
      ' as SITUACAO 99.
      Throw Exception
    End Try
  End Function

  ''' <summary>
  ''' Writes the records in array order as
  ''' &lt;ListaTBGRP&gt;&lt;TBGRP&gt;…&lt;/TBGRP&gt;…&lt;/ListaTBGRP&gt;, with every field as its
  ''' own element. An empty array gives an empty ListaTBGRP element, and a Nothing array throws on
  ''' Length.
  ''' </summary>
  Private Function fnClasseParaXml(p_EntradaCls() As basTbGrp) As XDocument
    Try
      Dim strT As String = "<ListaTBGRP>"
      For ad As Integer = 0 To p_EntradaCls.Length - 1
        strT &= "<TBGRP>"
        strT &= "<EMPRESA>" & CStr(p_EntradaCls(ad).Empresa) & "</EMPRESA>"
        strT &= "<TIPO>" & CStr(p_EntradaCls(ad).Tipo) & "</TIPO>"
        ' SecurityElement.Escape replaces <, >, &, " and ' with entities, so Codigo "A&B" is
        ' written as A&amp;B. A Nothing field concatenates as "", which gives an empty element.
        strT &= "<CODIGO>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Codigo) & "</CODIGO>"
        strT &= "<DSCGRP>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Dscgrp) & "</DSCGRP>"
        strT &= "<NIVEL>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Nivel) & "</NIVEL>"
        strT &= "<FOTO>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Foto) & "</FOTO>"
        strT &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Mensagem) & "</MENSAGEM>"
        strT &= "<TPNIVEL>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Tpnivel) & "</TPNIVEL>"
        ' Integer fields go through CStr without escaping, because their digits and sign never
        ' need it.
        strT &= "<STTR>" & CStr(p_EntradaCls(ad).Sttr) & "</STTR>"
        strT &= "<DTINC>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Dtinc) & "</DTINC>"
        strT &= "<HRINC>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Hrinc) & "</HRINC>"
        strT &= "<DTATU>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Dtatu) & "</DTATU>"
        strT &= "<HRATU>" & System.Security.SecurityElement.Escape(p_EntradaCls(ad).Hratu) & "</HRATU>"
        strT &= "<MPDOBEM>" & CStr(p_EntradaCls(ad).Mpdobem) & "</MPDOBEM>"
        strT &= "</TBGRP>"
      Next
      strT += "</ListaTBGRP>"
      ' Parsing the assembled string checks that it is well-formed and returns an XDocument, which
      ' each caller turns back into text with ToString.
      Return XDocument.Parse(strT)
    Catch Exception As Exception
      Throw Exception
    End Try
  End Function

End Class
