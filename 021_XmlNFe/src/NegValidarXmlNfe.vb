' Validates an incoming processed NF-e document against the XSD schemas that match its own
' version. The version is read from the versao attribute of the nfeProc root in the portal fiscal
' namespace. It is then spliced into three schema file names in an Elroro\Schemas folder:
' leiauteNFe_v, nfe_v and procNFe_v, each followed by the version and .xsd. Each schema must exist
' and declare a targetNamespace, or a plain Exception ends the call before any validation. The
' document is validated only when the online flag is false, and the private callback turns the
' first schema event into an exception.
Imports System.Xml.Linq
Imports System.Xml.Schema

Public Class NegValidarXmlNfe
    Private Sub New()
    End Sub
    Public Shared Sub sbValidarXmlEntrada(ByVal p_XmlEntrada As XDocument, ByVal p_blnXmlOnline As Boolean)
        Try
            ' The folder is resolved on the root of the drive the program starts from, so a
            ' startup path of D:\App\bin gives D:\Elroro\Schemas\.
            If System.IO.Directory.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\") = False Then
                Throw New Exception("Pasta de schemas de Xml não encontrada (C:\Elroro\Schemas).")
            End If

            Dim strVerNfe As String

            Try
                ' A missing nfeProc element or versao attribute raises a null reference, which
                ' this block replaces with one message. An nfeProc outside the portal fiscal
                ' namespace counts as missing.
                strVerNfe = p_XmlEntrada.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Attribute("versao").Value.ToString().Trim()
            Catch ex As Exception
                Throw New Exception("nfeProc não encontrado.")
            End Try

            ' The version becomes part of the file paths below, so a slash or backslash is refused
            ' to keep it a plain file-name fragment. For example, a version of "4.00" leads to
            ' leiauteNFe_v4.00.xsd.
            If strVerNfe.IndexOfAny({"\"c, "/"c}) >= 0 Then
                Throw New Exception("Versão do nfeProc inválida (" & strVerNfe & ").")
            End If

            ' The three schemas go into one set, and Validate checks the document against all of
            ' them together.
            Dim objXmlSchemas As New XmlSchemaSet()
            Dim xmlDoc As XDocument

            If System.IO.File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\leiauteNFe_v" & strVerNfe & ".xsd") = True Then

                xmlDoc = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\leiauteNFe_v" & strVerNfe & ".xsd")

                ' The root element of the schema file must carry targetNamespace, and its trimmed
                ' value is the key under which the file is added. The same check repeats for nfe_v
                ' and procNFe_v.
                If xmlDoc.Elements().First().Attribute("targetNamespace") IsNot Nothing Then
                    objXmlSchemas.Add(xmlDoc.Elements().First().Attribute("targetNamespace").Value.Trim(), IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\leiauteNFe_v" & strVerNfe & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (C:\Elroro\Schemas\leiauteNFe_v" & strVerNfe & ".xsd).")
                End If

            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (C:\Elroro\Schemas\leiauteNFe_v" & strVerNfe & ".xsd).")
            End If

            If System.IO.File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\nfe_v" & strVerNfe & ".xsd") = True Then

                xmlDoc = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\nfe_v" & strVerNfe & ".xsd")

                If xmlDoc.Elements().First().Attribute("targetNamespace") IsNot Nothing Then
                    objXmlSchemas.Add(xmlDoc.Elements().First().Attribute("targetNamespace").Value.Trim(), IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\nfe_v" & strVerNfe & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (C:\Elroro\Schemas\nfe_v" & strVerNfe & ".xsd).")
                End If

            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (C:\Elroro\Schemas\nfe_v" & strVerNfe & ".xsd).")
            End If

            If System.IO.File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procNFe_v" & strVerNfe & ".xsd") = True Then

                xmlDoc = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procNFe_v" & strVerNfe & ".xsd")

                If xmlDoc.Elements().First().Attribute("targetNamespace") IsNot Nothing Then
                    objXmlSchemas.Add(xmlDoc.Elements().First().Attribute("targetNamespace").Value.Trim(), IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procNFe_v" & strVerNfe & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (C:\Elroro\Schemas\procNFe_v" & strVerNfe & ".xsd).")
                End If

            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (C:\Elroro\Schemas\procNFe_v" & strVerNfe & ".xsd).")
            End If

            ' With the online flag set, the three schemas are still required and loaded, so
            ' missing files still throw, but the document itself is not checked.
            If p_blnXmlOnline = False Then
                p_XmlEntrada.Validate(objXmlSchemas, AddressOf ErroDeSchemaXmlNfe)
            End If

        Catch oEx As XmlSchemaException
            ' Only schema exceptions are rewrapped with their line number, such as one raised
            ' while a schema file is added. Exceptions thrown by the callback are plain Exception
            ' and pass through unchanged.
            Throw New Exception(oEx.LineNumber & " - " & oEx.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Every validation event throws, whatever its severity, so a warning stops validation just as
    ''' an error does.
    ''' </summary>
    Private Shared Sub ErroDeSchemaXmlNfe(o As Object, e As ValidationEventArgs)
        'erros ocorridos durante a validação quanto ao schema de importação do XML da NFe
        Throw New Exception("Erro na validação do XML da NFe: " & e.Message & " - Verificar Schema do XML da NFe.")
    End Sub

End Class
