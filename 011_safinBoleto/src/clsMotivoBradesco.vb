' Resolves a description from a pair of codes, occurrence plus reason, using a pipe-separated file
' with three fields per line. The file is read once, on the first fnBuscarDescricao call through
' fnMotivos. The parsed list is then cached in the shared objMotivos for the rest of the process.
Imports System.IO
Public Class clsMotivoBradesco

    Private strCodigoOcorrencia As String
    Private strCodigoMotivo As String
    Private strDescricao As String

    Private Shared objMotivos As List(Of clsMotivoBradesco)

    ''' <summary>
    ''' Private, so entries are created only by fnLoadMotivos. Values are stored untrimmed.
    ''' </summary>
    Private Sub New(p_strCodOcorrencia As String,
                    p_strCodMotivo As String,
                    p_strDescricao As String)

        Try
            strCodigoOcorrencia = p_strCodOcorrencia
            strCodigoMotivo = p_strCodMotivo
            strDescricao = p_strDescricao
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Shared Function fnBuscarDescricao(codOcorrencia As String, codMotivo As String) As String

        Try

            Dim strDesricao As String = ""

            Dim objMotivo As clsMotivoBradesco = fnMotivos.Find(Function(obj) obj.strCodigoOcorrencia = codOcorrencia And obj.strCodigoMotivo = codMotivo)
            If objMotivo IsNot Nothing Then
                strDesricao = objMotivo.strDescricao
            End If

            Return strDesricao

        Catch ex As Exception
            Throw
        End Try


    End Function

    Private Shared Function fnMotivos() As List(Of clsMotivoBradesco)
        Try
            If objMotivos Is Nothing Then
                objMotivos = fnLoadMotivos()
            End If

            Return objMotivos
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Shared Function fnLoadMotivos() As List(Of clsMotivoBradesco)
        Try

            ' The relative path is appended to the root of the drive the program starts from, for example C:\.
            If Not File.Exists(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaBradesco.ret") Then
                Throw New Exception("Arquivo MotivoOcorrenciaBradesco.ret não encontrado.")
            End If

            Dim objArquivo As New StreamReader(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaBradesco.ret")
            Dim objListaMotivo As New List(Of clsMotivoBradesco)

            ' Reading ahead and looping until ReadLine returns Nothing stops at end of file. An
            ' empty file gives an empty list, so every lookup then returns an empty string.
            Dim strLinha As String = objArquivo.ReadLine()
            Dim arrCampos() As String
            Do Until strLinha Is Nothing
                arrCampos = strLinha.Split("|")
                ' Lines with fewer than three fields, such as a blank line, are skipped. Any field
                ' after the third is ignored.
                If arrCampos.Length >= 3 Then
                    objListaMotivo.Add(New clsMotivoBradesco(arrCampos(0), arrCampos(1), arrCampos(2)))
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
