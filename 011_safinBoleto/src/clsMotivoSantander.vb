' Translates an occurrence code into its description using a pipe-separated file that is parsed
' once and cached in the shared objMotivos list. fnBuscarDescricao is the only public entry.
' Through fnMotivos it triggers fnLoadMotivos on the first call, and later calls scan the cached
' list.
Imports System.IO
Public Class clsMotivoSantander
    Private strCodigoOcorrencia As String
    Private strDescricao As String

    ''' <summary>
    ''' Nothing until a load finishes without error, so after a missing-file failure the next lookup
    ''' checks the disk again.
    ''' </summary>
    Private Shared objMotivos As List(Of clsMotivoSantander)

    Private Sub New(p_strCodOcorrencia As String,
                    p_strDescricao As String)

        Try
            strCodigoOcorrencia = p_strCodOcorrencia
            strDescricao = p_strDescricao
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Shared Function fnBuscarDescricao(codOcorrencia As String) As String

        Try

            Dim strDescricao As String = ""

            ' Codes are compared untrimmed. With repeated codes the earliest line wins, and an
            ' unknown code returns an empty string.
            Dim objMotivo As clsMotivoSantander = fnMotivos.Find(Function(obj) obj.strCodigoOcorrencia = codOcorrencia)
            If objMotivo IsNot Nothing Then
                strDescricao = objMotivo.strDescricao
            End If

            Return strDescricao

        Catch ex As Exception
            Throw
        End Try


    End Function

    Private Shared Function fnMotivos() As List(Of clsMotivoSantander)
        Try
            If objMotivos Is Nothing Then
                objMotivos = fnLoadMotivos()
            End If

            Return objMotivos
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Shared Function fnLoadMotivos() As List(Of clsMotivoSantander)

        Try

            ' This throws FileNotFoundException, so callers can catch the missing-file case by
            ' type. The path sits under the root of the drive the program starts from, for example C:\.
            If Not File.Exists(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaSantander.ret") Then
                Throw New FileNotFoundException("Arquivo MotivoOcorrenciaSantander.ret não encontrado.")
            End If

            Dim objArquivo As New StreamReader(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaSantander.ret")

            Dim objListaMotivo As New List(Of clsMotivoSantander)

            ' Reading one line ahead and looping until ReadLine returns Nothing handles an empty
            ' file, which gives an empty list.
            Dim strLinha As String = objArquivo.ReadLine()
            Dim arrCampos() As String
            Do Until strLinha Is Nothing
                arrCampos = strLinha.Split("|")
                ' Two fields are enough here: 07|Texto stores code 07 and description Texto, while
                ' a line without a pipe is skipped.
                If arrCampos.Length >= 2 Then
                    objListaMotivo.Add(New clsMotivoSantander(arrCampos(0), arrCampos(1)))
                End If

                strLinha = objArquivo.ReadLine()
            Loop

            objArquivo.Dispose()

            Return objListaMotivo
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
