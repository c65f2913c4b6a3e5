' Exposes menu-record operations as calls that take and return XML text. Each public function
' builds a fresh negMenuElroro from the company and user it is given, then passes it either a
' numeric key (for the lookup) or a basMenuElroro parsed from the input XML (for persist, insert
' or alter). The outcome is wrapped in a RETORNO document and returned as a string. Exceptions
' raised inside a call are caught and reported as SITUACAO 99 rather than propagated.
Imports Newtonsoft.Json

Imports System.Collections.Generic
Imports Conversoes = sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Classe negociais
''' </summary>
Public Class MenuElroro


    ''' <summary>
    ''' Holds the business object only for the call in progress; every function assigns a new
    ''' instance before use and sets it to Nothing in Finally, so no state carries over between
    ''' calls.
    ''' </summary>
    Dim objNegocio As negMenuElroro

    ''' <summary>
    ''' Consulta genérica
    ''' </summary>
    ''' <param name="p_strEmpresa_Atual">Empresa Master</param>
    ''' <param name="p_strUsuario_Logado">Usuário</param>
    Public Function fnConsulta01(ByVal p_strEmpresa_Atual As String, ByVal p_strUsuario_Logado As String, ByVal p_strEMPRESA As String) As String
        ' The reply always has RETORNO with DADOS, SITUACAO and MENSAGEM: 00 with one MenuElroro
        ' element per record, 23 "Inexistente" when the lookup returns no records, or 99 with the
        ' exception message on any failure.
        Dim xmlRetorno As XDocument
        Try
            ' The company and user go to the business layer's constructor, while p_strEMPRESA is
            ' the lookup key and is converted to a number before the query.
            objNegocio = New negMenuElroro(p_strEmpresa_Atual, p_strUsuario_Logado)
            Dim objTerritorios As List(Of basMenuElroro) = objNegocio.fnConsulta01(Conversoes.fnToDbl(p_strEMPRESA))
            ' The skeleton is built only after the lookup returns, so a failing query goes
            ' straight to the Catch branch and never leaves a partly filled 00 reply.
            xmlRetorno = New XDocument(
                                        <RETORNO>
                                            <DADOS></DADOS>
                                            <SITUACAO></SITUACAO>
                                            <MENSAGEM></MENSAGEM>
                                        </RETORNO>)
            If objTerritorios.Count > 0 Then
                For icCont = 0 To objTerritorios.Count - 1
                    ' fnToXml returns a document, so Elements here is its MenuElroro root, and
                    ' each record becomes one MenuElroro child of DADOS.
                    xmlRetorno.Elements("RETORNO").First.Elements("DADOS").First.Add(
                                objTerritorios(icCont).fnToXml.Elements
                                )
                Next
                ' Value on the element sequence sets the text of the first SITUACAO, the only one
                ' in the skeleton; with two records, DADOS holds two MenuElroro children and one
                ' 00 is still written.
                xmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value = "00"
                xmlRetorno.Elements("RETORNO").Elements("MENSAGEM").Value = "OK"
            Else
                xmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value = "23"
                xmlRetorno.Elements("RETORNO").Elements("MENSAGEM").Value = "Inexistente"
            End If
        Catch ex As Exception
            xmlRetorno = New XDocument(<RETORNO>
                                           <DADOS></DADOS>
                                           <SITUACAO>99</SITUACAO>
                                           <MENSAGEM><%= ex.Message %></MENSAGEM>
                                       </RETORNO>)
        Finally
            objNegocio = Nothing
        End Try
        Return xmlRetorno.ToString
    End Function


    ''' <summary>
    ''' With no As clause this function returns Object, though the value is still the RETORNO
    ''' string. XDocument.Parse and the basMenuElroro constructor run before sbPersistir, so
    ''' malformed XML reports 99 without reaching the business layer, and so does any other failure
    ''' while the entry is read.
    ''' </summary>
    Public Function fnPersistir(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strEntrada As String)
        Dim xmlRetorno As XDocument
        Try
            objNegocio = New negMenuElroro(p_strEmpresa, p_strUsuario)
            objNegocio.sbPersistir(New basMenuElroro(XDocument.Parse(p_strEntrada)))
            ' Reaching this line means sbPersistir returned without throwing; DADOS stays empty
            ' because nothing is sent back on success.
            xmlRetorno = New XDocument(<RETORNO>
                                           <DADOS></DADOS>
                                           <SITUACAO>00</SITUACAO>
                                           <MENSAGEM>OK</MENSAGEM>
                                       </RETORNO>)
        Catch ex As Exception
            xmlRetorno = New XDocument(<RETORNO>
                                           <DADOS></DADOS>
                                           <SITUACAO>99</SITUACAO>
                                           <MENSAGEM><%= ex.Message %></MENSAGEM>
                                       </RETORNO>)
        Finally
            objNegocio = Nothing
        End Try
        Return xmlRetorno.ToString
    End Function

    ''' <summary>
    ''' Same parse-then-call flow as fnPersistir, but the record goes to sbInserir; the reply is 00
    ''' only if that call returns without an exception.
    ''' </summary>
    Public Function fnInserir(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strEntrada As String)
        Dim xmlRetorno As XDocument
        Try
            objNegocio = New negMenuElroro(p_strEmpresa, p_strUsuario)
            objNegocio.sbInserir(New basMenuElroro(XDocument.Parse(p_strEntrada)))
            xmlRetorno = New XDocument(<RETORNO>
                                           <DADOS></DADOS>
                                           <SITUACAO>00</SITUACAO>
                                           <MENSAGEM>OK</MENSAGEM>
                                       </RETORNO>)
        Catch ex As Exception
            xmlRetorno = New XDocument(<RETORNO>
                                           <DADOS></DADOS>
                                           <SITUACAO>99</SITUACAO>
                                           <MENSAGEM><%= ex.Message %></MENSAGEM>
                                       </RETORNO>)
        Finally
            objNegocio = Nothing
        End Try
        Return xmlRetorno.ToString
    End Function

    ''' <summary>
    ''' Same flow again with sbAlterar; parse, mapping and update failures all come back as 99 with
    ''' the exception message, so the caller must read SITUACAO to know whether the change took
    ''' place.
    ''' </summary>
    Public Function fnAlterar(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strEntrada As String)
        Dim xmlRetorno As XDocument
        Try
            objNegocio = New negMenuElroro(p_strEmpresa, p_strUsuario)
            objNegocio.sbAlterar(New basMenuElroro(XDocument.Parse(p_strEntrada)))
            xmlRetorno = New XDocument(<RETORNO>
                                           <DADOS></DADOS>
                                           <SITUACAO>00</SITUACAO>
                                           <MENSAGEM>OK</MENSAGEM>
                                       </RETORNO>)
        Catch ex As Exception
            xmlRetorno = New XDocument(<RETORNO>
                                           <DADOS></DADOS>
                                           <SITUACAO>99</SITUACAO>
                                           <MENSAGEM><%= ex.Message %></MENSAGEM>
                                       </RETORNO>)
        Finally
            objNegocio = Nothing
        End Try
        Return xmlRetorno.ToString
    End Function


End Class
