' Sends one email over SMTP from a request XML and returns a result XML. Every setting is read
' from ENTRADA/DADOS: server, port, SSL and authentication flags under SMTP, sender and recipient
' under Origem and Destino, subject, attachment paths and body. If the send succeeds, the
' attachment, message and client variables are disposed and a RETORNO document with SITUACAO and
' STATUS 00 is returned. On any failure the input is logged with the password masked, the same
' objects are disposed and the exception is thrown again.
Imports System.Net.Mail
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes
Imports Configuracao

Public Class NegEmail

    Public Function fnEnviarEmail(P_XmlEntrada As XDocument) As XDocument

        Dim objMensagemEmail As MailMessage = Nothing
        Dim objClienteSmtp As SmtpClient = Nothing
        Dim objAnexo As Attachment = Nothing

        Try

            ' If an SMTP element is missing, Value returns Nothing and ToString throws, so the
            ' catch block logs and rethrows. A non-numeric Porta fails in CInt the same way.
            objClienteSmtp = New SmtpClient(P_XmlEntrada.<ENTRADA>.<DADOS>.<SMTP>.<Servidor>.Value.ToString.Trim, CInt(P_XmlEntrada.<ENTRADA>.<DADOS>.<SMTP>.<Porta>.Value.ToString.Trim))

            ' Only the text SIM turns SSL on, in any letter case and with surrounding spaces
            ' ignored. An empty or different value leaves SSL off.
            If P_XmlEntrada.<ENTRADA>.<DADOS>.<SMTP>.<SSL>.Value.ToString.Trim.ToUpper = "SIM" Then
                objClienteSmtp.EnableSsl = True
            Else
                objClienteSmtp.EnableSsl = False
            End If

            If P_XmlEntrada.<ENTRADA>.<DADOS>.<SMTP>.<Autenticacao>.Value.ToString.Trim.ToUpper = "SIM" Then

                ' This is set before Credentials because changing UseDefaultCredentials resets the
                ' Credentials property.
                objClienteSmtp.UseDefaultCredentials = False

                objClienteSmtp.Credentials = New Net.NetworkCredential(P_XmlEntrada.<ENTRADA>.<DADOS>.<SMTP>.<Usuario>.Value.ToString.Trim, P_XmlEntrada.<ENTRADA>.<DADOS>.<SMTP>.<Senha>.Value.ToString.Trim)

            Else
                objClienteSmtp.UseDefaultCredentials = True
            End If

            objMensagemEmail = New MailMessage

            objMensagemEmail.To.Add(New MailAddress(P_XmlEntrada.<ENTRADA>.<DADOS>.<Destino>.<Email>.Value.ToString.Trim, P_XmlEntrada.<ENTRADA>.<DADOS>.<Destino>.<Nome>.Value.ToString.Trim))

            objMensagemEmail.From = New MailAddress(P_XmlEntrada.<ENTRADA>.<DADOS>.<Origem>.<Email>.Value.ToString.Trim, P_XmlEntrada.<ENTRADA>.<DADOS>.<Origem>.<Nome>.Value.ToString.Trim)

            objMensagemEmail.Subject = P_XmlEntrada.<ENTRADA>.<DADOS>.<Assunto>.Value.ToString.Trim

            ' Each CaminhoAnexo element holds one file path, and the file is opened when the
            ' Attachment is created. With no such elements the message has no attachments, and a
            ' missing file fails before anything is sent.
            For i As Integer = 0 To P_XmlEntrada.<ENTRADA>.<DADOS>.<CaminhoAnexo>.Count - 1
                objAnexo = New Attachment(P_XmlEntrada.<ENTRADA>.<DADOS>.<CaminhoAnexo>(i).Value.ToString.Trim)
                objMensagemEmail.Attachments.Add(objAnexo)
            Next

            If P_XmlEntrada.<ENTRADA>.<DADOS>.<TipoHTML>.Value.ToString.Trim.ToUpper = "SIM" Then
                objMensagemEmail.IsBodyHtml = True
                ' The child nodes of CorpoEmail are written out as markup, so the HTML travels
                ' inside the request as XML. Wrapping them in an XDocument means they must form a
                ' single root element, such as one html element.
                objMensagemEmail.Body = (New XDocument(P_XmlEntrada.<ENTRADA>.<DADOS>.<CorpoEmail>.Nodes)).ToString
            Else
                objMensagemEmail.IsBodyHtml = False
                ' A plain-text body is the joined text of CorpoEmail and all its descendants, and
                ' it is not trimmed.
                objMensagemEmail.Body = P_XmlEntrada.<ENTRADA>.<DADOS>.<CorpoEmail>.Value.ToString
            End If

            ' The value is in milliseconds, so one send can wait up to five minutes before it
            ' times out.
            objClienteSmtp.Timeout = 300000
            objClienteSmtp.Send(objMensagemEmail)

            If Not objAnexo Is Nothing Then
                objAnexo.Dispose()
                objAnexo = Nothing
            End If

            If Not objMensagemEmail Is Nothing Then
                objMensagemEmail.Dispose()
                objMensagemEmail = Nothing
            End If

            If Not objClienteSmtp Is Nothing Then
                objClienteSmtp.Dispose()
                objClienteSmtp = Nothing
            End If

            ' Data and Hora hold the local time as yyyyMMdd and HHmmss. Destino and Origem each
            ' give the name followed by the address in parentheses.
            Return New XDocument(<RETORNO>
                                     <DADOS>
                                         <Email>
                                             <Data><%= Format(Now, "yyyyMMdd") %></Data>
                                             <Hora><%= Format(Now, "HHmmss") %></Hora>
                                             <Destino><%= P_XmlEntrada.<ENTRADA>.<DADOS>.<Destino>.<Nome>.Value.ToString.Trim & "(" & P_XmlEntrada.<ENTRADA>.<DADOS>.<Destino>.<Email>.Value.ToString.Trim & ")" %></Destino>
                                             <Origem><%= P_XmlEntrada.<ENTRADA>.<DADOS>.<Origem>.<Nome>.Value.ToString.Trim & "(" & P_XmlEntrada.<ENTRADA>.<DADOS>.<Origem>.<Email>.Value.ToString.Trim & ")" %></Origem>
                                         </Email>
                                     </DADOS>
                                     <SITUACAO>00</SITUACAO>
                                     <STATUS>00</STATUS>
                                     <MESNSAGEM>Ok</MESNSAGEM>
                                 </RETORNO>)

        Catch ex As Exception

            ' Logging has its own Try with an empty Catch, so a failure while logging cannot
            ' replace the original exception.
            Try
                ' The password in the caller's document is replaced by the same number of
                ' asterisks, so the logged input does not show it. The caller's XDocument keeps
                ' this change afterwards.
                P_XmlEntrada.<ENTRADA>.<DADOS>.<SMTP>.<Senha>.Value = StrDup(P_XmlEntrada.<ENTRADA>.<DADOS>.<SMTP>.<Senha>.Value.Length, "*")
                NegLog.sbGravaLog(Config.Usuario, ex)
                NegLog.sbGravaLog(Config.Usuario, "Erro no envio do Email.", "Entrada: " & P_XmlEntrada.ToString, "DANFE", "fnEnviarEmail", True, 0L)
            Catch
            End Try

            If Not objAnexo Is Nothing Then
                objAnexo.Dispose()
                objAnexo = Nothing
            End If

            If Not objMensagemEmail Is Nothing Then
                objMensagemEmail.Dispose()
                objMensagemEmail = Nothing
            End If

            If Not objClienteSmtp Is Nothing Then
                objClienteSmtp.Dispose()
                objClienteSmtp = Nothing
            End If

            Throw ex

        End Try

    End Function

End Class
