' Shared helpers for the nota fiscal code: they append labelled, timestamped lines to a log file,
' turn an eight-character year-month-day string into day/month/year, load a document type's
' address XML into clsEnderecosNFE, and check XML against an XSD schema. The log and configuration
' paths are built from the root of the drive the application started from. The private constructor
' means the class is only used through its Shared members, none of which share state. Errors reach
' the caller, except a failed log-folder creation.
Imports System.IO
Imports System.Xml.Schema

Partial Public Class NegGeral

    'Construtor
    Private Sub New()
    End Sub

#Region " -SALVA LOG- "
    ''' <summary>
    ''' Appends one line per call to \Elroro\LOG\NFE_F.log on the program's drive; pErro only changes the label before
    ''' the message.
    ''' </summary>
    Public Shared Sub Grava_Log(pMENSAGEM As String, Optional pProjeto As String = "", Optional pRotina As String = "", Optional pErro As Boolean = False)
        Dim pLinha As String = Format(Now, "dd/MM/yyyy") & " " & Format(Now, "HH:mm:ss")

        If pProjeto <> "" Then
            pLinha = pLinha & " Projeto: " & pProjeto
        End If

        If pRotina <> "" Then
            pLinha = pLinha & " Rotina: " & pRotina
        End If

        If pErro Then
            pLinha = pLinha & " ERRO: " & pMENSAGEM
        Else
            pLinha = pLinha & " Mensagem: " & pMENSAGEM
        End If

        Try
            If Dir(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\LOG") = "" Then
                Try
                    ' A failure here is ignored; if the folder is still missing, the StreamWriter
                    ' below throws and that exception reaches the caller.
                    MkDir(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\LOG")
                Catch ex As Exception
                End Try
            End If

            ' Passing True appends to the file, creating it on first use, so every call adds
            ' exactly one line.
            Dim objWriter As New StreamWriter(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\LOG\NFE_F.log", True)
            objWriter.WriteLine(pLinha)
            objWriter.Close()
        Catch e As Exception
            Throw e
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Reorders an input shaped AAAAMMDD into DD/MM/AAAA and rejects results that are not dates.
    ''' </summary>
    Public Shared Function fnFormataData(p_Entrada As String) As String
        Try
            ' Substring(6) keeps everything from index 6 onward, so extra trailing characters stay
            ' in the day part and normally make IsDate fail. Inputs shorter than six characters
            ' make Substring throw.
            fnFormataData = p_Entrada.Substring(6)
            fnFormataData &= "/" & p_Entrada.Substring(4, 2)
            fnFormataData &= "/" & p_Entrada.Substring(0, 4)
            ' IsDate judges the rebuilt string by the current culture's date settings.
            If Not IsDate(fnFormataData) Then Throw New Exception("Data inválida.")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#Region "Contrução das URLS de envio da nota"
    Public Shared Function fnCarregaEnderecos(p_tipo As enm_TipoEnderecos) As clsEnderecosNFE
        Try
            Dim v_NomeArq As String

            ' Each document type has its own address file under \Elroro\Config on the program's drive.
            Select Case p_tipo
                Case enm_TipoEnderecos.NFe
                    v_NomeArq = "EnderecosNFE.xml"
                Case enm_TipoEnderecos.NFCe
                    v_NomeArq = "EnderecosNFCE.xml"
                Case enm_TipoEnderecos.MDFe
                    v_NomeArq = "EnderecosMDFE.xml"
                Case Else
                    Throw New Exception("Tipo inválido.")
            End Select

            If Not File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\" & v_NomeArq) Then Throw New Exception("Arquivo de configuração das URLs da nota fiscal não encontado (" & v_NomeArq & ")")

            ' The file is loaded, copied into a new XDocument and handed to clsEnderecosNFE. A
            ' malformed file makes XDocument.Load throw.
            Return New clsEnderecosNFE(New XDocument(XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\" & v_NomeArq)))
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Rotinas de Validação"
    ''' <summary>
    ''' Three overloads take the XML as a path or an XDocument, and the schema as a path or an
    ''' XmlSchema. In each one, schema-reading and validation problems go to sbHandlerValidacao,
    ''' which decides what happens to them.
    ''' </summary>
    Public Shared Sub sbValidarXML(p_CaminhoXml As String, p_CaminhoSchema As String)
        Dim objEsquema As XmlSchemaSet
        Dim objArquivoXSD As TextReader
        Dim objEvento As ValidationEventHandler = AddressOf sbHandlerValidacao

        Try
            objEsquema = New XmlSchemaSet
            Dim objXmlNFe As XDocument = XDocument.Load(p_CaminhoXml)
            objArquivoXSD = File.OpenText(p_CaminhoSchema)
            objEsquema.Add(XmlSchema.Read(objArquivoXSD, objEvento))
            ' Because a handler is supplied, Validate passes each problem to it rather than
            ' throwing on the first error.
            objXmlNFe.Validate(objEsquema, objEvento)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Shared Sub sbValidarXML(p_DocumentoXml As XDocument, p_CaminhoSchema As String)
        Dim objEsquema As XmlSchemaSet
        Dim objArquivoXSD As TextReader
        Dim objEvento As ValidationEventHandler = AddressOf sbHandlerValidacao

        Try
            objEsquema = New XmlSchemaSet
            objArquivoXSD = File.OpenText(p_CaminhoSchema)
            objEsquema.Add(XmlSchema.Read(objArquivoXSD, objEvento))
            p_DocumentoXml.Validate(objEsquema, objEvento)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The schema object is added as given to a new set, so no file is read here.
    ''' </summary>
    Public Shared Sub sbValidarXML(p_DocumentoXml As XDocument, p_SchemaXml As XmlSchema)
        Dim objEsquema As XmlSchemaSet
        Dim objEvento As ValidationEventHandler = AddressOf sbHandlerValidacao

        Try
            objEsquema = New XmlSchemaSet
            objEsquema.Add(p_SchemaXml)
            p_DocumentoXml.Validate(objEsquema, objEvento)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
