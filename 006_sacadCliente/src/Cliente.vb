' Gives external callers access to customer registration through methods that return either a
' short status string or an XML RETORNO document with DADOS, SITUACAO and MENSAGEM elements. The
' screen methods open frmManutencao or frmConsulta as modal dialogs and report "00" when the
' dialog finishes, "23" when no customer is found and "99" with the exception text on failure. The
' query and write methods put a new negCliente, built from the caller's company and user, in the
' shared objNegocio field, run one operation, and serialize each returned record through fnToXml
' into DADOS. Every method that assigns objNegocio sets it back to Nothing in its Finally block,
' so the field only holds an object during a single call. fnConsultaCNPJ joins both halves: when a
' CNPJ is not found it opens the maintenance screen and then repeats the query.
Imports System.ServiceModel
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes
Imports sa_seg_Seguranca
Imports sa_cad_CadastroGeral
Imports sa_glo_Browser
Imports sa_glo_PaisesCidades

''' <summary>
''' The first two characters of every result carry the status, "00" for success, "23" for not found
''' and "99" for an error, either as a string prefix or inside SITUACAO. fnConsultaCNPJ reads that
''' prefix with Substring(0, 2), so new results must keep the same two-character prefix.
''' </summary>
Public Class Cliente
#Region "Servidor"
    ''' <summary>
    ''' Business object shared by the query and write methods. Each of them assigns a new negCliente
    ''' at its start and resets this field to Nothing in Finally, so no method can rely on an
    ''' instance left here by an earlier call.
    ''' </summary>
    Dim objNegocio As negCliente


#Region "lC.Bas (INICIO)"
    '*****************************************************************************
    Public Function fnChamaTelaManutencaoVB6(ByVal p_strEmpresa_Atual As String,
                                         ByVal p_strUsuario_Logado As String,
                                         ByVal p_strCNPJCPF As String) As String

        ' Gives the CNPJ/CPF overload of fnChamaTelaManutencao a name of its own. The inner method
        ' already turns its own exceptions into "99-" strings, so this Catch only runs if the call
        ' itself throws.
        Try
            ' The argument is a String, so this resolves to the overload that fills a new customer
            ' from the document number.
            fnChamaTelaManutencaoVB6 = fnChamaTelaManutencao(p_strEmpresa_Atual, p_strUsuario_Logado, p_strCNPJCPF)
        Catch ex As Exception
            ' Same "99-" plus trimmed message format that the inner method uses, so callers see
            ' one error format either way.
            fnChamaTelaManutencaoVB6 = ("99-" + ex.Message.ToString().Trim())
        End Try
    End Function

    '*****************************************************************************
    Public Function fnChamaTelaManutencaoCodigoVB6(ByVal p_strEmpresa_Atual As String,
                                         ByVal p_strUsuario_Logado As String,
                                         ByVal p_intCodigo As Integer) As String

        ' Gives the Integer code overload a name of its own, so the lookup by code can be reached
        ' without overload resolution.
        Try
            ' The Integer argument selects the overload that queries negCliente and may return
            ' "23-Cliente inexistente" without showing any screen.
            fnChamaTelaManutencaoCodigoVB6 = fnChamaTelaManutencao(p_strEmpresa_Atual, p_strUsuario_Logado, p_intCodigo)
        Catch ex As Exception
            fnChamaTelaManutencaoCodigoVB6 = ("99-" + ex.Message.ToString().Trim())
        End Try
    End Function

    '*****************************************************************************
    Public Function fnChamaTelaManutencao(ByVal p_strEmpresa_Atual As String,
                                          ByVal p_strUsuario_Logado As String) As String

        ' Opens the maintenance screen with no document number. The empty string makes the length
        ' test in the next overload fail, so the customer starts with Fisjurid "F" and an empty
        ' Cgccpf.
        Try
            ' The literal "" is a String, so this calls the CNPJ/CPF overload and not the Integer
            ' code overload.
            fnChamaTelaManutencao = fnChamaTelaManutencao(p_strEmpresa_Atual, p_strUsuario_Logado, "")
        Catch ex As Exception
            fnChamaTelaManutencao = ("99-" + ex.Message.ToString().Trim())
        End Try
    End Function

    '*****************************************************************************
    Public Function fnChamaTelaManutencao(ByVal p_strEmpresa_Atual As String,
                                          ByVal p_strUsuario_Logado As String,
                                          ByVal p_strCNPJCPF As String) As String

        ' Builds a new, unsaved customer from the document number alone and opens the maintenance
        ' screen for it. The result does not show whether the user saved anything.
        Try

            ' criando o objeto de cliente passando o Codigo que foi informado 
            Dim objCliente As New basCliente
            ' Cgccpf keeps the value exactly as received. Only the length test below uses the
            ' trimmed form.
            objCliente.Cgccpf = p_strCNPJCPF
            ' A document number of 14 characters after trimming is treated as a legal entity
            ' ("J"); every other length, including an 11-digit number or an empty string, becomes
            ' "F". Example: "12345678000199" has 14 characters, so "J"; " 12345678901 " trims to
            ' 11, so "F". A Nothing argument throws here and comes back as "99-" from the Catch.
            If p_strCNPJCPF.Trim().Length = 14 Then
                objCliente.Fisjurid = "J"
            Else
                objCliente.Fisjurid = "F"
            End If

            ' The form receives the company, the user, the customer built above, an empty summary
            ' list and -1. This overload only creates the customer object, so no negCliente is
            ' involved.
            Dim frmCliente = New frmManutencao(
                                               p_strEmpresa_Atual,
                                               p_strUsuario_Logado,
                                               objCliente,
                                               New List(Of basClienteResumo),
                                               -1)

            ' ShowDialog blocks until the user closes the form, so the result below is only
            ' produced after the screen is gone.
            frmCliente.ShowDialog()
            ' The form is disposed explicitly because a form shown with ShowDialog is not disposed
            ' when it closes.
            frmCliente.Dispose()

            ' "00" only means the dialog opened and closed without an exception. fnConsultaCNPJ
            ' queries the database again to learn whether a customer was actually saved.
            fnChamaTelaManutencao = "00"
        Catch ex As Exception
            fnChamaTelaManutencao = ("99-" + ex.Message.ToString().Trim())
        End Try
    End Function
    '*****************************************************************************
    Public Function fnChamaTelaManutencao(ByVal p_strEmpresa_Atual As String,
                                          ByVal p_strUsuario_Logado As String,
                                          ByVal p_intCodigo As Integer) As String

        ' Looks up the customer by numeric code and opens the maintenance screen for it, or
        ' returns "23-Cliente inexistente" without showing anything when the code matches no
        ' record.
        Try
            ' This is a local variable with the same name as the class field. The field is neither
            ' set nor cleared by this method.
            Dim objNegocio As New negCliente(p_strEmpresa_Atual, p_strUsuario_Logado)

            ' FirstOrDefault keeps only the first summary returned for the code and gives Nothing
            ' when the list is empty, which selects the "23" branch below.
            Dim ClienteResumo As basClienteResumo = objNegocio.fnConsultaCodigo(p_strEmpresa_Atual, p_intCodigo).FirstOrDefault()
            If ClienteResumo IsNot Nothing Then
                ' criando o objeto de cliente passando o Codigo que foi informado 
                Dim objCliente As New basCliente(ClienteResumo)

                ' The customer here comes from the stored summary through the
                ' basCliente(basClienteResumo) constructor, unlike the CNPJ/CPF overload, which
                ' builds a blank customer.
                Dim frmCliente = New frmManutencao(
                                               p_strEmpresa_Atual,
                                               p_strUsuario_Logado,
                                               objCliente,
                                               New List(Of basClienteResumo),
                                               -1)

                frmCliente.ShowDialog()
                frmCliente.Dispose()

                ' As in the other overload, "00" reports that the dialog ran, not that anything
                ' was changed.
                fnChamaTelaManutencao = "00"
            Else
                ' The "23-" prefix follows the same two-character status rule as "00" and "99-".
                fnChamaTelaManutencao = "23-Cliente inexistente"
            End If

        Catch ex As Exception
            fnChamaTelaManutencao = ("99-" + ex.Message.ToString().Trim())
        End Try
    End Function

    '*****************************************************************************
    Public Function fnChamaTelaCaptura(ByVal p_strEmpresa_Atual As String,
                                       ByVal p_strUsuario_Logado As String) As String

        ' Carrega o docuemnto
        Dim xmlRetorno As XDocument

        ' Opens the customer search as a dialog and returns the selected customer as XML. The
        ' fourth form argument is fixed at False here, which is the only difference from
        ' fnChamaTelaCapturaAtendimento.
        Try

            ' The third and fourth arguments are passed to frmConsulta as given (True and False);
            ' their effect is decided inside the form.
            Dim objFormulario As New frmConsulta(p_strEmpresa_Atual, p_strUsuario_Logado, True, False)

            ' Exibe a consulta como dialogo
            objFormulario.ShowDialog()
            ' The selection is read from ClienteSelecionado after the dialog returns, so the value
            ' has to stay available on the form object after Dispose.
            objFormulario.Dispose()

            ' Processa o retorno
            Dim ClienteRetorno As basCliente = objFormulario.ClienteSelecionado

            ' Carrega o docuemnto
            xmlRetorno = <?xml version="1.0"?><RETORNO>
                             <DADOS></DADOS>
                             <SITUACAO></SITUACAO>
                             <MENSAGEM></MENSAGEM>
                         </RETORNO>


            ' A selected customer fills DADOS and sets status "00"/"OK". Nothing leaves DADOS
            ' empty and sets "23"/"Inexistente".
            If ClienteRetorno IsNot Nothing Then
                ' The elements returned by the customer's fnToXml are copied under the single
                ' DADOS element. First assumes the template above, which always has exactly one
                ' DADOS.
                xmlRetorno.Elements("RETORNO").
                        <DADOS>.
                        First.Add(ClienteRetorno.fnToXml.Elements())

                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "00"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "OK"

            Else
                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "23"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "Inexistente"
            End If

        Catch ex As Exception
            ' The error document is built from scratch, so anything already added to DADOS is
            ' discarded. The <%= %> embedding escapes any XML special characters in the exception
            ' message.
            xmlRetorno = <?xml version="1.0"?><RETORNO>
                             <DADOS></DADOS>
                             <SITUACAO>99</SITUACAO>
                             <MENSAGEM><%= ex.Message %></MENSAGEM>
                         </RETORNO>

        Finally
            ' Resets the shared field on every exit path, although this method never assigns it.
            objNegocio = Nothing
        End Try

        ' Both the Try and the Catch assign xmlRetorno, so a document always exists when the
        ' method reaches this Return.
        Return xmlRetorno.ToString
    End Function


    '*****************************************************************************
    Public Function fnChamaTelaCapturaAtendimento(ByVal p_strEmpresa_Atual As String,
                                                  ByVal p_strUsuario_Logado As String,
                                                  ByVal p_AtendCliente As Boolean) As String

        ' Carrega o docuemnto
        Dim xmlRetorno As XDocument

        ' Same flow as fnChamaTelaCaptura, except that p_AtendCliente goes to the search form as
        ' its fourth argument and is not fixed at False.
        Try

            ' p_AtendCliente is the only input that changes the form's behavior here; how it is
            ' used is decided inside frmConsulta.
            Dim objFormulario As New frmConsulta(p_strEmpresa_Atual, p_strUsuario_Logado, True, p_AtendCliente)

            ' Exibe a consulta como dialogo
            objFormulario.ShowDialog()
            ' As in fnChamaTelaCaptura, ClienteSelecionado is read after Dispose and must still
            ' hold the selection.
            objFormulario.Dispose()

            ' Processa o retorno
            Dim ClienteRetorno As basCliente = objFormulario.ClienteSelecionado

            ' Carrega o docuemnto
            xmlRetorno = <?xml version="1.0"?><RETORNO>
                             <DADOS></DADOS>
                             <SITUACAO></SITUACAO>
                             <MENSAGEM></MENSAGEM>
                         </RETORNO>


            ' The status is set by whether a customer came back: "00"/"OK" with the customer's XML
            ' in DADOS, otherwise "23"/"Inexistente" with DADOS empty.
            If ClienteRetorno IsNot Nothing Then
                xmlRetorno.Elements("RETORNO").
                        <DADOS>.
                        First.Add(ClienteRetorno.fnToXml.Elements())

                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "00"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "OK"

            Else
                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "23"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "Inexistente"
            End If

        Catch ex As Exception
            ' Any exception from the dialog or from fnToXml replaces the whole document with
            ' status 99 and the exception text.
            xmlRetorno = <?xml version="1.0"?><RETORNO>
                             <DADOS></DADOS>
                             <SITUACAO>99</SITUACAO>
                             <MENSAGEM><%= ex.Message %></MENSAGEM>
                         </RETORNO>

        Finally
            ' Clears the shared field on every exit path, even though this method does not assign
            ' it.
            objNegocio = Nothing
        End Try

        ' Returned as text, so callers parse the string to read SITUACAO before they use DADOS.
        Return xmlRetorno.ToString
    End Function
#End Region
    '*****************************************************************************
    Public Function fnConsultaLimitadorCompleto(ByVal p_strEmpresa_Atual As String,
                                       ByVal p_strUsuario_Logado As String,
                                       ByVal p_strEMPRESA As String,
                                       ByVal p_intLimitador As Integer) As String
        ' Lists full customer records (basCliente, not summaries) for a company, with the count
        ' passed to negCliente as p_intLimitador. An empty list gives status 23.
        Try

            ' The connection context comes from the caller's current company and user, while the
            ' company being queried is the separate p_strEMPRESA parameter.
            objNegocio = New negCliente(p_strEmpresa_Atual, p_strUsuario_Logado)

            ' Cria a lista de consulta
            Dim objListaClientes As List(Of basCliente) = objNegocio.fnConsultaLimitadorCompleto(Globais.fnToDbl(p_strEMPRESA), p_intLimitador)

            '  salva o xml de retorno
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO></SITUACAO>
                                              <MENSAGEM></MENSAGEM>
                                          </RETORNO>

            '  carrega todos os clientes recuperados
            If objListaClientes.Count > 0 Then
                ' Every returned customer is appended to DADOS in list order, so DADOS holds the
                ' children of all records one after another with no wrapper per customer.
                For i = 0 To objListaClientes.Count - 1
                    xmlRetorno.Elements("RETORNO").
                           <DADOS>.
                           First.Add(objListaClientes(i).fnToXml.Elements())
                Next

                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "00"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "OK"
            Else
                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "23"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "Inexistente"
            End If

            ' Retorno o documento xml
            Return xmlRetorno.ToString()


        Catch ex As Exception
            ' This catch also covers failures in negCliente construction, in fnToDbl and in
            ' fnToXml, and all of them come back as status 99 with the message.
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>99</SITUACAO>
                                              <MENSAGEM><%= ex.Message %></MENSAGEM>
                                          </RETORNO>

            ' Both paths return a string, so the caller always receives a RETORNO document and
            ' never an exception.
            Return xmlRetorno.ToString()

        Finally
            ' Runs after either Return, so the field is always Nothing once the method has
            ' finished.
            objNegocio = Nothing
        End Try

    End Function

    '*****************************************************************************
    Public Function fnConsultaLimitador(ByVal p_strEmpresa_Atual As String,
                                       ByVal p_strUsuario_Logado As String,
                                       ByVal p_strEMPRESA As String,
                                       ByVal p_intLimitador As Integer) As String
        ' Same as fnConsultaLimitadorCompleto, but fetches basClienteResumo summaries, so DADOS
        ' holds the summary form of each customer produced by its own fnToXml.
        Try

            ' A new negCliente is assigned on every call, so nothing from a previous query carries
            ' over.
            objNegocio = New negCliente(p_strEmpresa_Atual, p_strUsuario_Logado)

            ' Cria a lista de consulta
            Dim objListaClientes As List(Of basClienteResumo) = objNegocio.fnConsultaLimitador(Globais.fnToDbl(p_strEMPRESA), p_intLimitador)

            '  salva o xml de retorno
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO></SITUACAO>
                                              <MENSAGEM></MENSAGEM>
                                          </RETORNO>

            '  carrega todos os clientes recuperados
            If objListaClientes.Count > 0 Then
                ' All summaries go into DADOS, and status 23 is used only when the list is empty.
                For i = 0 To objListaClientes.Count - 1
                    xmlRetorno.Elements("RETORNO").
                           <DADOS>.
                           First.Add(objListaClientes(i).fnToXml.Elements())
                Next

                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "00"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "OK"
            Else
                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "23"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "Inexistente"
            End If

            ' Retorno o documento xml
            Return xmlRetorno.ToString()


        Catch ex As Exception
            ' Same status 99 document as the other query methods, with the exception message as
            ' MENSAGEM.
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>99</SITUACAO>
                                              <MENSAGEM><%= ex.Message %></MENSAGEM>
                                          </RETORNO>

            Return xmlRetorno.ToString()

        Finally
            ' Clears the shared field after either Return.
            objNegocio = Nothing
        End Try

    End Function

    '*****************************************************************************
    Public Function fnConsultaRazaoSocial(ByVal p_strEmpresa_Atual As String,
                                       ByVal p_strUsuario_Logado As String,
                                       ByVal p_strEMPRESA As String,
                                       ByVal p_strRazaoSocial As String) As String

        ' Searches summaries by company legal name (razão social). The name is trimmed before the
        ' query, so leading or trailing spaces do not affect the match.
        Try

            ' Binds the business object to the caller's company and user, separately from the
            ' company being searched.
            objNegocio = New negCliente(p_strEmpresa_Atual, p_strUsuario_Logado)

            ' Cria a lista de consulta
            Dim objListaClientes As List(Of basClienteResumo) = objNegocio.fnConsultaRazaoSocial(Globais.fnToDbl(p_strEMPRESA), p_strRazaoSocial.Trim)

            '  salva o xml de retorno
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO></SITUACAO>
                                              <MENSAGEM></MENSAGEM>
                                          </RETORNO>

            '  carrega todos os clientes recuperados
            If objListaClientes.Count > 0 Then
                ' Every match is serialized into DADOS. How many rows match a name is decided
                ' inside negCliente.
                For i = 0 To objListaClientes.Count - 1
                    xmlRetorno.Elements("RETORNO").
                           <DADOS>.
                           First.Add(objListaClientes(i).fnToXml.Elements())
                Next

                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "00"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "OK"
            Else
                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "23"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "Inexistente"
            End If

            ' Retorno o documento xml
            Return xmlRetorno.ToString()


        Catch ex As Exception
            ' Any failure, including a Nothing search text, produces status 99 with the exception
            ' message.
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>99</SITUACAO>
                                              <MENSAGEM><%= ex.Message %></MENSAGEM>
                                          </RETORNO>

            Return xmlRetorno.ToString()

        Finally
            ' Clears the shared field after either Return.
            objNegocio = Nothing
        End Try

    End Function

    '*****************************************************************************
    Public Function fnConsultaNomeFantasia(ByVal p_strEmpresa_Atual As String,
                                           ByVal p_strUsuario_Logado As String,
                                           ByVal p_strEMPRESA As String,
                                           ByVal p_strNomeFantasia As String) As String

        ' Searches summaries by trade name (nome fantasia) and follows the same flow as
        ' fnConsultaRazaoSocial, including trimming the search text.
        Try

            ' New business object per call, reset again in Finally.
            objNegocio = New negCliente(p_strEmpresa_Atual, p_strUsuario_Logado)

            ' Cria a lista de consulta
            Dim objListaClientes As List(Of basClienteResumo) = objNegocio.fnConsultaNomeFantasia(Globais.fnToDbl(p_strEMPRESA), p_strNomeFantasia.Trim)

            '  salva o xml de retorno
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO></SITUACAO>
                                              <MENSAGEM></MENSAGEM>
                                          </RETORNO>

            '  carrega todos os clientes recuperados
            If objListaClientes.Count > 0 Then
                ' All matches are added to DADOS. An empty result leaves DADOS empty and sets
                ' status 23.
                For i = 0 To objListaClientes.Count - 1
                    xmlRetorno.Elements("RETORNO").
                           <DADOS>.
                           First.Add(objListaClientes(i).fnToXml.Elements())
                Next

                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "00"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "OK"
            Else
                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "23"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "Inexistente"
            End If

            ' Retorno o documento xml
            Return xmlRetorno.ToString()


        Catch ex As Exception
            ' Errors become status 99 with the exception text, the same as the other query
            ' methods.
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>99</SITUACAO>
                                              <MENSAGEM><%= ex.Message %></MENSAGEM>
                                          </RETORNO>

            Return xmlRetorno.ToString()

        Finally
            ' Clears the shared field after either Return.
            objNegocio = Nothing
        End Try

    End Function

    '*****************************************************************************
    Public Function fnConsultaCNPJ(ByVal p_strEmpresa_Atual As String,
                                       ByVal p_strUsuario_Logado As String,
                                       ByVal p_strEMPRESA As String,
                                       ByVal p_strCNPJ As String) As String

        ' Looks up a customer by CNPJ. When none exists it opens the maintenance screen with that
        ' CNPJ so the user can register it, then queries again and returns the new record if one
        ' was saved.
        Try

            ' The field must stay assigned until the second query below. The maintenance screen
            ' overload called in between never touches objNegocio, so the same instance is reused.
            objNegocio = New negCliente(p_strEmpresa_Atual, p_strUsuario_Logado)

            ' Cria a lista de consulta
            Dim objListaClientes As List(Of basClienteResumo) = objNegocio.fnConsultaCNPJ(Globais.fnToDbl(p_strEMPRESA), p_strCNPJ.Trim)

            ' salva o xml de retorno
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO></SITUACAO>
                                              <MENSAGEM></MENSAGEM>
                                          </RETORNO>

            ' carrega todos os clientes recuperados
            If objListaClientes.Count > 0 Then
                ' Only the first match (index 0) is serialized, unlike the other queries that add
                ' every row, so DADOS holds at most one customer.
                xmlRetorno.Elements("RETORNO").
                           <DADOS>.
                           First.Add(objListaClientes(0).fnToXml.Elements())

                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "00"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "OK"
            Else
                ' Caso o CNPJ não exista, chamamos a tela de manutenção já com o CNPJ informado e aguardamos a inclusão
                Dim strTelaManut As String = Me.fnChamaTelaManutencao(p_strEmpresa_Atual, p_strUsuario_Logado, p_strCNPJ.Trim)
                ' strTelaManut is either "00" or "99-message", so it is always at least two
                ' characters long and Substring(0, 2) cannot fail. "00" only says the dialog
                ' closed, so the CNPJ is queried again to learn whether a customer was saved.
                If strTelaManut.Substring(0, 2) = "00" Then
                    ' verifica se criou o cliente para poder retorna-lo
                    objListaClientes = objNegocio.fnConsultaCNPJ(Globais.fnToDbl(p_strEMPRESA), p_strCNPJ.Trim)

                    ' salva o xml de retorno
                    xmlRetorno = <?xml version="1.0"?><RETORNO>
                                     <DADOS></DADOS>
                                     <SITUACAO></SITUACAO>
                                     <MENSAGEM></MENSAGEM>
                                 </RETORNO>

                    ' carrega todos os clientes recuperados
                    If objListaClientes.Count > 0 Then
                        ' The re-query uses the same trimmed CNPJ and company. A match returns
                        ' "00" with the new record, and no match (user cancelled or saved nothing)
                        ' returns "23".
                        xmlRetorno.Elements("RETORNO").
                                   <DADOS>.
                                   First.Add(objListaClientes(0).fnToXml.Elements())

                        ' Define a situação da execução
                        xmlRetorno.Elements("RETORNO").
                                   <SITUACAO>.Value = "00"
                        ' Define a mensagem a ser retornada
                        xmlRetorno.Elements("RETORNO").
                                   <MENSAGEM>.Value = "OK"
                    Else
                        ' Define a situação da execução
                        xmlRetorno.Elements("RETORNO").
                                   <SITUACAO>.Value = "23"
                        ' Define a mensagem a ser retornada
                        xmlRetorno.Elements("RETORNO").
                                   <MENSAGEM>.Value = "Inexistente"
                    End If

                Else
                    ' Define a situação da execução
                    xmlRetorno.Elements("RETORNO").
                               <SITUACAO>.Value = "99"
                    ' Define a mensagem a ser retornada
                    xmlRetorno.Elements("RETORNO").
                               <MENSAGEM>.Value = strTelaManut.Trim
                End If
            End If

            ' Retorno o documento xml
            Return xmlRetorno.ToString()

        Catch ex As Exception
            ' Exceptions from either query or from fnToXml replace everything with status 99.
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>99</SITUACAO>
                                              <MENSAGEM><%= ex.Message %></MENSAGEM>
                                          </RETORNO>

            Return xmlRetorno.ToString()

        Finally
            ' Clears the field only now, after both queries and the screen have finished.
            objNegocio = Nothing
        End Try

    End Function

    '*****************************************************************************
    Public Function fnConsultaCodigo(ByVal p_strEmpresa_Atual As String,
                                       ByVal p_strUsuario_Logado As String,
                                       ByVal p_strEMPRESA As String,
                                       ByVal p_strCodigo As String) As String

        ' Returns the summaries for a customer code. The code stays a string here, while the
        ' Integer overload of fnChamaTelaManutencao passes an Integer to
        ' negCliente.fnConsultaCodigo.
        Try

            ' New business object for this call only.
            objNegocio = New negCliente(p_strEmpresa_Atual, p_strUsuario_Logado)

            ' Cria a lista de consulta
            Dim objListaClientes As List(Of basClienteResumo) = objNegocio.fnConsultaCodigo(Globais.fnToDbl(p_strEMPRESA), p_strCodigo)

            '  salva o xml de retorno
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO></SITUACAO>
                                              <MENSAGEM></MENSAGEM>
                                          </RETORNO>

            '  carrega todos os clientes recuperados
            If objListaClientes.Count > 0 Then
                ' Every returned summary is added to DADOS. An empty list gives status 23.
                For i = 0 To objListaClientes.Count - 1
                    xmlRetorno.Elements("RETORNO").
                           <DADOS>.
                           First.Add(objListaClientes(i).fnToXml.Elements())
                Next

                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "00"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "OK"
            Else
                ' Define a situação da execução
                xmlRetorno.Elements("RETORNO").
                           <SITUACAO>.Value = "23"
                ' Define a mensagem a ser retornada
                xmlRetorno.Elements("RETORNO").
                           <MENSAGEM>.Value = "Inexistente"
            End If

            ' Retorno o documento xml
            Return xmlRetorno.ToString()


        Catch ex As Exception
            ' Failures return status 99 with the exception message.
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>99</SITUACAO>
                                              <MENSAGEM><%= ex.Message %></MENSAGEM>
                                          </RETORNO>

            Return xmlRetorno.ToString()

        Finally
            ' Clears the shared field after either Return.
            objNegocio = Nothing
        End Try

    End Function

    '*****************************************************************************
    Public Function fnPersistir(ByVal p_strEmpresa As String,
                                ByVal p_strUsuario As String,
                                ByVal p_strEntrada As String)
        ' Takes a customer as an XML string, rebuilds it through basCliente(XDocument) and passes
        ' it to negCliente.sbPersistir. Success returns a fixed "00"/"OK" document with DADOS
        ' empty.
        Try
            ' The business object is bound to p_strEmpresa and p_strUsuario, the same pair that
            ' the query methods call p_strEmpresa_Atual and p_strUsuario_Logado.
            objNegocio = New negCliente(p_strEmpresa, p_strUsuario)
            ' XDocument.Parse throws on malformed or empty input, which ends up in the Catch as
            ' status 99 before anything reaches the database.
            Dim objCliente As New basCliente(XDocument.Parse(p_strEntrada))
            ' The success document is only built after sbPersistir returns without throwing, so
            ' "00" means the business layer accepted the record.
            objNegocio.sbPersistir(objCliente)

            ' Carrega o docuemnto
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>00</SITUACAO>
                                              <MENSAGEM>OK</MENSAGEM>
                                          </RETORNO>

            ' Retona o documento
            Return xmlRetorno.ToString()

        Catch ex As Exception
            ' Any parsing, conversion or persistence error is reported as status 99 with the
            ' exception message.
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>99</SITUACAO>
                                              <MENSAGEM><%= ex.Message %></MENSAGEM>
                                          </RETORNO>

            Return xmlRetorno.ToString()

        Finally
            ' Clears the shared field after either Return.
            objNegocio = Nothing
        End Try

    End Function

    '*****************************************************************************
    Public Function fnInserir(ByVal p_strEmpresa As String,
                              ByVal p_strUsuario As String,
                              ByVal p_strEntrada As String)
        ' Same flow as fnPersistir, but calls sbInserir, so the business layer is asked for an
        ' insert specifically.
        Try
            ' New business object bound to the given company and user.
            objNegocio = New negCliente(p_strEmpresa, p_strUsuario)
            ' Parsing, conversion and insertion happen in one expression, and a failure at any
            ' step skips the "00" document and goes to the Catch.
            objNegocio.sbInserir(New basCliente(XDocument.Parse(p_strEntrada)))

            ' Carrega o docuemnto
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>00</SITUACAO>
                                              <MENSAGEM>OK</MENSAGEM>
                                          </RETORNO>

            ' Retona o documento
            Return xmlRetorno.ToString()

        Catch ex As Exception
            ' Errors return status 99 with the exception text and an empty DADOS.
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>99</SITUACAO>
                                              <MENSAGEM><%= ex.Message %></MENSAGEM>
                                          </RETORNO>

            Return xmlRetorno.ToString()

        Finally
            ' Clears the shared field after either Return.
            objNegocio = Nothing
        End Try

    End Function

    '*****************************************************************************
    Public Function fnAlterar(ByVal p_strEmpresa As String,
                              ByVal p_strUsuario As String,
                              ByVal p_strEntrada As String)
        ' Same flow as fnInserir, but calls sbAlterar to update an existing customer from the XML
        ' input.
        Try
            ' New business object bound to the given company and user.
            objNegocio = New negCliente(p_strEmpresa, p_strUsuario)
            ' The customer passed to sbAlterar is rebuilt from the input XML alone. Nothing is
            ' read from the database first in this method.
            objNegocio.sbAlterar(New basCliente(XDocument.Parse(p_strEntrada)))

            ' Carrega o docuemnto
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>00</SITUACAO>
                                              <MENSAGEM>OK</MENSAGEM>
                                          </RETORNO>

            ' Retona o documento
            Return xmlRetorno.ToString()

        Catch ex As Exception
            ' Any failure, including a malformed XML input, returns status 99 with the exception
            ' message.
            Dim xmlRetorno As XDocument = <?xml version="1.0"?><RETORNO>
                                              <DADOS></DADOS>
                                              <SITUACAO>99</SITUACAO>
                                              <MENSAGEM><%= ex.Message %></MENSAGEM>
                                          </RETORNO>

            Return xmlRetorno.ToString()

        Finally
            ' Clears the shared field after either Return, so objNegocio is Nothing again when the
            ' call ends.
            objNegocio = Nothing
        End Try

    End Function




#End Region

End Class
