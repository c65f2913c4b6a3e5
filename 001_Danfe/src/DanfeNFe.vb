' Exposes entry points that answer with a small RETORNO XML string, where SITUACAO 00 marks
' success and 99 marks a failure whose reason goes in MENSAGEM. Most methods forward company and
' user to negDanfe.sbAbreTelaDanfe and differ only in the extra argument they add: none, a
' converted sequence, a converted date, or a sequence plus True once a papel moeda dialog is
' accepted. fnCancelamento parses an event XML and hands it to negEventoCancelamento for printing
' only when its cStat is 135 or 136. fnGerarPDF writes a PDF from an NFe XML through a negDanfe
' instance and returns the PDF path in DADOS. Every public method catches all exceptions, so
' callers always receive a status string instead of an exception.
Imports System.IO
Imports System.Windows.Forms

Imports sa_glo_Componentes

Public Class DanfeNFe

    ''' <summary>
    ''' Success here means only that sbAbreTelaDanfe returned without throwing.
    ''' </summary>
    Public Function fnTelaDanfe(ByVal p_strEmpresa As String, ByVal p_strUsuario As String) As String
        Try
            negDanfe.sbAbreTelaDanfe(p_strEmpresa, p_strUsuario)

            fnTelaDanfe = "<RETORNO>"
            fnTelaDanfe &= "<SITUACAO>00</SITUACAO>"
            fnTelaDanfe &= "<MENSAGEM></MENSAGEM>"
            fnTelaDanfe &= "</RETORNO>"

        Catch ex As Exception
            fnTelaDanfe = "<RETORNO>"
            fnTelaDanfe &= "<SITUACAO>99</SITUACAO>"
            ' Escape turns characters such as < and & into entities, so the reply built by string
            ' concatenation stays well-formed XML.
            fnTelaDanfe &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnTelaDanfe &= "</RETORNO>"

        End Try

    End Function
    Public Function fnTelaDanfeSeq(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strSeq As String) As String
        Try
            ' The sequence arrives as text and goes through fnToDbl before the three-argument
            ' overload of sbAbreTelaDanfe is called.
            negDanfe.sbAbreTelaDanfe(p_strEmpresa, p_strUsuario, sa_glo_FuncoesGlobais.Globais.fnToDbl(p_strSeq))

            fnTelaDanfeSeq = "<RETORNO>"
            fnTelaDanfeSeq &= "<SITUACAO>00</SITUACAO>"
            fnTelaDanfeSeq &= "<MENSAGEM></MENSAGEM>"
            fnTelaDanfeSeq &= "</RETORNO>"

        Catch ex As Exception
            fnTelaDanfeSeq = "<RETORNO>"
            fnTelaDanfeSeq &= "<SITUACAO>99</SITUACAO>"
            fnTelaDanfeSeq &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnTelaDanfeSeq &= "</RETORNO>"

        End Try

    End Function

    Public Function fnTelaDanfeFSDA(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strSeq As String) As String
        Try
            ' The papel moeda dialog must be accepted before the DANFE screen opens, and its
            ' Retorno flag is read after ShowDialog returns and the form is disposed.
            Dim frmInfor As New frmPapelMoeda(p_strEmpresa, p_strUsuario, p_strSeq)
            frmInfor.ShowDialog()
            frmInfor.Dispose()

            If frmInfor.Retorno Then
                ' This is the same call as in fnTelaDanfeSeq, with an added True argument.
                negDanfe.sbAbreTelaDanfe(p_strEmpresa, p_strUsuario, sa_glo_FuncoesGlobais.Globais.fnToDbl(p_strSeq), True)

                fnTelaDanfeFSDA = "<RETORNO>"
                fnTelaDanfeFSDA &= "<SITUACAO>00</SITUACAO>"
                fnTelaDanfeFSDA &= "<MENSAGEM></MENSAGEM>"
                fnTelaDanfeFSDA &= "</RETORNO>"
            Else
                ' When Retorno is False, the caller gets 99 with a fixed message instead of an
                ' exception message.
                fnTelaDanfeFSDA = "<RETORNO>"
                fnTelaDanfeFSDA &= "<SITUACAO>99</SITUACAO>"
                fnTelaDanfeFSDA &= "<MENSAGEM>Erro ao informar o código do papel moeda </MENSAGEM>"
                fnTelaDanfeFSDA &= "</RETORNO>"
            End If

        Catch ex As Exception
            fnTelaDanfeFSDA = "<RETORNO>"
            fnTelaDanfeFSDA &= "<SITUACAO>99</SITUACAO>"
            fnTelaDanfeFSDA &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnTelaDanfeFSDA &= "</RETORNO>"

        End Try

    End Function

    Public Function fnTelaDanfeData(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strDataInicial As String) As String
        Try
            ' The date arrives as text and goes through fnConverterData before it reaches
            ' sbAbreTelaDanfe.
            negDanfe.sbAbreTelaDanfe(p_strEmpresa, p_strUsuario, sa_glo_FuncoesGlobais.Globais.fnConverterData(p_strDataInicial))

            fnTelaDanfeData = "<RETORNO>"
            fnTelaDanfeData &= "<SITUACAO>00</SITUACAO>"
            fnTelaDanfeData &= "<MENSAGEM></MENSAGEM>"
            fnTelaDanfeData &= "</RETORNO>"

        Catch ex As Exception
            fnTelaDanfeData = "<RETORNO>"
            fnTelaDanfeData &= "<SITUACAO>99</SITUACAO>"
            fnTelaDanfeData &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnTelaDanfeData &= "</RETORNO>"

        End Try

    End Function

    Public Function fnCancelamento(ByVal p_strXml As String) As String
        Try
            Dim xEvento As New negEventoCancelamento

            ' Each namespace declaration is replaced by a space so that the elements fall into no
            ' namespace, because the XML axis properties below use unqualified names and would
            ' match nothing if a default namespace remained. Only these exact attribute texts are
            ' removed, so different quoting or spacing would leave the namespace in place.
            p_strXml = p_strXml.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ")
            p_strXml = p_strXml.Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ")
            p_strXml = p_strXml.Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ")
            p_strXml = p_strXml.Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ")
            p_strXml = p_strXml.Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " ")

            Dim objXml As XDocument = XDocument.Parse(p_strXml)

            ' If any element on this path is missing, Value yields Nothing and Trim throws, so the
            ' call ends in the Catch with status 99.
            Dim strCanStat As String = objXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<RETORNOSEFAZ>.<retEnvEvento>.<retEvento>.<infEvento>.<cStat>.Value.Trim

            ' The string is compared with integers, so VB converts it to a number, and a
            ' non-numeric cStat throws and is reported as 99. Any other numeric status still
            ' returns 00 without printing.
            If strCanStat = 135 OrElse strCanStat = 136 Then
                xEvento.sbImprimeCancelamento(objXml)
            End If

            fnCancelamento = "<RETORNO>"
            fnCancelamento &= "<SITUACAO>00</SITUACAO>"
            fnCancelamento &= "<MENSAGEM></MENSAGEM>"
            fnCancelamento &= "</RETORNO>"

        Catch ex As Exception
            fnCancelamento = "<RETORNO>"
            fnCancelamento &= "<SITUACAO>99</SITUACAO>"
            fnCancelamento &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnCancelamento &= "</RETORNO>"

        End Try

    End Function

    Public Function fnGerarPDF(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_xmlNFE As String, ByVal p_strCaminhoLogotipo As String, ByVal p_strCaminhoPDF As String) As String
        Dim doc As XDocument
        Try
            ' The success reply is built first, with the PDF path in DADOS. The XML literal
            ' escapes the embedded value, and the Catch replaces the whole document on any
            ' failure.
            doc = New XDocument( _
            <RETORNO>
                <DADOS><%= p_strCaminhoPDF %></DADOS>
                <SITUACAO>00</SITUACAO>
                <MENSAGEM>Ok</MENSAGEM>
            </RETORNO>)

            ' The NFe is parsed before negDanfe is created, so malformed XML goes straight to the
            ' 99 reply.
            Dim Document As XDocument = XDocument.Parse(p_xmlNFE)

            Dim imagem As System.Drawing.Image

            ' An empty or missing logo path gives Nothing, and the PDF is then produced without an
            ' image. A Nothing path makes Trim throw into the Catch.
            If p_strCaminhoLogotipo.Trim <> "" AndAlso File.Exists(p_strCaminhoLogotipo) Then

                ' FromFile keeps the file open until the image is disposed, so the disposal sits
                ' in the Finally below and runs even if sbGerarPDF throws.
                imagem = System.Drawing.Bitmap.FromFile(p_strCaminhoLogotipo)

            Else
                imagem = Nothing
            End If

            Dim prtDanfeNFe As New negDanfe(p_strEmpresa, p_strUsuario)
            Try
                prtDanfeNFe.sbGerarPDF(Document, p_strCaminhoPDF, imagem, 0)
            Finally
                If imagem IsNot Nothing Then imagem.Dispose()
            End Try

        Catch ex As Exception
            ' Unlike the string-built replies, this literal escapes ex.Message itself, so no
            ' SecurityElement.Escape is needed.
            doc = New XDocument( _
                     <RETORNO>
                         <DADOS></DADOS>
                         <SITUACAO>99</SITUACAO>
                         <MENSAGEM><%= ex.Message %></MENSAGEM>
                     </RETORNO>)
        End Try

        Return doc.ToString

    End Function

End Class
