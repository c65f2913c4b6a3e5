''' <summary>
''' Runs the SMTP sink on its own: Smtp.exe [port] [folder], by default port 2525 on 127.0.0.1 and the folder
''' /Elroro/Email, until the process is ended.
''' </summary>
Public Module Programa
    Public Sub Main(p_strArgs() As String)
        Dim objServidor As New ServidorSmtp(If(p_strArgs.Length > 0, CInt(p_strArgs(0)), 2525),
                                            If(p_strArgs.Length > 1, p_strArgs(1), "/Elroro/Email"))
        Console.WriteLine("SMTP em 127.0.0.1:" & objServidor.Porta & ", mensagens em " & objServidor.Pasta)
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
