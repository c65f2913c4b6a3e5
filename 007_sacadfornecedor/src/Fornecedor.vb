' Exposes supplier operations to callers that exchange XML strings, plus three entry points that
' open modal supplier screens. The six data methods share one path: create the ITBFOR data object
' on first use, parse the incoming ENTRADA document, check the required elements, call one
' data-layer method, and answer with a RETORNO string carrying SITUACAO and MENSAGEM. Query
' results go from basTBFOR arrays through fnClasseParaXml into a ListaTBFOR block under DADOS.
' Writes go the other way, from a TBFOR element through fnXmlParaClasse into a basTBFOR. Database
' exceptions report their own code and any other failure reports 99.
#Region "Option"

Option Explicit On
Option Infer Off

#End Region

#Region "Imports"

Imports sa_cad_CadastroGeral
Imports System.Xml.Linq
Imports BancoDados

#End Region

''' <summary>
''' Keeps one data-access object per instance, shared by the six XML methods and created by
''' whichever of them runs first. The three screen methods never use it, so an instance that only
''' opens screens never creates it.
''' </summary>
Public Class Fornecedor

#Region "Variaveis"

    ''' <summary>
    ''' Stays Nothing until the first XML data method runs. Each of those methods tests it before
    ''' calling CriarBancoDeDados, so the factory runs at most once per instance.
    ''' </summary>
    Private objTBFOR As ITBFOR

#End Region

#Region "Criar Instancia do Banco de Dados"

    ''' <summary>
    ''' Obtains the data-access implementation from the FacTBFOR factory. Every caller guards this
    ''' call with IsNothing, so it only runs while the field is still empty and never replaces an
    ''' existing object.
    ''' </summary>
    Private Sub CriarBancoDeDados()
        ' Instanciar
        objTBFOR = FacTBFOR.fnConstruir()
    End Sub

#End Region

#Region "Tela"

    ''' <summary>
    ''' Opens the supplier search form as a modal dialog and returns the outcome as a RETORNO XML
    ''' string with DADOS, SITUACAO and MENSAGEM. A selection gives 00 with the record's elements
    ''' inside DADOS, and closing without a choice gives 23 with DADOS left empty. Any exception,
    ''' including a company code that CInt cannot convert, returns plain text "99-" plus the trimmed
    ''' message instead of XML, so callers must handle both shapes.
    ''' </summary>
    Public Function fnChamaTelaCapturaUnico(ByVal p_strEmpresa_Atual As String,
                                            ByVal p_strUsuario_Logado As String) As String

        ' Everything from the company conversion onward sits inside the Try, so a non-numeric
        ' p_strEmpresa_Atual ends in the "99-" text answer, not an exception.
        Try
            '------------------------------------------------------------------
            ' Chamar a tela de consulta com parametros
            '------------------------------------------------------------------
            Dim frmPesquisa As New frmConsultaFornecedor(CInt(p_strEmpresa_Atual),
                                           p_strUsuario_Logado, True, True)

            ' ShowDialog blocks until the user closes the form, so the selection read below is
            ' final.
            frmPesquisa.ShowDialog()
            frmPesquisa.Dispose()

            ' Nothing here selects the 23 branch below, and any record selects the 00 branch.
            Dim objBaseFornecedor As basTBFOR = frmPesquisa.FornecedorSelecionado
            '-------------------------------------------------------------------

            ' ------------------------------------------------------------
            ' Verificar se o parametro é nulo ou não,
            ' caso seja nulo é porque o sistema retornou sem escolher 
            ' nenhuma pessoa.
            ' -----------------------------------------------------------
            Dim objRetorno As XDocument
            ' The template is built with all three children empty so each branch only fills
            ' values. On the 23 branch DADOS stays an empty element.
            objRetorno = New XDocument(
                                     New XElement("RETORNO",
                                                      New XElement("DADOS",
                                                                       ""),
                                                      New XElement("SITUACAO",
                                                                       ""),
                                                      New XElement("MENSAGEM",
                                                                       "")
                                                  )
                                      )

            ' The record's XML comes from basTBFOR.fnToXml. Only the nodes returned by calling
            ' Elements() on that result are appended to DADOS.
            If objBaseFornecedor IsNot Nothing Then

                ' Adiciona os dados
                objRetorno.Element("RETORNO").Element("DADOS").Add(
                            objBaseFornecedor.fnToXml.Elements())

                ' MENSAGEM is "OK" in upper case here, while the XML query methods below answer
                ' "Ok". Code that compares this text must allow for both.
                objRetorno.Element("RETORNO").Element("SITUACAO").Value = "00"
                objRetorno.Element("RETORNO").Element("MENSAGEM").Value = "OK"

            Else


                ' Em branco
                objRetorno.Element("RETORNO").Element("SITUACAO").Value = "23"
                ' 23 with "Inexistente" marks a dialog closed without a selection, not an error.
                ' Failures use 99 in the Catch below.
                objRetorno.Element("RETORNO").Element("MENSAGEM").Value = "Inexistente"

            End If

            ' XDocument.ToString gives the indented markup with no XML declaration, so the result
            ' starts directly with the RETORNO tag.
            fnChamaTelaCapturaUnico = objRetorno.ToString

        Catch ex As Exception

            ' The failure answer is "99-" followed by the message with outer spaces removed. It is
            ' not wrapped in RETORNO, unlike the success answers above.
            fnChamaTelaCapturaUnico = "99" & "-" _
                                      & ex.Message.ToString.Trim
        End Try
    End Function

    ''' <summary>
    ''' Opens the supplier maintenance screen for a blank basTBFOR and waits for it to close. The
    ''' answer is "00" whenever the dialog opens and closes without an exception, whatever the user
    ''' did on the screen. An exception, such as a non-numeric company code, gives "99-" and the
    ''' trimmed message.
    ''' </summary>
    Public Function fnChamaTelaManutencao(ByVal p_strEmpresa_Atual As String,
                                          ByVal p_strUsuario_Logado As String) As String
        ' Covers the company conversion and the form's construction, so a failure in either comes
        ' back as text, not as an exception.
        Try
            '------------------------------------------------------------------
            ' Chamar a tela de consulta com parametros
            '------------------------------------------------------------------
            Dim frmPesquisa As New fnChamaTelaCapturaUnico(CInt(p_strEmpresa_Atual),
                                           p_strUsuario_Logado, New basTBFOR)

            ' ShowDialog blocks here, so "00" is returned only after the user closes the screen.
            frmPesquisa.ShowDialog()
            frmPesquisa.Dispose()

            '-------------------------------------------------------------------

            fnChamaTelaManutencao = "00"
        Catch ex As Exception
            ' Same "99-" plain-text failure format as fnChamaTelaCapturaUnico, with no RETORNO
            ' wrapper.
            fnChamaTelaManutencao = "99" & "-" _
                                     & ex.Message.ToString.Trim
        End Try
    End Function

    ''' <summary>
    ''' Opens the same maintenance screen, pre-filled with a basTBFOR holding the given document
    ''' text in Cgccpf and a Fisjurid value chosen from its length. Returns "00" after the dialog
    ''' closes and "99-" plus the message on any exception. A Nothing p_strCPFCNPJ is one such case:
    ''' the Trim call below throws before any screen opens.
    ''' </summary>
    Public Function fnChamaTelaManutencaoCPFCNPJ(ByVal p_strEmpresa_Atual As String,
                                          ByVal p_strUsuario_Logado As String,
                                          ByVal p_strCPFCNPJ As String) As String
        Try

            ' The record is built before the form because the screen receives it through its
            ' constructor.
            Dim objBase As New basTBFOR
            ' Stored exactly as received. Only the length test below trims it.
            objBase.Cgccpf = p_strCPFCNPJ
            ' Only the character count after trimming matters, and punctuation counts too.
            ' "12345678901234" has 14 characters and gives "J". "123.456.789-01" also has 14
            ' characters and gives "J". "12345678901" has 11 and gives "F".
            If p_strCPFCNPJ.Trim.Length = "14" Then
                objBase.Fisjurid = "J"
            Else
                objBase.Fisjurid = "F"
            End If

            '------------------------------------------------------------------
            ' Chamar a tela de consulta com parametros
            '------------------------------------------------------------------
            Dim frmPesquisa As New fnChamaTelaCapturaUnico(CInt(p_strEmpresa_Atual),
                                           p_strUsuario_Logado, objBase)

            ' ShowDialog blocks until the screen closes, and only then is "00" returned.
            frmPesquisa.ShowDialog()
            frmPesquisa.Dispose()

            '-------------------------------------------------------------------

            fnChamaTelaManutencaoCPFCNPJ = "00"
        Catch ex As Exception
            ' Any exception from the length test, the conversion or the form ends here as "99-"
            ' plus the trimmed message.
            fnChamaTelaManutencaoCPFCNPJ = "99" & "-" _
                                     & ex.Message.ToString.Trim
        End Try
    End Function


#End Region

#Region "Rotinas Público"

#Region "Consulta 01"
    ''' <summary>
    ''' Looks up suppliers by company and supplier code. EMPRESA and CODFORN must sit exactly on the
    ''' path ENTRADA/DADOS/PARAMETROS, because this method uses the child axis. fnConsulta02 to
    ''' fnConsulta04 use the descendant axis and also find the elements at other depths. A missing
    ''' element gives 99 "Parametros Inválidos", and a present but non-numeric one makes CInt throw,
    ''' ending in the generic 99 answer.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_EntradaXml As String) As String

        Dim objEntradaXml As XDocument

        ' The parse of p_EntradaXml is inside the Try as well. Malformed or Nothing input
        ' therefore comes back as a RETORNO with 99 rather than an exception.
        Try
            '------------------------------------------------------------------
            ' Instanciar banco de dados se caso não tenha sido instanciado
            '------------------------------------------------------------------
            If IsNothing(objTBFOR) Then
                ' The first call on this instance creates the data object, and later calls reuse
                ' it.
                CriarBancoDeDados()
            End If

            '------------------------------------------------------------------
            ' Converter o parametro xml de entrada
            '------------------------------------------------------------------
            objEntradaXml = XDocument.Parse(p_EntradaXml)

            '------------------------------------------------------------------
            ' Verificar se todo os parametros de entrada foram enviados
            '------------------------------------------------------------------
            If Not objEntradaXml.<ENTRADA>.<DADOS>.<PARAMETROS>.<EMPRESA>.Value Is Nothing _
                And Not objEntradaXml.<ENTRADA>.<DADOS>.<PARAMETROS>.<CODFORN>.Value Is Nothing Then

                '------------------------------------------------------------------
                ' Preencher as variaves com os valores do xml
                '------------------------------------------------------------------
                Dim intEmpresa As Integer
                Dim intCodForn As Integer

                ' A present but empty element has Value "", which passes the Nothing check above
                ' but fails CInt. For example, <EMPRESA>1</EMPRESA> gives 1, while <EMPRESA/>
                ' throws and yields the generic 99 answer.
                intEmpresa = CInt(objEntradaXml.<ENTRADA>.<DADOS>.<PARAMETROS>.<EMPRESA>.Value)
                intCodForn = CInt(objEntradaXml.<ENTRADA>.<DADOS>.<PARAMETROS>.<CODFORN>.Value)

                '------------------------------------------------------------------
                ' Realizar as consultas
                '------------------------------------------------------------------
                Dim objLista() As basTBFOR
                ' The data layer returns an array of basTBFOR. On success the answer nests it as
                ' RETORNO/DADOS/ListaTBFOR/TBFOR, followed by SITUACAO 00 and MENSAGEM Ok. An
                ' empty array gives an empty ListaTBFOR. A Nothing array makes fnClasseParaXml
                ' throw when it reads Length, which ends in the generic 99 answer.
                objLista = objTBFOR.fnConsulta01(intEmpresa, intCodForn)

                '------------------------------------------------------------------
                ' Convertendo a classe para xml
                ' No padrão core
                '------------------------------------------------------------------
                fnConsulta01 = "<RETORNO>" _
                               & "<DADOS>" _
                               & fnClasseParaXml(objLista).ToString() _
                               & "</DADOS>" _
                               & "<SITUACAO>00</SITUACAO>" _
                               & "<MENSAGEM>Ok</MENSAGEM>" _
                               & "</RETORNO>"

            Else

                ' Reached only when EMPRESA or CODFORN is absent from the input. No DADOS element
                ' is emitted on this path.
                fnConsulta01 = "<RETORNO>" _
                               & "<SITUACAO>99</SITUACAO>" _
                               & "<MENSAGEM>Parametros Inválidos</MENSAGEM>" _
                               & "</RETORNO>"

            End If

        Catch Ex As ExcecaoBancoDados
            ' ExcecaoBancoDados is listed first because handlers are tried in order. Its own
            ' Codigo becomes SITUACAO and its Mensagem becomes MENSAGEM, instead of the fixed 99
            ' used by the general handler below.
            fnConsulta01 = "<RETORNO>"
            fnConsulta01 = fnConsulta01 & "<SITUACAO>" & Ex.Codigo & "</SITUACAO>"
            fnConsulta01 = fnConsulta01 & "<MENSAGEM>" & Ex.Mensagem & "</MENSAGEM>"
            fnConsulta01 = fnConsulta01 & "</RETORNO>"
        Catch ex As Exception
            ' Any other failure, such as unparsable input or a failed conversion, reports 99. The
            ' exception text passes through fnEscaparTexto so characters like < or & cannot break
            ' the RETORNO markup.
            fnConsulta01 = "<RETORNO>"
            fnConsulta01 = fnConsulta01 & "<SITUACAO>99</SITUACAO>"
            fnConsulta01 = fnConsulta01 & "<MENSAGEM>" & fnEscaparTexto(ex.Message) & "</MENSAGEM>"
            fnConsulta01 = fnConsulta01 & "</RETORNO>"
        End Try

    End Function

#End Region

#Region "Consulta 02"
    ''' <summary>
    ''' Searches by company and RAZSOCIAL text. The descendant axis finds ENTRADA, DADOS, PARAMETROS
    ''' and the two fields at any depth, and .Value reads the first match. The text is forwarded as
    ''' received, untrimmed, and an empty RAZSOCIAL element passes the presence check and is sent as
    ''' an empty string.
    ''' </summary>
    Public Function fnConsulta02(ByVal p_EntradaXml As String) As String

        Dim objEntradaXml As XDocument

        ' Parsing, validation and the data call all share this Try, so every failure takes one of
        ' the two handlers at the end.
        Try
            '------------------------------------------------------------------
            ' Instanciar banco de dados se caso não tenha sido instanciado
            '------------------------------------------------------------------
            If IsNothing(objTBFOR) Then
                ' Same lazy creation as in fnConsulta01, and it shares the same field.
                CriarBancoDeDados()
            End If

            '------------------------------------------------------------------
            ' Converter o parametro xml de entrada
            '------------------------------------------------------------------
            objEntradaXml = XDocument.Parse(p_EntradaXml)

            '------------------------------------------------------------------
            ' Verificar se todo os parametros de entrada foram enviados
            '------------------------------------------------------------------
            If Not objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value Is Nothing _
                And Not objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<RAZSOCIAL>.Value Is Nothing Then

                '------------------------------------------------------------------
                ' Preencher as variaves com os valores do xml
                '------------------------------------------------------------------
                Dim intEmpresa As Integer
                Dim strRazSocial As String

                ' Only EMPRESA is converted. An empty or non-numeric value throws here and yields
                ' the generic 99 answer.
                intEmpresa = CInt(objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value)
                strRazSocial = objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<RAZSOCIAL>.Value

                '------------------------------------------------------------------
                ' Realizar as consultas
                '------------------------------------------------------------------
                Dim objLista() As basTBFOR
                ' The data call is the ITBFOR fnConsulta01 overload whose second argument is a
                ' String. Overload resolution on that argument's type separates it from the call
                ' made by this class's fnConsulta01.
                objLista = objTBFOR.fnConsulta01(intEmpresa, strRazSocial)

                '------------------------------------------------------------------
                ' Convertendo a classe para xml
                ' No padrão core
                '------------------------------------------------------------------
                fnConsulta02 = "<RETORNO>" _
                                   & "<DADOS>" _
                                   & fnClasseParaXml(objLista).ToString() _
                                   & "</DADOS>" _
                                   & "<SITUACAO>00</SITUACAO>" _
                                   & "<MENSAGEM>Ok</MENSAGEM>" _
                                   & "</RETORNO>"

            Else

                ' Returned when EMPRESA or RAZSOCIAL is missing from the input entirely. An empty
                ' element does not lead here.
                fnConsulta02 = "<RETORNO>" _
                                   & "<SITUACAO>99</SITUACAO>" _
                                   & "<MENSAGEM>Parametros Inválidos</MENSAGEM>" _
                                   & "</RETORNO>"

            End If

        Catch Ex As ExcecaoBancoDados
            ' Database errors keep their own code and message, as in fnConsulta01.
            fnConsulta02 = "<RETORNO>"
            fnConsulta02 = fnConsulta02 & "<SITUACAO>" & Ex.Codigo & "</SITUACAO>"
            fnConsulta02 = fnConsulta02 & "<MENSAGEM>" & Ex.Mensagem & "</MENSAGEM>"
            fnConsulta02 = fnConsulta02 & "</RETORNO>"
        Catch ex As Exception
            ' Every other failure, including a bad EMPRESA conversion, reports 99 with the escaped
            ' message.
            fnConsulta02 = "<RETORNO>"
            fnConsulta02 = fnConsulta02 & "<SITUACAO>99</SITUACAO>"
            fnConsulta02 = fnConsulta02 & "<MENSAGEM>" & fnEscaparTexto(ex.Message) & "</MENSAGEM>"
            fnConsulta02 = fnConsulta02 & "</RETORNO>"
        End Try

    End Function

#End Region

#Region "Consulta 03"
    ''' <summary>
    ''' Searches by company and NOMEFANT, read with the descendant axis like fnConsulta02. This
    ''' class's fnConsulta03 calls ITBFOR.fnConsulta02, and fnConsulta04 calls ITBFOR.fnConsulta03,
    ''' so the numbers of the two layers do not line up.
    ''' </summary>
    Public Function fnConsulta03(ByVal p_EntradaXml As String) As String

        Dim objEntradaXml As XDocument

        ' Parsing, validation and the data call share this Try.
        Try
            '------------------------------------------------------------------
            ' Instanciar banco de dados se caso não tenha sido instanciado
            '------------------------------------------------------------------
            If IsNothing(objTBFOR) Then
                ' The data object is created on the first call of any XML method on this instance.
                CriarBancoDeDados()
            End If

            '------------------------------------------------------------------
            ' Converter o parametro xml de entrada
            '------------------------------------------------------------------
            objEntradaXml = XDocument.Parse(p_EntradaXml)

            '------------------------------------------------------------------
            ' Verificar se todo os parametros de entrada foram enviados
            '------------------------------------------------------------------
            If Not objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value Is Nothing _
                And Not objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<NOMEFANT>.Value Is Nothing Then

                '------------------------------------------------------------------
                ' Preencher as variaves com os valores do xml
                '------------------------------------------------------------------
                Dim intEmpresa As Integer
                Dim strNomeFant As String

                intEmpresa = CInt(objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value)
                ' The trade-name text is forwarded without trimming or length checks.
                strNomeFant = objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<NOMEFANT>.Value

                '------------------------------------------------------------------
                ' Realizar as consultas
                '------------------------------------------------------------------
                Dim objLista() As basTBFOR
                ' The result goes through the same fnClasseParaXml conversion, so the response
                ' shape matches the other queries.
                objLista = objTBFOR.fnConsulta02(intEmpresa, strNomeFant)

                '------------------------------------------------------------------
                ' Convertendo a classe para xml
                ' No padrão core
                '------------------------------------------------------------------
                fnConsulta03 = "<RETORNO>" _
                                   & "<DADOS>" _
                                   & fnClasseParaXml(objLista).ToString() _
                                   & "</DADOS>" _
                                   & "<SITUACAO>00</SITUACAO>" _
                                   & "<MENSAGEM>Ok</MENSAGEM>" _
                                   & "</RETORNO>"

            Else

                ' Returned only when EMPRESA or NOMEFANT is absent, with no DADOS element.
                fnConsulta03 = "<RETORNO>" _
                                   & "<SITUACAO>99</SITUACAO>" _
                                   & "<MENSAGEM>Parametros Inválidos</MENSAGEM>" _
                                   & "</RETORNO>"

            End If

        Catch Ex As ExcecaoBancoDados
            ' Database exceptions report their own Codigo and Mensagem.
            fnConsulta03 = "<RETORNO>"
            fnConsulta03 = fnConsulta03 & "<SITUACAO>" & Ex.Codigo & "</SITUACAO>"
            fnConsulta03 = fnConsulta03 & "<MENSAGEM>" & Ex.Mensagem & "</MENSAGEM>"
            fnConsulta03 = fnConsulta03 & "</RETORNO>"
        Catch ex As Exception
            ' Other failures report 99, with the message escaped for the markup.
            fnConsulta03 = "<RETORNO>"
            fnConsulta03 = fnConsulta03 & "<SITUACAO>99</SITUACAO>"
            fnConsulta03 = fnConsulta03 & "<MENSAGEM>" & fnEscaparTexto(ex.Message) & "</MENSAGEM>"
            fnConsulta03 = fnConsulta03 & "</RETORNO>"
        End Try

    End Function

#End Region

#Region "Consulta 04"
    ''' <summary>
    ''' Searches by company and CGCCPF text, forwarded untouched to ITBFOR.fnConsulta03. Unlike
    ''' fnChamaTelaManutencaoCPFCNPJ, nothing here trims the value or derives Fisjurid from its
    ''' length.
    ''' </summary>
    Public Function fnConsulta04(ByVal p_EntradaXml As String) As String

        Dim objEntradaXml As XDocument

        ' Parsing, validation and the data call share this Try.
        Try
            '------------------------------------------------------------------
            ' Instanciar banco de dados se caso não tenha sido instanciado
            '------------------------------------------------------------------
            If IsNothing(objTBFOR) Then
                ' The data object is created on the first call of any XML method on this instance.
                CriarBancoDeDados()
            End If

            '------------------------------------------------------------------
            ' Converter o parametro xml de entrada
            '------------------------------------------------------------------
            objEntradaXml = XDocument.Parse(p_EntradaXml)

            '------------------------------------------------------------------
            ' Verificar se todo os parametros de entrada foram enviados
            '------------------------------------------------------------------
            If Not objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value Is Nothing _
                And Not objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<CGCCPF>.Value Is Nothing Then

                '------------------------------------------------------------------
                ' Preencher as variaves com os valores do xml
                '------------------------------------------------------------------
                Dim intEmpresa As Integer
                Dim strCgcCpf As String

                ' An empty or non-numeric EMPRESA throws here and ends in the generic 99 answer.
                intEmpresa = CInt(objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<EMPRESA>.Value)
                ' CGCCPF is kept as text exactly as received, so any leading zeros and punctuation
                ' reach the data layer unchanged.
                strCgcCpf = objEntradaXml...<ENTRADA>...<DADOS>...<PARAMETROS>...<CGCCPF>.Value

                '------------------------------------------------------------------
                ' Realizar as consultas
                '------------------------------------------------------------------
                Dim objLista() As basTBFOR
                ' The returned array is converted by fnClasseParaXml like the other queries. A
                ' Nothing array ends in 99.
                objLista = objTBFOR.fnConsulta03(intEmpresa, strCgcCpf)

                '------------------------------------------------------------------
                ' Convertendo a classe para xml
                ' No padrão core
                '------------------------------------------------------------------
                fnConsulta04 = "<RETORNO>" _
                                   & "<DADOS>" _
                                   & fnClasseParaXml(objLista).ToString() _
                                   & "</DADOS>" _
                                   & "<SITUACAO>00</SITUACAO>" _
                                   & "<MENSAGEM>Ok</MENSAGEM>" _
                                   & "</RETORNO>"

            Else

                ' Returned when EMPRESA or CGCCPF is missing from the input entirely.
                fnConsulta04 = "<RETORNO>" _
                                   & "<SITUACAO>99</SITUACAO>" _
                                   & "<MENSAGEM>Parametros Inválidos</MENSAGEM>" _
                                   & "</RETORNO>"

            End If

        Catch Ex As ExcecaoBancoDados
            ' Database exceptions report their own Codigo and Mensagem.
            fnConsulta04 = "<RETORNO>"
            fnConsulta04 = fnConsulta04 & "<SITUACAO>" & Ex.Codigo & "</SITUACAO>"
            fnConsulta04 = fnConsulta04 & "<MENSAGEM>" & Ex.Mensagem & "</MENSAGEM>"
            fnConsulta04 = fnConsulta04 & "</RETORNO>"
        Catch ex As Exception
            ' Other failures report 99, with the message escaped for the markup.
            fnConsulta04 = "<RETORNO>"
            fnConsulta04 = fnConsulta04 & "<SITUACAO>99</SITUACAO>"
            fnConsulta04 = fnConsulta04 & "<MENSAGEM>" & fnEscaparTexto(ex.Message) & "</MENSAGEM>"
            fnConsulta04 = fnConsulta04 & "</RETORNO>"
        End Try

    End Function

#End Region

#Region "Alterar"
    ''' <summary>
    ''' Updates one supplier from a TBFOR element. The check only needs some TBFOR somewhere under
    ''' ENTRADA and DADOS. The DADOS element then becomes the root of a new document handed to
    ''' fnXmlParaClasse, whose descendant searches take each field from the first TBFOR that
    ''' contains it. Fields absent from the input reach sbAlterar as 0 or Nothing. Success gives
    ''' SITUACAO 00 with no DADOS, and a missing TBFOR gives 99 "Estrutura do XML de entrada
    ''' inválida.".
    ''' </summary>
    Public Function fnAlterar(ByVal p_EntradaXml As String) As String

        Dim objEntradaXml As XDocument

        ' If the input held two DADOS elements, the new document would get two roots. XDocument
        ' rejects that with an exception, which ends in the 99 answer.
        Try

            '------------------------------------------------------------------
            ' Instanciar banco de dados se caso não tenha sido instanciado
            '------------------------------------------------------------------
            If IsNothing(objTBFOR) Then
                ' The data object is created on the first call of any XML method on this instance.
                CriarBancoDeDados()
            End If
            '------------------------------------------------------------------
            ' Converter o parametro xml de entrada
            '------------------------------------------------------------------
            objEntradaXml = XDocument.Parse(p_EntradaXml)

            '------------------------------------------------------------------
            ' Verificar se todos os itens obrigatórios itens no xml de entrada 
            ' obrigatórios
            '------------------------------------------------------------------

            If Not objEntradaXml...<ENTRADA>...<DADOS>...<TBFOR>.Value Is Nothing Then

                '------------------------------------------------------------------
                ' Preencher as variaves com os valores do xml
                '------------------------------------------------------------------
                Dim objEntrada As New XDocument(objEntradaXml...<ENTRADA>...<DADOS>)
                '------------------------------------------------------------------
                ' Realiza a alteração
                '------------------------------------------------------------------
                objTBFOR.sbAlterar(fnXmlParaClasse(objEntrada))

                '------------------------------------------------------------------
                ' Mensagem no exceto aqui
                '------------------------------------------------------------------
                fnAlterar = "<RETORNO>" _
                          & "<SITUACAO>00</SITUACAO>" _
                          & "<MENSAGEM>Ok</MENSAGEM>" _
                          & "</RETORNO>"

            Else

                'Mensagem informado que todos os parametros são obrigatórios
                fnAlterar = "<RETORNO>" _
                           & "<SITUACAO>99</SITUACAO>" _
                           & "<MENSAGEM>Estrutura do XML de entrada inválida.</MENSAGEM>" _
                           & "</RETORNO>"

            End If

        Catch Ex As ExcecaoBancoDados
            ' Errors raised by sbAlterar as ExcecaoBancoDados report their own code and message.
            fnAlterar = "<RETORNO>"
            fnAlterar = fnAlterar & "<SITUACAO>" & Ex.Codigo & "</SITUACAO>"
            fnAlterar = fnAlterar & "<MENSAGEM>" & Ex.Mensagem & "</MENSAGEM>"
            fnAlterar = fnAlterar & "</RETORNO>"
        Catch ex As Exception
            ' Conversion failures from fnXmlParaClasse, such as a non-numeric CODFORN, arrive here
            ' and report 99.
            fnAlterar = "<RETORNO>"
            fnAlterar = fnAlterar & "<SITUACAO>99</SITUACAO>"
            fnAlterar = fnAlterar & "<MENSAGEM>" & fnEscaparTexto(ex.Message) & "</MENSAGEM>"
            fnAlterar = fnAlterar & "</RETORNO>"
        End Try
    End Function
#End Region

#Region "Inserir"
    ''' <summary>
    ''' Inserts one supplier, with the same input structure, conversion and answers as fnAlterar but
    ''' sbInserir as the data call. The record carries whatever EMPRESA and CODFORN the input gives,
    ''' or 0 when they are absent. This class assigns no code itself.
    ''' </summary>
    Public Function fnInserir(ByVal p_EntradaXml As String) As String

        Dim objEntradaXml As XDocument

        ' The parse, the document rebuild and the conversion are all inside this Try, so their
        ' failures become 99 answers.
        Try
            '------------------------------------------------------------------
            ' Instanciar banco de dados se caso não tenha sido instanciado
            '------------------------------------------------------------------
            If IsNothing(objTBFOR) Then
                ' The data object is created on the first call of any XML method on this instance.
                CriarBancoDeDados()
            End If

            '------------------------------------------------------------------
            ' Converter o parametro xml de entrada
            '------------------------------------------------------------------
            objEntradaXml = XDocument.Parse(p_EntradaXml)

            '------------------------------------------------------------------
            ' Verificar se todos os itens obrigatórios itens no xml de entrada 
            ' obrigatórios
            '------------------------------------------------------------------

            If Not objEntradaXml...<ENTRADA>...<DADOS>...<TBFOR>.Value Is Nothing Then

                '------------------------------------------------------------------
                ' Preencher as variaves com os valores do xml
                '------------------------------------------------------------------
                Dim objEntrada As New XDocument(objEntradaXml...<ENTRADA>...<DADOS>)
                '------------------------------------------------------------------
                ' Realiza a inclusão
                '------------------------------------------------------------------
                objTBFOR.sbInserir(fnXmlParaClasse(objEntrada))

                '------------------------------------------------------------------
                ' Mensagem no exceto aqui
                '------------------------------------------------------------------
                fnInserir = "<RETORNO>" _
                         & "<SITUACAO>00</SITUACAO>" _
                         & "<MENSAGEM>Ok</MENSAGEM>" _
                         & "</RETORNO>"

            Else

                'Mensagem informado que todos os parametros são obrigatórios
                fnInserir = "<RETORNO>" _
                           & "<SITUACAO>99</SITUACAO>" _
                           & "<MENSAGEM>Estrutura do XML de entrada inválida.</MENSAGEM>" _
                           & "</RETORNO>"

            End If

        Catch Ex As ExcecaoBancoDados
            ' Errors raised by sbInserir as ExcecaoBancoDados report their own code and message.
            fnInserir = "<RETORNO>"
            fnInserir = fnInserir & "<SITUACAO>" & Ex.Codigo & "</SITUACAO>"
            fnInserir = fnInserir & "<MENSAGEM>" & Ex.Mensagem & "</MENSAGEM>"
            fnInserir = fnInserir & "</RETORNO>"
        Catch ex As Exception
            ' Conversion or structure failures report 99 with the escaped message.
            fnInserir = "<RETORNO>"
            fnInserir = fnInserir & "<SITUACAO>99</SITUACAO>"
            fnInserir = fnInserir & "<MENSAGEM>" & fnEscaparTexto(ex.Message) & "</MENSAGEM>"
            fnInserir = fnInserir & "</RETORNO>"
        End Try
    End Function
#End Region

#End Region

#Region "Rotinas Privado"
    ''' <summary>
    ''' Builds a basTBFOR from the TBFOR data, taking each field from the first matching element
    ''' found below any TBFOR. A present element is converted and assigned. An absent one leaves 0
    ''' for EMPRESA, CODFORN, CODCOMPR, FLAGIPI, STTR, CODCIDADE and LIMCRED, and Nothing for the
    ''' text fields. A present but empty element gives "" for text, but makes CInt or CDbl throw for
    ''' the numeric fields.
    ''' </summary>
    Private Function fnXmlParaClasse(ByVal p_EntradaXml As XDocument) As basTBFOR

        ' Every property below is set on one branch or the other, so the result never depends on
        ' basTBFOR's own defaults for these fields.
        Dim objSaida As New basTBFOR

        ' Any failure in the conversions below is caught only to be rethrown, so no partly filled
        ' record is ever returned.
        Try

            'para objeto
            '------------------------------------------------------------------
            ' Iniciar a classe com os dados do XML
            '------------------------------------------------------------------

            '------------------------------------------------------------------
            ' Inteiro
            '------------------------------------------------------------------
            If Not p_EntradaXml...<TBFOR>...<EMPRESA>.Value Is Nothing Then
                ' CInt turns text such as "42" into 42 and throws on "" or letters.
                objSaida.Empresa = CInt(p_EntradaXml...<TBFOR>...<EMPRESA>.Value)
            Else
                ' 0 marks an absent EMPRESA. A caller cannot tell it apart from an explicit
                ' <EMPRESA>0</EMPRESA>.
                objSaida.Empresa = 0
            End If

            ' CODFORN follows the same integer rule: converted when present, 0 when absent.
            If Not p_EntradaXml...<TBFOR>...<CODFORN>.Value Is Nothing Then
                objSaida.Codforn = CInt(p_EntradaXml...<TBFOR>...<CODFORN>.Value)
            Else
                objSaida.Codforn = 0
            End If


            '------------------------------------------------------------------
            ' String
            '------------------------------------------------------------------
            If Not p_EntradaXml...<TBFOR>...<FISJURID>.Value Is Nothing Then
                ' Text values are assigned exactly as read, with no trimming or length check.
                objSaida.Fisjurid = p_EntradaXml...<TBFOR>...<FISJURID>.Value
            Else
                ' Nothing, not "", marks an absent element. A present empty element gives ""
                ' instead.
                objSaida.Fisjurid = Nothing
            End If

            ' RAZSOCIAL, like the rest of the text fields, follows the Nothing-when-absent rule.
            If Not p_EntradaXml...<TBFOR>...<RAZSOCIAL>.Value Is Nothing Then
                objSaida.Razsocial = p_EntradaXml...<TBFOR>...<RAZSOCIAL>.Value
            Else
                objSaida.Razsocial = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<NOMEFANT>.Value Is Nothing Then
                objSaida.Nomefant = p_EntradaXml...<TBFOR>...<NOMEFANT>.Value
            Else
                objSaida.Nomefant = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<ENDERECO>.Value Is Nothing Then
                objSaida.Endereco = p_EntradaXml...<TBFOR>...<ENDERECO>.Value
            Else
                objSaida.Endereco = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<BAIRRO>.Value Is Nothing Then
                objSaida.Bairro = p_EntradaXml...<TBFOR>...<BAIRRO>.Value
            Else
                objSaida.Bairro = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CIDADE>.Value Is Nothing Then
                objSaida.Cidade = p_EntradaXml...<TBFOR>...<CIDADE>.Value
            Else
                objSaida.Cidade = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<UF>.Value Is Nothing Then
                objSaida.Uf = p_EntradaXml...<TBFOR>...<UF>.Value
            Else
                objSaida.Uf = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<PAIS>.Value Is Nothing Then
                objSaida.Pais = p_EntradaXml...<TBFOR>...<PAIS>.Value
            Else
                objSaida.Pais = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CEP>.Value Is Nothing Then
                objSaida.Cep = p_EntradaXml...<TBFOR>...<CEP>.Value
            Else
                objSaida.Cep = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CXAPOSTAL>.Value Is Nothing Then
                objSaida.Cxapostal = p_EntradaXml...<TBFOR>...<CXAPOSTAL>.Value
            Else
                objSaida.Cxapostal = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<TIPO1>.Value Is Nothing Then
                objSaida.Tipo1 = p_EntradaXml...<TBFOR>...<TIPO1>.Value
            Else
                objSaida.Tipo1 = Nothing
            End If

            ' The four phone groups (TIPO, DDI, DDD, TELEFONE, RAMAL with suffixes 1 to 4) are all
            ' kept as text, so leading zeros survive.
            If Not p_EntradaXml...<TBFOR>...<DDI1>.Value Is Nothing Then
                objSaida.Ddi1 = p_EntradaXml...<TBFOR>...<DDI1>.Value
            Else
                objSaida.Ddi1 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<DDD1>.Value Is Nothing Then
                objSaida.Ddd1 = p_EntradaXml...<TBFOR>...<DDD1>.Value
            Else
                objSaida.Ddd1 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<TELEFONE1>.Value Is Nothing Then
                objSaida.Telefone1 = p_EntradaXml...<TBFOR>...<TELEFONE1>.Value
            Else
                objSaida.Telefone1 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<RAMAL1>.Value Is Nothing Then
                objSaida.Ramal1 = p_EntradaXml...<TBFOR>...<RAMAL1>.Value
            Else
                objSaida.Ramal1 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<TIPO2>.Value Is Nothing Then
                objSaida.Tipo2 = p_EntradaXml...<TBFOR>...<TIPO2>.Value
            Else
                objSaida.Tipo2 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<DDI2>.Value Is Nothing Then
                objSaida.Ddi2 = p_EntradaXml...<TBFOR>...<DDI2>.Value
            Else
                objSaida.Ddi2 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<DDD2>.Value Is Nothing Then
                objSaida.Ddd2 = p_EntradaXml...<TBFOR>...<DDD2>.Value
            Else
                objSaida.Ddd2 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<TELEFONE2>.Value Is Nothing Then
                objSaida.Telefone2 = p_EntradaXml...<TBFOR>...<TELEFONE2>.Value
            Else
                objSaida.Telefone2 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<RAMAL2>.Value Is Nothing Then
                objSaida.Ramal2 = p_EntradaXml...<TBFOR>...<RAMAL2>.Value
            Else
                objSaida.Ramal2 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<TIPO3>.Value Is Nothing Then
                objSaida.Tipo3 = p_EntradaXml...<TBFOR>...<TIPO3>.Value
            Else
                objSaida.Tipo3 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<DDI3>.Value Is Nothing Then
                objSaida.Ddi3 = p_EntradaXml...<TBFOR>...<DDI3>.Value
            Else
                objSaida.Ddi3 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<DDD3>.Value Is Nothing Then
                objSaida.Ddd3 = p_EntradaXml...<TBFOR>...<DDD3>.Value
            Else
                objSaida.Ddd3 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<TELEFONE3>.Value Is Nothing Then
                objSaida.Telefone3 = p_EntradaXml...<TBFOR>...<TELEFONE3>.Value
            Else
                objSaida.Telefone3 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<RAMAL3>.Value Is Nothing Then
                objSaida.Ramal3 = p_EntradaXml...<TBFOR>...<RAMAL3>.Value
            Else
                objSaida.Ramal3 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<TIPO4>.Value Is Nothing Then
                objSaida.Tipo4 = p_EntradaXml...<TBFOR>...<TIPO4>.Value
            Else
                objSaida.Tipo4 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<DDI4>.Value Is Nothing Then
                objSaida.Ddi4 = p_EntradaXml...<TBFOR>...<DDI4>.Value
            Else
                objSaida.Ddi4 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<DDD4>.Value Is Nothing Then
                objSaida.Ddd4 = p_EntradaXml...<TBFOR>...<DDD4>.Value
            Else
                objSaida.Ddd4 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<TELEFONE4>.Value Is Nothing Then
                objSaida.Telefone4 = p_EntradaXml...<TBFOR>...<TELEFONE4>.Value
            Else
                objSaida.Telefone4 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<RAMAL4>.Value Is Nothing Then
                objSaida.Ramal4 = p_EntradaXml...<TBFOR>...<RAMAL4>.Value
            Else
                objSaida.Ramal4 = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<ATIVIDADE>.Value Is Nothing Then
                objSaida.Atividade = p_EntradaXml...<TBFOR>...<ATIVIDADE>.Value
            Else
                objSaida.Atividade = Nothing
            End If

            ' CGCCPF is stored as text as received, with no check of its length or digits.
            If Not p_EntradaXml...<TBFOR>...<CGCCPF>.Value Is Nothing Then
                objSaida.Cgccpf = p_EntradaXml...<TBFOR>...<CGCCPF>.Value
            Else
                objSaida.Cgccpf = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<INSCESTAD>.Value Is Nothing Then
                objSaida.Inscestad = p_EntradaXml...<TBFOR>...<INSCESTAD>.Value
            Else
                objSaida.Inscestad = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<INSCMUN>.Value Is Nothing Then
                objSaida.Inscmun = p_EntradaXml...<TBFOR>...<INSCMUN>.Value
            Else
                objSaida.Inscmun = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CODCOMPR>.Value Is Nothing Then
                ' CODCOMPR sits among the text fields but follows the integer rule: CInt when
                ' present, 0 when absent.
                objSaida.Codcompr = CInt(p_EntradaXml...<TBFOR>...<CODCOMPR>.Value)
            Else
                objSaida.Codcompr = 0
            End If

            If Not p_EntradaXml...<TBFOR>...<NOMECOMPR>.Value Is Nothing Then
                objSaida.Nomecompr = p_EntradaXml...<TBFOR>...<NOMECOMPR>.Value
            Else
                objSaida.Nomecompr = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CTACONTAB>.Value Is Nothing Then
                objSaida.Ctacontab = p_EntradaXml...<TBFOR>...<CTACONTAB>.Value
            Else
                objSaida.Ctacontab = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CLASSABC>.Value Is Nothing Then
                objSaida.Classabc = p_EntradaXml...<TBFOR>...<CLASSABC>.Value
            Else
                objSaida.Classabc = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<TIPODOC>.Value Is Nothing Then
                objSaida.Tipodoc = p_EntradaXml...<TBFOR>...<TIPODOC>.Value
            Else
                objSaida.Tipodoc = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CODBCO>.Value Is Nothing Then
                objSaida.Codbco = p_EntradaXml...<TBFOR>...<CODBCO>.Value
            Else
                objSaida.Codbco = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CODAGE>.Value Is Nothing Then
                objSaida.Codage = p_EntradaXml...<TBFOR>...<CODAGE>.Value
            Else
                objSaida.Codage = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CODCTA>.Value Is Nothing Then
                objSaida.Codcta = p_EntradaXml...<TBFOR>...<CODCTA>.Value
            Else
                objSaida.Codcta = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<OBS>.Value Is Nothing Then
                objSaida.Obs = p_EntradaXml...<TBFOR>...<OBS>.Value
            Else
                objSaida.Obs = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<FLAGIPI>.Value Is Nothing Then
                ' FLAGIPI accepts any integer text. No range is checked here.
                objSaida.Flagipi = CInt(p_EntradaXml...<TBFOR>...<FLAGIPI>.Value)
            Else
                objSaida.Flagipi = 0
            End If

            If Not p_EntradaXml...<TBFOR>...<STTR>.Value Is Nothing Then
                ' STTR follows the same integer rule, with no range check.
                objSaida.Sttr = CInt(p_EntradaXml...<TBFOR>...<STTR>.Value)
            Else
                objSaida.Sttr = 0
            End If

            If Not p_EntradaXml...<TBFOR>...<LIMCRED>.Value Is Nothing Then
                ' CDbl parses using the current culture, so whether "," or "." is read as the
                ' decimal separator depends on the thread's culture settings. fnClasseParaXml
                ' writes LIMCRED under the same culture.
                objSaida.Limcred = CDbl(p_EntradaXml...<TBFOR>...<LIMCRED>.Value)
            Else
                objSaida.Limcred = 0.0#
            End If

            If Not p_EntradaXml...<TBFOR>...<AUTORIZALD>.Value Is Nothing Then
                objSaida.Autorizald = p_EntradaXml...<TBFOR>...<AUTORIZALD>.Value
            Else
                objSaida.Autorizald = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<CODCIDADE>.Value Is Nothing Then
                ' CODCIDADE is converted with CInt, even though CIDADE above is kept as text.
                objSaida.Codcidade = CInt(p_EntradaXml...<TBFOR>...<CODCIDADE>.Value)
            Else
                objSaida.Codcidade = 0
            End If

            If Not p_EntradaXml...<TBFOR>...<INSCESTIND>.Value Is Nothing Then
                objSaida.Inscestind = p_EntradaXml...<TBFOR>...<INSCESTIND>.Value
            Else
                objSaida.Inscestind = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<SIMPLES>.Value Is Nothing Then
                objSaida.Simples = p_EntradaXml...<TBFOR>...<SIMPLES>.Value
            Else
                objSaida.Simples = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<INSCREDCOM>.Value Is Nothing Then
                objSaida.Inscredcom = p_EntradaXml...<TBFOR>...<INSCREDCOM>.Value
            Else
                objSaida.Inscredcom = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<INSCREDIND>.Value Is Nothing Then
                objSaida.Inscredind = p_EntradaXml...<TBFOR>...<INSCREDIND>.Value
            Else
                objSaida.Inscredind = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<NUMERO>.Value Is Nothing Then
                objSaida.Numero = p_EntradaXml...<TBFOR>...<NUMERO>.Value
            Else
                objSaida.Numero = Nothing
            End If

            If Not p_EntradaXml...<TBFOR>...<COMPLEMENTO>.Value Is Nothing Then
                ' This is the last field read, matching the last element written by
                ' fnClasseParaXml.
                objSaida.Complemento = p_EntradaXml...<TBFOR>...<COMPLEMENTO>.Value
            Else
                objSaida.Complemento = Nothing
            End If


        Catch ex As Exception
            ' Rethrows to the calling fnAlterar or fnInserir, whose general handler reports 99.
            ' The Return below is not reached on this path.
            Throw ex
        End Try

        ' Retornando o objeto
        Return objSaida


    End Function

    ''' <summary>
    ''' Serialises an array of basTBFOR into a ListaTBFOR document with one TBFOR per record. Each
    ''' record uses the same element names that fnXmlParaClasse reads, in the same order. Text
    ''' fields pass through fnEscaparTexto, and numeric fields are appended directly. The finished
    ''' string is parsed at the end, so any markup that does not form a single well-formed document
    ''' surfaces as an exception to the calling query.
    ''' </summary>
    Private Function fnClasseParaXml(ByVal p_EntradaCls() As basTBFOR) As XDocument
        Dim strRetorno As String

        Try

            'para xml do tipo string
            '------------------------------------------------------------------
            ' Iniciar a classe com os dados do XML
            ' tem que ficar tudo em uma unica linha para nao dar erro no final
            '------------------------------------------------------------------
            strRetorno = "<ListaTBFOR>"
            ' An empty array skips the loop and yields an empty ListaTBFOR. A Nothing array throws
            ' on Length.
            For i As Integer = 0 To p_EntradaCls.Length - 1

                ' Each iteration appends one complete TBFOR, so opening and closing tags stay
                ' balanced across records.
                strRetorno = strRetorno & "<TBFOR>"

                strRetorno = strRetorno & "<EMPRESA>"
                ' Appended without fnEscaparTexto, unlike the text fields. fnXmlParaClasse fills
                ' this property through CInt.
                strRetorno = strRetorno & p_EntradaCls(i).Empresa
                strRetorno = strRetorno & "</EMPRESA>"

                strRetorno = strRetorno & "<CODFORN>"
                strRetorno = strRetorno & p_EntradaCls(i).Codforn
                strRetorno = strRetorno & "</CODFORN>"

                strRetorno = strRetorno & "<FISJURID>"
                ' A value like "A & B" is written as "A &amp; B", so the final Parse succeeds. A
                ' Nothing value concatenates as an empty element, for example
                ' <FISJURID></FISJURID>, which fnXmlParaClasse would read back as "" rather than
                ' Nothing.
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Fisjurid)
                strRetorno = strRetorno & "</FISJURID>"

                strRetorno = strRetorno & "<RAZSOCIAL>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Razsocial)
                strRetorno = strRetorno & "</RAZSOCIAL>"

                strRetorno = strRetorno & "<NOMEFANT>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Nomefant)
                strRetorno = strRetorno & "</NOMEFANT>"

                strRetorno = strRetorno & "<ENDERECO>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Endereco)
                strRetorno = strRetorno & "</ENDERECO>"

                strRetorno = strRetorno & "<BAIRRO>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Bairro)
                strRetorno = strRetorno & "</BAIRRO>"

                strRetorno = strRetorno & "<CIDADE>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Cidade)
                strRetorno = strRetorno & "</CIDADE>"

                strRetorno = strRetorno & "<UF>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Uf)
                strRetorno = strRetorno & "</UF>"


                strRetorno = strRetorno & "<PAIS>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Pais)
                strRetorno = strRetorno & "</PAIS>"

                strRetorno = strRetorno & "<CEP>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Cep)
                strRetorno = strRetorno & "</CEP>"

                strRetorno = strRetorno & "<CXAPOSTAL>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Cxapostal)
                strRetorno = strRetorno & "</CXAPOSTAL>"

                strRetorno = strRetorno & "<TIPO1>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Tipo1)
                strRetorno = strRetorno & "</TIPO1>"


                strRetorno = strRetorno & "<DDI1>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ddi1)
                strRetorno = strRetorno & "</DDI1>"

                strRetorno = strRetorno & "<DDD1>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ddd1)
                strRetorno = strRetorno & "</DDD1>"

                strRetorno = strRetorno & "<TELEFONE1>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Telefone1)
                strRetorno = strRetorno & "</TELEFONE1>"

                strRetorno = strRetorno & "<RAMAL1>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ramal1)
                strRetorno = strRetorno & "</RAMAL1>"


                strRetorno = strRetorno & "<TIPO2>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Tipo2)
                strRetorno = strRetorno & "</TIPO2>"


                strRetorno = strRetorno & "<DDI2>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ddi2)
                strRetorno = strRetorno & "</DDI2>"

                strRetorno = strRetorno & "<DDD2>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ddd2)
                strRetorno = strRetorno & "</DDD2>"

                strRetorno = strRetorno & "<TELEFONE2>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Telefone2)
                strRetorno = strRetorno & "</TELEFONE2>"

                strRetorno = strRetorno & "<RAMAL2>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ramal2)
                strRetorno = strRetorno & "</RAMAL2>"

                strRetorno = strRetorno & "<TIPO3>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Tipo3)
                strRetorno = strRetorno & "</TIPO3>"


                strRetorno = strRetorno & "<DDI3>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ddi3)
                strRetorno = strRetorno & "</DDI3>"

                strRetorno = strRetorno & "<DDD3>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ddd3)
                strRetorno = strRetorno & "</DDD3>"

                strRetorno = strRetorno & "<TELEFONE3>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Telefone3)
                strRetorno = strRetorno & "</TELEFONE3>"

                strRetorno = strRetorno & "<RAMAL3>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ramal3)
                strRetorno = strRetorno & "</RAMAL3>"

                strRetorno = strRetorno & "<TIPO4>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Tipo4)
                strRetorno = strRetorno & "</TIPO4>"

                strRetorno = strRetorno & "<DDI4>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ddi4)
                strRetorno = strRetorno & "</DDI4>"

                strRetorno = strRetorno & "<DDD4>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ddd4)
                strRetorno = strRetorno & "</DDD4>"

                strRetorno = strRetorno & "<TELEFONE4>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Telefone4)
                strRetorno = strRetorno & "</TELEFONE4>"

                strRetorno = strRetorno & "<RAMAL4>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ramal4)
                strRetorno = strRetorno & "</RAMAL4>"

                strRetorno = strRetorno & "<ATIVIDADE>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Atividade)
                strRetorno = strRetorno & "</ATIVIDADE>"

                strRetorno = strRetorno & "<CGCCPF>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Cgccpf)
                strRetorno = strRetorno & "</CGCCPF>"

                strRetorno = strRetorno & "<INSCESTAD>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Inscestad)
                strRetorno = strRetorno & "</INSCESTAD>"

                strRetorno = strRetorno & "<INSCMUN>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Inscmun)
                strRetorno = strRetorno & "</INSCMUN>"

                strRetorno = strRetorno & "<CODCOMPR>"
                ' CODCOMPR, like FLAGIPI, STTR, LIMCRED and CODCIDADE further on, is written
                ' without escaping. These are the properties that fnXmlParaClasse converts with
                ' CInt or CDbl.
                strRetorno = strRetorno & p_EntradaCls(i).Codcompr
                strRetorno = strRetorno & "</CODCOMPR>"

                strRetorno = strRetorno & "<NOMECOMPR>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Nomecompr)
                strRetorno = strRetorno & "</NOMECOMPR>"

                strRetorno = strRetorno & "<CTACONTAB>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Ctacontab)
                strRetorno = strRetorno & "</CTACONTAB>"

                strRetorno = strRetorno & "<CLASSABC>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Classabc)
                strRetorno = strRetorno & "</CLASSABC>"

                strRetorno = strRetorno & "<TIPODOC>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Tipodoc)
                strRetorno = strRetorno & "</TIPODOC>"

                strRetorno = strRetorno & "<CODBCO>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Codbco)
                strRetorno = strRetorno & "</CODBCO>"

                strRetorno = strRetorno & "<CODAGE>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Codage)
                strRetorno = strRetorno & "</CODAGE>"

                strRetorno = strRetorno & "<CODCTA>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Codcta)
                strRetorno = strRetorno & "</CODCTA>"

                strRetorno = strRetorno & "<OBS>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Obs)
                strRetorno = strRetorno & "</OBS>"

                strRetorno = strRetorno & "<FLAGIPI>"
                strRetorno = strRetorno & p_EntradaCls(i).Flagipi
                strRetorno = strRetorno & "</FLAGIPI>"


                strRetorno = strRetorno & "<STTR>"
                strRetorno = strRetorno & p_EntradaCls(i).Sttr
                strRetorno = strRetorno & "</STTR>"

                strRetorno = strRetorno & "<LIMCRED>"
                ' The & operator turns a fractional value into text using the current culture.
                ' With a comma decimal separator, 1500.5 is written as "1500,5".
                strRetorno = strRetorno & p_EntradaCls(i).Limcred
                strRetorno = strRetorno & "</LIMCRED>"

                strRetorno = strRetorno & "<AUTORIZALD>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Autorizald)
                strRetorno = strRetorno & "</AUTORIZALD>"

                strRetorno = strRetorno & "<CODCIDADE>"
                strRetorno = strRetorno & p_EntradaCls(i).Codcidade
                strRetorno = strRetorno & "</CODCIDADE>"

                strRetorno = strRetorno & "<INSCESTIND>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Inscestind)
                strRetorno = strRetorno & "</INSCESTIND>"

                strRetorno = strRetorno & "<SIMPLES>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Simples)
                strRetorno = strRetorno & "</SIMPLES>"

                strRetorno = strRetorno & "<INSCREDCOM>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Inscredcom)
                strRetorno = strRetorno & "</INSCREDCOM>"


                strRetorno = strRetorno & "<INSCREDIND>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Inscredind)
                strRetorno = strRetorno & "</INSCREDIND>"

                strRetorno = strRetorno & "<NUMERO>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Numero)
                strRetorno = strRetorno & "</NUMERO>"

                strRetorno = strRetorno & "<COMPLEMENTO>"
                strRetorno = strRetorno & fnEscaparTexto(p_EntradaCls(i).Complemento)
                strRetorno = strRetorno & "</COMPLEMENTO>"

                ' Closes the current record before the next iteration opens another.
                strRetorno = strRetorno & "</TBFOR>"
            Next
            ' A single root wraps all records, because XDocument.Parse accepts only one top-level
            ' element.
            strRetorno = strRetorno & "</ListaTBFOR>"


            'para xml do tipo xml
            fnClasseParaXml = XDocument.Parse(strRetorno)

        Catch ex As Exception
            ' Rethrows to the calling query method, which reports 99 with the message.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns the text with the XML markup characters replaced by entities; Nothing stays Nothing.
    ''' </summary>
    Private Function fnEscaparTexto(ByVal p_strTexto As String) As String
        ' SecurityElement.Escape replaces &, <, >, double quote and apostrophe with entities. For
        ' example, x<y & 'z' becomes x&lt;y &amp; &apos;z&apos;. It is used for record text and
        ' for exception messages in the error answers.
        Return System.Security.SecurityElement.Escape(p_strTexto)
    End Function
#End Region


End Class
