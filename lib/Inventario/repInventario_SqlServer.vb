''' <summary>
''' SQL Server repository of the inventory: products (TBMAT), their ICMS rate (TBICM by TBMAT.PERCISEN) and the
''' movement of the documents after the date (TBDOCIT of TBDOC not cancelled, direction by TBPNF.FLGES: 1 in).
''' </summary>
Friend Class repInventario_SqlServer

    ''' <summary>
    ''' Created by the constructor; fnConsulta01 calls its sbFechaBanco in a Finally, whether the
    ''' queries succeed or fail.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Shared between fnConsulta01 and fnConsulta: each query text is assembled here, then
    ''' fnConsulta runs whatever it holds, so it must be set before every call.
    ''' </summary>
    Private Comando As String

    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The rows of a query; none when it finds nothing.</summary>
    Private Function fnConsulta(ByVal p_dicParametros As Dictionary(Of String, Object)) As DataRowCollection
        Try
            Return objDados.fnExecutaComando(Comando, p_dicParametros).Tables(0).Rows
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A not-found error means an empty result, so an empty row collection is returned; any
            ' other error is rethrown as a plain Exception whose message is the numeric code, " -
            ' " and the data layer's message.
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
            Return New DataTable().Rows
        End Try
    End Function

    Private Function fnValor(ByVal p_drwRegistro As DataRow, ByVal p_strCampo As String) As Double
        ' Null columns count as 0, so a product without a price or cost gets the value 0, and a
        ' null movement quantity adds nothing.
        Return If(IsDBNull(p_drwRegistro(p_strCampo)), 0, CDbl(p_drwRegistro(p_strCampo)))
    End Function

    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strData As String, ByVal p_strGrupo As String) As basInventario
        Dim objRetorno As New basInventario
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            dicParametros.Add("@DATA", p_strData)

            ' The quantity each product moved after the date (plain columns: a computed one would take its type
            ' from the first row on the SQL Server stand-in).
            Dim dicMovimento As New Dictionary(Of String, Double)
            ' First pass: the net quantity per material code moved by documents dated after @DATA,
            ' skipping documents with STATUS '2'; FLGES '1' adds the quantity and any other value
            ' subtracts it.
            Comando = "Select I.CODMAT, I.QTDMAT, P.FLGES From TBDOCIT I"
            Comando &= " Inner Join TBDOC D On (D.EMPRESA = I.EMPRESA And D.SEQ = I.SEQ)"
            Comando &= " Inner Join TBPNF P On (P.EMPRESA = D.EMPRESA And P.CODIGO = D.TPMOV)"
            Comando &= " Where I.EMPRESA = @EMPRESA And D.STATUS <> '2' And D.DTEMDOC > @DATA"
            For Each drwRegistro As DataRow In fnConsulta(dicParametros)
                Dim strCodigo As String = drwRegistro("CODMAT").ToString.Trim
                ' Codes are trimmed before they become keys, so they match the trimmed CODITEM of
                ' the second query.
                If Not dicMovimento.ContainsKey(strCodigo) Then dicMovimento(strCodigo) = 0
                dicMovimento(strCodigo) += fnValor(drwRegistro, "QTDMAT") * IIf(drwRegistro("FLGES").ToString.Trim = "1", 1, -1)
            Next

            ' Second pass: the company's products, of one group when p_strGrupo is not blank, in
            ' code order.
            Comando = "Select M.CODITEM, M.DSCITEM, M.UNDITEM, M.CLASFISCAL, M.CODEQUIV, M.QTDITATU, M.PRCITEM, M.ULTCVALOR, M.VALULTVEND,"
            Comando &= " M.CUSTOCTB, M.CUSTMED, M.CUSTPADR, C.PERCICMS"
            Comando &= " From TBMAT M Left Join TBICM C On (C.EMPRESA = M.EMPRESA And C.CODIGO = M.PERCISEN)"
            Comando &= " Where M.EMPRESA = @EMPRESA"
            If p_strGrupo.Trim <> "" Then
                dicParametros.Add("@GRUPO", p_strGrupo.Trim)
                Comando &= " And M.GRPITEM = @GRUPO"
            End If
            Comando &= " Order By M.CODITEM"
            For Each drwRegistro As DataRow In fnConsulta(dicParametros)
                Dim objItem As New basItemInventario
                objItem.Codigo = drwRegistro("CODITEM").ToString.Trim
                ' Stock on the date is the current stock less the net movement after it; e.g.
                ' QTDITATU 10, a later entry of 4 and a later exit of 6 give a net of −2, so 10 −
                ' (−2) = 12.
                objItem.Quantidade = fnValor(drwRegistro, "QTDITATU") - If(dicMovimento.ContainsKey(objItem.Codigo), dicMovimento(objItem.Codigo), 0)
                ' Only products with positive stock on the date are kept; zero or negative
                ' quantities are dropped, so the result can be empty.
                If objItem.Quantidade > 0 Then
                    objItem.Descricao = drwRegistro("DSCITEM").ToString.Trim
                    objItem.Unidade = drwRegistro("UNDITEM").ToString.Trim
                    objItem.CodNCM = drwRegistro("CLASFISCAL").ToString.Trim
                    objItem.CodReferencia = drwRegistro("CODEQUIV").ToString.Trim
                    objItem.PercICMS = fnValor(drwRegistro, "PERCICMS")
                    With objItem.ValoresTotais
                        ' Each value is the quantity times a unit price or cost; e.g. 12 units at
                        ' PRCITEM 2.5 give PrecoProduto 30.
                        .PrecoProduto = objItem.Quantidade * fnValor(drwRegistro, "PRCITEM")
                        .PrecoUltimaCompra = objItem.Quantidade * fnValor(drwRegistro, "ULTCVALOR")
                        .PrecoUltimaVenda = objItem.Quantidade * fnValor(drwRegistro, "VALULTVEND")
                        .CustoContabil = objItem.Quantidade * fnValor(drwRegistro, "CUSTOCTB")
                        ' TBMAT keeps no managerial cost of its own: the average cost stands for it.
                        .CustoGerencial = objItem.Quantidade * fnValor(drwRegistro, "CUSTMED")
                        .CustoMedio = objItem.Quantidade * fnValor(drwRegistro, "CUSTMED")
                        .CustoPadrao = objItem.Quantidade * fnValor(drwRegistro, "CUSTPADR")
                    End With
                    objRetorno.Itens.Add(objItem)
                End If
            Next
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success and on failure, so the database object is closed even when a query
            ' throws.
            objDados.sbFechaBanco()
        End Try
        Return objRetorno
    End Function

End Class
