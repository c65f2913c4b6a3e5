' Signs XML documents with an enveloped XML digital signature, and signs plain strings with RSA
' over SHA-1, using a certificate from the current user's personal (MY) store. Both public signing
' methods first get the certificate's subject name from a one-line Cert.cr file under the program
' drive's Elroro\Nfe folder, then under Elroro\Config. Only when neither file exists do they ask
' the user to pick a certificate through the nested certificate class, and they save that pick in
' the Nfe file. The subject name is looked up in the store again on every call, so the saved line
' must match a stored certificate's subject exactly. A separate pair of methods keeps its own
' Cert.cr under the user's application data folder for choosing and returning a certificate.
Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Web.Services.Protocols
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.ComponentModel
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Holds no fields; every method reopens the certificate store and rereads the cache files, so
''' calls may come in any order and an edited cache file takes effect on the next call.
''' </summary>
Public Class NegAssinar

    ''' <summary>
    ''' Gets the signing subject name and hands it, with the input, to fnAssinar; the result is the
    ''' whole document with a Signature element added. p_RefUri is the tag name of the element to
    ''' sign, and that tag must occur exactly once.
    ''' </summary>
    Public Function fnAssinarXML(ByVal p_EntradaXml As String, ByVal p_RefUri As String) As String

        Try

            'Criar diretorio c:\Elroro\Nfe se não existir
            If Not Directory.Exists(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\") Then
                ' The root of the drive the program starts from is used, e.g. "D:\Elroro\Dll" gives
                ' "D:\Elroro\Nfe\".
                Directory.CreateDirectory(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\")
            End If
            ' Both lookup folders are created up front, but nothing in this class writes a Cert.cr
            ' into Config, so that file is only ever read.
            If Not Directory.Exists(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\") Then
                Directory.CreateDirectory(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\")
            End If

            Dim Serie As String
            Dim oCertificado As X509Certificates.X509Certificate2
            ' The Nfe file takes priority over the Config file, and only its first line is read.
            ' Serie then holds a subject distinguished name, not a serial number.
            If System.IO.File.Exists(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\Cert.cr") Then

                Dim sr As New System.IO.StreamReader(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\Cert.cr")

                Serie = sr.ReadLine()
                sr.Close()

            ElseIf System.IO.File.Exists(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\Cert.cr") Then

                Dim sr As New System.IO.StreamReader(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\Cert.cr")

                Serie = sr.ReadLine()
                sr.Close()

            Else

                Dim pCertificados As clsCertificado
                pCertificados = New clsCertificado()

                ' An empty name makes BuscaNome show the selection dialog; cancelling it throws,
                ' and control goes to the Catch below.
                oCertificado = pCertificados.BuscaNome("")

                If Not oCertificado Is Nothing Then
                    Serie = oCertificado.Subject.ToString()

                    ' False overwrites any existing file; saving the subject here lets later calls
                    ' skip the dialog.
                    Dim sw As New System.IO.StreamWriter(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\Cert.cr", False)
                    sw.WriteLine(Serie)

                    sw.Close()
                Else
                    Throw New Exception("Erro no carregamento de certificado.")
                End If

            End If

            Return Me.fnAssinar(p_EntradaXml, p_RefUri, Serie)

        Catch Ex As Exception

            ' After any failure, including a signing error caused by a stale subject, the Nfe
            ' cache is deleted so the next call asks for a certificate again. The Config cache is
            ' left in place, so a bad subject stored there keeps failing until that file is
            ' changed.
            Try

                If System.IO.File.Exists(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\Cert.cr") Then
                    System.IO.File.Delete(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\Cert.cr")
                End If

            Catch axEx As Exception
                ' If the cleanup itself fails, both messages are joined into one new exception,
                ' which is thrown in place of the original one.
                Throw New Exception("Erro ao remover arquivo temporario apos o erro: " & Ex.Message & " Erro do arquivo: " & axEx.Message)
            End Try

            Throw Ex

        End Try

    End Function

    ''' <summary>
    ''' Signs the single element named p_RefUri inside p_XMLString with the certificate whose
    ''' subject equals p_Cerificado, and returns the document's markup with the signature attached.
    ''' </summary>
    Private Function fnAssinar(ByVal p_XMLString As String, ByVal p_RefUri As String, ByVal p_Cerificado As String) As String

        Dim strMsgRetorno As String
        Dim strNome As String = ""
        Try
            strNome = p_Cerificado

            Dim oCertificado As X509Certificate2 = New X509Certificate2()
            Dim storeMy As X509Store = New X509Store("MY", StoreLocation.CurrentUser)

            storeMy.Open(OpenFlags.OpenExistingOnly)
            ' With validOnly False, expired or untrusted certificates still match; if several
            ' certificates share the subject, the first one in store order is used.
            Dim certCollection As X509Certificate2Collection = storeMy.Certificates.Find(X509FindType.FindBySubjectDistinguishedName, strNome, False)
            storeMy.Close()

            If certCollection.Count = 0 Then
                Throw New Exception("Problemas no certificado digital")
            End If

            oCertificado = certCollection(0)
            Dim strchaveal As String
            strchaveal = oCertificado.GetKeyAlgorithm().ToString()

            Dim xmlDoc As XmlDocument = New XmlDocument()
            ' Whitespace is dropped on load, so both the digest and the returned text lack the
            ' original indentation; reformatting the output afterwards would break the signature.
            xmlDoc.PreserveWhitespace = False
            xmlDoc.LoadXml(p_XMLString)

            Dim qtdeElementos As Integer

            ' GetElementsByTagName matches the qualified name anywhere in the tree, so a nested
            ' element with the same name also counts toward the uniqueness check.
            qtdeElementos = xmlDoc.GetElementsByTagName(p_RefUri).Count
            If qtdeElementos = 0 Then
                Throw New Exception("A tag de assinatura " & p_RefUri.Trim() & " inexiste")
            End If

            If qtdeElementos > 1 Then
                Throw New Exception("A tag de assinatura " & p_RefUri.Trim & " não é unica")
            End If

            Dim signedXml As SignedXml = New SignedXml(xmlDoc)
            signedXml.SigningKey = oCertificado.PrivateKey
            ' The fiscal authorities take RSA-SHA1 signatures only; the framework's default is SHA-256.
            signedXml.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA1Url

            Dim reference As Reference = New Reference()
            ' An empty Uri signs the whole document. It is replaced below when the target element
            ' has an Id attribute, which SignedXml then resolves; for example, Id="A1" gives
            ' "#A1".
            reference.Uri = ""
            reference.DigestMethod = SignedXml.XmlDsigSHA1Url

            Dim entradaXmlAttrColl As XmlAttributeCollection = xmlDoc.GetElementsByTagName(p_RefUri).Item(0).Attributes
            Dim x As XmlAttribute

            For Each x In entradaXmlAttrColl

                If x.Name = "Id" Then
                    reference.Uri = ("#" + x.InnerText)
                End If

            Next

            ' The enveloped transform removes the Signature element from what is digested, which
            ' is required because the signature ends up inside the signed content; C14N then
            ' canonicalizes the result without comments.
            Dim env As XmlDsigEnvelopedSignatureTransform = New XmlDsigEnvelopedSignatureTransform()
            reference.AddTransform(env)

            Dim c14 As XmlDsigC14NTransform = New XmlDsigC14NTransform()
            reference.AddTransform(c14)

            signedXml.AddReference(reference)

            Dim keyInfo As KeyInfo = New KeyInfo()
            ' Embeds the signing certificate so that a verifier can take the public key from the
            ' signature itself.
            keyInfo.AddClause(New KeyInfoX509Data(oCertificado))
            signedXml.KeyInfo = keyInfo

            ' Must run after the reference, key and KeyInfo are set; it digests the document as it
            ' stands, before the signature is inserted.
            signedXml.ComputeSignature()

            Dim xmlDigitalSignature As XmlElement = signedXml.GetXml()

            ' Takes the target's parent name and appends the signature as the last child of the
            ' first element in document order with that name. For example, <R><B Id="x1">…</B></R>
            ' with p_RefUri "B" gives <R><B Id="x1">…</B><Signature…/></R>. If the target is the
            ' root element, its parent is the document node, named "#document"; no element has
            ' that name, so the Else branch appends the signature inside the target.
            If (xmlDoc.GetElementsByTagName(xmlDoc.GetElementsByTagName(p_RefUri).Item(0).ParentNode.Name).Item(0) IsNot Nothing) Then
                xmlDoc.GetElementsByTagName(xmlDoc.GetElementsByTagName(p_RefUri).Item(0).ParentNode.Name).Item(0).AppendChild(xmlDoc.ImportNode(xmlDigitalSignature, True))
            Else
                xmlDoc.GetElementsByTagName(p_RefUri).Item(0).AppendChild(xmlDoc.ImportNode(xmlDigitalSignature, True))
            End If

            Dim xmlObj As XmlDocument = New XmlDocument()
            xmlObj.PreserveWhitespace = False
            strMsgRetorno = xmlDoc.InnerXml

        Catch ex As Exception
            Throw ex
        End Try

        Return strMsgRetorno

    End Function

    ''' <summary>
    ''' Signs the ASCII bytes of p_strChave with the cached certificate's RSA key: a SHA-1 digest,
    ''' then a PKCS#1 v1.5 signature, returned as Base64. Unlike fnAssinarXML, a failure here leaves
    ''' the Nfe cache file in place.
    ''' </summary>
    Public Function fnAssinarChave(ByVal p_strChave As String) As String
        ' Declared As Object, so the calls made through these variables are late-bound and compile
        ' only with Option Strict off.
        Dim oCertificado As Object
        Dim sw As Object
        Dim strNome As String = ""

        Try

            'Criar diretorio c:\Elroro\Nfe se não existir
            If Not Directory.Exists(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\") Then
                Directory.CreateDirectory(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\")
            End If
            If Not Directory.Exists(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\") Then
                Directory.CreateDirectory(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\")
            End If

            Dim Serie As String
            If System.IO.File.Exists(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\Cert.cr") Then

                Dim sr As Object = New System.IO.StreamReader(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\Cert.cr")

                Serie = sr.ReadLine()
                sr.Close()

            ElseIf System.IO.File.Exists(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\Cert.cr") Then

                Dim sr As Object = New System.IO.StreamReader(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Config\Cert.cr")

                Serie = sr.ReadLine()
                sr.Close()

            Else

                Dim pCertificados As Object
                pCertificados = New clsCertificado()

                ' Late-bound call to BuscaNome; an empty name shows the selection dialog, and
                ' cancelling it throws.
                oCertificado = pCertificados.BuscaNome("")

                If Not oCertificado Is Nothing Then
                    Serie = oCertificado.Subject.ToString()

                    sw = New System.IO.StreamWriter(System.IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Nfe\Cert.cr", False)
                    sw.WriteLine(Serie)

                    sw.Close()
                Else
                    Throw New Exception("Erro no carregamento de certificado.")
                End If

            End If

            ' Looks the certificate up by exact subject distinguished name, including expired
            ' certificates, the same way fnAssinar does.
            strNome = Serie

            Dim oCertificado2 As X509Certificate2 = New X509Certificate2()
            Dim storeMy As X509Store = New X509Store("MY", StoreLocation.CurrentUser)
            storeMy.Open(OpenFlags.OpenExistingOnly)
            Dim certCollection As X509Certificate2Collection = storeMy.Certificates.Find(X509FindType.FindBySubjectDistinguishedName, strNome, False)
            storeMy.Close()

            If certCollection.Count = 0 Then
                Throw New Exception("Problemas no certificado digital")
            End If

            Dim oCertificado3 As X509Certificate2 = certCollection(0)
            Dim strchaveal As String
            strchaveal = oCertificado3.GetKeyAlgorithm().ToString()

            ' The cast accepts only an RSACryptoServiceProvider key; a certificate whose private
            ' key has any other type makes it throw.
            Dim chavePrivada As RSACryptoServiceProvider = CType(oCertificado3.PrivateKey, RSACryptoServiceProvider)
            Dim pkcs1Sig As RSAPKCS1SignatureFormatter = New RSAPKCS1SignatureFormatter(chavePrivada)
            Dim sha1Hash As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider()
            Dim sha1Sig() As Byte = Nothing

            ' Encoding.ASCII turns characters outside ASCII into '?' before hashing, so a verifier
            ' hashing the real text would get a different digest unless the string is plain ASCII.
            sha1Sig = sha1Hash.ComputeHash(System.Text.Encoding.ASCII.GetBytes(p_strChave))
            pkcs1Sig.SetHashAlgorithm("SHA1")
            ' CreateSignature pads the 20-byte SHA-1 digest with PKCS#1 padding; a 2048-bit key
            ' gives 256 bytes, which Base64 turns into 344 characters.
            fnAssinarChave = Convert.ToBase64String(pkcs1Sig.CreateSignature(sha1Sig))

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Uses a separate remembered file under the user's application data folder, not the files
    ''' under the program's drive root. Returns Nothing when the dialog is cancelled.
    ''' </summary>
    Public Function BuscarCertificado(ByVal snome As String) As X509Certificates.X509Certificate

        Dim pCertificado As X509Certificates.X509Certificate = Nothing
        Dim ocertificado2 As X509Certificates.X509Certificate = New X509Certificates.X509Certificate

        Try
            Dim store As X509Certificates.X509Store = New X509Certificates.X509Store("MY", X509Certificates.StoreLocation.CurrentUser)
            store.Open(X509Certificates.OpenFlags.ReadOnly)
            Dim pcollection As X509Certificates.X509Certificate2Collection = store.Certificates
            Dim pcollection1 As X509Certificates.X509Certificate2Collection = pcollection.Find(X509Certificates.X509FindType.FindByTimeValid, DateTime.Now, False)
            ' The dialog list is filtered only by digital-signature key usage; with validOnly
            ' False, expired certificates still appear.
            Dim pcollection2 As X509Certificates.X509Certificate2Collection = pcollection.Find(X509Certificates.X509FindType.FindByKeyUsage, X509Certificates.X509KeyUsageFlags.DigitalSignature, False)

            'se não possuir path, abre o repositório para que o usuário escolha um certificado
            If snome.Trim = "" Then

                If Not IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro") Then
                    IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro")
                End If

                ' A blank name is replaced by the first line of the remembered file, written
                ' either by an earlier call or by sbSelecionarCertificado.
                If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro\Cert.cr") Then
                    Dim sr As IO.StreamReader = New IO.StreamReader(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro\Cert.cr")
                    snome = sr.ReadLine
                    sr.Close()
                End If

            End If

            If snome.Trim = "" Then

                Dim scollection3 As X509Certificates.X509Certificate2Collection
                ' SingleSelection lets the user pick at most one certificate; cancelling returns
                ' an empty collection, and the method then returns Nothing.
                scollection3 = X509Certificates.X509Certificate2UI.SelectFromCollection(pcollection2, "Certificado(s) Digital(is) disponível(is)", "Selecione o Certificado Digital para uso no aplicativo", X509Certificates.X509SelectionFlag.SingleSelection)

                If scollection3.Count = 0 Then
                    MsgBox("Nenhum Certificado encontrado")
                Else
                    ocertificado2 = scollection3.Item(0)
                    pCertificado = ocertificado2

                    ' The chosen subject is remembered so that the next call with a blank name
                    ' skips the dialog.
                    Dim sw As IO.StreamWriter = New IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro\Cert.cr", False)
                    sw.WriteLine(ocertificado2.Subject)

                    sw.Close()
                    sw.Dispose()
                End If

            Else
                ' A given or remembered name is matched against the whole store, not the key-usage
                ' list, and Item(0) throws when nothing matches.
                pcollection = pcollection.Find(X509Certificates.X509FindType.FindBySubjectDistinguishedName, snome, False)
                ocertificado2 = pcollection.Item(0)
                pCertificado = ocertificado2
            End If
            store.Close()

        Catch ex As Exception
            Throw ex
        End Try

        Return pCertificado

    End Function


    ''' <summary>
    ''' Forces a new choice: the remembered file is deleted before the dialog opens, so cancelling
    ''' leaves no choice saved and the next blank-name BuscarCertificado call prompts again.
    ''' </summary>
    Public Sub sbSelecionarCertificado()

        Dim pCertificado As X509Certificates.X509Certificate = New X509Certificates.X509Certificate

        Try

            Dim store As X509Certificates.X509Store = New X509Certificates.X509Store("MY", X509Certificates.StoreLocation.CurrentUser)
            store.Open(X509Certificates.OpenFlags.ReadOnly)

            Dim pcollection As X509Certificates.X509Certificate2Collection = store.Certificates
            Dim pcollection1 As X509Certificates.X509Certificate2Collection = pcollection.Find(X509Certificates.X509FindType.FindByTimeValid, DateTime.Now, False)
            Dim pcollection2 As X509Certificates.X509Certificate2Collection = pcollection.Find(X509Certificates.X509FindType.FindByKeyUsage, X509Certificates.X509KeyUsageFlags.DigitalSignature, False)
            store.Close()

            If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro\Cert.cr") Then IO.File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro\Cert.cr")

            Dim scollection3 As X509Certificates.X509Certificate2Collection
            scollection3 = X509Certificates.X509Certificate2UI.SelectFromCollection(pcollection2, "Certificado(s) Digital(is) disponível(is)", "Selecione o Certificado Digital para uso no aplicativo", X509Certificates.X509SelectionFlag.SingleSelection)

            If scollection3.Count = 0 Then
                MsgBox("Nenhum Certificado encontrado")
                Exit Sub
            Else

                pCertificado = scollection3.Item(0)

                ' The folder may be missing at this point because, unlike BuscarCertificado, this
                ' method does not create it before showing the dialog.
                If Not IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro") Then
                    IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro")
                End If

                Dim sw As IO.StreamWriter = New IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Elroro\Cert.cr", False)
                sw.WriteLine(pCertificado.Subject)

                sw.Close()
                sw.Dispose()

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Finds a certificate in the current user's MY store by subject or serial number, or through a
    ''' selection dialog when the key is blank. Every miss or cancel is raised as an exception
    ''' rather than returned as Nothing.
    ''' </summary>
    Private Class clsCertificado
        Public Function BuscaNome(ByVal Nome As String) As X509Certificate2

            Dim pCertificado As X509Certificate2

            Try
                pCertificado = New X509Certificate2()

                Dim store As X509Store = New X509Store("MY", StoreLocation.CurrentUser)
                store.Open(OpenFlags.OpenExistingOnly)

                Dim pcollection As X509Certificate2Collection = store.Certificates
                Dim pcollection1 As X509Certificate2Collection = pcollection.Find(X509FindType.FindByTimeValid, DateTime.Now, False)

                ' The dialog and the name search both use only certificates marked for digital
                ' signature; time validity is not enforced in this method.
                Dim pcollection2 As X509Certificate2Collection = pcollection.Find(X509FindType.FindByKeyUsage, X509KeyUsageFlags.DigitalSignature, False)
                store.Close()

                If Nome.Trim() = "" Then
                    Dim scollection3 As X509Certificate2Collection
                    scollection3 = X509Certificate2UI.SelectFromCollection(pcollection2, "Certificado(s) Digital(is) disponível(is)", "Selecione o Certificado Digital para uso no aplicativo", X509SelectionFlag.SingleSelection)

                    If scollection3.Count = 0 Then
                        pCertificado.Reset()
                        Throw New Exception("Nenhum certificado escolhido")
                    Else
                        pCertificado = scollection3(0)
                    End If
                Else

                    Dim tmp As X509Certificate2Collection
                    ' The name must equal the full subject distinguished name, in the form the
                    ' callers save from Subject.
                    tmp = pcollection2.Find(X509FindType.FindBySubjectDistinguishedName, Nome, False)

                    If tmp.Count = 0 Then
                        pCertificado.Reset()
                        Throw New Exception("Nenhum certificado válido foi encontrado com o nome informado: " & Nome)
                    Else
                        pCertificado = tmp(0)
                    End If
                End If

                store.Close()

            Catch ex As Exception
                Throw ex
            End Try

            Return pCertificado

        End Function

        ''' <summary>
        ''' Stricter than BuscaNome: validOnly True keeps only certificates inside their validity
        ''' period that also pass chain validation, filtered first by time and then by key usage.
        ''' </summary>
        Public Function BuscaNroSerie(ByVal NroSerie As String) As X509Certificate2

            Dim pCertificado As X509Certificate2

            Try

                pCertificado = New X509Certificate2()

                Dim store As X509Store = New X509Store("MY", StoreLocation.CurrentUser)
                store.Open(OpenFlags.OpenExistingOnly)
                Dim pcollection As X509Certificate2Collection = store.Certificates
                Dim pcollection1 As X509Certificate2Collection = pcollection.Find(X509FindType.FindByTimeValid, DateTime.Now, True)
                Dim pcollection2 As X509Certificate2Collection = pcollection1.Find(X509FindType.FindByKeyUsage, X509KeyUsageFlags.DigitalSignature, True)
                store.Close()

                If NroSerie.Trim = "" Then
                    Dim scollection3 As X509Certificate2Collection
                    scollection3 = X509Certificate2UI.SelectFromCollection(pcollection2, "Certificados Digitais", "Selecione o Certificado Digital para uso no aplicativo", X509SelectionFlag.SingleSelection)

                    If scollection3.Count = 0 Then
                        pCertificado.Reset()
                        Throw New Exception("Nenhum certificado válido foi encontrado com o número de série informado: " & NroSerie)
                    Else
                        pCertificado = scollection3(0)
                    End If
                Else
                    ' The serial number is matched as a hex string, again among valid certificates
                    ' only.
                    Dim tmp As X509Certificate2Collection = pcollection2.Find(X509FindType.FindBySerialNumber, NroSerie, True)

                    If tmp.Count = 0 Then
                        pCertificado.Reset()
                        Throw New Exception("Nenhum certificado válido foi encontrado com o número de série informado: " & NroSerie)
                    Else
                        pCertificado = tmp(0)
                    End If
                End If

                store.Close()

            Catch ex As Exception
                Throw ex
            End Try

            Return pCertificado

        End Function
    End Class

End Class
