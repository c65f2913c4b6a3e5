''' <summary>
''' Runs the licence server stand-in on its own: Licenca.exe [address], by default the address of
''' 002's setting, until the process is ended.
''' </summary>
Public Module Programa
    Public Sub Main(p_strArgs() As String)
        Dim objServidor As New ServidorLicenca(If(p_strArgs.Length > 0, p_strArgs(0), "http://127.0.0.1:5555/"))
        objServidor.Iniciar()
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
