' Business layer over the signed-XML records. Each constructor builds its IXmlAssinado repository
' through facXmlAssinado. When no configuration lock is active, it also clears the configuration
' for the company and user and takes the lock, keeping the token for Dispose. Queries delegate to
' the repository, and the Resumo variants map each record to a summary. sbPersistir updates and
' falls back to an insert, and sbAdicionaTagProtNfe rebuilds a record's XML under nfeProc with the
' protocol appended, then saves it and writes it to a file. Callers create an instance, use it,
' then call Dispose.
Option Strict On
Option Explicit On
Imports System.Xml.Linq

Public Class negXmlAssinado

    ''' <summary>
    ''' Set by every constructor; Dispose disposes it and sets it to Nothing, after which calls
    ''' through it fail.
    ''' </summary>
    Private objRepositorio As IXmlAssinado
    ''' <summary>
    ''' Lock token from fnAtivarLock; it stays empty when a lock was already active, so only the
    ''' instance that took the lock releases it.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' Connection id given to the constructor, and 0 when the first constructor is used.
    ''' </summary>
    Private intIdConexao As Integer

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            intIdConexao = 0
            strLockConfig = ""
            ' Configuration is cleared only together with taking the lock; if a lock is already
            ' active, both steps are skipped and the existing configuration is reused.
            If (Not Configuracao.Config.LockAtivo) Then
                Call Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)

                strLockConfig = Configuracao.Config.fnAtivarLock
            End If
            objRepositorio = FacXmlAssinado.fnConstruir
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Passes the explicit database credentials to facXmlAssinado along with server, database and
    ''' connection id.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, _
                   p_strSenhaBanco As String, p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If (Not Configuracao.Config.LockAtivo) Then
                Call Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock
            End If
            objRepositorio = FacXmlAssinado.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Without credentials here, facXmlAssinado takes user and password from BancoDados.Dados.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If (Not Configuracao.Config.LockAtivo) Then
                Call Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock
            End If
            objRepositorio = FacXmlAssinado.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the repository before releasing the lock; any exception in either step is
    ''' swallowed, so Dispose never throws.
    ''' </summary>
    Public Sub Dispose()
        Try
            If (objRepositorio IsNot Nothing) Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Configuracao.Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception

        End Try
    End Sub

    Public Function fnConsultaTodos() As List(Of NFE.basXmlAssinado)
        Try
            Return objRepositorio.fnConsultaTodos
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The limit goes to the repository unchanged, and how it caps the result is decided there.
    ''' </summary>
    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of NFE.basXmlAssinado)
        Try
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoTodos() As List(Of NFE.basXmlAssinadoResumo)
        Try

            Dim Resultados As List(Of basXmlAssinadoResumo) = New List(Of basXmlAssinadoResumo)
            Dim Retorno As List(Of NFE.basXmlAssinado) = objRepositorio.fnConsultaTodos

            ' Gives one summary per record, in the repository's order; an empty result gives an
            ' empty list.
            Return Retorno.Select(Function(XmlAssinado) New NFE.basXmlAssinadoResumo(XmlAssinado)).ToList

        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoTodos(p_intLimite As Integer) As List(Of NFE.basXmlAssinadoResumo)
        Try

            Dim Resultados As List(Of basXmlAssinadoResumo) = New List(Of basXmlAssinadoResumo)
            Dim Retorno As List(Of NFE.basXmlAssinado) = objRepositorio.fnConsultaTodos(p_intLimite)

            Return Retorno.Select(Function(XmlAssinado) New NFE.basXmlAssinadoResumo(XmlAssinado)).ToList

        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsulta01(p_strCHAVENFE As String) As List(Of NFE.basXmlAssinado)
        Try
            Return objRepositorio.fnConsulta01(p_strCHAVENFE)
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumo01(p_strCHAVENFE As String) As List(Of NFE.basXmlAssinadoResumo)
        Try

            Dim Resultados As List(Of basXmlAssinadoResumo) = New List(Of basXmlAssinadoResumo)
            Dim Retorno As List(Of NFE.basXmlAssinado) = objRepositorio.fnConsulta01(p_strCHAVENFE)

            Return Retorno.Select(Function(XmlAssinado) New NFE.basXmlAssinadoResumo(XmlAssinado)).ToList

        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Narrows the lookup by lot number as well as by the access key.
    ''' </summary>
    Public Function fnConsulta01(p_strCHAVENFE As String, ByVal p_dblNLOTE As Double) As List(Of NFE.basXmlAssinado)
        Try
            Return objRepositorio.fnConsulta01(p_strCHAVENFE, p_dblNLOTE)
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumo01(p_strCHAVENFE As String, ByVal p_dblNLOTE As Double) As List(Of NFE.basXmlAssinadoResumo)
        Try

            Dim Resultados As List(Of basXmlAssinadoResumo) = New List(Of basXmlAssinadoResumo)
            Dim Retorno As List(Of NFE.basXmlAssinado) = objRepositorio.fnConsulta01(p_strCHAVENFE, p_dblNLOTE)

            Return Retorno.Select(Function(XmlAssinado) New NFE.basXmlAssinadoResumo(XmlAssinado)).ToList

        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Tries sbAlterar first and switches to sbInserir only when the update fails with a message
    ''' whose first two characters are "23".
    ''' </summary>
    Public Sub sbPersistir(p_objEntrada As NFE.basXmlAssinado)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As System.Exception

            ' Messages shorter than three characters are rethrown without checking the prefix.
            ' Example: "23 ..." leads to an insert, while "42 ..." or a bare "23" is rethrown.
            If ex.Message.Length >= 3 Then

                If ex.Message.Substring(0, 2) = "23" Then
                    'Chave não encontrada, deve inserir para depois alterar

                    Try
                        ' If the insert fails too, its exception propagates and the original
                        ' update error is lost.
                        objRepositorio.sbInserir(p_objEntrada)


                    Catch excep As System.Exception

                        Throw excep

                    End Try
                Else
                    Throw ex

                End If
            Else
                Throw ex
            End If
        End Try

    End Sub


    Public Sub sbInserir(p_objEntrada As basXmlAssinado)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    Public Sub sbAlterar(p_objEntrada As basXmlAssinado)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' p_protNfe must be well-formed XML, and it is parsed before any database read, so bad input
    ''' fails first.
    ''' </summary>
    Public Sub sbAdicionaTagProtNfe(ByVal p_strChaveNFE As String, ByVal p_protNfe As String)

        Try

            Dim xdocProtocoloNfe As XDocument = XDocument.Parse(p_protNfe)

            Dim objXmlAssinado As NFE.basXmlAssinado

            ' Uses the first record for the key. An empty result leaves objXmlAssinado as Nothing,
            ' and the next line then throws into the generic handler.
            objXmlAssinado = fnConsulta01(p_strChaveNFE).FirstOrDefault()

            ' When the stored XML already has an nfeProc root, a fresh nfeProc is built that holds
            ' only its NFe element, so any earlier protocol is dropped rather than duplicated.
            If (objXmlAssinado.Campo_xml.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")) IsNot Nothing) Then

                objXmlAssinado.Campo_xml = New XDocument(New Object() {New XElement(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe"),
                                                                       New XAttribute(XName.Get("xmlns", ""), "http://www.portalfiscal.inf.br/nfe"),
                                                                       New XAttribute(XName.Get("versao", ""), "4.00"),
                                                                       objXmlAssinado.Campo_xml.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("NFe", "http://www.portalfiscal.inf.br/nfe"))
                                     )})

            Else

                ' Otherwise the NFe is taken from an enviNFe root, first looked up without a
                ' namespace, where First throws if none exists. The catch then tries enviNFe in
                ' the NFe namespace, and if neither is present, that lookup throws too.
                Try
                    objXmlAssinado.Campo_xml = New XDocument(New Object() {New XElement(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe"),
                                                                   New XAttribute(XName.Get("xmlns", ""), "http://www.portalfiscal.inf.br/nfe"),
                                                                   New XAttribute(XName.Get("versao", ""), "4.00"),
                                                                                               objXmlAssinado.Campo_xml.Elements(XName.Get("enviNFe", "")).First.Element(XName.Get("NFe", "http://www.portalfiscal.inf.br/nfe")))})
                Catch ex As System.Exception

                    objXmlAssinado.Campo_xml = New XDocument(New Object() {New XElement(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe"),
                                                                    New XAttribute(XName.Get("xmlns", ""), "http://www.portalfiscal.inf.br/nfe"),
                                                                    New XAttribute(XName.Get("versao", ""), "4.00"),
                                                                                                objXmlAssinado.Campo_xml.Element(XName.Get("enviNFe", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("NFe", "http://www.portalfiscal.inf.br/nfe")))})
                End Try

            End If

            ' Appends the protocol document's root element inside nfeProc, so nfeProc holds the
            ' NFe followed by the protocol.
            objXmlAssinado.Campo_xml.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Add(xdocProtocoloNfe.Elements)

            ' Saved with sbAlterar rather than sbPersistir, because the record was just read and
            ' an update is enough.
            sbAlterar(objXmlAssinado)


            ' Written after the database update, so a file failure leaves the updated record in
            ' place; DisableFormatting keeps the text unindented.
            sbGravaArquivoXML(p_strChaveNFE, objXmlAssinado.Campo_xml.ToString(SaveOptions.DisableFormatting), False)

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Only the repository's not-found code becomes a plain Exception naming this method;
            ' other database errors are rethrown as they are.
            If (ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado) Then
                Throw New Exception("Não foi encontrado nenhum registro - Função sbAdicionarTagProtNfe - negXmlAssinado")
            Else
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


End Class
