' Gives the description for a single occurrence code, read once from a pipe-separated file and
' then served from the shared objMotivos list. fnBuscarDescricao triggers the load through
' fnMotivos on first use. A missing file surfaces as FileNotFoundException from that first lookup.
Imports System.IO
Public Class clsMotivoItau

    Private strCodigoOcorrencia As String
    Private strDescricao As String

    Private Shared objMotivos As List(Of clsMotivoItau)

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
            ' The first entry with an equal code wins; if none matches, the result is an empty
            ' string.
            Dim objMotivo As clsMotivoItau = fnMotivos.Find(Function(obj) obj.strCodigoOcorrencia = codOcorrencia)
            If objMotivo IsNot Nothing Then
                strDescricao = objMotivo.strDescricao
            End If

            Return strDescricao

        Catch ex As Exception
            Throw
        End Try


    End Function

    Private Shared Function fnMotivos() As List(Of clsMotivoItau)
        Try
            If objMotivos Is Nothing Then
                objMotivos = fnLoadMotivos()
            End If

            Return objMotivos
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Shared Function fnLoadMotivos() As List(Of clsMotivoItau)

        Try

            ' The root of the startup path, such as C:\ for C:\App\bin, is prefixed to the
            ' relative path.
            If Not File.Exists(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaItau.ret") Then
                Throw New FileNotFoundException("Arquivo MotivoOcorrenciaItau.ret não encontrado.")
            End If

            Dim objArquivo As New StreamReader(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaItau.ret")

            Dim objListaMotivo As New List(Of clsMotivoItau)

            Dim strLinha As String = objArquivo.ReadLine()
            Dim arrCampos() As String
            Do Until strLinha Is Nothing
                arrCampos = strLinha.Split("|")
                ' A line is kept only when it has at least three pipe-separated fields, yet only
                ' the first two are stored. So 05|Texto is skipped, while 05|Texto|x becomes code
                ' 05 with description Texto.
                If arrCampos.Length >= 3 Then
                    objListaMotivo.Add(New clsMotivoItau(arrCampos(0), arrCampos(1)))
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
