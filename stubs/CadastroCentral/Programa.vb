''' <summary>
''' Runs the central register stand-in on its own: CadastroCentral.exe [address], by default the address of the
''' setting ServidorCentral (127.0.0.1:18916), until the process is ended.
''' </summary>
Public Module Programa
    Public Sub Main(p_strArgs() As String)
        Dim objServidor As New ServidorCadastro(If(p_strArgs.Length > 0, p_strArgs(0), "http://127.0.0.1:18916/"))
        objServidor.Iniciar()
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
