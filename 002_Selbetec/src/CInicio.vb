' Entry points that validate and activate licenses by writing shared fields on Cripto, calling
' Cripto.sequencia and reading back Cripto.Resposta and Cripto.erro. Fprocessa checks a single
' license file. FprocessaCorp asks a COM query object for the company list and validates each
' company in turn. When every company fails, it offers activation through Fativar, which opens the
' activation form for the chosen option. Otherwise it re-runs the query for only the companies
' that passed. The forms report back by setting Cripto.Resposta, so every result flows through
' that one shared field.
Imports sa_glo_Componentes

Public Class CInicio
    Public Function Fprocessa(ByVal cnpj As String, ByVal prod As String, ByVal Caminho As String) As String

        Dim array1() As String
        Cripto.GNome = ""
        Cripto.GCNPJ = cnpj
        Cripto.GProduto = prod
        Cripto.GCaminho = Caminho
        Try
            ' Drops the four-character extension, keeps the file name and parses from its ninth
            ' character, e.g. "C:\Elroro\SSTI000215.lic" gives "SSTI000215" and company 15. Any
            ' failure leaves 0.
            array1 = Split(Mid(Caminho, 1, Len(Caminho) - 4), "\")
            Cripto.GEmpresa = CInt(Mid(array1(UBound(array1)), 9))
        Catch ex As Exception
            Cripto.GEmpresa = 0
        End Try
        ' Cleared so that only an error raised by sequencia sends the call into the failure branch
        ' below.
        Cripto.erro = ""

        ' And binds tighter than Or, and GNome was cleared just above. So this rejects an empty
        ' CNPJ, product or path, and answers 88 without calling sequencia.
        If Trim(Cripto.GNome) = "" And Trim(Cripto.GCNPJ) = "" Or Trim(Cripto.GProduto) = "" Or Trim(Cripto.GCaminho) = "" Then
            Cripto.Resposta = "88 - Parametros inválidos."
        Else
            Cripto.sequencia()
            If Cripto.erro <> "" Then
                ' Title skips the seven-character code prefix, e.g. "0002 - Elroro Gold" gives
                ' "Elroro Gold".
                MsgBox("Erro na validação: " + Cripto.erro, MsgBoxStyle.Critical, Mid(Cripto.GProduto, 8, Len(Cripto.GProduto)))
                Cripto.Resposta = "99 - Erro: " + Cripto.erro + ". Codigo instalação: #" + Cripto.ID
            End If
        End If
        ' When sequencia reports no error, the answer is whatever it left in Cripto.Resposta.
        Fprocessa = Cripto.Resposta
    End Function
    Public Function FprocessaCorp(ByVal url As String, ByVal empresas As String) As String

        ' The corporate path uses a fixed product and base folder. The per-company license path
        ' and CNPJ are filled in inside the loop below.
        Cripto.GocultarMsg = True
        Cripto.GNome = ""
        Cripto.GCNPJ = ""
        Cripto.GProduto = "0002 - Elroro Gold"
        Cripto.GCaminho = "C:\Elroro\"

        If Trim(url) = "" Then
            Cripto.Resposta = "88 - Parametros inválidos."
            NegLog.sbGravaLog("Corp", "Abertura da ZdllDom", Cripto.Resposta, "Selbetec", "FprocessaCorp", True, 0)
        End If

        Dim e As String = empresas
        Dim ObjDom
        Dim Resultado As String
        Dim Codigo As String
        Dim Retorno As String
        Dim XML As XElement
        Dim i As Integer
        Dim zReg As Object

        Try

            ' Late-bound COM call that sends the company query to url with the caller's empresas
            ' filter. Any COM or connection failure returns 99 at once.
            ObjDom = CreateObject("zdlldom.clsdom")
            ObjDom.Transacao = "Autoriza"
            ObjDom.Objeto = "zdllcad_empres.clscad_empres"
            ObjDom.Metodo = "Consulta_Empresas_Rel"
            ObjDom.URL = url
            ObjDom.AddChaves("empresas", empresas, 0)

            Resultado = ObjDom.Executa

            ' The result starts with a two-character status, then one separator, then the payload
            ' from the fourth character. Status 99 means the server reported an error.
            Codigo = Resultado.Substring(0, 2)
        Catch ex As Exception
            Cripto.Resposta = "99 - Erro: " + ex.Message
            NegLog.sbGravaLog("Corp", ex)
            Return Cripto.Resposta
        End Try

        If Codigo <> "99" Then

            Retorno = Resultado.Substring(3)
        Else

            Cripto.Resposta = "99 - Erro: " + Resultado.Substring(3) + ". Codigo instalação: #" + Cripto.ID
            NegLog.sbGravaLog("Corp", "Abertura da ZdllDom", Cripto.Resposta, "Selbetec", "FprocessaCorp", True, 0)
            Return Cripto.Resposta
        End If

        XML = XElement.Parse(Retorno)
        e = ""
        Dim n As Integer = XML.Descendants(XName.Get("REG")).Count
        Dim lista As String = ""
        Dim listaCnpj As String = ""
        Dim listaCnpjEmpresa As String = ""
        Dim contemProximoVencimento As Boolean = False
        Try

            ' Each REG element is validated in turn by pointing Cripto at that company's license
            ' file and CNPJ.
            For i = 0 To XML.Descendants(XName.Get("REG")).Count - 1

                Try
                    ' Same name pattern Fprocessa parses, e.g. company 15 gives
                    ' C:\Elroro\SSTI000215.lic.
                    Cripto.GCaminho = "C:\Elroro\" + "SSTI0002" + XML.Descendants(XName.Get("REG"))(i).Descendants(XName.Get("EMPRESA")).Value + ".lic"
                    Cripto.GCNPJ = Cripto.FormataCNPJ(XML.Descendants(XName.Get("REG"))(i).Descendants(XName.Get("CNPJ")).Value)
                    ' Preset to 99 so that, if sequencia leaves it unchanged, the error text is
                    ' appended as "99 - " plus Cripto.erro.
                    Cripto.Resposta = "99"
                    Cripto.sequencia()
                    If Cripto.Resposta = "99" Then
                        Cripto.Resposta = Cripto.Resposta + " - " + Cripto.erro
                    End If
                Catch ex As Exception
                    Cripto.Resposta = "99 - Erro no cadastro de empresas."
                    NegLog.sbGravaLog("Corp", ex)
                End Try

                ' Codes 00 and 11 count as usable, and the company number goes into lista. Any
                ' other code queues the company and its CNPJ for activation. Code 11 also marks an
                ' upcoming expiry.
                If Cripto.Resposta.Substring(0, 2) <> "00" And Cripto.Resposta.Substring(0, 2) <> "11" Then
                    listaCnpjEmpresa = listaCnpjEmpresa + XML.Descendants(XName.Get("REG"))(i).Descendants(XName.Get("EMPRESA")).Value + ","
                    listaCnpj = listaCnpj + Cripto.GCNPJ + ","
                Else
                    lista = lista + XML.Descendants(XName.Get("REG"))(i).Descendants(XName.Get("EMPRESA")).Value + ","
                    If Cripto.Resposta.Substring(0, 2) = "11" Then contemProximoVencimento = True
                End If

            Next

            ' Activation is offered only when some company failed and none passed. Mixed results
            ' fall through to the ElseIf and keep only the passing companies.
            If listaCnpjEmpresa <> "" And lista = "" Then

                listaCnpjEmpresa = Mid(listaCnpjEmpresa, 1, Len(listaCnpjEmpresa) - 1)
                If MsgBox("Há empresas com problemas de licenciamento deseja iniciar ativação?", vbYesNo, "Elroro") = vbYes Then
                    zReg = CreateObject("zoleregseg.regseguranca")

                    ' listaCnpj still ends in a comma, so its array has one extra empty element.
                    ' The loop is bounded by arListEmpresa, which was trimmed.
                    Dim arListEmpresa() As String = Split(listaCnpjEmpresa, ",")
                    Dim arListCnpjs() As String = Split(listaCnpj, ",")

                    listaCnpjEmpresa = ""
                    listaCnpj = ""

                    For i = 0 To UBound(arListEmpresa)
                        Cripto.GCNPJ = arListCnpjs(i)
                        Cripto.GCaminho = "C:\Elroro\" + "SSTI0002" + arListEmpresa(i) + ".lic"
                        ' Companies that share a CNPJ are activated once, since listaCnpj now
                        ' tracks CNPJs already tried. Each one runs the automatic form (option 1),
                        ' and only a 00 answer calls zReg.Replica with that CNPJ and company.
                        If Not listaCnpj.Contains(arListCnpjs(i)) Then
                            listaCnpj += Cripto.GCNPJ + ","
                            Cripto.Resposta = Fativar(1)
                            If Cripto.Resposta.Substring(0, 2) <> "00" Then
                                listaCnpjEmpresa += arListEmpresa(i) + ","
                            Else
                                zReg.Replica(Cripto.GCNPJ, arListEmpresa(i))
                            End If
                        End If
                    Next

                    ' Whatever the individual outcomes, the status screen is shown and the caller
                    ' is told to restart.
                    STelaStatus(url)
                    Cripto.Resposta = "99/Reinicie o Elroro."
                    ObjDom = Nothing
                    zReg = Nothing
                    Return Cripto.Resposta
                Else
                    If lista <> "" Then
                        e = lista
                        GoTo continua
                    Else
                        STelaStatus(url)
                        Cripto.Resposta = "99/Reinicie o Elroro."
                        ObjDom = Nothing
                        zReg = Nothing
                        Return Cripto.Resposta
                    End If
                End If

            ElseIf lista <> "" Then

                e = lista
                ' The expiry prompt appears only when some company returned 11 and the caller
                ' passed no company filter. Answering yes ends with the restart message.
                If contemProximoVencimento And empresas = "" Then
                    If MsgBox("Há empresa(s) com licenças proximas de expirar deseja verificar?", vbYesNo, "Elroro") = vbYes Then
                        STelaStatus(url)
                        Cripto.Resposta = "99/Reinicie o Elroro."
                        ObjDom = Nothing
                        Return Cripto.Resposta
                    End If
                End If

            Else
                ' Reached only when the response held no REG elements, since every element adds to
                ' one of the two lists.
                Cripto.Resposta = "23/Sem empresas cadastradas."
                ObjDom = Nothing
                zReg = Nothing
                Return Cripto.Resposta
            End If


' e holds the usable company numbers with a trailing comma, e.g. "15,16," becomes "15,16". The
' query is re-run for just those, and its raw result becomes the answer.
continua:

            Try
                e = Mid(e, 1, Len(e) - 1)
                ObjDom.Transacao = "Autoriza"
                ObjDom.Objeto = "zdllcad_empres.clscad_empres"
                ObjDom.Metodo = "Consulta_Empresas_Rel"
                ObjDom.URL = url
                ObjDom.AddChaves("empresas", e, 0)

                Cripto.Resposta = ObjDom.Executa
            Catch ex As Exception
                Cripto.Resposta = "99 - Erro: " + ex.Message
                NegLog.sbGravaLog("Corp", ex)
                Return Cripto.Resposta
            End Try
        Catch ex As Exception
            Cripto.Resposta = "99 - Erro: " + ex.Message
            NegLog.sbGravaLog("Corp", ex)
            Return Cripto.Resposta
        End Try

        ObjDom = Nothing
        zReg = Nothing
        Return Cripto.Resposta
    End Function
    Public Function Fativar(Optional opcao As Integer = 0) As String

        ' With opcao 0, the route is whatever Cripto.Gopcao holds after the Opcao dialog closes.
        ' Any other value is stored in Gopcao directly.
        If opcao = 0 Then
            Dim F As Object = New Opcao
            F.showDialog()
            F.Dispose()
        Else
            Cripto.Gopcao = opcao
        End If

        ' Options 1 and 4 open the same automatic form with argument 0 or 1, option 2 is
        ' semi-automatic and option 3 is manual. Option 0 gives 88, and any other value leaves
        ' Resposta as it was.
        Select Case Cripto.Gopcao

            Case 1
                Dim F As Object = New AtivacaoAutomatica(0)
                F.showDialog()
                F.Dispose()

            Case 2
                Dim F As Object = New AtivacaoSemiAuto
                F.showDialog()
                F.Dispose()
            Case 3
                Dim F As Object = New AtivacaoManual
                F.showDialog()
                F.Dispose()

            Case 4
                Dim F As Object = New AtivacaoAutomatica(1)
                F.showDialog()
                F.Dispose()

            Case 0
                Cripto.Resposta = "88"

        End Select


        Fativar = Cripto.Resposta
    End Function
    ''' <summary>
    ''' A failure while opening the status form is shown to the user and not passed on to the
    ''' caller.
    ''' </summary>
    Public Sub STelaStatus(url As String)
        Try
            Dim F As Object = New TelaStatus(url)
            F.showDialog()
            F.Dispose()

        Catch ex As Exception
            MsgBox("Erro: " + ex.Message, MsgBoxStyle.Critical, "Licenciador Elroro")

        End Try
    End Sub
    ''' <summary>
    ''' Returns the machine identification, or on an exception an XML fragment with STATUS 99 and
    ''' the exception message.
    ''' </summary>
    Public Function fnIdMaquina() As String

        Try
            fnIdMaquina = ""
            fnIdMaquina = Cripto.fnIdentificacaoMaquina
        Catch ex As Exception
            fnIdMaquina = "<RETORNO>"
            fnIdMaquina += "<STATUS>99</STATUS>"
            fnIdMaquina += "<MENSAGEM>" & ex.Message & "</MENSAGEM>"
            fnIdMaquina += "</RETORNO>"

        End Try

    End Function
End Class
