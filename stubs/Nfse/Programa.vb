''' <summary>
''' Runs the ISS Digital and ISS.net stand-ins on their own: Nfse.exe [address [ISS.net address]], by default
''' http://*:80/WsNFe2/ with https://*:443/WsNFe2/ (São Luís), and https://*:443/webservice/ (the city services' host
''' names point at this machine, see the README), until the process is ended.
''' </summary>
Public Module Programa
    Public Sub Main(p_strArgs() As String)
        Dim objServidor As New ServidorIssDigital(If(p_strArgs.Length > 0, {p_strArgs(0)}, {"http://*:80/WsNFe2/", "https://*:443/WsNFe2/"}))
        Dim objIssNet As New ServidorIssNet(If(p_strArgs.Length > 1, p_strArgs(1), "https://*:443/webservice/"))
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
