' Cancels ISS Digital notes against a local server and checks the alert for a note that was
' already cancelled. Each of two notes is issued by sending a batch with fnEnviarLoteNFSE and is
' then read back by its lot number. The first note is cancelled alone, then both are cancelled
' together, and the JaCancelada alert must carry the first note's number and verification code.
Imports NFE

Partial Public Class NfseIssDigitalTests

    ''' <summary>Two notes cancelled together, the first one already cancelled: the city's alert names that note.</summary>
    <Fact>
    Public Sub Nota_ja_cancelada_e_a_que_o_alerta_nomeia()
        Using objCidade As New Nfse.ServidorIssDigital("https://*:443/WsNFe2/")
            Dim objCliente As New negNFSE_SaoLuis("2111300")
            Dim lstNotas As New List(Of XElement)
            For i As Integer = 1 To 2
                Dim xmlConsulta As XDocument = fnEntrada()
                ' The lot number from the send reply goes into a fresh entry's Chaves, so
                ' fnBuscaLoteNFSE reads that batch's note.
                xmlConsulta.<ENTRADA>.<DADOS>.<Chaves>.<NumLote>.Value = objCliente.fnEnviarLoteNFSE(fnEntrada(), False).Root.Element("DADOS").Element("NumeroLote").Value
                lstNotas.Add(objCliente.fnBuscaLoteNFSE(xmlConsulta).Root.Element("DADOS").Element("ListaNFSE").Element("NFSE").Element("IndentificacaoNFSE"))
            Next
            Dim fnCancela = Function(p_lstNotas As IEnumerable(Of XElement)) As XElement
                                Dim xmlCancela As XDocument = fnEntrada()
                                ' Builds one NFSE per note from its Numero and CodVerificacao,
                                ' with a fixed reason, inside a ListaNFSE added to DADOS.
                                xmlCancela.<ENTRADA>.<DADOS>.First.Add(<ListaNFSE><%= From n In p_lstNotas Select <NFSE><NumeroNFSE><%= n.<Numero>.Value %></NumeroNFSE>
                                                                                                                      <CodVerificacao><%= n.<CodVerificacao>.Value %></CodVerificacao>
                                                                                                                      <MotCancelamento>Servico nao prestado</MotCancelamento></NFSE> %></ListaNFSE>)
                                Return objCliente.fnCancelarNFSE(xmlCancela).Root.Element("DADOS")
                            End Function
            ' Cancels only the first note; its reply is not checked. This makes the later call
            ' with both notes meet one that is already cancelled.
            fnCancela(lstNotas.Take(1))

            Dim xmlJaCancelada As XElement = fnCancela(lstNotas).Element("ListaAlerta").Element("JaCancelada")
            Assert.Equal(lstNotas(0).<Numero>.Value, xmlJaCancelada.<Numero>.Value)
            Assert.Equal(lstNotas(0).<CodVerificacao>.Value, xmlJaCancelada.<CodigoVerificacao>.Value)
        End Using
    End Sub

End Class
