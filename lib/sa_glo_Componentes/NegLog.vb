Imports System.IO

''' <summary>
''' Log do sistema: cada chamada acrescenta uma linha ao arquivo do dia em &lt;raiz do disco&gt;\Elroro\LOG.
''' </summary>
Public Module NegLog

    Private ReadOnly objTrava As New Object

    ''' <summary>Pasta do log: Elroro\LOG na raiz do disco de onde o programa inicia.</summary>
    Public ReadOnly Property PastaLog As String
        Get
            Return Path.Combine(Path.GetPathRoot(AppDomain.CurrentDomain.BaseDirectory), "Elroro", "LOG")
        End Get
    End Property

    ''' <summary>Arquivo do log do dia: Elroro\LOG\Elroro_aaaaMMdd.log.</summary>
    Public ReadOnly Property ArquivoLog As String
        Get
            Return Path.Combine(PastaLog, "Elroro_" & Format(Now, "yyyyMMdd") & ".log")
        End Get
    End Property

    Public Sub sbGravaLog(ByVal p_strUsuario As String, ByVal p_objExcecao As Exception)
        sbGravaLog(p_strUsuario, p_objExcecao.Message, p_objExcecao.ToString, p_objExcecao.Source, fnRotina(p_objExcecao), True, 0)
    End Sub

    Public Sub sbGravaLog(ByVal p_strUsuario As String, ByVal p_strDescricao As String, ByVal p_objExcecao As Exception)
        sbGravaLog(p_strUsuario, p_strDescricao & ": " & p_objExcecao.Message, p_objExcecao.ToString, p_objExcecao.Source, fnRotina(p_objExcecao), True, 0)
    End Sub

    Public Sub sbGravaLog(ByVal p_strUsuario As String, ByVal p_strDescricao As String, ByVal p_strProjeto As String, ByVal p_objExcecao As Exception)
        sbGravaLog(p_strUsuario, p_strDescricao & ": " & p_objExcecao.Message, p_objExcecao.ToString, p_strProjeto, fnRotina(p_objExcecao), True, 0)
    End Sub

    ''' <summary>
    ''' Grava uma linha: data e hora, usuário, ERRO ou MENSAGEM, projeto, rotina, código, mensagem e detalhe.
    ''' </summary>
    Public Sub sbGravaLog(ByVal p_strUsuario As String,
                          ByVal p_strMensagem As String,
                          Optional ByVal p_strDetalhe As String = "",
                          Optional ByVal p_strProjeto As String = "",
                          Optional ByVal p_strRotina As String = "",
                          Optional ByVal p_blnErro As Boolean = False,
                          Optional ByVal p_lngCodigo As Long = 0)
        Dim strLinha As String = Format(Now, "dd/MM/yyyy HH:mm:ss") &
                                 " | Usuário: " & p_strUsuario &
                                 " | " & If(p_blnErro, "ERRO", "MENSAGEM") &
                                 " | Projeto: " & p_strProjeto &
                                 " | Rotina: " & p_strRotina &
                                 " | Código: " & p_lngCodigo &
                                 " | " & p_strMensagem
        If Not String.IsNullOrEmpty(p_strDetalhe) Then strLinha &= " | " & p_strDetalhe.Replace(vbCrLf, " ").Replace(vbLf, " ")

        ' O log não pode interromper quem o chama (quase sempre um Catch): uma falha ao gravar é ignorada.
        Try
            SyncLock objTrava
                Directory.CreateDirectory(PastaLog)
                File.AppendAllText(ArquivoLog, strLinha & Environment.NewLine)
            End SyncLock
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
    End Sub

    Private Function fnRotina(ByVal p_objExcecao As Exception) As String
        Return If(p_objExcecao.TargetSite Is Nothing, "", p_objExcecao.TargetSite.Name)
    End Function

End Module
