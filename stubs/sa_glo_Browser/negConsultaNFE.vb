''' <summary>
''' Stand-in for the download of an NF-e by its access key from the national portal, which this machine can't
''' reach. It does the download's work from the notes the SEFAZ stand-in (stubs/Sefaz) authorised, which it keeps
''' as nfeProc files, &lt;key&gt;.xml, in its folder of authorised notes (environment variable SEFAZ_STANDIN_DIR, else
''' &lt;drive root of the program&gt;/Elroro/Sefaz): it answers with the authorised note held under that key. A key
''' that doesn't have 44 digits gets the lookup's own shape, RETORNO with SITUACAO 99 and MENSAGEM; a key the
''' portal doesn't hold raises an error, which the caller logs before saying that the note's XML wasn't found.
''' </summary>
Public Class negConsultaNFE

    Public Function fnConsultaNFESincrono(ByVal p_strChave As String, ByVal p_blnEvento As Boolean) As XDocument
        Dim strDigitos As String = New String(p_strChave.Where(Function(c) Char.IsDigit(c)).ToArray)
        If strDigitos.Length <> 44 Then
            Return New XDocument(<RETORNO>
                                     <SITUACAO>99</SITUACAO>
                                     <MENSAGEM><%= "Chave de NF-e inválida: " & p_strChave %></MENSAGEM>
                                 </RETORNO>)
        End If
        Dim strArquivo As String = IO.Path.Combine(fnPastaNotasAutorizadas(), strDigitos & ".xml")
        If Not IO.File.Exists(strArquivo) Then Throw New Exception("NF-e " & strDigitos & " não consta no portal.")
        Return XDocument.Load(strArquivo)
    End Function

    ''' <summary>The SEFAZ stand-in's folder of authorised notes: SEFAZ_STANDIN_DIR, else &lt;drive root&gt;/Elroro/Sefaz.</summary>
    Friend Shared Function fnPastaNotasAutorizadas() As String
        Dim strPasta As String = Environment.GetEnvironmentVariable("SEFAZ_STANDIN_DIR")
        If String.IsNullOrEmpty(strPasta) Then strPasta = IO.Path.Combine(IO.Path.GetPathRoot(AppDomain.CurrentDomain.BaseDirectory), "Elroro", "Sefaz")
        Return strPasta
    End Function

End Class
