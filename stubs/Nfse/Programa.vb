''' <summary>
''' Runs the ISS Digital stand-in on its own: Nfse.exe [address], by default http://*:80/WsNFe2/ (the city services'
''' host names point at this machine, see the README), until the process is ended.
''' </summary>
Public Module Programa
    Public Sub Main(p_strArgs() As String)
        Dim objServidor As New ServidorIssDigital(If(p_strArgs.Length > 0, p_strArgs(0), "http://*:80/WsNFe2/"))
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
