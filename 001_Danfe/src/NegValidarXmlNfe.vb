' Checks a processed NF-e document against the XSD files for its own layout version. The version
' comes from the versao attribute of the nfeProc root. Three schemas for that version (leiauteNFe,
' nfe and procNFe) are loaded one at a time, each checked for a targetNamespace and added to one
' XmlSchemaSet before the document is validated. The first validation message makes the handler
' throw, so the call either returns silently or raises an exception.
Imports System.Windows.Forms.Application
Imports System.IO
Imports System.Linq
Imports System.Xml.Schema
Imports System.Xml.Linq
Public Class NegValidarXmlNfe


    ''' <summary>
    ''' The constructor is private, so the class is used only through its shared members.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Shared Sub sbValidarXmlEntrada(p_XmlEntrada As XDocument, strVersao As String)

        Dim xsdMarkup As XDocument
        Dim schemas As New XmlSchemaSet()

        Try

            ' Schemas are read from Elroro\Schemas on the root of the drive the executable runs
            ' from. For example, C:\App\prog.exe reads C:\Elroro\Schemas\.
            If Not Directory.Exists(IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\") Then
                Throw New Exception("Pasta de schemas de Xml não encontrada (" + IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas" + ").")
            End If

            ' The version is read from the nfeProc root in the NF-e namespace. A document without
            ' that root or without versao makes this line throw a NullReferenceException, which
            ' the XmlSchemaException catch does not handle.
            strVersao = p_XmlEntrada.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Attribute(XName.Get("versao")).Value.ToString().Trim()

            ' The version becomes part of the schema file names, so a slash or backslash would let
            ' it point into other folders. For example, versao 4.00 selects leiauteNFe_v4.00.xsd,
            ' nfe_v4.00.xsd and procNFe_v4.00.xsd.
            If strVersao.IndexOfAny({"\"c, "/"c}) >= 0 Then
                Throw New Exception("Versão do nfeProc inválida (" + strVersao + ").")
            End If

            If File.Exists(IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\leiauteNFe_v" + strVersao + ".xsd") Then

                xsdMarkup = XDocument.Load(IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\leiauteNFe_v" + strVersao + ".xsd")

                ' Each schema is registered under the targetNamespace read from its own root
                ' element, so the namespace passed to Add matches that file. A schema without a
                ' targetNamespace is rejected.
                If Not xsdMarkup.Elements.First.Attribute(XName.Get("targetNamespace")) Is Nothing Then
                    schemas.Add(xsdMarkup.Elements.First.Attribute(XName.Get("targetNamespace")).Value.Trim(), IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\leiauteNFe_v" + strVersao + ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (" + IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\leiauteNFe_v" + strVersao + ".xsd).")
                End If

            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (" + IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\leiauteNFe_v" + strVersao + ".xsd).")
            End If

            If File.Exists(IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\nfe_v" + strVersao + ".xsd") Then

                xsdMarkup = XDocument.Load(IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\nfe_v" + strVersao + ".xsd")

                If Not xsdMarkup.Elements.First.Attribute(XName.Get("targetNamespace")) Is Nothing Then
                    schemas.Add(xsdMarkup.Elements.First.Attribute(XName.Get("targetNamespace")).Value.Trim(), IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\nfe_v" + strVersao + ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (" + IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\nfe_v" + strVersao + ".xsd).")
                End If

            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (" + IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\nfe_v" + strVersao + ".xsd).")
            End If

            If File.Exists(IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\procNFe_v" + strVersao + ".xsd") Then

                xsdMarkup = XDocument.Load(IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\procNFe_v" + strVersao + ".xsd")

                If Not xsdMarkup.Elements.First.Attribute(XName.Get("targetNamespace")) Is Nothing Then
                    schemas.Add(xsdMarkup.Elements.First.Attribute(XName.Get("targetNamespace")).Value.Trim(), IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\procNFe_v" + strVersao + ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (" + IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\procNFe_v" + strVersao + ".xsd).")
                End If

            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (" + IO.Path.GetPathRoot(ExecutablePath) + "Elroro\Schemas\procNFe_v" + strVersao + ".xsd).")
            End If


            ' Validation runs only after all three schemas are in the set. Each error or warning
            ' raised here goes to ErroDeSchemaXmlNfe.
            p_XmlEntrada.Validate(schemas, New ValidationEventHandler(AddressOf ErroDeSchemaXmlNfe))


        Catch ex As XmlSchemaException
            ' Problems loading or compiling a schema arrive as XmlSchemaException and are rethrown
            ' with the schema line number in front of the message. Exceptions thrown by the
            ' validation handler pass through unchanged.
            Throw New Exception(ex.LineNumber & " - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The handler throws on the first message it gets, whatever its severity. That ends Validate,
    ''' so each call reports at most one problem.
    ''' </summary>
    Private Shared Sub ErroDeSchemaXmlNfe(o As Object, e As ValidationEventArgs)

        Throw New Exception("Erro na validação do XML da NFe: " + e.Message + " - Verificar Schema do XML da NFe.")

    End Sub

End Class
