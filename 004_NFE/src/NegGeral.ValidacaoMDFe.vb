' Declares NegGeral's shared enumerations (environment, NF-e and MDF-e operations, endpoint
' families) and the schema check for MDF-e documents. sbValidarXmlMDFe builds one XmlSchemaSet
' from six XSD files of the requested version under Elroro\Schemas on the startup drive. It
' registers each file under the targetNamespace read from that file's own root, and validates the
' input document only after every file has been added, sending validation events to
' sbHandlerValidacao. A missing folder or file, or a schema without targetNamespace, ends the call
' with an exception before any validation runs.
Imports sa_glo_Componentes.Componentes
Imports NFE.Configuracao
Imports System.Xml
Imports sa_glo_FuncoesGlobais.FuncoesGlobais
Imports System.IO
Imports BancoDados.TiposBanco
Imports sa_log_Documento.Documento
Imports NFEletronica.DataSets.dstNfe
Imports System.ServiceModel
Imports NFEletronica.Objetos
Imports <xmlns:ns="http://www.portalfiscal.inf.br/nfe">
Imports System.Xml.Serialization
Imports System.Xml.Linq
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography
Imports System.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Schema

Partial Public Class NegGeral

#Region " Enum "

    ''' <summary>
    ''' The values are explicit, so reordering members keeps each number. Changing a value changes
    ''' what the stored or compared number means.
    ''' </summary>
    Enum enm_AmbienteNfe
        ''' <summary>
        ''' None of these enums has a member for 0, the default of an unset variable, so an
        ''' uninitialized value matches no member.
        ''' </summary>
        Producao = 1
        Homologacao = 2
    End Enum
    ''' <summary>
    ''' sbValidarXmlEntradaNFE picks its field list from these members and throws for 1, 4, 5 and 6.
    ''' </summary>
    Public Enum enm_MetodoNfe
        RecepcaoEvento = 1
        NfeRecepcao = 2
        NfeRetRecepcao = 3
        NfeConsultaCadastro = 4
        NfeConsultaDest = 5
        NfeDownloadNF = 6
        NfeInutilizacao = 7
        NfeConsultaProtocolo = 8
        NfeStatusServico = 9
        NFeAutorizacao = 10
        NFeRetAutorizacao = 11
        ConsultaNotaEnviada = 12
        Cancelamento = 13
        NFeCartaCorrecao = 14
    End Enum
    ''' <summary>
    ''' Members share names with enm_MetodoNfe but not numbers: Cancelamento is 13 there and 6 here,
    ''' so a method passed between the two enums by its integer becomes a different operation.
    ''' </summary>
    Public Enum enm_MetodoMDFe
        RecepcaoEvento = 1
        MDFeRecepcao = 2
        MDFeRetRecepcao = 3
        MDFeConsulta = 4
        MDFeConsNaoEnc = 5
        Cancelamento = 6
        Encerramento = 7
        InclusaoCondutor = 8
        MDFeStatusServico = 9
    End Enum
    ''' <summary>
    ''' Three endpoint families, one value each from 1 to 3, with NFe and NFCe kept apart.
    ''' </summary>
    Public Enum enm_TipoEnderecos
        NFe = 1
        NFCe = 2
        MDFe = 3
    End Enum

#End Region

#Region "funcoes publicas "

#Region "Validacao Xml"


    ''' <summary>
    ''' Valida um documento XML de MDF-e conforme os schemas da versão informada
    ''' </summary>
    ''' <param name="p_XmlEntrada">Documento que será validado como XDocument</param>
    ''' <param name="p_strVersao">Versão dos schemas do MDF-e a ser validado</param>
    Public Shared Sub sbValidarXmlMDFe(ByVal p_XmlEntrada As XDocument, ByVal p_strVersao As String)
        ' GetPathRoot of the startup path gives that drive's root, so a program started from
        ' D:\Apps looks in D:\Elroro\Schemas\.
        Try
            '--> Carrega o Schemas correto para o MDF-e
            If Not System.IO.Directory.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\") Then
                ' The folder is checked before any file lookup, so a missing folder gives this
                ' message rather than the not-found message of the first schema.
                Throw New Exception("Pasta de schemas de Xml não encontrada (C:\Elroro\Schemas).")
            End If

            ' All six schema files below must exist and declare a targetNamespace. The first one
            ' that fails stops the method, and the input document is validated only after every
            ' schema has been added.
            Dim xmlEsquema As New XmlSchemaSet
            ' xDoc only serves to read each schema's root targetNamespace; XmlSchemaSet.Add then
            ' reads the same file again from its path.
            Dim xDoc As XDocument

            ' The version is concatenated into each file name. For example, "3.00" looks for
            ' enviMDFe_v3.00.xsd.
            If System.IO.File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\enviMDFe_v" & p_strVersao & ".xsd") Then
                ' A file that is not well-formed XML makes Load throw an XmlException, which the
                ' catch below does not handle, so it leaves the method unchanged.
                xDoc = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\enviMDFe_v" & p_strVersao & ".xsd")
                ' The schema is registered under the targetNamespace read from its own root
                ' element, trimmed. A file without that attribute is rejected instead of being
                ' added with no namespace.
                If xDoc.Elements.First.Attribute(XName.Get("targetNamespace")) IsNot Nothing Then
                    ' Add also checks the schema and throws XmlSchemaException when it is invalid,
                    ' which the catch turns into line number and message.
                    xmlEsquema.Add(xDoc.Elements.First.Attribute(XName.Get("targetNamespace")).Value.Trim, IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\enviMDFe_v" & p_strVersao & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da MDFe inválido (C:\Elroro\Schemas\enviMDFe_v" & p_strVersao & ".xsd).")
                End If
            Else
                Throw New Exception("Schema do Xml da MDFe não encontrado (C:\Elroro\Schemas\enviMDFe_v" & p_strVersao & ".xsd).")
            End If

            ' Same check, load and register steps for the mdfe_v file; a version missing this file
            ' stops here even though enviMDFe was already added.
            If System.IO.File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfe_v" & p_strVersao & ".xsd") Then
                xDoc = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfe_v" & p_strVersao & ".xsd")
                If xDoc.Elements.First.Attribute(XName.Get("targetNamespace")) IsNot Nothing Then
                    xmlEsquema.Add(xDoc.Elements.First.Attribute(XName.Get("targetNamespace")).Value.Trim, IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfe_v" & p_strVersao & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (C:\Elroro\Schemas\mdfe_v" & p_strVersao & ".xsd).")
                End If
            Else
                Throw New Exception("Schema do Xml da MDFe não encontrado (C:\Elroro\Schemas\mdfe_v" & p_strVersao & ".xsd).")
            End If

            ' procMDFe_v follows the same steps; the schema set is local, so nothing added before
            ' a failure outlives the call.
            If System.IO.File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procMDFe_v" & p_strVersao & ".xsd") Then
                xDoc = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procMDFe_v" & p_strVersao & ".xsd")
                If xDoc.Elements.First.Attribute(XName.Get("targetNamespace")) IsNot Nothing Then
                    xmlEsquema.Add(xDoc.Elements.First.Attribute(XName.Get("targetNamespace")).Value.Trim, IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\procMDFe_v" & p_strVersao & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (C:\Elroro\Schemas\procMDFe_v" & p_strVersao & ".xsd).")
                End If
            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (C:\Elroro\Schemas\procMDFe_v" & p_strVersao & ".xsd).")
            End If

            ' The road-modal schema, mdfeModalRodoviario_v, is required on every call, whatever
            ' the input document contains.
            If System.IO.File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfeModalRodoviario_v" & p_strVersao & ".xsd") Then
                xDoc = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfeModalRodoviario_v" & p_strVersao & ".xsd")
                If xDoc.Elements.First.Attribute(XName.Get("targetNamespace")) IsNot Nothing Then
                    xmlEsquema.Add(xDoc.Elements.First.Attribute(XName.Get("targetNamespace")).Value.Trim, IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfeModalRodoviario_v" & p_strVersao & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (C:\Elroro\Schemas\mdfeModalRodoviario_v" & p_strVersao & ".xsd).")
                End If
            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (C:\Elroro\Schemas\mdfeModalRodoviario_v" & p_strVersao & ".xsd).")
            End If

            ' mdfeConsultaDFe_v is loaded with the same steps.
            If System.IO.File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfeConsultaDFe_v" & p_strVersao & ".xsd") Then
                xDoc = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfeConsultaDFe_v" & p_strVersao & ".xsd")
                If xDoc.Elements.First.Attribute(XName.Get("targetNamespace")) IsNot Nothing Then
                    xmlEsquema.Add(xDoc.Elements.First.Attribute(XName.Get("targetNamespace")).Value.Trim, IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfeConsultaDFe_v" & p_strVersao & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (C:\Elroro\Schemas\mdfeConsultaDFe_v" & p_strVersao & ".xsd).")
                End If
            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (C:\Elroro\Schemas\mdfeConsultaDFe_v" & p_strVersao & ".xsd).")
            End If

            ' mdfeConsultaDFeTiposBasico_v is the sixth and last file; validation runs only after
            ' it is added.
            If System.IO.File.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfeConsultaDFeTiposBasico_v" & p_strVersao & ".xsd") Then
                xDoc = XDocument.Load(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfeConsultaDFeTiposBasico_v" & p_strVersao & ".xsd")
                If xDoc.Elements.First.Attribute(XName.Get("targetNamespace")) IsNot Nothing Then
                    xmlEsquema.Add(xDoc.Elements.First.Attribute(XName.Get("targetNamespace")).Value.Trim, IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Schemas\mdfeConsultaDFeTiposBasico_v" & p_strVersao & ".xsd")
                Else
                    Throw New Exception("Schema do Xml da Nfe inválido (C:\Elroro\Schemas\mdfeConsultaDFeTiposBasico_v" & p_strVersao & ".xsd).")
                End If
            Else
                Throw New Exception("Schema do Xml da Nfe não encontrado (C:\Elroro\Schemas\mdfeConsultaDFeTiposBasico_v" & p_strVersao & ".xsd).")
            End If

            '--> Validar com o Schema
            p_XmlEntrada.Validate(xmlEsquema, AddressOf sbHandlerValidacao)

        Catch ex As XmlSchemaException
            ' Only XmlSchemaException is rewrapped, as its LineNumber, a dash and its message; the
            ' exceptions thrown above pass through unchanged, as does any other exception type.
            Throw New Exception(ex.LineNumber & " - " & ex.Message)
        End Try
    End Sub

#End Region

#End Region

End Class
