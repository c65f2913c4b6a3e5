' Reads and writes point-of-sale consumer invoice rows in SATBPDV_NFCE (and their item rows) on
' SQL Server by building SQL text, running it through objDados and mapping the results. The query
' methods and most update methods fill the class-level Comando string and, for list results, the
' class-level Retorno before returning it, so these members are shared and overwritten on every
' call. fnBuscaVencimentoPlano and fnConsultaValorImpostos declare their own local Comando
' instead. Database errors arrive as BancoDados.ExcecaoBancoDados. A RegistroNaoEncontrado code
' usually becomes an empty or default result, and any other code is rewrapped as a plain Exception
' carrying the code and message.
Imports Newtonsoft.Json
Imports sa_glo_FuncoesGlobais.Globais

Partial Friend Class repNFCE_SqlServer
    Implements INFCE

#Region "Consultas"

    ''' <summary>
    ''' Returns the invoices of one company and PDV whose STATUS is 0, with the TBPNF nfemiss column
    ''' exposed as MODELO.
    ''' </summary>
    Public Function fnBuscaAbertos(p_intEmpresa As Integer, p_intNumeropdv As Integer) As List(Of basNFCE) Implements INFCE.fnBuscaAbertos
        Try
            Comando = "Select" & vbNewLine
            Comando += " N.EMPRESA," & vbNewLine
            Comando += " N.ID," & vbNewLine
            Comando += " N.NUMEROPDV," & vbNewLine
            Comando += " N.TURNO," & vbNewLine
            Comando += " N.STATUS," & vbNewLine
            Comando += " N.TIPOMOVIMENTO," & vbNewLine
            Comando += " N.SEQDOC," & vbNewLine
            Comando += " N.SERIENFCE," & vbNewLine
            Comando += " N.NUMNFCE," & vbNewLine
            Comando += " N.CHAVENFCE," & vbNewLine
            Comando += " P.nfemiss as MODELO," & vbNewLine
            Comando += " N.VENDEDOR," & vbNewLine
            Comando += " N.CLIENTE," & vbNewLine
            Comando += " N.DATA," & vbNewLine
            Comando += " N.HORA," & vbNewLine
            Comando += " N.DATAINICIO," & vbNewLine
            Comando += " N.HORAINICIO," & vbNewLine
            Comando += " N.VALORPRODUTOS," & vbNewLine
            Comando += " N.VALORDESCONTO," & vbNewLine
            Comando += " N.VALORACRESCIMO," & vbNewLine
            Comando += " N.VALORTOTAL," & vbNewLine
            Comando += " N.CARTAOFIDELIDADE," & vbNewLine
            Comando += " N.CARTAODESCONTO," & vbNewLine
            Comando += " N.ID_CAIXA," & vbNewLine
            Comando += " N.OPERADOR," & vbNewLine
            Comando += " N.STATUSVERTIS," & vbNewLine
            Comando += " N.STATUSCALCES," & vbNewLine
            Comando += " N.TIPO," & vbNewLine
            Comando += " N.CPFCNPJ," & vbNewLine
            Comando += " N.CONTINGENCIA," & vbNewLine
            ' StatusTela and Mensagem are the only selected columns given null defaults, 0 and an
            ' empty string, so the row mapping always sees a value for them.
            Comando += " isnull(N.StatusTela, 0) as StatusTela," & vbNewLine
            Comando += " isnull(N.Mensagem, '') as Mensagem" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBPDV_NFCE N WITH(NOLOCK)" & vbNewLine
            ' This is an inner join, so an invoice whose company and TIPOMOVIMENTO have no TBPNF
            ' row is left out of the result.
            Comando += " inner join TBPNF P WITH(NOLOCK) on" & vbNewLine
            Comando += " P.empresa = N.Empresa" & vbNewLine
            Comando += " and P.codigo = N.TIPOMOVIMENTO" & vbNewLine
            Comando += " Where" & vbNewLine
            ' The integers are concatenated straight into the SQL text.
            Comando += " N.EMPRESA = " & p_intEmpresa & vbNewLine
            Comando += " And N.NUMEROPDV = " & p_intNumeropdv & vbNewLine
            Comando += " And N.STATUS = 0" & vbNewLine

            ' Retorno is the class-level list, and fnMontaRetorno turns the returned data into
            ' basNFCE objects.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' When the data layer reports no rows, the caller gets an empty list rather than an
            ' exception.
            Select Case ex.Codigo
                Case BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                    Retorno = New List(Of basNFCE)
                Case Else
                    Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End Select

        Catch ex As Exception
            Throw ex

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the Dias, VENC and PERC rows of the plan whose company and code are given, one
    ''' basPlanoVencimento per row.
    ''' </summary>
    Friend Function fnBuscaVencimentoPlano(p_intEmpresa As Integer, p_intCodigo As Integer) As List(Of basPlanoVencimento) Implements INFCE.fnBuscaVencimentoPlano
        ' This local Retorno, like the local Comando below, shadows the class-level member of the
        ' same name, so this method leaves the shared state untouched.
        Dim Retorno As New List(Of basPlanoVencimento)

        Try
            Dim Comando As String = " Select "
            Comando += " V.Dias,"
            Comando += " V.VENC,"
            Comando += " V.PERC "
            Comando += " From "
            Comando += " TBPLAVC V"
            Comando += " Where "
            Comando += " V.Empresa = " & p_intEmpresa
            Comando += " and V.Codigo = " & p_intCodigo
            ' Dias and PERC go through fnToDbl, and VENC is kept as text.
            Retorno = objDados.fnExecutaComando(Comando).Tables(0).Rows.
                Cast(Of DataRow).
                Select(Function(Registro As DataRow) New basPlanoVencimento() With {
                           .Dias = fnToDbl(Registro("Dias")),
                           .VENC = Registro("VENC").ToString(),
                           .Percentual = fnToDbl(Registro("PERC"))}).
                ToList

        Catch ex As BancoDados.ExcecaoBancoDados
            Select Case ex.Codigo
                Case BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                    Retorno = New List(Of basPlanoVencimento)
                    ' When the plan has no rows, the caller still gets exactly one entry, Dias 30
                    ' with Percentual 100, so code that walks the list always has something to
                    ' use.
                    Retorno.Add(New basPlanoVencimento())
                    Retorno.First.Dias = 30
                    Retorno.First.Percentual = 100
                Case Else
                    Throw New Exception("Erro de banco de dados: " & ex.Codigo & " - " & ex.Mensagem)
            End Select

        Catch ex As Exception
            Throw ex

        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Estimates the tax amount for an item from its NCM code and total value, using the IBPT
    ''' table. Every failure gives 0 and none is raised.
    ''' </summary>
    Public Function fnConsultaValorImpostos(p_strNCM As String, p_dlbValorTotal As Double) As Double Implements INFCE.fnConsultaValorImpostos
        Dim dblRetorno As Double

        Try
            ' 0 is also what the caller gets when no IBPT row matches or the query fails, because
            ' the catch below swallows every exception.
            dblRetorno = 0

            Dim Comando As String = " select"
            ' The most specific matching row gives total × ALIQNAC / 100, rounded to two
            ' decimals. For example, 59.9 with ALIQNAC 31.45 gives 18.83855,
            ' which rounds to 18.84. The decimal comma from culture-dependent ToString is
            ' swapped for a dot so SQL reads it as a number. ISNULL turns a null rate
            ' into 0.
            Comando += " TOP 1 ISNULL(CAST((( " + p_dlbValorTotal.ToString.Replace(",", ".") + " * (ALIQNAC / 100)))  AS DECIMAL(10,2)),0)  AS 'IMPOSTO_IBPT_ITEM'"
            Comando += " From"
            Comando += " SATBCAD_IBPT"
            Comando += " Where"
            ' Only rows with TABELA '0' are looked at.
            Comando += " TABELA = '0'"
            ' left(CODIGO, len(CODIGO)) is CODIGO itself, so this keeps rows whose CODIGO is a
            ' prefix of the given NCM. For example, CODIGO '2202' matches NCM '22021000'. When
            ' several prefixes match, only the longest one is used.
            Comando += " AND left(CODIGO, len(CODIGO)) = left('" + Replace(p_strNCM.Trim, "'", "''") + "',len(CODIGO))"
            ' Rows whose EX is null or 0 count as the same case and are both kept.
            Comando += " AND ISNULL(EX,0) = 0"
            ' Longest CODIGO first, so TOP 1 picks the most specific prefix, for example
            ' '22021000' ahead of '2202'.
            Comando += " ORDER BY len(CODIGO) DESC"

            ' Rows(0) reads the single TOP 1 row, and the value is turned into text and back into
            ' a Double through fnToDbl.
            dblRetorno = fnToDbl(objDados.fnExecutaComando(Comando).Tables(0).Rows(0).Item("IMPOSTO_IBPT_ITEM").ToString)

        Catch ex As Exception
            dblRetorno = 0

        End Try

        Return dblRetorno
    End Function

#End Region

#Region "Manutenção"

    ''' <summary>
    ''' Overwrites every data column of one invoice. The row is found by EMPRESA, ID and NUMEROPDV,
    ''' and those three key columns are never changed here.
    ''' </summary>
    Public Sub sbAlterar(p_NFCE As basNFCE) Implements INFCE.sbAlterar
        Comando = "Update SATBPDV_NFCE SET" & vbNewLine
        Comando += " TURNO = " & p_NFCE.Turno & "," & vbNewLine
        ' STATUS is written as a quoted string, unlike the other numeric fields.
        Comando += " STATUS = '" & p_NFCE.Status & "'," & vbNewLine
        Comando += " TIPOMOVIMENTO = " & p_NFCE.Tipomovimento & "," & vbNewLine
        Comando += " SEQDOC = " & p_NFCE.Seqdoc & "," & vbNewLine
        Comando += " SERIENFCE = '" & Replace(p_NFCE.Serienfce, "'", "''") & "'," & vbNewLine
        Comando += " NUMNFCE = '" & Replace(p_NFCE.Numnfce, "'", "''") & "'," & vbNewLine
        Comando += " CHAVENFCE = '" & Replace(p_NFCE.Chavenfce, "'", "''") & "'," & vbNewLine
        Comando += " VENDEDOR = " & p_NFCE.Vendedor & "," & vbNewLine
        Comando += " CLIENTE = " & p_NFCE.Cliente & "," & vbNewLine
        Comando += " DATA = '" & Replace(p_NFCE.Data, "'", "''") & "'," & vbNewLine
        Comando += " HORA = '" & Replace(p_NFCE.Hora, "'", "''") & "'," & vbNewLine
        ' The start date and time are turned into text and any comma is replaced with a dot, then
        ' single quotes are doubled.
        Comando += " DATAINICIO = '" & Replace(p_NFCE.Datainicio.ToString.Replace(",", "."), "'", "''") & "'," & vbNewLine
        Comando += " HORAINICIO = '" & Replace(p_NFCE.Horainicio.ToString.Replace(",", "."), "'", "''") & "'," & vbNewLine
        ' Culture-dependent ToString can give a decimal comma, for example 12,5, and it is
        ' replaced with a dot so SQL reads 12.5.
        Comando += " VALORPRODUTOS = " & p_NFCE.Valorprodutos.ToString.Replace(",", ".") & "," & vbNewLine
        Comando += " VALORDESCONTO = " & p_NFCE.Valordesconto.ToString.Replace(",", ".") & "," & vbNewLine
        Comando += " VALORACRESCIMO = " & p_NFCE.Valoracrescimo.ToString.Replace(",", ".") & "," & vbNewLine
        Comando += " VALORTOTAL = " & p_NFCE.Valortotal.ToString.Replace(",", ".") & "," & vbNewLine
        Comando += " CARTAOFIDELIDADE = '" & Replace(p_NFCE.Cartaofidelidade, "'", "''") & "'," & vbNewLine
        Comando += " CARTAODESCONTO = '" & Replace(p_NFCE.Cartaodesconto, "'", "''") & "'," & vbNewLine
        Comando += " ID_CAIXA = " & p_NFCE.Id_caixa & "," & vbNewLine
        Comando += " OPERADOR = '" & Replace(p_NFCE.Operador, "'", "''") & "'," & vbNewLine
        Comando += " STATUSVERTIS = '" & Replace(p_NFCE.Statusvertis, "'", "''") & "'," & vbNewLine
        Comando += " STATUSCALCES = '" & Replace(p_NFCE.Statuscalces, "'", "''") & "'," & vbNewLine
        Comando += " TIPO = '" & Replace(p_NFCE.Tipo, "'", "''") & "'," & vbNewLine
        Comando += " CPFCNPJ = '" & Replace(p_NFCE.CPFCNPJ, "'", "''") & "'," & vbNewLine
        Comando += " CONTINGENCIA = '" & Replace(p_NFCE.contingencia, "'", "''") & "'," & vbNewLine
        Comando += " StatusTela = " & p_NFCE.StatusTela & "," & vbNewLine
        Comando += " Mensagem = '" & Replace(p_NFCE.Mensagem, "'", "''") & "'" & vbNewLine
        Comando += " Where" & vbNewLine
        ' If no row matches the three keys, the update changes nothing, and this method raises no
        ' error of its own.
        Comando += " EMPRESA = " & p_NFCE.Empresa & vbNewLine
        Comando += " And ID = " & p_NFCE.Id & vbNewLine
        Comando += " And NUMEROPDV = " & p_NFCE.Numeropdv & vbNewLine
        Try
            ' The command runs with a second argument of False, and this method does not commit.
            ' fnCancelarNFCE and sbAlteraStatusNFCE do commit.
            objDados.sbExecutaComando(Comando, False)
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Database errors are rewrapped as "code/message", which differs from the " - "
            ' separator used by the query methods.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Moves one invoice and all its item rows from PDV p_intPdvAnterior to the PDV number held in
    ''' p_NFCE, as a single SQL batch.
    ''' </summary>
    Public Sub sbAlterarPdv(p_NFCE As basNFCE, p_intPdvAnterior As Integer) Implements INFCE.sbAlterarPdv
        Try
            ' Constraint checks on SATBPDV_NFCE_ITEM are switched off so neither update is
            ' rejected by that table's constraints while the header and its items briefly carry
            ' different NUMEROPDV values.
            Comando = "ALTER TABLE SATBPDV_NFCE_ITEM NOCHECK CONSTRAINT all" & vbNewLine
            ' The header is matched on the old PDV number, so calling this twice with the same
            ' arguments finds nothing the second time.
            Comando += " Update SATBPDV_NFCE SET NUMEROPDV = " &
                p_NFCE.Numeropdv &
                " Where EMPRESA = " & p_NFCE.Empresa &
                " And ID = " & p_NFCE.Id &
                " And NUMEROPDV = " & p_intPdvAnterior & vbNewLine
            ' Items are linked to the header through ID_NFCE and must also still carry the old PDV
            ' number.
            Comando += " Update SATBPDV_NFCE_ITEM SET NUMEROPDV = " &
                p_NFCE.Numeropdv &
                " Where EMPRESA = " & p_NFCE.Empresa &
                " And ID_NFCE = " & p_NFCE.Id &
                " And NUMEROPDV = " & p_intPdvAnterior & vbNewLine
            ' WITH CHECK re-validates the rows already in the table when the constraints are
            ' switched back on, so any item that no longer satisfies them makes this statement
            ' fail.
            Comando += " ALTER TABLE SATBPDV_NFCE_ITEM WITH CHECK CHECK CONSTRAINT all" & vbNewLine
            objDados.sbExecutaComando(Comando, False)

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a new invoice and returns the ID that the database assigned to it, not any ID
    ''' already set on p_NFCE.
    ''' </summary>
    Public Function fnInserir(p_NFCE As basNFCE) As Long Implements INFCE.fnInserir
        Dim Retorno As Long

        Try
            ' Each column name is followed by a comma, and the trailing comma is cut off
            ' afterwards.
            Comando = "Insert Into SATBPDV_NFCE ("
            Comando += " EMPRESA,"
            Comando += " ID,"
            Comando += " NUMEROPDV,"
            Comando += " TURNO,"
            Comando += " STATUS,"
            Comando += " TIPOMOVIMENTO,"
            Comando += " SEQDOC,"
            Comando += " SERIENFCE,"
            Comando += " NUMNFCE,"
            Comando += " CHAVENFCE,"
            Comando += " VENDEDOR,"
            Comando += " CLIENTE,"
            Comando += " DATA,"
            Comando += " HORA,"
            Comando += " DATAINICIO,"
            Comando += " HORAINICIO,"
            Comando += " VALORPRODUTOS,"
            Comando += " VALORDESCONTO,"
            Comando += " VALORACRESCIMO,"
            Comando += " VALORTOTAL,"
            Comando += " CARTAOFIDELIDADE,"
            Comando += " CARTAODESCONTO,"
            Comando += " ID_CAIXA,"
            Comando += " OPERADOR,"
            Comando += " STATUSVERTIS,"
            Comando += " STATUSCALCES,"
            Comando += " TIPO,"
            Comando += " CPFCNPJ,"
            Comando += " CONTINGENCIA,"
            Comando += " StatusTela,"
            Comando += " Mensagem,"
            ' Drops the final comma of the column list, so "Mensagem," becomes "Mensagem)".
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"
            ' OUTPUT INSERTED.ID makes the insert return the new ID as a result row, and that row
            ' is read below.
            Comando += " Output Inserted.ID"
            Comando += " Values ("
            Comando += p_NFCE.Empresa & ","
            ' The new ID is one more than the highest ID in the whole table, across all companies
            ' and PDVs. For example, with a highest ID of 41 the row gets 42, and an empty table
            ' gives 1.
            Comando += "(Select isnull(max(ID), 0) + 1 From SATBPDV_NFCE),"
            Comando += p_NFCE.Numeropdv & ","
            Comando += p_NFCE.Turno & ","
            ' STATUS is quoted as text, the same way sbAlterar writes it.
            Comando += "'" & p_NFCE.Status & "',"
            Comando += p_NFCE.Tipomovimento & ","
            Comando += p_NFCE.Seqdoc & ","
            Comando += "'" & Replace(p_NFCE.Serienfce, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.Numnfce, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.Chavenfce, "'", "''") & "',"
            Comando += p_NFCE.Vendedor & ","
            Comando += p_NFCE.Cliente & ","
            Comando += "'" & Replace(p_NFCE.Data, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.Hora, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.Datainicio, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.Horainicio, "'", "''") & "',"
            Comando += p_NFCE.Valorprodutos.ToString.Replace(",", ".") & ","
            Comando += p_NFCE.Valordesconto.ToString.Replace(",", ".") & ","
            Comando += p_NFCE.Valoracrescimo.ToString.Replace(",", ".") & ","
            Comando += p_NFCE.Valortotal.ToString.Replace(",", ".") & ","
            Comando += "'" & Replace(p_NFCE.Cartaofidelidade, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.Cartaodesconto, "'", "''") & "',"
            Comando += p_NFCE.Id_caixa & ","
            Comando += "'" & Replace(p_NFCE.Operador, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.Statusvertis, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.Statuscalces, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.Tipo, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.CPFCNPJ, "'", "''") & "',"
            Comando += "'" & Replace(p_NFCE.contingencia, "'", "''") & "',"
            Comando += p_NFCE.StatusTela & ","
            Comando += "'" & Replace(p_NFCE.Mensagem, "'", "''") & "',"
            ' The same trailing-comma trim closes the VALUES list.
            Comando = Comando.Substring(0, Comando.Length - 1) & ")"

            ' The first returned row holds the inserted ID, which is read as text and converted
            ' with CLng.
            Retorno = CLng(objDados.fnExecutaComando(Comando, False).Tables(0).Rows(0).Item("ID").ToString)

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            Throw ex

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Sets STATUS '4' and marks both STATUSVERTIS and STATUSCALCES as 'PENDENTE', then commits.
    ''' Returns True only when the update and the commit both succeed.
    ''' </summary>
    Public Function fnCancelarNFCE(p_intEmpresa As Integer, p_intId As Integer, p_intNumPDV As Integer) As Boolean Implements INFCE.fnCancelarNFCE
        Dim Retorno As Boolean

        Try
            ' Stays False when the data layer reports RegistroNaoEncontrado, since that case is
            ' swallowed below.
            Retorno = False

            Comando = "Update SATBPDV_NFCE SET"
            Comando += " STATUS = '4',"
            Comando += " STATUSVERTIS = 'PENDENTE',"
            Comando += " STATUSCALCES = 'PENDENTE'"
            Comando += " Where"
            Comando += " EMPRESA = " & p_intEmpresa
            Comando += " And ID = " & p_intId
            Comando += " And NUMEROPDV = " & p_intNumPDV

            ' The command runs with the default arguments and is followed by an explicit commit,
            ' unlike sbAlterar and fnInserir.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

            Retorno = True

        Catch ex As BancoDados.ExcecaoBancoDados
            Try
                ' Errors from the rollback itself are ignored, so the original database error is
                ' the one that decides what happens next.
                objDados.sbFazRollback()
            Catch
            End Try

            ' No matching row produces a False return with no exception, and every other code is
            ' rethrown as "code/message".
            Select Case ex.Codigo
                Case BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                    'Não faz nada
                Case Else
                    Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
            End Select

        Catch ex As Exception
            Throw ex

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Writes a caller-chosen status and resets both STATUSVERTIS and STATUSCALCES to 'PENDENTE',
    ''' with the same commit and rollback handling as fnCancelarNFCE but with no result.
    ''' </summary>
    Public Sub sbAlteraStatusNFCE(p_intEmpresa As Integer, p_intId As Integer, p_intNumPDV As Integer, p_strStatus As String) Implements INFCE.sbAlteraStatusNFCE
        Try
            Comando = "Update SATBPDV_NFCE SET"
            ' Unlike the fixed '4' in fnCancelarNFCE, the status text comes from the caller, so
            ' single quotes are doubled.
            Comando += " STATUS = '" & Replace(p_strStatus, "'", "''") & "',"
            Comando += " STATUSVERTIS = 'PENDENTE',"
            Comando += " STATUSCALCES = 'PENDENTE'"
            Comando += " Where"
            Comando += " EMPRESA = " & p_intEmpresa
            Comando += " And ID = " & p_intId
            Comando += " And NUMEROPDV = " & p_intNumPDV

            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            Try
                ' The rollback is attempted and any error from it is ignored before the original
                ' code is examined.
                objDados.sbFazRollback()
            Catch
            End Try

            Select Case ex.Codigo
                Case BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                    'Não faz nada
                Case Else
                    Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
            End Select

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Lists invoices flagged with CONTINGENCIA 'SIM' whose STATUS is 5 or 6, using the same
    ''' columns and join as fnBuscaAbertos.
    ''' </summary>
    Public Function fnConsultaContingencia(p_intEmpresa As Integer, p_intNumeropdv As Integer) As List(Of basNFCE) Implements INFCE.fnConsultaContingencia
        Try
            Comando = "Select" & vbNewLine
            Comando += " N.EMPRESA," & vbNewLine
            Comando += " N.ID," & vbNewLine
            Comando += " N.NUMEROPDV," & vbNewLine
            Comando += " N.TURNO," & vbNewLine
            Comando += " N.STATUS," & vbNewLine
            Comando += " N.TIPOMOVIMENTO," & vbNewLine
            Comando += " N.SEQDOC," & vbNewLine
            Comando += " N.SERIENFCE," & vbNewLine
            Comando += " N.NUMNFCE," & vbNewLine
            Comando += " N.CHAVENFCE," & vbNewLine
            Comando += " P.nfemiss as MODELO," & vbNewLine
            Comando += " N.VENDEDOR," & vbNewLine
            Comando += " N.CLIENTE," & vbNewLine
            Comando += " N.DATA," & vbNewLine
            Comando += " N.HORA," & vbNewLine
            Comando += " N.DATAINICIO," & vbNewLine
            Comando += " N.HORAINICIO," & vbNewLine
            Comando += " N.VALORPRODUTOS," & vbNewLine
            Comando += " N.VALORDESCONTO," & vbNewLine
            Comando += " N.VALORACRESCIMO," & vbNewLine
            Comando += " N.VALORTOTAL," & vbNewLine
            Comando += " N.CARTAOFIDELIDADE," & vbNewLine
            Comando += " N.CARTAODESCONTO," & vbNewLine
            Comando += " N.ID_CAIXA," & vbNewLine
            Comando += " N.OPERADOR," & vbNewLine
            Comando += " N.STATUSVERTIS," & vbNewLine
            Comando += " N.STATUSCALCES," & vbNewLine
            Comando += " N.TIPO," & vbNewLine
            Comando += " N.CPFCNPJ," & vbNewLine
            Comando += " N.CONTINGENCIA," & vbNewLine
            Comando += " isnull(N.StatusTela, 0) as StatusTela," & vbNewLine
            Comando += " isnull(N.Mensagem, '') as Mensagem" & vbNewLine
            Comando += " From" & vbNewLine
            Comando += " SATBPDV_NFCE N WITH(NOLOCK)" & vbNewLine
            Comando += " inner join TBPNF P WITH(NOLOCK) on" & vbNewLine
            Comando += " P.empresa = N.Empresa" & vbNewLine
            Comando += " and P.codigo = N.TIPOMOVIMENTO" & vbNewLine
            Comando += " Where" & vbNewLine
            Comando += " N.EMPRESA = " & p_intEmpresa & vbNewLine
            ' A PDV number of 0 drops the PDV filter, so every PDV of the company is returned.
            If p_intNumeropdv <> 0 Then
                Comando += " And N.NUMEROPDV = " & p_intNumeropdv & vbNewLine
            End If
            ' The string has no newline but starts with a space, which is enough to keep the SQL
            ' tokens apart.
            Comando += " And N.CONTINGENCIA = 'SIM'"
            Comando += " And N.STATUS in (5,6)"

            ' As in fnBuscaAbertos, the class-level Retorno is filled through fnMontaRetorno and
            ' is empty when no row matches.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            Select Case ex.Codigo
                Case BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                    Retorno = New List(Of basNFCE)
                Case Else
                    Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End Select

        Catch ex As Exception
            Throw ex

        End Try
        Return Retorno
    End Function
#End Region

End Class
