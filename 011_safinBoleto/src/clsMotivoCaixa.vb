' Finds the description for an occurrence code and reason code pair from a pipe-separated file,
' trimming every stored field. fnBuscarDescricao asks fnMotivos for the list. fnMotivos builds it
' with fnLoadMotivos on the first call and keeps it in the shared objMotivos afterwards.
Imports System.IO
Public Class clsMotivoCaixa

    Private strCodigoOcorrencia As String
    Private strCodigoMotivo As String
    Private strDescricao As String

    ''' <summary>
    ''' Nothing until the first load succeeds; a failed load is retried on the next lookup.
    ''' </summary>
    Private Shared objMotivos As List(Of clsMotivoCaixa)

    Private Sub New(p_strCodOcorrencia As String,
                    p_strCodMotivo As String,
                    p_strDescricao As String)

        Try

            ' Stored codes are trimmed but the lookup arguments are not. A line " 02 | 17 | Texto
            ' " is stored as 02, 17 and Texto, so it matches ("02", "17") but not (" 02", "17").
            strCodigoOcorrencia = Trim(p_strCodOcorrencia)
            strCodigoMotivo = Trim(p_strCodMotivo)
            strDescricao = Trim(p_strDescricao)

        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Shared Function fnBuscarDescricao(codOcorrencia As String, codMotivo As String) As String

        Try

            Dim strDescricao As String = ""

            Dim objMotivo As clsMotivoCaixa = fnMotivos.Find(Function(obj) obj.strCodigoOcorrencia = codOcorrencia _
                                                             And obj.strCodigoMotivo = codMotivo)
            If objMotivo IsNot Nothing Then
                strDescricao = objMotivo.strDescricao
            End If

            ' Returns an empty string when no entry has both codes. With duplicate pairs, the
            ' first line in the file wins.
            Return strDescricao

        Catch ex As Exception
            Throw
        End Try

    End Function

    Private Shared Function fnMotivos() As List(Of clsMotivoCaixa)
        Try
            If objMotivos Is Nothing Then
                objMotivos = fnLoadMotivos()
            End If

            Return objMotivos
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Shared Function fnLoadMotivos() As List(Of clsMotivoCaixa)
        Try

            ' The relative path is appended to the root of the drive the program starts from, for
            ' example C:\.
            If Not File.Exists(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaCaixa.ret") Then
                Throw New Exception("Arquivo MotivoOcorrenciaCaixa.ret não encontrado.")
            End If

            Dim objArquivo As New StreamReader(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaCaixa.ret")
            Dim objListaMotivo As New List(Of clsMotivoCaixa)

            Dim strLinha As String = objArquivo.ReadLine()
            Dim arrCampos() As String
            Do Until strLinha Is Nothing
                arrCampos = strLinha.Split("|")
                ' A line needs at least three pipe-separated fields to become an entry; extra
                ' fields are dropped.
                If arrCampos.Length >= 3 Then
                    objListaMotivo.Add(New clsMotivoCaixa(arrCampos(0), arrCampos(1), arrCampos(2)))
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
