' Deletes a product and its equivalence codes from SQL Server, queues each deletion in TBMATEX
' with pending statuses, and adds serial-number rows to TBDOCLT. sbExcluir reads the rows before
' deleting them so the exclusion log gets a snapshot, then commits once after both stages. Errors
' of kind RegistroNaoEncontrado are tolerated rather than raised. Both methods build SQL in the
' shared Comando member and run it through objDados.
Imports System.Data.SqlClient
Imports sa_cad_Produto.basProduto
Imports sa_cad_Produto.basBarra
Imports sa_cad_Produto.basEquivalencia
Imports sa_glo_Componentes.Funcoes
Imports BancoDados


Partial Friend Class repProduto_SqlServer
    Implements IProduto


    ''' <summary>
    ''' Works in two stages in a fixed order: the product row in TBMAT, then its rows in TBMATEQ.
    ''' Each stage reads, records in TBMATEX, deletes and logs. The only commit comes after both
    ''' stages.
    ''' </summary>
    Public Sub sbExcluir(ByVal p_intEmpresa As Integer,
                         ByVal p_strCoditem As String,
                         Optional p_strUsuarioLiberacao As String = "") Implements IProduto.sbExcluir

        Dim objRes As DataSet

        Try

            Try
                ' The select runs before the delete so objRes still holds the removed row for the
                ' log. The trimmed code has its quotes doubled, so O'RING is sent as 'O''RING'.
                Comando = "Select * From TBMAT WITH(NOLOCK)"
                Comando += " Where" & vbNewLine
                Comando += " Empresa = " & p_intEmpresa & vbNewLine
                Comando += " And CodItem = '" & p_strCoditem.Trim.Replace("'", "''") & "'"
                objRes = objDados.fnExecutaComando(Comando)

                Comando = "Delete TBMAT " & vbNewLine
                Comando += " Where" & vbNewLine
                Comando += " Empresa = " & p_intEmpresa & vbNewLine
                Comando += " And CodItem = '" & p_strCoditem.Trim.Replace("'", "''") & "'"
                objDados.sbExecutaComando(Comando)

                ' The product's own entry gets an empty CodEquiv and Tipo 0. Equivalence entries
                ' copied below keep their real values. Status is 0 and both status columns start
                ' as 'PENDENTE'.
                Comando = "Insert into TBMATEX(Empresa, CodEquiv, Tipo,  CodItem,  Status,  StatusCalces, StatusVertis) "
                Comando += " Values ("
                Comando += p_intEmpresa & ", "
                Comando += "'', "
                Comando += "0, "
                Comando += "'" & p_strCoditem.Trim.Replace("'", "''") & "', "
                Comando += "0, "
                Comando += "'PENDENTE', "
                Comando += "'PENDENTE')"
                objDados.sbExecutaComando(Comando)

                ' The log uses the configured company and user, not p_intEmpresa. objRes.Tables(0)
                ' is the row as it was before the delete.
                sa_glo_Componentes.negLogSistema.sbGravarLogExclusao(Configuracao.Config.Empresa, _
                                                                     Configuracao.Config.Usuario, _
                                                                     5, _
                                                                     p_strCoditem, _
                                                                     objRes.Tables(0))


            Catch exBancoDados As BancoDados.ExcecaoBancoDados
                ' A failed rollback is swallowed so that the database error decides what happens
                ' next.
                Try
                    objDados.sbFazRollback()
                Catch ex As Exception
                End Try

                ' A not-found error is swallowed and flow goes on to the equivalence stage. Any
                ' other code is rethrown as a plain Exception reading "code - message".
                If exBancoDados.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw New Exception(exBancoDados.Codigo & " - " & exBancoDados.Mensagem)
                End If
            End Try

            Try
                Comando = "Select * From TBMATEQ WITH(NOLOCK)"
                Comando += " Where" & vbNewLine
                Comando += " Empresa = " & p_intEmpresa & vbNewLine
                Comando += " And CodItem = '" & p_strCoditem.Trim.Replace("'", "''") & "'"
                objRes = objDados.fnExecutaComando(Comando)

                ' The INSERT…SELECT copies every equivalence row of the item with its CodEquiv and
                ' Tipo. It must run before the delete below, or there would be nothing left to
                ' copy.
                Comando = "insert into TBMATEX(Empresa, CodEquiv, Tipo,  CodItem,  Status,  StatusCalces, StatusVertis) "
                Comando += " select Empresa, Codequiv, tipo, coditem, 0, 'PENDENTE', 'PENDENTE' from tbmateq "
                Comando += " where empresa = " & p_intEmpresa
                Comando += " and CODITEM = '" & p_strCoditem.Trim.Replace("'", "''") & "'"
                objDados.sbExecutaComando(Comando)

                Comando = "Delete TBMATEQ "
                Comando += " Where"
                Comando += " Empresa = " & p_intEmpresa
                Comando += " And CodItem = '" & p_strCoditem.Trim.Replace("'", "''") & "'"
                objDados.sbExecutaComando(Comando)

                ' Unlike the product log above, this call also passes p_strUsuarioLiberacao.
                sa_glo_Componentes.negLogSistema.sbGravarLogExclusao(Configuracao.Config.Empresa, _
                                                                     Configuracao.Config.Usuario, _
                                                                     5, _
                                                                     p_strCoditem, _
                                                                     objRes.Tables(0), _
                                                                     p_strUsuarioLiberacao)


            Catch exBancoDados As BancoDados.ExcecaoBancoDados
                ' A product without equivalence codes finds none here; that is no failure, so the product's delete above is kept.
                Try
                    If exBancoDados.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then objDados.sbFazRollback()
                Catch ex As Exception
                End Try

                If exBancoDados.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw New Exception(exBancoDados.Codigo & " - " & exBancoDados.Mensagem)
                End If
            End Try

            ' This single commit covers both stages. It is reached when each stage either
            ' succeeded or failed only with not-found.
            objDados.sbFazCommit()

        Catch exBancoDados As BancoDados.ExcecaoBancoDados
            ' Only database errors raised outside the inner blocks reach here, such as one from
            ' the commit. They are formatted with "/" instead of " - ".
            Throw New Exception(exBancoDados.Codigo & "/" & exBancoDados.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one TBDOCLT row tying a serial number to an order number, item, locality and
    ''' equivalence, then commits at once.
    ''' </summary>
    Public Sub sbGerarTbDocLt(ByVal p_strSerie As String, _
                              ByVal p_basEquivalencia As basEquivalencia, _
                              ByVal p_intIDLocalidade As Integer, _
                              ByVal p_intItem As Integer, _
                              ByVal p_intNumPed As Integer) Implements IProduto.sbGerarTbDocLt

        Comando = "Insert Into TBDOCLT ("
        Comando += " EMPRESA,"
        Comando += " TipoPed,"
        Comando += " NumPed,"
        Comando += " Item,"
        Comando += " Lote,"
        Comando += " Serie,"
        Comando += " DtFab,"
        Comando += " DtVal,"
        Comando += " QtdItem,"
        Comando += " PrecoMax,"
        Comando += " TipoProd,"
        Comando += " IndSub,"
        Comando += " Status,"
        Comando += " CODEQUIV,"
        Comando += " CODITEM,"
        Comando += " DSCMAT,"
        Comando += " IDLOCALIDADE,"
        ' Drops the trailing comma of the column list, so "IDLOCALIDADE," becomes "IDLOCALIDADE)".
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando += " Values ("
        Comando += p_basEquivalencia.Empresa & ","
        ' Values follow the column order. TipoPed is 0; Lote, DtFab and DtVal are empty strings;
        ' QtdItem is 1; PrecoMax, TipoProd, IndSub and Status are 0.
        Comando += 0 & ","
        Comando += p_intNumPed & ","
        Comando += p_intItem & ","
        Comando += "'',"
        Comando += "'" & Replace(p_strSerie, "'", "''") & "',"
        Comando += "'',"
        Comando += "'',"
        Comando += 1 & ","
        Comando += 0 & ","
        Comando += 0 & ","
        Comando += 0 & ","
        Comando += 0 & ","
        Comando += "'" & p_basEquivalencia.Codequiv.Trim.Replace("'", "''") & "',"
        Comando += "'" & p_basEquivalencia.Coditem.Trim.Replace("'", "''") & "',"
        Comando += "'" & p_basEquivalencia.Dscitem.Trim.Replace("'", "''") & "',"
        Comando += "" & p_intIDLocalidade & ","

        ' Same trimming for the values list: the comma after the locality id becomes the closing
        ' parenthesis.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()

        Catch exBancoDados As BancoDados.ExcecaoBancoDados
            ' After a rollback whose own failure is ignored, a not-found error is swallowed and
            ' the method returns without the row. Other errors are rethrown as "code - message".
            Try
                objDados.sbFazRollback()
            Catch ex As Exception
            End Try

            If exBancoDados.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(exBancoDados.Codigo & " - " & exBancoDados.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
