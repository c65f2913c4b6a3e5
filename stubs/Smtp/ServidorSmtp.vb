'------------------------------------------------------------------------------
' Stand-in for the company's mail server: an SMTP sink on 127.0.0.1 that takes every message it is sent
' (HELO/EHLO, optional AUTH, MAIL, RCPT, DATA) and keeps it whole, headers, body and attachments as they came,
' in a file <n>.eml of its folder; it delivers nothing further.
'------------------------------------------------------------------------------
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Listens on the loopback address, re-arming the accept for each client so sessions overlap, and
''' writes each DATA body, after envelope headers, to a numbered .eml file in Pasta; Interlocked
''' keeps the numbers unique across session threads. Dispose stops the listener, so the pending
''' accept throws and sbAtender returns.
''' </summary>
Public Class ServidorSmtp
    Implements IDisposable

    Private ReadOnly objListener As TcpListener
    Private intMensagens As Integer = 0

    Public ReadOnly Property Porta As Integer
    Public ReadOnly Property Pasta As String

    ''' <summary>Listens on p_intPorta (0 takes a free port) and keeps the messages in p_strPasta.</summary>
    Public Sub New(ByVal p_intPorta As Integer, ByVal p_strPasta As String)
        Pasta = p_strPasta
        Directory.CreateDirectory(Pasta)
        objListener = New TcpListener(IPAddress.Loopback, p_intPorta)
        objListener.Start()
        Porta = CType(objListener.LocalEndpoint, IPEndPoint).Port
        objListener.BeginAcceptTcpClient(AddressOf sbAtender, Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        objListener.Stop()
    End Sub

    Private Sub sbAtender(ByVal p_objResultado As IAsyncResult)
        Dim objCliente As TcpClient
        Try
            objCliente = objListener.EndAcceptTcpClient(p_objResultado)
        Catch
            Return
        End Try
        objListener.BeginAcceptTcpClient(AddressOf sbAtender, Nothing)

        Using objFluxo As NetworkStream = objCliente.GetStream,
              objLeitor As New StreamReader(objFluxo, Encoding.ASCII), objEscritor As New StreamWriter(objFluxo, Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
            objEscritor.WriteLine("220 127.0.0.1 SMTP")
            Dim strRemetente As String = "", lstDestinos As New List(Of String)
            Do
                Dim strLinha As String = objLeitor.ReadLine
                If strLinha Is Nothing Then Exit Do
                Dim strComando As String = strLinha.ToUpperInvariant
                If strComando.StartsWith("EHLO") Then
                    objEscritor.WriteLine("250-127.0.0.1")
                    objEscritor.WriteLine("250 AUTH LOGIN PLAIN")
                ElseIf strComando.StartsWith("AUTH LOGIN") Then
                    ' The user and the password come one line each, in base 64; any are accepted.
                    For Each strPergunta As String In If(strLinha.Trim.Split(" "c).Length > 2, {"UGFzc3dvcmQ6"}, {"VXNlcm5hbWU6", "UGFzc3dvcmQ6"})
                        objEscritor.WriteLine("334 " & strPergunta)
                        objLeitor.ReadLine()
                    Next
                    objEscritor.WriteLine("235 Authentication successful")
                ElseIf strComando.StartsWith("AUTH") Then
                    ' AUTH PLAIN sent without an initial response gets 235 at once here, whereas a
                    ' real SMTP server first answers 334 and reads the credentials.
                    objEscritor.WriteLine("235 Authentication successful")
                ElseIf strComando.StartsWith("MAIL FROM:") Then
                    strRemetente = strLinha.Substring(10).Trim
                    lstDestinos.Clear()
                    objEscritor.WriteLine("250 OK")
                ElseIf strComando.StartsWith("RCPT TO:") Then
                    lstDestinos.Add(strLinha.Substring(8).Trim)
                    objEscritor.WriteLine("250 OK")
                ElseIf strComando.StartsWith("DATA") Then
                    If lstDestinos.Count = 0 Then
                        objEscritor.WriteLine("554 No valid recipients")
                        Continue Do
                    End If
                    objEscritor.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                    Dim objMensagem As New StringBuilder
                    objMensagem.Append("X-Envelope-From: ").Append(strRemetente).Append(vbCrLf)
                    objMensagem.Append("X-Envelope-To: ").Append(String.Join(", ", lstDestinos)).Append(vbCrLf)
                    strLinha = objLeitor.ReadLine
                    Do Until strLinha Is Nothing OrElse strLinha = "."
                        ' A line the client began with a dot had it doubled (RFC 5321, 4.5.2).
                        objMensagem.Append(If(strLinha.StartsWith(".."), strLinha.Substring(1), strLinha)).Append(vbCrLf)
                        strLinha = objLeitor.ReadLine
                    Loop
                    File.WriteAllText(Path.Combine(Pasta, Threading.Interlocked.Increment(intMensagens) & "-" & Now.ToString("yyyyMMddHHmmssfff") & ".eml"), objMensagem.ToString, Encoding.ASCII)
                    objEscritor.WriteLine("250 OK: queued")
                ElseIf strComando.StartsWith("QUIT") Then
                    objEscritor.WriteLine("221 Bye")
                    Exit Do
                ElseIf strComando.StartsWith("HELO") OrElse strComando.StartsWith("RSET") OrElse strComando.StartsWith("NOOP") Then
                    objEscritor.WriteLine("250 OK")
                Else
                    objEscritor.WriteLine("502 Command not implemented")
                End If
            Loop
        End Using
        objCliente.Close()
    End Sub

End Class
