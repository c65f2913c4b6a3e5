' Exposes a string-in, string-out facade over negNotaFiscalEletronicaDocumento. Each public method
' builds a fresh business object for the given company and user, performs one query or write, and
' wraps the outcome in a RETORNO XML envelope with DADOS, SITUACAO and MENSAGEM children. SITUACAO
' is "00" with "OK" on success, "23" with "Inexistente" when a query finds nothing, and "99" with
' the exception text on any failure, so callers receive a status string instead of an exception.
' The objNegocio field is assigned at the start of each call and cleared in Finally, so no
' business object outlives a call.
Imports System.Xml.Linq

Public Class NotaFiscalEletronicaDocumento
    ''' <summary>
    ''' Shared by every method of the instance rather than local to each call, so each method sets
    ''' it on entry and clears it on exit.
    ''' </summary>
    Private objNegocio As negNotaFiscalEletronicaDocumento

    ''' <summary>
    ''' Looks up records by company and sequence. Both keys arrive as strings and go through fnToDbl
    ''' before the business query, so the caller passes text while the business layer receives the
    ''' converted values.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_strEmpresa_Atual As String,
                            ByVal p_strUsuario_Logado As String,
                            ByVal p_strEMPRESA As String,
                            ByVal p_strSEQ As String) As String
        ' A failure in construction, conversion, the query or the XML building lands in the Catch
        ' and yields the "99" envelope. This includes reading Count on a Nothing list.
        Try
            'Inicia Classe de Negocios
            objNegocio = New negNotaFiscalEletronicaDocumento(p_strEmpresa_Atual, p_strUsuario_Logado)

            'Consulta Objeto
            Dim objRetorno1 As List(Of basNotaFiscalEletronicaDocumento) =
                            objNegocio.fnConsulta01(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_strEMPRESA),
                                               sa_glo_FuncoesGlobais.Globais.fnToDbl(p_strSEQ))

            ' The envelope starts with empty children, so the branches below only overwrite the
            ' SITUACAO and MENSAGEM values and append under DADOS.
            Dim objRetorno2 As XDocument = New XDocument(New Object() {
                                                     New XElement("RETORNO",
                                                             New XElement("DADOS", ""),
                                                             New XElement("SITUACAO", ""),
                                                             New XElement("MENSAGEM", ""))})

            ' An empty list is not an error here: it yields SITUACAO "23" with an empty DADOS
            ' rather than the "99" failure code.
            If objRetorno1.Count > 0 Then
                For i As Integer = 0 To objRetorno1.Count - 1
                    ' Each record's child elements are nested inside DADOS, as in the seven-argument
                    ' overload.
                    objRetorno2.Elements("RETORNO").Elements("DADOS").First.Add(objRetorno1(i).fnToXml.Elements)
                Next i
                ' Setting Value on the element sequence writes to the first matching element,
                ' which is the single SITUACAO created above.
                objRetorno2.Elements("RETORNO").Elements("SITUACAO").Value = "00"
                objRetorno2.Elements("RETORNO").Elements("MENSAGEM").Value = "OK"
            Else
                objRetorno2.Elements("RETORNO").Elements("SITUACAO").Value = "23"
                objRetorno2.Elements("RETORNO").Elements("MENSAGEM").Value = "Inexistente"
            End If

            ' The Finally block still clears objNegocio after this Return has produced the string.
            Return objRetorno2.ToString
        Catch ex As Exception
            Dim objRetorno As XDocument = New XDocument(New Object() {
                                                    New XElement("RETORNO",
                                                            New XElement("DADOS", ""),
                                                            New XElement("SITUACAO", "99"),
                                                            New XElement("MENSAGEM", ex.Message))})
            Return objRetorno.ToString
        Finally
            'Finaliza Classe de Negocios
            objNegocio = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as the four-argument overload, narrowed by movement type, invoice
    ''' series and invoice number. Only TPMOV is converted with fnToDbl; SERIENF and NUMNF reach the
    ''' business layer as the raw strings.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_strEmpresa_Atual As String,
                            ByVal p_strUsuario_Logado As String,
                            ByVal p_strEMPRESA As String,
                            ByVal p_strSEQ As String,
                            ByVal p_strTPMOV As String,
                            ByVal p_strSERIENF As String,
                            ByVal p_strNUMNF As String) As String
        Try
            'Inicia Classe de Negocios
            objNegocio = New negNotaFiscalEletronicaDocumento(p_strEmpresa_Atual, p_strUsuario_Logado)

            'Consulta Objeto
            Dim objRetorno1 As List(Of basNotaFiscalEletronicaDocumento) =
                            objNegocio.fnConsulta01(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_strEMPRESA),
                                               sa_glo_FuncoesGlobais.Globais.fnToDbl(p_strSEQ),
                                               sa_glo_FuncoesGlobais.Globais.fnToDbl(p_strTPMOV),
                                               p_strSERIENF,
                                               p_strNUMNF)

            Dim objRetorno2 As XDocument = New XDocument(New Object() {
                                                     New XElement("RETORNO",
                                                             New XElement("DADOS", ""),
                                                             New XElement("SITUACAO", ""),
                                                             New XElement("MENSAGEM", ""))})

            If objRetorno1.Count > 0 Then
                For i As Integer = 0 To objRetorno1.Count - 1
                    ' Records are appended in list order, so DADOS keeps the order the business
                    ' query returned.
                    objRetorno2.Elements("RETORNO").Elements("DADOS").First.Add(objRetorno1(i).fnToXml.Elements)
                Next i
                objRetorno2.Elements("RETORNO").Elements("SITUACAO").Value = "00"
                objRetorno2.Elements("RETORNO").Elements("MENSAGEM").Value = "OK"
            Else
                objRetorno2.Elements("RETORNO").Elements("SITUACAO").Value = "23"
                objRetorno2.Elements("RETORNO").Elements("MENSAGEM").Value = "Inexistente"
            End If

            Return objRetorno2.ToString
        Catch ex As Exception
            Dim objRetorno As XDocument = New XDocument(New Object() {
                                                    New XElement("RETORNO",
                                                            New XElement("DADOS", ""),
                                                            New XElement("SITUACAO", "99"),
                                                            New XElement("MENSAGEM", ex.Message))})
            Return objRetorno.ToString
        Finally
            'Finaliza Classe de Negocios
            objNegocio = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Parses p_strEntrada as an XML document, builds a basNotaFiscalEletronicaDocumento from it
    ''' and hands it to sbPersistir. Malformed XML fails in XDocument.Parse before any business
    ''' call. The parse or business exception text then becomes MENSAGEM with SITUACAO "99".
    ''' </summary>
    Public Function fnPersistir(ByVal p_strEmpresa As String,
                                ByVal p_strUsuario As String,
                                ByVal p_strEntrada As String)
        Dim objRetorno As XDocument
        Try
            'Inicia Classe de Negocios
            objNegocio = New negNotaFiscalEletronicaDocumento(p_strEmpresa, p_strUsuario)

            'Instancia Objeto
            objNegocio.sbPersistir(New basNotaFiscalEletronicaDocumento(XDocument.Parse(p_strEntrada)))

            ' The success envelope is built only after sbPersistir returns without throwing. DADOS
            ' stays empty because a write returns no records.
            objRetorno = New XDocument(New Object() {
                                                    New XElement("RETORNO",
                                                             New XElement("DADOS", ""),
                                                             New XElement("SITUACAO", "00"),
                                                             New XElement("MENSAGEM", "OK"))})
        Catch ex As Exception
            ' Only the exception message is kept; its type and stack are not included in the
            ' reply.
            objRetorno = New XDocument(New Object() {
                                                    New XElement("RETORNO",
                                                            New XElement("DADOS", ""),
                                                            New XElement("SITUACAO", "99"),
                                                            New XElement("MENSAGEM", ex.Message))})
        Finally
            'Finaliza Classe de Negocios
            objNegocio = Nothing
        End Try

        ' objRetorno is assigned on both the Try and the Catch paths, so it is always set by the
        ' time this line runs.
        Return objRetorno.ToString
    End Function

    ''' <summary>
    ''' Uses the same parse, build and report sequence as fnPersistir, but the parsed entity goes to
    ''' sbInserir.
    ''' </summary>
    Public Function fnInserir(ByVal p_strEmpresa As String,
                                ByVal p_strUsuario As String,
                                ByVal p_strEntrada As String)
        Dim objRetorno As XDocument
        Try
            'Inicia Classe de Negocios
            objNegocio = New negNotaFiscalEletronicaDocumento(p_strEmpresa, p_strUsuario)

            'Instancia Objeto
            objNegocio.sbInserir(New basNotaFiscalEletronicaDocumento(XDocument.Parse(p_strEntrada)))

            objRetorno = New XDocument(New Object() {
                                                    New XElement("RETORNO",
                                                             New XElement("DADOS", ""),
                                                             New XElement("SITUACAO", "00"),
                                                             New XElement("MENSAGEM", "OK"))})
        Catch ex As Exception
            objRetorno = New XDocument(New Object() {
                                                    New XElement("RETORNO",
                                                            New XElement("DADOS", ""),
                                                            New XElement("SITUACAO", "99"),
                                                            New XElement("MENSAGEM", ex.Message))})
        Finally
            'Finaliza Classe de Negocios
            objNegocio = Nothing
        End Try

        Return objRetorno.ToString
    End Function

    ''' <summary>
    ''' Uses the same sequence again, routed to sbAlterar. The three write methods differ only in
    ''' which business method receives the parsed entity.
    ''' </summary>
    Public Function fnAlterar(ByVal p_strEmpresa As String,
                              ByVal p_strUsuario As String,
                              ByVal p_strEntrada As String)
        Dim objRetorno As XDocument
        Try
            'Inicia Classe de Negocios
            objNegocio = New negNotaFiscalEletronicaDocumento(p_strEmpresa, p_strUsuario)

            'Instancia Objeto
            objNegocio.sbAlterar(New basNotaFiscalEletronicaDocumento(XDocument.Parse(p_strEntrada)))

            objRetorno = New XDocument(New Object() {
                                                    New XElement("RETORNO",
                                                             New XElement("DADOS", ""),
                                                             New XElement("SITUACAO", "00"),
                                                             New XElement("MENSAGEM", "OK"))})
        Catch ex As Exception
            objRetorno = New XDocument(New Object() {
                                                    New XElement("RETORNO",
                                                            New XElement("DADOS", ""),
                                                            New XElement("SITUACAO", "99"),
                                                            New XElement("MENSAGEM", ex.Message))})
        Finally
            'Finaliza Classe de Negocios
            objNegocio = Nothing
        End Try

        Return objRetorno.ToString
    End Function


End Class
