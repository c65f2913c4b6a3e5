' Looks up the description text for an occurrence code from a pipe-separated configuration file.
' fnMotivos loads the whole file into the shared objMotivos list once, on first use, and later
' calls search that list in memory. Because the list is never reset, edits to the file are not
' seen while the process runs.
Imports System.IO
Public Class clsMotivoBancoDoNordeste

    Private strCodigoOcorrencia As String
    Private strDescricao As String

    ''' <summary>
    ''' Assigned only after fnLoadMotivos returns, so while the file is missing it stays Nothing and
    ''' every lookup throws again.
    ''' </summary>
    Private Shared objMotivos As List(Of clsMotivoBancoDoNordeste) = Nothing

    Private Sub New(p_strCodigoOcorrencia As String,
                    p_strDescricao As String)

        Try

            strCodigoOcorrencia = p_strCodigoOcorrencia
            strDescricao = p_strDescricao

        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Shared Function fnBuscarDescricao(codOcorrencia As String) As String

        Try
            Dim strDescricao As String = ""

            ' List.Find scans in order and returns the first match, so a repeated code keeps the
            ' description from its earliest line. Codes are compared as stored, spaces included,
            ' and no match leaves the empty string.
            Dim objMotivo As clsMotivoBancoDoNordeste = fnMotivos.Find(Function(obj) obj.strCodigoOcorrencia = codOcorrencia)
            If objMotivo IsNot Nothing Then
                strDescricao = objMotivo.strDescricao
            End If

            Return strDescricao

        Catch ex As Exception
            Throw
        End Try

    End Function

    Private Shared Function fnMotivos() As List(Of clsMotivoBancoDoNordeste)
        Try
            If objMotivos Is Nothing Then
                objMotivos = fnLoadMotivos()
            End If

            Return objMotivos
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Shared Function fnLoadMotivos() As List(Of clsMotivoBancoDoNordeste)
        Try
            Dim strLinha As String
            Dim arrCampos() As String
            Dim objListaMotivo As New List(Of clsMotivoBancoDoNordeste)

            ' The relative path is appended to the root of the drive the program starts from, for
            ' example C:\.
            If Not File.Exists(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaBancoDoNordeste.ret") Then
                Throw New Exception("Arquivo MotivoOcorrenciaBancoDoNordeste.ret não encontrado.")
            End If

            Dim objArquivo As New StreamReader(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaBancoDoNordeste.ret")
            Do While Not objArquivo.EndOfStream
                strLinha = objArquivo.ReadLine()
                arrCampos = strLinha.Split("|")
                ' For a line such as 04|Texto|extra the entry gets code 04 and description Texto.
                ' Fields past the second are ignored, and lines without a pipe are dropped.
                If arrCampos.Length >= 2 Then
                    objListaMotivo.Add(New clsMotivoBancoDoNordeste(arrCampos(0), arrCampos(1)))
                End If
            Loop

            objArquivo.Close()
            objArquivo.Dispose()
            objArquivo = Nothing

            Return objListaMotivo
        Catch ex As Exception
            Throw
        End Try

    End Function
End Class
