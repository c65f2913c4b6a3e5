' Looks up card-administrator data, discount percentages for a product, a seller and a user's
' manager, and NFC-e records joined to their orders, for the SQL Server side of the INFCE
' interface. Each public method builds a SQL string in the shared Comando field and runs it
' through objDados.fnExecutaComando, then either reads the first row or maps every row. A
' not-found database error counts as a normal outcome: for card lookups it opens a registration
' dialog and retries, for discounts it leaves the default value, and for order queries it gives an
' empty list. Other database errors are logged or rewrapped and rethrown. Comando is reassigned by
' every method, so two calls on one instance must not overlap.
Imports calnoTec.clsRetornaNFCE
Imports calnoTec.clsRetornaChaveAcesso
Imports System.Collections.Generic
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes
Imports Configuracao
Imports BancoDados

Partial Class repNFCE_SqlServer
    Implements INFCE


#Region "Propriedades"

#End Region
    ''' <summary>
    ''' Resolves the administrator for a company and card network, then derives the card brand and
    ''' its two-digit code from the stored network name, not from the caller's text.
    ''' </summary>
    Public Function fnBuscaDadosCartao(p_intEmpresa As Integer, p_strRedeCartao As String) As calnoTec.clsAdministradoraCartao Implements INFCE.fnBuscaDadosCartao
        Dim objCartao As clsAdministradoraCartao
        Try
            objCartao = Nothing

            Comando = "Select" & vbCrLf
            Comando &= "A.CODADM," & vbCrLf
            Comando &= "A.CNPJ," & vbCrLf
            Comando &= "R.REDE" & vbCrLf
            Comando &= "From" & vbCrLf
            Comando &= "TbAdministradoraCartao_Rede R" & vbCrLf
            Comando &= "Inner Join TbAdministradoraCartao A On" & vbCrLf
            Comando &= "A.CODADM = R.codadm" & vbCrLf
            Comando &= "Where" & vbCrLf
            Comando &= "A.empresa = " & p_intEmpresa & vbCrLf
            ' The network name is trimmed, upper-cased and has its quotes doubled before it is
            ' embedded, so " o'x " is matched as 'O''X'.
            Comando &= "And R.REDE = '" & p_strRedeCartao.Trim.ToUpper.Replace("'", "''") & "'" & vbCrLf
            Comando &= "order by" & vbCrLf
            Comando &= "A.CODADM" & vbCrLf

            ' Only row 0 is read, and the query orders by CODADM, so when several administrators
            ' share one network the lowest CODADM wins.
            Dim dts As DataSet = objDados.fnExecutaComando(Comando)
            objCartao = New clsAdministradoraCartao
            objCartao.CodAdministradora = dts.Tables(0).Rows(0).Item("CODADM").ToString
            objCartao.CNPJ = dts.Tables(0).Rows(0).Item("CNPJ").ToString
            objCartao.RedeCartao = dts.Tables(0).Rows(0).Item("REDE").ToString
            ' The tests run in order, so a name containing REDE or MASTER is Mastercard "01" even
            ' if it also says VISA. "VISA ELECTRON" gives Visa "02", and "ELO" falls to Outros
            ' "99".
            If objCartao.RedeCartao.Trim.ToUpper.Contains("REDE") Or objCartao.RedeCartao.Trim.ToUpper.Contains("MASTER") Or objCartao.RedeCartao.Trim.ToUpper.Contains("MAESTRO") Then
                objCartao.Bandeira = "Mastercard"
                objCartao.CodigoBandeira = "01"
            ElseIf objCartao.RedeCartao.Trim.ToUpper.Contains("VISA") Then
                objCartao.Bandeira = "Visa"
                objCartao.CodigoBandeira = "02"
            ElseIf objCartao.RedeCartao.Trim.ToUpper.Contains("AMEX") Then
                objCartao.Bandeira = "American Express"
                objCartao.CodigoBandeira = "03"
            Else
                objCartao.Bandeira = "Outros"
                objCartao.CodigoBandeira = "99"
            End If
        Catch ex As BancoDados.ExcecaoBancoDados
            ' On not-found the registration dialog opens, and after an OK the whole lookup runs
            ' again recursively. If the record is still missing, the dialog reopens, so the cycle
            ' ends only when a row exists or the user cancels. Cancelling logs the error and
            ' rethrows it.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                If fnCadastraAdministradora(p_strRedeCartao) Then
                    Return fnBuscaDadosCartao(p_intEmpresa, p_strRedeCartao)
                Else
                    NegLog.sbGravaLog(Config.Usuario, "Rotina: fnBuscaDadosCartao", ex)
                    Throw ex
                End If
            Else
                NegLog.sbGravaLog(Config.Usuario, "Rotina: fnBuscaDadosCartao", ex)
                Throw ex
            End If
        Catch ex As Exception
            NegLog.sbGravaLog(Config.Usuario, "Rotina: fnBuscaDadosCartao", ex)
            Throw ex
        End Try
        Return objCartao
    End Function

    ''' <summary>
    ''' Shows frmAdministradora modally, passing the configured company and user and the network
    ''' name. It returns True only when the form closes with DialogResult.OK. ShowDialog blocks the
    ''' caller until the form is closed.
    ''' </summary>
    Private Function fnCadastraAdministradora(bandeira As String) As Boolean
        Try
            Dim frm As New frmAdministradora(Config.Empresa, Config.Usuario, bandeira)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            NegLog.sbGravaLog(Config.Usuario, "Rotina: fnCadastraAdministradora", ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Gathers three percentages into one object: the configured limit, the product's discount and
    ''' the seller's value. Each lookup is independent, so a missing product does not stop the
    ''' seller lookup.
    ''' </summary>
    Public Function fnVerificaDescontos(p_intEmpresa As Integer, p_intcodVendedor As Integer, p_strCodProduto As String) As clsDescontosNFCE Implements INFCE.fnVerificaDescontos
        Try
            Dim objDescontos As New clsDescontosNFCE
            ' The configured limit is set before any query, so it is returned even when both
            ' lookups find nothing.
            objDescontos.DescontoConfigurado = Config.IN_LimiteDescontoNFCE
            '1- Buscar Desconto do item
            Try
                ' isnull turns a NULL PerDesc into 0. The product code is trimmed and its quotes
                ' are doubled before it goes into the string.
                Comando = "Select isnull(PerDesc, 0) As DESCONTO from tbmat Where Empresa = " & p_intEmpresa & " And coditem = '" & p_strCodProduto.Trim.Replace("'", "''") & "'"
                Dim dtbRetorno As DataSet = objDados.fnExecutaComando(Comando)
                objDescontos.DescontoProduto = Globais.fnToDbl(dtbRetorno.Tables(0).Rows(0).Item("DESCONTO").ToString)

            Catch ex As ExcecaoBancoDados
                ' Only not-found is swallowed, which leaves DescontoProduto at its initial value.
                ' Any other database error goes to the outer handler.
                If ex.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw ex
                End If
            End Try

            '2- Buscar Desconto do VENDEDOR  
            Try
                ' The seller's discount is read from PERCOMIS4 in TBVEN. The integer code is
                ' concatenated directly.
                Comando = "Select isnull(PERCOMIS4, 0) as DESCONTO FROM TBVEN Where Empresa = " & p_intEmpresa & " and CodVend = " & p_intcodVendedor
                Dim dtbRetorno As DataSet = objDados.fnExecutaComando(Comando)
                objDescontos.DescontoVendedor = Globais.fnToDbl(dtbRetorno.Tables(0).Rows(0).Item("DESCONTO").ToString)
            Catch ex As ExcecaoBancoDados
                If ex.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw ex
                End If
            End Try

            Return objDescontos

        Catch ex As ExcecaoBancoDados
            ' Database errors leave this method as a plain Exception whose text is "code -
            ' message", so callers no longer get the typed code.
            Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Finds the discount of the user's manager by joining the user's TBSEG row to the TBVEN seller
    ''' row whose CodVend equals CODGER.
    ''' </summary>
    Public Function fnBuscaDescontoGerente(p_intEmpresa As Integer, p_strCodUsuario As String) As Double Implements INFCE.fnBuscaDescontoGerente
        Try
            ' Setting the return variable first means the not-found path, which swallows the
            ' exception, returns 0.
            fnBuscaDescontoGerente = 0

            Comando = "Select "
            Comando &= " isnull(V.PERCOMIS4, 0) as DESCONTO "
            Comando &= " FROM"
            Comando &= " TBSEG S"
            Comando &= " inner join TBVEN V on"
            Comando &= " V.CodVend = S.CODGER"
            Comando &= " WHERE"
            ' The TBSEG row is always taken from company 1, while the seller row uses the
            ' requested company.
            Comando &= " S.EMPRESA = 1"
            Comando &= " and V.Empresa = " & p_intEmpresa
            Comando &= " and S.CodUsr = '" & p_strCodUsuario.Trim.Replace("'", "''") & "'"

            Dim dtsRetorno As DataSet = objDados.fnExecutaComando(Comando)
            fnBuscaDescontoGerente = Globais.fnToDbl(dtsRetorno.Tables(0).Rows(0).Item("DESCONTO").ToString)

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Returns NFC-e headers joined to their orders for one company, narrowed by optional filters.
    ''' The result list is built by fnMontaRetornoNFCEPedido from the returned DataSet.
    ''' </summary>
    Public Function fnConsultaNFCEPedido(p_intEmpresa As Integer, p_objFiltrosPedido As clsFiltrosPedido) As System.Collections.Generic.List(Of basNFCEPedido) Implements INFCE.fnConsultaNFCEPedido
        Try
            Comando = "Select" & vbCrLf
            Comando &= " T1.EMPRESA," & vbCrLf
            Comando &= " T1.ID," & vbCrLf
            Comando &= " T1.NUMEROPDV," & vbCrLf
            Comando &= " T1.TURNO," & vbCrLf
            Comando &= " T1.STATUS," & vbCrLf
            Comando &= " T1.TIPOMOVIMENTO," & vbCrLf
            Comando &= " T1.SEQDOC," & vbCrLf
            Comando &= " T1.SERIENFCE," & vbCrLf
            Comando &= " T1.NUMNFCE," & vbCrLf
            Comando &= " T1.CHAVENFCE," & vbCrLf
            Comando &= " T1.VENDEDOR," & vbCrLf
            Comando &= " T1.CLIENTE," & vbCrLf
            Comando &= " T1.DATA," & vbCrLf
            Comando &= " T1.HORA," & vbCrLf
            Comando &= " T1.DATAINICIO," & vbCrLf
            Comando &= " T1.HORAINICIO," & vbCrLf
            Comando &= " T1.VALORPRODUTOS," & vbCrLf
            Comando &= " T1.VALORDESCONTO," & vbCrLf
            Comando &= " T1.VALORACRESCIMO," & vbCrLf
            Comando &= " T1.VALORTOTAL," & vbCrLf
            Comando &= " T1.CARTAOFIDELIDADE," & vbCrLf
            Comando &= " T1.CARTAODESCONTO," & vbCrLf
            Comando &= " T1.ID_CAIXA," & vbCrLf
            Comando &= " T1.OPERADOR," & vbCrLf
            Comando &= " T1.STATUSVERTIS," & vbCrLf
            Comando &= " T1.STATUSCALCES," & vbCrLf
            Comando &= " T1.TIPO," & vbCrLf
            Comando &= " T1.CPFCNPJ," & vbCrLf
            Comando &= " T1.CONTINGENCIA," & vbCrLf
            Comando &= " isnull(T1.StatusTela, 0) as StatusTela," & vbCrLf
            Comando &= " isnull(T1.Mensagem, '') as Mensagem," & vbCrLf

            Comando &= " T2.ID_Pedido," & vbCrLf
            Comando &= " T2.ID_NFCE," & vbCrLf
            Comando &= " T2.Seq," & vbCrLf
            Comando &= " T2.Comanda," & vbCrLf
            Comando &= " T2.CodCliente," & vbCrLf
            Comando &= " T2.NomeCliente," & vbCrLf
            Comando &= " T2.ID_Bloco," & vbCrLf
            Comando &= " T2.DataHora," & vbCrLf
            Comando &= " T2.DataHoraFinalizacao," & vbCrLf
            Comando &= " T2.CodVendedor," & vbCrLf
            Comando &= " T2.QuantidadePessoas," & vbCrLf
            Comando &= " T2.Observacao," & vbCrLf
            Comando &= " T2.Situacao," & vbCrLf
            Comando &= " T2.Usuario," & vbCrLf
            ' Timestamp is converted to bigint so it arrives as a 64-bit integer instead of a byte
            ' array.
            Comando &= " CONVERT(bigint, T2.Timestamp) as Timestamp" & vbCrLf

            Comando &= " From" & vbCrLf
            ' NOLOCK reads without taking shared locks, so rows from uncommitted transactions can
            ' appear in the result.
            Comando &= " SATBPDV_NFCE T1 WITH(NOLOCK)" & vbCrLf
            Comando &= " Inner Join SATB_CCL_PEDIDO T2 On T1.EMPRESA = T2.EMPRESA and T1.ID = T2.ID_NFCE" & vbCrLf
            Comando &= " Where " & vbCrLf
            Comando &= " T1.EMPRESA = " & p_intEmpresa & vbCrLf
            ' A zero number or a blank name means no filter. Each active filter adds one And
            ' clause, so filters combine.
            If p_objFiltrosPedido.Comanda <> 0 Then
                Comando &= " And T2.Comanda = " & p_objFiltrosPedido.Comanda & vbCrLf
            End If
            If p_objFiltrosPedido.NomeCliente.Trim <> "" Then
                Comando &= " And T2.NomeCliente = '" & p_objFiltrosPedido.NomeCliente.Trim.Replace("'", "''") & "'" & vbCrLf
            End If
            If p_objFiltrosPedido.NumeroPedido <> 0 Then
                Comando &= " And T2.ID_Pedido = " & p_objFiltrosPedido.NumeroPedido & vbCrLf
            End If
            If p_objFiltrosPedido.NumeroNFCE <> 0 Then
                Comando &= " And T2.ID_NFCE = " & p_objFiltrosPedido.NumeroNFCE & vbCrLf
            End If
            ' The date range applies only when both ends are filled; one bound alone is ignored.
            ' BETWEEN includes both ends.
            If p_objFiltrosPedido.DataInicial.Trim <> "" AndAlso p_objFiltrosPedido.DataFinal.Trim <> "" Then
                Comando &= " And T1.Data between " & fnLiteralData(p_objFiltrosPedido.DataInicial) & " and " & fnLiteralData(p_objFiltrosPedido.DataFinal) & vbCrLf
            End If
            Return fnMontaRetornoNFCEPedido(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' Not-found gives an empty list instead of an error, so callers can loop over the
                ' result without a null check.
                Return New List(Of basNFCEPedido)
            End If
            Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Turns a filter value into a SQL literal. A value made only of digits (no sign, spaces or
    ''' separators) is quoted as is: "12345" gives '12345'. Anything else is quoted with inner quotes
    ''' doubled: o'x gives 'o''x'.
    ''' </summary>
    Private Function fnLiteralData(p_strValor As String) As String
        Dim strValor As String = p_strValor.Trim
        Dim lngValor As Long
        ' NumberStyles.None rejects signs, spaces and group separators, so "-5" or "1,000" skip
        ' this branch and take the quoting path below.
        If Long.TryParse(strValor, System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, lngValor) Then
            Return "'" & strValor & "'"
        End If
        ' A value already wrapped in quotes is unwrapped and its doubled quotes are restored
        ' first. That way "'o''x'" becomes 'o''x' again instead of being escaped twice.
        If strValor.Length >= 2 AndAlso strValor.StartsWith("'") AndAlso strValor.EndsWith("'") Then
            strValor = strValor.Substring(1, strValor.Length - 2).Replace("''", "'")
        End If
        Return "'" & strValor.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Maps every row of the first table into a basNFCE. It needs columns such as MODELO,
    ''' StatusTela and Mensagem to exist, and a missing column throws.
    ''' </summary>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basNFCE)
        Try

            Dim rows = From Registro As Data.DataRow In p_dtsEntrada.Tables(0).Rows

            ' A NULL field's ToString is empty, so the IIf fields fall back to 0 while plain
            ' string fields receive an empty string. IIf evaluates both branches, and the
            ' non-empty text depends on implicit conversion to each property's type, so text that
            ' is not numeric fails there. Status and StatusTela are converted from their text
            ' straight to the enum type.
            Return (From Registro In rows
                Select New basNFCE With {
                    .Empresa = IIf(Registro.Item("EMPRESA").ToString <> "", Registro.Item("EMPRESA").ToString, 0),
                    .Id = IIf(Registro.Item("ID").ToString <> "", Registro.Item("ID").ToString, 0),
                    .Numeropdv = IIf(Registro.Item("NUMEROPDV").ToString <> "", Registro.Item("NUMEROPDV").ToString, 0),
                    .Turno = IIf(Registro.Item("TURNO").ToString <> "", Registro.Item("TURNO").ToString, 0),
                    .Status = CType(Registro.Item("STATUS").ToString, enm_StatusNFCE),
                    .Tipomovimento = IIf(Registro.Item("TIPOMOVIMENTO").ToString <> "", Registro.Item("TIPOMOVIMENTO").ToString, 0),
                    .Seqdoc = IIf(Registro.Item("SEQDOC").ToString <> "", Registro.Item("SEQDOC").ToString, 0),
                   .Serienfce = Registro.Item("SERIENFCE").ToString,
                   .Numnfce = Registro.Item("NUMNFCE").ToString,
                   .Chavenfce = Registro.Item("CHAVENFCE").ToString,
                   .Modelo = Registro.Item("MODELO").ToString,
                   .Vendedor = IIf(Registro.Item("VENDEDOR").ToString <> "", Registro.Item("VENDEDOR").ToString, 0),
                   .Cliente = IIf(Registro.Item("CLIENTE").ToString <> "", Registro.Item("CLIENTE").ToString, 0),
                   .Data = Registro.Item("DATA").ToString,
                   .Hora = Registro.Item("HORA").ToString,
                   .Datainicio = Registro.Item("DATAINICIO").ToString,
                   .Horainicio = Registro.Item("HORAINICIO").ToString,
                   .Valorprodutos = IIf(Registro.Item("VALORPRODUTOS").ToString <> "", Registro.Item("VALORPRODUTOS").ToString, 0),
                   .Valordesconto = IIf(Registro.Item("VALORDESCONTO").ToString <> "", Registro.Item("VALORDESCONTO").ToString, 0),
                   .Valoracrescimo = IIf(Registro.Item("VALORACRESCIMO").ToString <> "", Registro.Item("VALORACRESCIMO").ToString, 0),
                   .Valortotal = IIf(Registro.Item("VALORTOTAL").ToString <> "", Registro.Item("VALORTOTAL").ToString, 0),
                   .Cartaofidelidade = Registro.Item("CARTAOFIDELIDADE").ToString,
                   .Cartaodesconto = Registro.Item("CARTAODESCONTO").ToString,
                   .Id_caixa = IIf(Registro.Item("ID_CAIXA").ToString <> "", Registro.Item("ID_CAIXA").ToString, 0),
                   .Operador = Registro.Item("OPERADOR").ToString,
                   .Statusvertis = Registro.Item("STATUSVERTIS").ToString,
                   .Statuscalces = Registro.Item("STATUSCALCES").ToString,
                   .Tipo = Registro.Item("TIPO").ToString,
                   .CPFCNPJ = Registro.Item("CPFCNPJ").ToString,
                   .contingencia = Registro.Item("CONTINGENCIA").ToString,
                   .StatusTela = CType(Registro.Item("StatusTela").ToString, enm_ModoTela),
                   .Mensagem = Registro.Item("Mensagem").ToString
                   }
                    ).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
