' Checks NF-e XML documents against XSD schemas in an Elroro\Schemas folder on the drive root of
' the application's startup path. It also writes signed XML text into monthly folders under that
' drive's NFE folder. Validation builds one schema set from three version-suffixed schema files
' and runs the document through it. The private handler turns the first validation event into an
' exception, so checking stops at the first problem. Writing never throws to the caller; its
' outcome only reaches Grava_Log.
Imports NFE.Components
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO
Imports System.Xml.Serialization

Imports System.Xml.Linq
Imports System.IO.Compression

Imports NFE.AcbrNfe


Imports System.Security.Cryptography.X509Certificates
Imports System.Math

Partial Public Class NegGeral

    ''' <summary>
    ''' All three files enviNFe_v, nfe_v and procNFe_v plus the version and ".xsd" must exist; for
    ''' version "4.00" the first is enviNFe_v4.00.xsd. A missing file, or a schema root without
    ''' targetNamespace, raises a plain Exception, which the Catch below does not wrap.
    ''' </summary>
    Public Shared Sub sbValidarXmlNFE(p_XmlEntrada As XDocument, p_strVersao As String)

        Try
            Dim schemaDirectory As String = IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\"

            If Not Directory.Exists(schemaDirectory) Then
                Throw New Exception("Pasta de schemas de Xml não encontrada (C:\Elroro\Schemas).")
            End If

            Dim schemaSetEnvioNFe As New XmlSchemaSet

            Dim xmlConteudoEnviNfe As XDocument

            If File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\enviNFe_v" & p_strVersao & ".xsd") Then
                xmlConteudoEnviNfe = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\enviNFe_v" & p_strVersao & ".xsd")

                ' The namespace is read from the schema's own root element, so Add registers each
                ' file under the target namespace it declares rather than a fixed one.
                If Not xmlConteudoEnviNfe.Elements().First.Attribute("targetNamespace") Is Nothing Then
                    schemaSetEnvioNFe.Add(xmlConteudoEnviNfe.Elements().First.Attribute("targetNamespace").Value.Trim, IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\enviNFe_v" & p_strVersao & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (" & IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\enviNFe_v" & p_strVersao & ".xsd).")
                End If
            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (" & IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\enviNFe_v" & p_strVersao & ".xsd).")
            End If

            If File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\nfe_v" & p_strVersao & ".xsd") Then
                xmlConteudoEnviNfe = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\nfe_v" & p_strVersao & ".xsd")

                If Not xmlConteudoEnviNfe.Elements().First.Attribute("targetNamespace") Is Nothing Then
                    schemaSetEnvioNFe.Add(xmlConteudoEnviNfe.Elements().First.Attribute("targetNamespace").Value.Trim, IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\nfe_v" & p_strVersao & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (" & IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\nfe_v" & p_strVersao & ".xsd).")
                End If
            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (" & IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\nfe_v" & p_strVersao & ".xsd).")
            End If

            If File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procNFe_v" & p_strVersao & ".xsd") Then
                xmlConteudoEnviNfe = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procNFe_v" & p_strVersao & ".xsd")

                If Not xmlConteudoEnviNfe.Elements().First.Attribute("targetNamespace") Is Nothing Then
                    schemaSetEnvioNFe.Add(xmlConteudoEnviNfe.Elements().First.Attribute("targetNamespace").Value.Trim, IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procNFe_v" & p_strVersao & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (" & IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procNFe_v" & p_strVersao & ".xsd).")
                End If
            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (" & IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procNFe_v" & p_strVersao & ".xsd).")
            End If

            ' Because a handler is passed, schema errors and warnings are both sent to
            ' sbHandlerValidacao instead of being ignored or thrown by Validate itself.
            p_XmlEntrada.Validate(schemaSetEnvioNFe, AddressOf sbHandlerValidacao)
        Catch ex As XmlSchemaException
            ' Schema problems reach the caller as "line - message", for example "12 - " followed
            ' by the schema error text; exceptions of other types pass through unchanged.
            Throw New Exception(ex.LineNumber & " - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' A key K is written as K-nfe.xml in NFE\NFE plus yyyyMM, or as K-nfse.xml in NFE\NFSE plus
    ''' yyyyMM when Nfs is True. The month folder comes from the clock at write time, and an
    ''' existing file with the same name is overwritten.
    ''' </summary>
    Public Shared Sub sbGravaArquivoXML(p_sChaveNFE As String, p_strXMLAssiando As String, Optional Nfs As Boolean = False)

        Dim l_nomeArquivo As String
        Dim l_DiretorioXML As String

        Dim l_PastaPadraoGravacao As String = IO.Path.GetPathRoot(Application.StartupPath) & "NFE"

        Try

            Grava_Log("INICIO da gravação do xml na maquina", "NFE", "fnGravaArquivoXML", False)

            If Not Nfs Then
                l_nomeArquivo = p_sChaveNFE & "-nfe.xml"
                l_DiretorioXML = l_PastaPadraoGravacao & "\NFE" & Format(Now, "yyyyMM") & "\"
            Else
                l_nomeArquivo = p_sChaveNFE & "-nfse.xml"
                l_DiretorioXML = l_PastaPadraoGravacao & "\NFSE" & Format(Now, "yyyyMM") & "\"
            End If


            If Not Directory.Exists(l_DiretorioXML) Then
                ' A failure to create the folder is ignored here; the StreamWriter below then
                ' fails, and the outer Catch logs that failure with the error flag set.
                Try
                    Directory.CreateDirectory(l_DiretorioXML)
                Catch ex As Exception

                End Try
            End If

            Dim arquivo_xml As New StreamWriter(l_DiretorioXML & l_nomeArquivo, False)

            ' WriteLine adds a line break after the XML text, so the file ends with one.
            arquivo_xml.WriteLine(p_strXMLAssiando)

            arquivo_xml.Close()

            Grava_Log("FIM da gravação do xml na maquina", "NFE", "fnGravaArquivoXML", False)

        Catch ex As Exception
            Grava_Log("Erro ao gravar o XML na máquina." & ex.Message, "NFE", "fnGravaArquivoXML", True)
        End Try

    End Sub
    ''' <summary>
    ''' Rethrows the event's XmlSchemaException, so any warning or error aborts Validate and lands
    ''' in the Catch of sbValidarXmlNFE.
    ''' </summary>
    Private Shared Sub sbHandlerValidacao(ByVal sender As Object, ByVal e As System.Xml.Schema.ValidationEventArgs)

        Throw e.Exception

    End Sub

End Class
