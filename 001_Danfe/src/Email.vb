' Parses the caller's XML text and passes the resulting XDocument to NegEmail, returning
' NegEmail's reply as a string. Failures never leave as exceptions. Each one is logged, then
' reported as a RETORNO XML string. Parse-type errors and all other errors take separate catch
' branches so that each can be logged in its own way.
Imports System.Xml
Imports System.Windows.Forms
Imports sa_glo_Componentes
Public Class Email

    Public Function fnEnviarEmail(ByVal p_EntradaXml As String) As String
        Try
            Dim Email As New NegEmail
            Dim docEntrada As XDocument = XDocument.Parse(p_EntradaXml)
            ' On success the reply is whatever document NegEmail builds, not the fixed RETORNO
            ' used below.
            Return Email.fnEnviarEmail(docEntrada).ToString

        Catch ex As XmlException
            Try
                ' An XmlException, such as Parse raises on malformed input, is logged with the raw
                ' input text. The empty Catch stops a logging failure from replacing the error
                ' reply.
                NegLog.sbGravaLog("Envio Email", ex.Message, p_EntradaXml, "Danfe", "fnEnviarEmail", True, 0L)

            Catch
            End Try
            fnEnviarEmail = "<RETORNO>"
            fnEnviarEmail &= "<SITUACAO>99</SITUACAO>"
            ' Error replies here carry STATUS 99 as well as SITUACAO.
            fnEnviarEmail &= "<STATUS>99</STATUS>"
            ' Escape turns characters such as < and & into entities, so the message cannot break
            ' the reply's XML.
            fnEnviarEmail &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnEnviarEmail &= "</RETORNO>"

        Catch ex As Exception
            Try
                sa_glo_Componentes.NegLog.sbGravaLog("Envio Email", ex)

            Catch
            End Try

            fnEnviarEmail = "<RETORNO>"
            fnEnviarEmail &= "<SITUACAO>99</SITUACAO>"
            fnEnviarEmail &= "<STATUS>99</STATUS>"
            fnEnviarEmail &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnEnviarEmail &= "</RETORNO>"

        End Try

    End Function
End Class
