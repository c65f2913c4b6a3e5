Imports System.IO
Imports System.Threading
Imports BancoDados

''' <summary>
''' An NFC-e authorised by the SEFAZ stand-in whose answer never reached the program: its document's NF-e record is
''' as the first attempt left it (no key, no protocol), and 001 (negDanfe.fnConsultaProtocoloNCFe, as the DANFE of a
''' note without protocol reaches it) checks the service, queries the note by its key and stores the protocol. And an
''' NFC-e cancelled at the SEFAZ stand-in that the program still holds as issued: 019's protocol query
''' (negNFCE.fnConsultaProtocoloNCFe, as frmConsultaNFCE's search calls it) gets 101 with the cancellation and cancels it,
''' and 001's query keeps the protocol and reason that the cancel event carries.
''' </summary>
Partial Public Class EmissaoNFCETests

    <Fact>
    Public Sub Protocolo_recuperado_depois_de_resposta_perdida()
        Using objSefaz As Sefaz.ServidorSefaz = fnSefaz()
            Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(New calnoTec.negNFCE(1, "TESTE"), Nothing)
            Dim strProtocolo As String = fnValor("Select NUMPROOK From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc)
            Call New Dados().sbExecutaComando("Update TBDOCNE Set NUMNFE = '', CHAVENFE = '', NUMPROOK = '', STTRNFE = 0 Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc, False)
            Dim objDocumento = New sa_log_Documento.negDocumento(1, "TESTE").fnConsultaDocumentoCompleto(1, objNota.Seqdoc)

            Dim xmlRetorno As XDocument = New Danfe.negDanfe(1, "TESTE").fnConsultaProtocoloNCFe(objDocumento)

            Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            Assert.Equal(objNota.Chavenfce, fnValor("Select NUMNFE From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
            Assert.Equal(strProtocolo, fnValor("Select NUMPROOK From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
            Assert.Equal("12", fnValor("Select STTRNFE From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
        End Using
    End Sub

    ''' <summary>
    ''' The same lost answer, where the query finds the NFC-e authorised outside the deadline (150): its protocol is
    ''' stored as for 100, and the document is not cancelled. The stand-in answers behind a relay on the address of the
    ''' endpoint list, which turns the 100 of its protocol query into 150 once the note is issued.
    ''' </summary>
    <Fact>
    Public Sub Protocolo_autorizado_fora_de_prazo_recuperado_depois_de_resposta_perdida()
        Dim blnForaDePrazo As Boolean = False
        Using objSefaz As New Sefaz.ServidorSefaz("http://127.0.0.1:18919/"), objRepasse As New Net.HttpListener
            objRepasse.Prefixes.Add("http://127.0.0.1:18914/")
            objRepasse.Start()
            Call New Thread(Sub() sbRepassar(objRepasse, Function() blnForaDePrazo)) With {.IsBackground = True}.Start()
            Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
            Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(objNegocio, Nothing)
            Dim strFiltro As String = " Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc
            Dim strProtocolo As String = fnValor("Select NUMPROOK From TBDOCNE" & strFiltro)
            Call New Dados().sbExecutaComando("Update TBDOCNE Set NUMNFE = '', CHAVENFE = '', NUMPROOK = '', STTRNFE = 0" & strFiltro, False)
            blnForaDePrazo = True

            Dim xmlRetorno As XDocument = New Danfe.negDanfe(1, "TESTE").fnConsultaProtocoloNCFe(New sa_log_Documento.negDocumento(1, "TESTE").fnConsultaDocumentoCompleto(1, objNota.Seqdoc))

            Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            Assert.Equal(strProtocolo, fnValor("Select NUMPROOK From TBDOCNE" & strFiltro))
            Assert.Equal("12", fnValor("Select STTRNFE From TBDOCNE" & strFiltro))
            Assert.Equal("4", fnValor("Select STATUS From TBDOC" & strFiltro))
            ' Cancelled, so that its screws go back to stock for the tests that count it.
            Assert.True(objNegocio.fnCancelarNFCESefaz(objNota, "CANCELAMENTO DE TESTE DA NOTA", New Drawing.Bitmap(10, 10), False))
        End Using
    End Sub

    ''' <summary>
    ''' The query of 019 on an issued note whose protocol was lost, where the SEFAZ answers 150 (the relay as above): the
    ''' protocol is stored as for 100, and the authorised note is not offered for cancelling (a box left open is closed).
    ''' </summary>
    <Fact>
    Public Sub Protocolo_autorizado_fora_de_prazo_guardado_pela_consulta_do_protocolo()
        Dim blnForaDePrazo As Boolean = False
        Using objSefaz As New Sefaz.ServidorSefaz("http://127.0.0.1:18919/"), objRepasse As New Net.HttpListener
            objRepasse.Prefixes.Add("http://127.0.0.1:18914/")
            objRepasse.Start()
            Call New Thread(Sub() sbRepassar(objRepasse, Function() blnForaDePrazo)) With {.IsBackground = True}.Start()
            Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
            Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(objNegocio, Nothing)
            Dim strFiltro As String = " Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc
            Dim strProtocolo As String = fnValor("Select NUMPROOK From TBDOCNE" & strFiltro)
            Call New Dados().sbExecutaComando("Update TBDOCNE Set NUMPROOK = ''" & strFiltro, False)
            blnForaDePrazo = True
            Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
            AddHandler tmrTela.Tick, Sub() Application.OpenForms.Cast(Of Form).ToList.ForEach(Sub(frmTela) frmTela.Close())
            tmrTela.Start()

            Dim xmlRetorno As XDocument = objNegocio.fnConsultaProtocoloNCFe(objNegocio.fnConsultaExtendido(1, objNota.Id, 11), Configuracao.Config.IN_AmbienteNFCE)

            tmrTela.Stop()
            Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            Assert.Equal(strProtocolo, fnValor("Select NUMPROOK From TBDOCNE" & strFiltro))
            Assert.Equal("4", fnValor("Select STATUS From TBDOC" & strFiltro))
            Assert.True(objNegocio.fnCancelarNFCESefaz(objNota, "CANCELAMENTO DE TESTE DA NOTA", New Drawing.Bitmap(10, 10), False))
        End Using
    End Sub

    ''' <summary>Relays each request to the stand-in at 18919, until the relay is closed.</summary>
    Private Shared Sub sbRepassar(ByVal p_objRepasse As Net.HttpListener, ByVal p_fnForaDePrazo As Func(Of Boolean))
        Try
            Do
                Dim objContexto As Net.HttpListenerContext = p_objRepasse.GetContext()
                Try
                    Dim strPedido As String = New StreamReader(objContexto.Request.InputStream).ReadToEnd
                    Using objCliente As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
                        objCliente.Headers("Content-Type") = objContexto.Request.ContentType
                        If objContexto.Request.Headers("SOAPAction") IsNot Nothing Then objCliente.Headers("SOAPAction") = objContexto.Request.Headers("SOAPAction")
                        Dim strResposta As String = objCliente.UploadString("http://127.0.0.1:18919" & objContexto.Request.RawUrl, strPedido)
                        If p_fnForaDePrazo() AndAlso strPedido.Contains("consSitNFe") Then strResposta = strResposta.Replace("<cStat>100</cStat>", "<cStat>150</cStat>")
                        Dim bytResposta As Byte() = Text.Encoding.UTF8.GetBytes(strResposta)
                        objContexto.Response.ContentType = objCliente.ResponseHeaders("Content-Type")
                        objContexto.Response.OutputStream.Write(bytResposta, 0, bytResposta.Length)
                        objContexto.Response.Close()
                    End Using
                Catch
                    objContexto.Response.Abort()
                End Try
            Loop
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' An NFC-e issued and cancelled at the SEFAZ stand-in by the program's cancel, its rows then put back as issued: a
    ''' note cancelled at SEFAZ that the program still holds as issued.
    ''' </summary>
    Private Shared Function fnCanceladaSoNaSefaz(ByVal p_objNegocio As calnoTec.negNFCE) As calnoTec.basNFCEExtendida
        Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(p_objNegocio, Nothing)
        Dim strFiltro As String = " Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc
        Dim strDocumento As String = fnValor("Select STATUS From TBDOC" & strFiltro)
        Assert.True(p_objNegocio.fnCancelarNFCESefaz(objNota, "CANCELAMENTO DE TESTE DA NOTA", New Drawing.Bitmap(10, 10), False))
        For Each strComando In {"Update TBDOC Set STATUS = '" & strDocumento & "'" & strFiltro, "Update TBDOCNE Set STTRNFE = 12" & strFiltro,
                                "Update SATBPDV_NFCE Set STATUS = 3 Where EMPRESA = 1 And NUMEROPDV = 11 And ID = " & objNota.Id}
            Call New Dados().sbExecutaComando(strComando, False)
        Next
        Return objNota
    End Function

    <Fact>
    Public Sub Nfce_cancelada_na_sefaz_e_nao_no_programa_cancelada_pela_consulta_do_protocolo()
        Using objSefaz As Sefaz.ServidorSefaz = fnSefaz()
            Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
            Dim objNota As calnoTec.basNFCEExtendida = fnCanceladaSoNaSefaz(objNegocio)
            Dim strFiltro As String = " Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc
            Dim strEvento As String = fnValor("Select NPROCANINU From TBDOCNE" & strFiltro)

            Dim xmlRetorno As XDocument = objNegocio.fnConsultaProtocoloNCFe(objNegocio.fnConsultaExtendido(1, objNota.Id, 11), Configuracao.Config.IN_AmbienteNFCE)

            Assert.Equal("15", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            Assert.Equal("4", fnValor("Select STATUS From SATBPDV_NFCE Where EMPRESA = 1 And NUMEROPDV = 11 And ID = " & objNota.Id))
            Assert.Equal("2", fnValor("Select STATUS From TBDOC" & strFiltro))
            Assert.Equal("15", fnValor("Select STTRNFE From TBDOCNE" & strFiltro))
            ' The protocol of the cancellation, read from the event the query answered with.
            Assert.Equal(strEvento, fnValor("Select NUMPROOK From TBDOCNE" & strFiltro))
        End Using
    End Sub

    <Fact>
    Public Sub Nfce_cancelada_na_sefaz_e_nao_no_programa_guardada_pelo_danfe_com_o_evento()
        Using objSefaz As Sefaz.ServidorSefaz = fnSefaz()
            Dim objNota As calnoTec.basNFCEExtendida = fnCanceladaSoNaSefaz(New calnoTec.negNFCE(1, "TESTE"))
            Dim strFiltro As String = " Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc
            Dim strProtocolo As String = fnValor("Select NUMPROOK From TBDOCNE" & strFiltro)
            Call New Dados().sbExecutaComando("Update TBDOCNE Set NUMPROOK = ''" & strFiltro, False)

            Dim xmlRetorno As XDocument = New Danfe.negDanfe(1, "TESTE").fnConsultaProtocoloNCFe(New sa_log_Documento.negDocumento(1, "TESTE").fnConsultaDocumentoCompleto(1, objNota.Seqdoc))

            Assert.Equal("15", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            Assert.Equal("15", fnValor("Select STTRNFE From TBDOCNE" & strFiltro))
            ' The protocol and the reason the cancel event carries.
            Assert.Equal(strProtocolo, fnValor("Select NUMPROOK From TBDOCNE" & strFiltro))
            Assert.Equal("CANCELAMENTO DE TESTE DA NOTA", fnValor("Select MSGERRO From TBDOCNE" & strFiltro))
        End Using
    End Sub

End Class
