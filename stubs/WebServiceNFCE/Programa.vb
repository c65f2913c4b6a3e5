''' <summary>
''' Runs the NFC-e web service stand-in on its own: WebServiceNFCE.exe [address], by default http://127.0.0.1:18917/
''' (the address to put in 019's setting EnderecoWebserviceNFCE), until the process is ended. Run from the program's
''' folder (\Elroro\Dll), it shares the program's settings store and \Elroro\Config with it.
''' </summary>
Public Module Programa
    Public Sub Main(p_strArgs() As String)
        Dim objServidor As New ServidorNFCE(If(p_strArgs.Length > 0, p_strArgs(0), "http://127.0.0.1:18917/"))
        objServidor.Iniciar()
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
