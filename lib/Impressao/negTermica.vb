Imports System.IO
Imports System.IO.Ports
Imports System.Text

''' <summary>
''' Monta os comandos ESC/POS de um cupom e os grava na porta serial da impressora térmica.
''' </summary>
Public Class negTermica

    ''' <summary>
    ''' Os modelos de impressora configuráveis. Todos recebem os comandos ESC/POS, que os modelos
    ''' aceitam no modo de emulação.
    ''' </summary>
    Public Enum enm_TipoTermica
        Bematech
        BEMA
        Daruma
        Diebold_Metrologic_Daruma
        Elgin_i7_DarumaFramework
        Epson
        Futura_Epos58mm_Daruma
        G40Colunas
        G42Colunas
        G48Colunas
        Pos80
        Sweda
        Swell
        Tambor
        Both
        Slimtrast
        control_id
        centro
    End Enum

    Private Const ESC As Byte = &H1B
    Private Const GS As Byte = &H1D
    Private Const LF As Byte = &HA

    ''' <summary>
    ''' Os bytes que a impressora recebe para imprimir p_lstValores.
    ''' </summary>
    Public Function fnComandos(p_lstValores As List(Of basValorTermica), p_intEspacamento As Integer) As Byte()
        Try
            Dim objCodificacao As Encoding = Encoding.GetEncoding(850)
            Dim lstBytes As New List(Of Byte)

            ' Inicializa e escolhe a página de código 850 (acentos do português).
            lstBytes.AddRange({ESC, &H40, ESC, &H74, 2})
            If p_intEspacamento > 0 Then lstBytes.AddRange({ESC, &H33, CByte(Math.Min(255, 24 + p_intEspacamento))})

            For Each objValor In p_lstValores
                If objValor.Valor IsNot Nothing Then
                    lstBytes.AddRange({ESC, &H61, fnAlinhamento(objValor.AlinhamentoHorizontal)})
                    lstBytes.AddRange({ESC, &H21, CByte(If(objValor.Condensado, 1, 0))})
                    lstBytes.AddRange({ESC, &H45, CByte(If(objValor.Negrito, 1, 0))})
                    Dim intTamanho As Integer = Math.Max(0, Math.Min(7, objValor.Tamanho - 1))
                    lstBytes.AddRange({GS, &H21, CByte(intTamanho * 16 + intTamanho)})

                    If objValor.Tipo = enm_TipoValorTermica.QrCode Then
                        lstBytes.AddRange(fnQrCode(objCodificacao.GetBytes(objValor.Valor)))
                    Else
                        lstBytes.AddRange(objCodificacao.GetBytes(objValor.Valor))
                    End If
                    lstBytes.Add(LF)
                    If objValor.PularLinha Then lstBytes.Add(LF)
                End If
                If objValor.Avancar Then lstBytes.AddRange({ESC, &H64, 5})
                If objValor.Guilhotina Then lstBytes.AddRange({GS, &H56, 1})
                If objValor.Gaveta Then lstBytes.AddRange({ESC, &H70, 0, 25, 250})
            Next

            Return lstBytes.ToArray
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Grava os bytes na porta: uma porta serial pelo nome (COM1, /dev/ttyS0), ou, quando a porta
    ''' não é serial (um pseudo-terminal ou um arquivo de dispositivo), o caminho diretamente.
    ''' </summary>
    Public Sub sbEnvia(p_strPorta As String, p_intVelocidade As Integer, p_bytComandos As Byte())
        Try
            Try
                Using objPorta As New SerialPort(p_strPorta, If(p_intVelocidade > 0, p_intVelocidade, 9600), Parity.None, 8, StopBits.One)
                    objPorta.Handshake = Handshake.None
                    objPorta.Open()
                    objPorta.Write(p_bytComandos, 0, p_bytComandos.Length)
                    objPorta.BaseStream.Flush()
                End Using
            Catch exSerial As IOException When File.Exists(p_strPorta)
                Using objArquivo As New FileStream(p_strPorta, FileMode.Open, FileAccess.Write)
                    objArquivo.Write(p_bytComandos, 0, p_bytComandos.Length)
                End Using
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnAlinhamento(p_enmAlinhamento As basAlinhamento.enmAlinHorizontal) As Byte
        Select Case p_enmAlinhamento
            Case basAlinhamento.enmAlinHorizontal.Centro : Return 1
            Case basAlinhamento.enmAlinHorizontal.Direita : Return 2
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' GS ( k: QR Code modelo 2, módulo de 4 pontos, correção M, guarda os dados e imprime.
    ''' </summary>
    Private Function fnQrCode(p_bytDados As Byte()) As Byte()
        Dim lstBytes As New List(Of Byte)
        lstBytes.AddRange({GS, &H28, &H6B, 4, 0, &H31, &H41, &H32, 0})
        lstBytes.AddRange({GS, &H28, &H6B, 3, 0, &H31, &H43, 4})
        lstBytes.AddRange({GS, &H28, &H6B, 3, 0, &H31, &H45, &H31})
        Dim intTamanho As Integer = p_bytDados.Length + 3
        lstBytes.AddRange({GS, &H28, &H6B, CByte(intTamanho Mod 256), CByte(intTamanho \ 256), &H31, &H50, &H30})
        lstBytes.AddRange(p_bytDados)
        lstBytes.AddRange({GS, &H28, &H6B, 3, 0, &H31, &H51, &H30})
        Return lstBytes.ToArray
    End Function

End Class
