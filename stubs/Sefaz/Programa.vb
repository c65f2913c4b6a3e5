''' <summary>
''' Runs the SEFAZ stand-in on its own: Sefaz.exe [address ...], by default the addresses of 004's address files
''' (NF-e and NFC-e on port 18914, MDF-e on 18915), until the process is ended.
''' </summary>
Public Module Programa
    Public Sub Main(p_strArgs() As String)
        Dim objServidor As New ServidorSefaz(If(p_strArgs.Length > 0, p_strArgs, {"http://127.0.0.1:18914/", "http://127.0.0.1:18915/"}))
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
