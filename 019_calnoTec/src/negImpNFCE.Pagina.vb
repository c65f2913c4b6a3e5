' Builds the print job for an NFC-e receipt from its nfeProc XML. fnMontaImpressao sets up a
' portrait page 279 tall, picks width and left margin by printer type, and attaches placeholder
' substitutions read from the XML. It then passes the job to fnMontaEstrutura to add the content.
' fnChecaVariante tracks the vertical position in the shared field sngVariante and adds a new page
' when the next block would reach the page height, so one instance holds the position of only one
' build at a time.
Imports System.Xml.Linq
Imports Impressao

Partial Public Class negImpNFCE

    ''' <summary>
    ''' Running vertical position on the current page, in the same units as Tamanho.Altura;
    ''' fnMontaImpressao resets it and fnChecaVariante advances it or restarts it.
    ''' </summary>
    Dim sngVariante As Single

    Private Function fnMontaImpressao(ByVal p_xmlNFCE As XDocument, ByVal p_blnCompleta As Boolean, p_imgImagemLogo As Image) As basImpressao
        Try
            Dim objImpressao As New basImpressao
            ' Reset so the position left by a previous build on this instance does not carry into
            ' this one.
            sngVariante = 0

            objImpressao.Configuracao.Preview = False
            objImpressao.Configuracao.ExibeDialogo = False
            objImpressao.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato
            objImpressao.Configuracao.Tamanho.Altura = 279
            ' A blank or whitespace-only printer name leaves Impressora at its default.
            If Not Configuracao.Config.IN_ImpressoraNFCE.Trim = "" Then
                objImpressao.Configuracao.Impressora = Configuracao.Config.IN_ImpressoraNFCE
            End If
            ' PDF output gets a 210-wide sheet with a left border of 67, while other printers get
            ' a 76-wide roll with no border.
            If Configuracao.Config.IN_TipoImpressoraNFCE = Configuracao.enm_TipoImpressoraNFCE.pdf Then
                objImpressao.Configuracao.Tamanho.Largura = 210
                objImpressao.Configuracao.BordaEsquerda = 67
            Else
                objImpressao.Configuracao.Tamanho.Largura = 76
                objImpressao.Configuracao.BordaEsquerda = 0
            End If

            objImpressao.Configuracao.BordaSuperior = 0

            ' The substitution table is attached before fnMontaEstrutura runs, pairing "#" keys
            ' with values taken from the XML.
            objImpressao.Configuracao.PadroesDeSubstituicao = fnMontaMatrizDeSubstituicao(p_xmlNFCE)
            objImpressao = fnMontaEstrutura(p_xmlNFCE, p_blnCompleta, objImpressao, p_imgImagemLogo)


            Return objImpressao
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function


    Private Function fnMontaMatrizDeSubstituicao(ByVal p_xmlNFCE As XDocument) As basPadroesDeSubstituicao
        Try


            ' Each block below appends a basPadrao and then fills it through Padrao.Last, so every
            ' key must be set right after its own Add.
            Dim objPadroesDeSubstituicao As New basPadroesDeSubstituicao

            'Número da NFC-e
            objPadroesDeSubstituicao.Padrao.Add(New basPadrao)
            objPadroesDeSubstituicao.Padrao.Last.Chave = "#NumNF"
            If p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<ide>.<cNF>.Value IsNot Nothing Then
                objPadroesDeSubstituicao.Padrao.Last.Valor = p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<ide>.<nNF>.Value
            Else
                objPadroesDeSubstituicao.Padrao.Last.Valor = ""
            End If

            'Série da NFC-e
            objPadroesDeSubstituicao.Padrao.Add(New basPadrao)
            objPadroesDeSubstituicao.Padrao.Last.Chave = "#Serie"
            If p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<ide>.<serie>.Value IsNot Nothing Then
                objPadroesDeSubstituicao.Padrao.Last.Valor = p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<ide>.<serie>.Value
            Else
                objPadroesDeSubstituicao.Padrao.Last.Valor = ""
            End If

            'Data-Hora
            objPadroesDeSubstituicao.Padrao.Add(New basPadrao)
            objPadroesDeSubstituicao.Padrao.Last.Chave = "#DataHora"
            Dim dtmDataHora As DateTime
            ' dhEmi text is converted to DateTime implicitly, and the current time is used when
            ' the element is absent.
            If p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value IsNot Nothing Then
                dtmDataHora = p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value
            Else
                dtmDataHora = Now
            End If
            ' The zzz part appends the UTC offset, such as -03:00, after the time.
            objPadroesDeSubstituicao.Padrao.Last.Valor = dtmDataHora.ToString("dd/MM/yyyy HH:mm:ss zzz")

            'Tipo do documento
            objPadroesDeSubstituicao.Padrao.Add(New basPadrao)
            objPadroesDeSubstituicao.Padrao.Last.Chave = "#TipoDocumento"
            ' A CNPJ takes precedence over a CPF, any other recipient counts as a foreign ID, and
            ' the value is empty when there is no dest.
            If p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<dest>.Value IsNot Nothing Then
                If p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value IsNot Nothing Then
                    objPadroesDeSubstituicao.Padrao.Last.Valor = "CNPJ"
                ElseIf p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value IsNot Nothing Then
                    objPadroesDeSubstituicao.Padrao.Last.Valor = "CPF"
                Else
                    objPadroesDeSubstituicao.Padrao.Last.Valor = "ID Estrangeiro"
                End If
            Else
                objPadroesDeSubstituicao.Padrao.Last.Valor = ""
            End If

            'Número do documento
            objPadroesDeSubstituicao.Padrao.Add(New basPadrao)
            objPadroesDeSubstituicao.Padrao.Last.Chave = "#NumeroDocumento"
            ' Uses the same precedence as #TipoDocumento, so the number always matches the type
            ' shown.
            If p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<dest>.Value IsNot Nothing Then
                If p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value IsNot Nothing Then
                    objPadroesDeSubstituicao.Padrao.Last.Valor = p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value
                ElseIf p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value IsNot Nothing Then
                    objPadroesDeSubstituicao.Padrao.Last.Valor = p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value
                Else
                    objPadroesDeSubstituicao.Padrao.Last.Valor = p_xmlNFCE...<nfeProc>.<NFe>.<infNFe>.<dest>.<idEstrangeiro>.Value
                End If
            Else
                objPadroesDeSubstituicao.Padrao.Last.Valor = ""
            End If

            Return objPadroesDeSubstituicao


        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Adds a page when the current position plus this block and the next would reach 279;
    ''' otherwise it advances by this block only. For example, 270+5+5=280 adds a page and sets the
    ''' position to 3. By contrast, 100+5+5=110 leaves room, and the position becomes 105.
    ''' </summary>
    Private Function fnChecaVariante(p_objImpressao As basImpressao, ByVal p_sngAdicional As Single, ByVal p_snlProximo As Single) As basImpressao
        Try
            Dim objImpressao As basImpressao = p_objImpressao

            If sngVariante + p_sngAdicional + p_snlProximo >= 279 Then
                objImpressao.Dados.Add(New basDadoPagina)
                sngVariante = 3
            Else
                sngVariante += p_sngAdicional
            End If

            Return objImpressao
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

End Class
