' Keeps a page image either as a file path or as PNG bytes. Reading Imagem tries Bytes first and
' then the file. Setting Imagem replaces Bytes.
Imports System.IO

''' <summary>
''' Uma imagem da página, de um arquivo (Caminho) ou dada pronta (guardada em PNG).
''' </summary>
<Serializable>
Public Class basImagem

    Public Property Caminho As String
    Public Property Bytes As Byte()
    Public Property Posicao As New basPosicao
    Public Property Tamanho As New basTamanho
    ''' <summary>0 a 100.</summary>
    Public Property Opacidade As Double = 100
    Public Property TonsDeCinza As Boolean

    Public Property Imagem As Image
        Get
            Try
                ' Bytes take priority, so an image set directly hides any Caminho.
                If Bytes IsNot Nothing Then Return Image.FromStream(New MemoryStream(Bytes))
                If String.IsNullOrEmpty(Caminho) Then Return Nothing
                Dim strCaminho As String = Caminho
                ' On systems without backslash separators, stored backslashes become the platform
                ' separator.
                If Path.DirectorySeparatorChar <> "\"c Then strCaminho = strCaminho.Replace("\"c, Path.DirectorySeparatorChar)
                ' A missing file gives Nothing instead of an error.
                If Not File.Exists(strCaminho) Then Return Nothing
                ' The image is decoded from the bytes in memory, so the file is not held open.
                Return Image.FromStream(New MemoryStream(File.ReadAllBytes(strCaminho)))
            Catch ex As Exception
                Throw ex
            End Try
        End Get
        Set(value As Image)
            If value Is Nothing Then
                Bytes = Nothing
            Else
                Dim objStream As New MemoryStream
                ' Any source format is stored as PNG bytes.
                value.Save(objStream, Imaging.ImageFormat.Png)
                Bytes = objStream.ToArray
            End If
        End Set
    End Property

End Class
