' Takes an XML request with an ENTRADA/DADOS tree and always returns an XML string, never an
' exception. Two methods open a modal form built from the Empresa and Usuario values. The other
' four route an NFS-e batch call by the CodIBGE key. For code 2111300 they pick an endpoint from
' Homologacao, hand the whole document to NegNFSE_ViaLoteNFSE and return its result as is. The
' class has no fields, so each call parses its own input and no call order is needed.
Imports System.Data.SqlClient
Imports System.Web.Services.Protocols
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Class Servico

    Function fnChamaTelaImpNFSE(ByVal p_EntradaXml As String) As String

        Try

            Dim _arqXML As XDocument = XDocument.Parse(p_EntradaXml)

            ' The ... axis finds descendants at any depth, and .Value reads the first match or
            ' gives Nothing when there is none. A missing Usuario therefore throws on ToString and
            ' ends in the status 99 reply below.
            Dim objImp As New FrmImp(_arqXML...<ENTRADA>...<DADOS>...<Empresa>.Value, _arqXML...<ENTRADA>...<DADOS>...<Usuario>.Value.ToString)

            ' ShowDialog blocks until the form closes. The reply is built only afterwards and says
            ' 00 whatever the user did in the form.
            objImp.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' by hand.
            objImp.Dispose()

            Dim _xmlNFe = "<RETORNO>"
            _xmlNFe += "<STATUS>00</STATUS>"
            _xmlNFe += "<MENSAGEM>Ok</MENSAGEM>"
            _xmlNFe += "</RETORNO>"

            Return _xmlNFe

        Catch ex2 As BancoDados.ExcecaoBancoDados

            Dim _Retorno = "<RETORNO>"
            _Retorno += "<STATUS>" & ex2.Codigo & "</STATUS>"
            _Retorno += "<MENSAGEM>" & ex2.Mensagem & "</MENSAGEM>"
            _Retorno += "</RETORNO>"

            Return _Retorno

        Catch ex As Exception

            ' This also catches a malformed request, since XDocument.Parse throws before any form
            ' is created.
            Dim _Retorno = "<RETORNO>"
            _Retorno += "<STATUS>99</STATUS>"
            _Retorno += "<MENSAGEM>" & ex.Message & "</MENSAGEM>"
            _Retorno += "</RETORNO>"

            Return _Retorno

        End Try

    End Function

    Function fnChamaTelaNFSE(ByVal p_EntradaXml As String) As String

        Try

            Dim _arqXML As XDocument = XDocument.Parse(p_EntradaXml)

            ' Works the same way as the print screen method above, but opens FrmNFSE.
            Dim objNFSE As New FrmNFSE(_arqXML...<ENTRADA>...<DADOS>...<Empresa>.Value, _arqXML...<ENTRADA>...<DADOS>...<Usuario>.Value.ToString)

            objNFSE.ShowDialog()
            objNFSE.Dispose()

            Dim _xmlNFe = "<RETORNO>"
            _xmlNFe += "<STATUS>00</STATUS>"
            _xmlNFe += "<MENSAGEM>Ok</MENSAGEM>"
            _xmlNFe += "</RETORNO>"

            Return _xmlNFe

        Catch ex2 As BancoDados.ExcecaoBancoDados

            Dim _Retorno = "<RETORNO>"
            _Retorno += "<STATUS>" & ex2.Codigo & "</STATUS>"
            _Retorno += "<MENSAGEM>" & ex2.Mensagem & "</MENSAGEM>"
            _Retorno += "</RETORNO>"

            Return _Retorno

        Catch ex As Exception

            Dim _Retorno = "<RETORNO>"
            _Retorno += "<STATUS>99</STATUS>"
            _Retorno += "<MENSAGEM>" & ex.Message & "</MENSAGEM>"
            _Retorno += "</RETORNO>"

            Return _Retorno

        End Try

    End Function

    'Lote NFSE

    Function fnEnviarLoteNFSE(ByVal p_EntradaXml As String) As String

        ' The request is routed only by the CodIBGE text. Every failure below becomes a RETORNO
        ' with STATUS 99 and a message.
        Try

            Dim _RetornoXml As String = ""

            Dim _arqXML As XDocument = XDocument.Parse(p_EntradaXml)

            ' .Value on an empty match is Nothing, so a request with no CodIBGE element gets the
            ' Dados Incorretos reply instead of an exception.
            If _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CodIBGE>.Value IsNot Nothing Then

                ' The match is an exact string comparison. For example, " 2111300" with a leading
                ' space or a numeric-looking variant falls to Case Else.
                Select Case _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CodIBGE>.Value.ToString

                    ' This branch has no statements, so _RetornoXml keeps its initial "" and the
                    ' caller receives an empty string rather than a RETORNO element.
                    Case "4316907"
                        'Serviço prefeitura de gravataí

                    Case "2111300"
                        'Serviço prefeitura de São Luiz
                        Dim _URL As String

                        ' The value is upper-cased and trimmed, so " sim " selects the training
                        ' endpoint; any other value selects production. A missing Homologacao
                        ' element throws on ToString and is reported by the outer Catch.
                        If _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<Homologacao>.Value.ToString.ToUpper.Trim = "SIM" Then
                            _URL = "http://treinamento.dsfweb.com.br/WsNFe2/LoteRps.jws"
                        Else
                            _URL = "https://www.issdigitalslz.com.br/WsNFe2/LoteRps.jws"
                        End If

                        ' The same CaminhoXML value and the chosen URL are passed into every
                        ' operation of NegNFSE_ViaLoteNFSE in this class.
                        Dim objViaLoteNFSE As New NegNFSE_ViaLoteNFSE(_URL, _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CaminhoXML>.Value.ToString)

                        ' The returned document replaces the request, and its ToString output is
                        ' sent back as is, so its shape is set by NegNFSE_ViaLoteNFSE, not by this
                        ' method.
                        _arqXML = objViaLoteNFSE.fnEnviarLoteNFSE(_arqXML)

                        _RetornoXml = _arqXML.ToString

                    ' Any other nonempty code, such as "4314902", ends here.
                    Case Else

                        _RetornoXml = "<RETORNO>"
                        _RetornoXml += "<STATUS>99</STATUS>"
                        _RetornoXml += "<MENSAGEM>" & "Municipio não suportado." & "</MENSAGEM>"
                        _RetornoXml += "</RETORNO>"

                End Select

            Else

                _RetornoXml = "<RETORNO>"
                _RetornoXml += "<STATUS>99</STATUS>"
                _RetornoXml += "<MENSAGEM>" & "Dados Incorretos: Codigo chave CodIBGE" & "</MENSAGEM>"
                _RetornoXml += "</RETORNO>"

            End If


            Return _RetornoXml

        Catch ex As Exception

            Dim _Retorno = "<RETORNO>"
            _Retorno += "<STATUS>99</STATUS>"
            _Retorno += "<MENSAGEM>" & ex.Message & "</MENSAGEM>"
            _Retorno += "</RETORNO>"

            Return _Retorno

        End Try

    End Function

    ''' <summary>
    ''' p_EntradaXML is declared without a type, so it is an Object that is converted to String when
    ''' passed to XDocument.Parse.
    ''' </summary>
    Function fnConsultaLoteNFSE(ByVal p_EntradaXML) As String

        Try

            Dim _RetornoXml As String = ""

            Dim _arqXML As XDocument = XDocument.Parse(p_EntradaXML)

            If _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CodIBGE>.Value IsNot Nothing Then

                Select Case _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CodIBGE>.Value.ToString

                    ' Unlike the send method, Gravataí gets an explicit status 99 reply saying the
                    ' query is not available.
                    Case "4316907"
                        'Serviço prefeitura de gravataí
                        _RetornoXml = "<RETORNO>"
                        _RetornoXml += "<STATUS>99</STATUS>"
                        _RetornoXml += "<MENSAGEM>" & "Municipio Sem Consulta." & "</MENSAGEM>"
                        _RetornoXml += "</RETORNO>"
                    Case "2111300"
                        'Serviço prefeitura de São Luiz
                        Dim _URL As String

                        ' The same endpoint pair as in sending is used, so homologation and
                        ' production queries go to the same LoteRps.jws services as the send.
                        If _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<Homologacao>.Value.ToString.ToUpper.Trim = "SIM" Then
                            _URL = "http://treinamento.dsfweb.com.br/WsNFe2/LoteRps.jws"
                        Else
                            _URL = "https://www.issdigitalslz.com.br/WsNFe2/LoteRps.jws"
                        End If

                        Dim objViaLoteNFSE As New NegNFSE_ViaLoteNFSE(_URL, _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CaminhoXML>.Value.ToString)

                        ' The lookup is delegated to fnBuscaLoteNFSE, and the document it returns
                        ' becomes the reply text.
                        _arqXML = objViaLoteNFSE.fnBuscaLoteNFSE(_arqXML)

                        _RetornoXml = _arqXML.ToString

                    Case Else

                        _RetornoXml = "<RETORNO>"
                        _RetornoXml += "<STATUS>99</STATUS>"
                        _RetornoXml += "<MENSAGEM>" & "Municipio não suportado." & "</MENSAGEM>"
                        _RetornoXml += "</RETORNO>"

                End Select

            Else

                _RetornoXml = "<RETORNO>"
                _RetornoXml += "<STATUS>99</STATUS>"
                _RetornoXml += "<MENSAGEM>" & "Dados Incorretos: Codigo chave CodIBGE" & "</MENSAGEM>"
                _RetornoXml += "</RETORNO>"

            End If


            Return _RetornoXml

        Catch ex As Exception

            Dim _Retorno = "<RETORNO>"
            _Retorno += "<STATUS>99</STATUS>"
            _Retorno += "<MENSAGEM>" & ex.Message & "</MENSAGEM>"
            _Retorno += "</RETORNO>"

            Return _Retorno

        End Try

    End Function

    ''' <summary>
    ''' This follows the same routing as the batch query and again takes an untyped parameter
    ''' converted at Parse.
    ''' </summary>
    Function fnBuscaNfse(ByVal p_EntradaXML) As String

        Try

            Dim _RetornoXml As String = ""

            Dim _arqXML As XDocument = XDocument.Parse(p_EntradaXML)

            If _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CodIBGE>.Value IsNot Nothing Then

                Select Case _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CodIBGE>.Value.ToString

                    ' Gravataí returns the same Municipio Sem Consulta reply as in the batch
                    ' query.
                    Case "4316907"
                        'Serviço prefeitura de gravataí
                        _RetornoXml = "<RETORNO>"
                        _RetornoXml += "<STATUS>99</STATUS>"
                        _RetornoXml += "<MENSAGEM>" & "Municipio Sem Consulta." & "</MENSAGEM>"
                        _RetornoXml += "</RETORNO>"
                    Case "2111300"
                        'Serviço prefeitura de São Luiz
                        Dim _URL As String

                        If _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<Homologacao>.Value.ToString.ToUpper.Trim = "SIM" Then
                            _URL = "http://treinamento.dsfweb.com.br/WsNFe2/LoteRps.jws"
                        Else
                            _URL = "https://www.issdigitalslz.com.br/WsNFe2/LoteRps.jws"
                        End If

                        Dim objViaLoteNFSE As New NegNFSE_ViaLoteNFSE(_URL, _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CaminhoXML>.Value.ToString)

                        ' Only the called method differs from the batch query. fnBuscaNfse on
                        ' NegNFSE_ViaLoteNFSE gets the whole request document.
                        _arqXML = objViaLoteNFSE.fnBuscaNfse(_arqXML)

                        _RetornoXml = _arqXML.ToString

                    Case Else

                        _RetornoXml = "<RETORNO>"
                        _RetornoXml += "<STATUS>99</STATUS>"
                        _RetornoXml += "<MENSAGEM>" & "Municipio não suportado." & "</MENSAGEM>"
                        _RetornoXml += "</RETORNO>"

                End Select

            Else

                _RetornoXml = "<RETORNO>"
                _RetornoXml += "<STATUS>99</STATUS>"
                _RetornoXml += "<MENSAGEM>" & "Dados Incorretos: Codigo chave CodIBGE" & "</MENSAGEM>"
                _RetornoXml += "</RETORNO>"

            End If


            Return _RetornoXml

        Catch ex As Exception

            Dim _Retorno = "<RETORNO>"
            _Retorno += "<STATUS>99</STATUS>"
            _Retorno += "<MENSAGEM>" & ex.Message & "</MENSAGEM>"
            _Retorno += "</RETORNO>"

            Return _Retorno

        End Try

    End Function

    ' cancela nfse

    Function fnCancelarNFSE(ByVal p_EntradaXML) As String

        ' Cancellation uses the same CodIBGE dispatch and reply format as the other batch methods.
        Try

            Dim _RetornoXml As String = ""

            Dim _arqXML As XDocument = XDocument.Parse(p_EntradaXML)

            If _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CodIBGE>.Value IsNot Nothing Then

                Select Case _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CodIBGE>.Value.ToString

                    ' Gravataí answers with status 99 and Municipio Sem Cancelamento, so the
                    ' caller sees that cancellation is not offered there.
                    Case "4316907"
                        'Serviço prefeitura de gravataí
                        _RetornoXml = "<RETORNO>"
                        _RetornoXml += "<STATUS>99</STATUS>"
                        _RetornoXml += "<MENSAGEM>" & "Municipio Sem Cancelamento." & "</MENSAGEM>"
                        _RetornoXml += "</RETORNO>"
                    Case "2111300"
                        'Serviço prefeitura de São Luiz
                        Dim _URL As String

                        ' As in the other operations, only the trimmed, upper-cased text SIM picks
                        ' the training endpoint.
                        If _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<Homologacao>.Value.ToString.ToUpper.Trim = "SIM" Then
                            _URL = "http://treinamento.dsfweb.com.br/WsNFe2/LoteRps.jws"
                        Else
                            _URL = "https://www.issdigitalslz.com.br/WsNFe2/LoteRps.jws"
                        End If

                        Dim objViaLoteNFSE As New NegNFSE_ViaLoteNFSE(_URL, _arqXML...<ENTRADA>...<DADOS>...<Chaves>...<CaminhoXML>.Value.ToString)

                        ' The returned document from fnCancelarNFSE is passed back unchanged as
                        ' the reply string.
                        _arqXML = objViaLoteNFSE.fnCancelarNFSE(_arqXML)

                        _RetornoXml = _arqXML.ToString

                    Case Else

                        _RetornoXml = "<RETORNO>"
                        _RetornoXml += "<STATUS>99</STATUS>"
                        _RetornoXml += "<MENSAGEM>" & "Municipio não suportado." & "</MENSAGEM>"
                        _RetornoXml += "</RETORNO>"

                End Select

            Else

                _RetornoXml = "<RETORNO>"
                _RetornoXml += "<STATUS>99</STATUS>"
                _RetornoXml += "<MENSAGEM>" & "Dados Incorretos: Codigo chave CodIBGE" & "</MENSAGEM>"
                _RetornoXml += "</RETORNO>"

            End If


            Return _RetornoXml

        Catch ex As Exception

            Dim _Retorno = "<RETORNO>"
            _Retorno += "<STATUS>99</STATUS>"
            _Retorno += "<MENSAGEM>" & ex.Message & "</MENSAGEM>"
            _Retorno += "</RETORNO>"

            Return _Retorno

        End Try

    End Function

End Class
