' Looks up the description for an occurrence code in a pipe-separated file under the startup
' drive's root. fnBuscarDescricao goes through fnMotivos, which fills the shared objMotivos list
' from fnLoadMotivos on the first lookup and reuses that list afterwards.
Imports System.IO
Public Class clsMotivoBancoDoBrasil

    Private strCodigoOcorrencia As String
    Private strDescricao As String

    ''' <summary>
    ''' Stays Nothing until a load succeeds, because it is assigned only after fnLoadMotivos
    ''' returns. If the load throws, the next lookup reads the file again.
    ''' </summary>
    Private Shared objMotivos As List(Of clsMotivoBancoDoBrasil) = Nothing

    Private Sub New(p_strCodigoOcorrencia As String,
                    p_strDescricao As String)

        Try

            strCodigoOcorrencia = p_strCodigoOcorrencia
            strDescricao = p_strDescricao

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Returns the description of the first entry whose code equals codOcorrencia, with no trimming
    ''' on either side. If a code is repeated, the earliest line in the file wins, and an unknown
    ''' code gives an empty string.
    ''' </summary>
    Public Shared Function fnBuscarDescricao(codOcorrencia As String) As String

        Try
            Dim strDescricao As String = ""

            Dim objMotivo As clsMotivoBancoDoBrasil = fnMotivos.Find(Function(obj) obj.strCodigoOcorrencia = codOcorrencia)
            If objMotivo IsNot Nothing Then
                strDescricao = objMotivo.strDescricao
            End If

            Return strDescricao

        Catch ex As Exception
            Throw
        End Try

    End Function

    Private Shared Function fnMotivos() As List(Of clsMotivoBancoDoBrasil)
        Try
            If objMotivos Is Nothing Then
                objMotivos = fnLoadMotivos()
            End If

            Return objMotivos
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Shared Function fnLoadMotivos() As List(Of clsMotivoBancoDoBrasil)
        Try
            Dim strLinha As String
            Dim arrCampos() As String
            Dim objListaMotivo As New List(Of clsMotivoBancoDoBrasil)

            ' Path.GetPathRoot turns a startup path such as C:\App\bin into C:\, so the file
            ' checked is C:\Elroro\Config\MotivoOcorrenciaBancoDoBrasil.ret.
            If Not File.Exists(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaBancoDoBrasil.ret") Then
                Throw New Exception("Arquivo MotivoOcorrenciaBancoDoBrasil.ret não encontrado.")
            End If

            Dim objArquivo As New StreamReader(Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\MotivoOcorrenciaBancoDoBrasil.ret")
            Do While Not objArquivo.EndOfStream
                strLinha = objArquivo.ReadLine()
                arrCampos = strLinha.Split("|")
                ' Only the first two pipe-separated fields are kept. A line without a pipe,
                ' including a blank one, splits into one field and is skipped.
                If arrCampos.Length >= 2 Then
                    objListaMotivo.Add(New clsMotivoBancoDoBrasil(arrCampos(0), arrCampos(1)))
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
