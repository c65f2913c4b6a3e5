Imports NFE

''' <summary>
''' The time of an RPS sent by negNFSE_SaoLuis in the afternoon, on the 24-hour clock, as the batch query hands it
''' back: the local zone is set, for this test, to a fixed one where it is afternoon now (Etc/GMT-N is UTC+N).
''' </summary>
<Collection("NFE")>
Public Class NfseHorarioTests

    Public Sub New(ByVal p_objAmbiente As AmbienteNFE)
    End Sub

    <Fact>
    Public Sub Rps_enviado_a_tarde_leva_a_hora_de_24_horas()
        Dim strZona As String = Environment.GetEnvironmentVariable("TZ")
        Dim intHoras As Integer = Enumerable.Range(-12, 27).First(Function(h) (Date.UtcNow.Hour + h + 24) Mod 24 >= 13 AndAlso (Date.UtcNow.Hour + h + 24) Mod 24 <= 22)
        Environment.SetEnvironmentVariable("TZ", "Etc/GMT" & If(intHoras > 0, "-", "+") & Math.Abs(intHoras))
        TimeZoneInfo.ClearCachedData()
        Try
            Using objCidade As New Nfse.ServidorIssDigital("https://*:443/WsNFe2/")
                Dim objCliente As New negNFSE_SaoLuis("2111300")
                Dim strHora As String = Now.ToString("HH")
                Dim xmlConsulta As XDocument = NfseIssDigitalTests.fnEntrada()
                xmlConsulta.<ENTRADA>.<DADOS>.<Chaves>.<NumLote>.Value = objCliente.fnEnviarLoteNFSE(NfseIssDigitalTests.fnEntrada(), False).<RETORNO>.<DADOS>.<NumeroLote>.Value
                Dim strData As String = objCliente.fnBuscaLoteNFSE(xmlConsulta).<RETORNO>.<DADOS>.<ListaNFSE>.<NFSE>.<IndentificacaoNFSE>.<DataNFSE>.Value

                Assert.Contains(strData.Substring(11, 2), {strHora, Now.ToString("HH")})
                Assert.True(CInt(strHora) >= 13)
            End Using
        Finally
            Environment.SetEnvironmentVariable("TZ", strZona)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

End Class
