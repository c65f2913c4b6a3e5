' Reads the table codes of a company from adatbcad_faixa_flex and saves product changes to TBMAT,
' either one whole item or one field set across a group. Every method builds its SQL in the shared
' Comando field and runs it through objDados, so each call overwrites the text left by the
' previous one. sbAlterar runs in a fixed order: it reads the row as it was, updates it, commits,
' reads it again, and passes both snapshots to the change log. Errors of type ExcecaoBancoDados
' reach callers as plain Exceptions whose text holds the code and the message.
Imports sa_glo_Componentes
Imports Configuracao
Imports sa_glo_Componentes.NegLog
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes.Criptografia
Imports negErrogravacao
Imports negCampos
Imports BancoDados

Partial Friend Class repProduto_SqlServer
    Implements IProduto

    ''' <summary>
    ''' Returns the distinct codtabela values of one company in ascending order, or an empty list
    ''' when there are none.
    ''' </summary>
    Public Function fnBuscaFaixaFlex(ByVal p_intEmpresa As Integer) As List(Of String) Implements sa_cad_Produto.IProduto.fnBuscaFaixaFlex
        Dim dstProduto As DataSet
        Dim lstFaixaFlex As List(Of String)

        Try
            ' The list is created before any query runs, so an empty list is returned when the
            ' dataset is Nothing or has no tables.
            lstFaixaFlex = New List(Of String)()

            Comando = "select * from sysobjects where id = object_id('adatbcad_faixa_flex')"

            dstProduto = objDados.fnExecutaComando(Comando)

            Comando = "select distinct codtabela from adatbcad_faixa_flex where empresa = " & p_intEmpresa & " order by codtabela asc"

            ' DISTINCT and ORDER BY in the SQL give the uniqueness and order of the list; the LINQ
            ' below keeps both as they are.
            dstProduto = objDados.fnExecutaComando(Comando)
            If Not dstProduto Is Nothing AndAlso dstProduto.Tables.Count > 0 Then

                ' Each row turns into one string from its codtabela column, in the order the rows
                ' came back.
                lstFaixaFlex = (From Registro As DataRow In dstProduto.Tables(0).Rows
                                    Select New String(Registro("codtabela"))).ToList()

            End If

        Catch ex As BancoDados.ExcecaoBancoDados
            Select Case ex.Codigo
                ' A not-found error from the data layer counts as a company with no table codes,
                ' not as a failure.
                Case BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
                    lstFaixaFlex = New List(Of String)()
                Case Else
                    ' Any other database error becomes a plain Exception with the text "code -
                    ' message", so callers cannot catch ExcecaoBancoDados from this method.
                    Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End Select
        Catch ex As Exception
            Throw ex
        End Try

        Return lstFaixaFlex

    End Function


    ''' <summary>
    ''' Overwrites every listed column of the TBMAT row matching the product's Empresa and Coditem
    ''' with the values held in p_Produto. p_strUsuarioLiberacao goes only to the change log.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_Produto As basProduto,
                         Optional ByVal p_strUsuarioLiberacao As String = "") Implements sa_cad_Produto.IProduto.sbAlterar
        Dim dstProduto As DataSet
        Dim dstProduto1 As DataSet
        Dim dicParametros As Dictionary(Of String, Object)

        Try
            ' Set to Nothing first, so that if the snapshot query below fails, the log step sees
            ' no "before" table instead of a stale one.
            dstProduto = Nothing

            Try
                Comando = "Select * From TBMAT WITH(NOLOCK) Where"
                Comando = Comando & " EMPRESA = " & p_Produto.Empresa
                Comando = Comando & " And CODITEM = @CODITEM"

                ' This snapshot of the row before the update feeds the change log; the empty Catch
                ' lets the update go ahead even when the read fails.
                dstProduto = objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@CODITEM", p_Produto.Coditem}})
            Catch ex As Exception
                'Não faz nada nesse caso, pois o SELECT é só para gravar 
                'LOG de alteração, que não pode parar o sistema.
            End Try

            Comando = "Update TBMAT SET"
            ' EMPRESA and CODITEM are set to the same values that the WHERE clause matches, so the
            ' row's key stays as it was.
            Comando = Comando & " EMPRESA = " & p_Produto.Empresa & ","
            Comando = Comando & " CODITEM = @CODITEM,"
            Comando = Comando & " DSCITEM = @DSCITEM,"
            Comando = Comando & " GRPITEM = @GRPITEM,"
            Comando = Comando & " GRPITEM2 = @GRPITEM2,"
            Comando = Comando & " GRPITEM3 = @GRPITEM3,"
            Comando = Comando & " GRPITEM4 = @GRPITEM4,"
            Comando = Comando & " DISPON = @DISPON,"
            Comando = Comando & " DTULTVEND = @DTULTVEND,"
            Comando = Comando & " HORAULTVEND = @HORAULTVEND,"
            Comando = Comando & " ULTNFVEND = @ULTNFVEND,"
            ' Numbers are concatenated as text. ToString follows the current culture, and the
            ' Replace turns a comma decimal separator into the point SQL expects. For example,
            ' 1234,56 under a comma culture becomes 1234.56. All the numeric columns below follow
            ' the same pattern.
            Comando = Comando & " VALULTVEND = " & p_Produto.Valultvend.ToString.Replace(",", ".") & ","
            Comando = Comando & " DTBA = @DTBA,"
            Comando = Comando & " QTDITANT = " & p_Produto.Qtditant.ToString.Replace(",", ".") & ","
            Comando = Comando & " QTDITENTR = " & p_Produto.Qtditentr.ToString.Replace(",", ".") & ","
            Comando = Comando & " QTDITSAIDA = " & p_Produto.Qtditsaida.ToString.Replace(",", ".") & ","
            Comando = Comando & " QTDITATU = " & p_Produto.Qtditatu.ToString.Replace(",", ".") & ","
            Comando = Comando & " QTDITBLOQ = " & p_Produto.Qtditbloq.ToString.Replace(",", ".") & ","
            Comando = Comando & " QTDITDAN = " & p_Produto.Qtditdan.ToString.Replace(",", ".") & ","
            Comando = Comando & " PRCITEM = " & p_Produto.Prcitem.ToString.Replace(",", ".") & ","
            Comando = Comando & " PRCPROM = " & p_Produto.Prcprom.ToString.Replace(",", ".") & ","
            Comando = Comando & " DTIPROM = @DTIPROM,"
            Comando = Comando & " DTFPROM = @DTFPROM,"
            Comando = Comando & " ULTCDATA = @ULTCDATA,"
            Comando = Comando & " ULTCFORN = " & p_Produto.Ultcforn.ToString.Replace(",", ".") & ","
            Comando = Comando & " RAZFORNEC = @RAZFORNEC,"
            Comando = Comando & " ULTCQTD = " & p_Produto.Ultcqtd.ToString.Replace(",", ".") & ","
            Comando = Comando & " ULTCVALOR = " & p_Produto.Ultcvalor.ToString.Replace(",", ".") & ","
            Comando = Comando & " CUSTMED = " & p_Produto.Custmed.ToString.Replace(",", ".") & ","
            Comando = Comando & " CUSTPADR = " & p_Produto.Custpadr.ToString.Replace(",", ".") & ","
            Comando = Comando & " UNDITEM = @UNDITEM,"
            Comando = Comando & " EMBAL = @EMBAL,"
            Comando = Comando & " QTDEMBAL = " & p_Produto.Qtdembal.ToString.Replace(",", ".") & ","
            Comando = Comando & " ESTRESERVA = " & p_Produto.Estreserva.ToString.Replace(",", ".") & ","
            Comando = Comando & " ESTMIN = " & p_Produto.Estmin.ToString.Replace(",", ".") & ","
            Comando = Comando & " ESTMAX = " & p_Produto.Estmax.ToString.Replace(",", ".") & ","
            Comando = Comando & " IPI = " & p_Produto.Ipi.ToString.Replace(",", ".") & ","
            Comando = Comando & " CLASABC = @CLASABC,"
            Comando = Comando & " CLASFISCAL = @CLASFISCAL,"
            Comando = Comando & " SITTRIB = @SITTRIB,"
            Comando = Comando & " PERCISEN = " & p_Produto.Percisen.ToString.Replace(",", ".") & ","
            Comando = Comando & " CODICMSS = " & p_Produto.Codicmss.ToString.Replace(",", ".") & ","
            Comando = Comando & " REDICMS = " & p_Produto.Redicms.ToString.Replace(",", ".") & ","
            Comando = Comando & " LOTEECON = " & p_Produto.Loteecon.ToString.Replace(",", ".") & ","
            Comando = Comando & " PERCOMIS = " & p_Produto.Percomis.ToString.Replace(",", ".") & ","
            Comando = Comando & " PERDESC = " & p_Produto.Perdesc.ToString.Replace(",", ".") & ","
            Comando = Comando & " MARGVEND = " & p_Produto.Margvend.ToString.Replace(",", ".") & ","
            Comando = Comando & " GIROIDEAL = " & p_Produto.Giroideal.ToString.Replace(",", ".") & ","
            Comando = Comando & " FOTO = @FOTO,"
            Comando = Comando & " MENSAGEM = @MENSAGEM,"
            Comando = Comando & " SEQMAT = " & p_Produto.Seqmat.ToString.Replace(",", ".") & ","
            Comando = Comando & " NUMDOCCOMP = " & p_Produto.Numdoccomp.ToString.Replace(",", ".") & ","
            Comando = Comando & " NUMDOCVEND = " & p_Produto.Numdocvend.ToString.Replace(",", ".") & ","
            Comando = Comando & " ULTNFCOMP = @ULTNFCOMP,"
            Comando = Comando & " QTDULTVEND = " & p_Produto.Qtdultvend.ToString.Replace(",", ".") & ","
            Comando = Comando & " MULTVENDA = " & p_Produto.Multvenda.ToString.Replace(",", ".") & ","
            Comando = Comando & " GONDOLA = @GONDOLA,"
            Comando = Comando & " CODEQUIV = @CODEQUIV,"
            Comando = Comando & " PRCITEM2 = " & p_Produto.Prcitem2.ToString.Replace(",", ".") & ","
            Comando = Comando & " PRCITEM3 = " & p_Produto.Prcitem3.ToString.Replace(",", ".") & ","
            Comando = Comando & " PRCITEM4 = " & p_Produto.Prcitem4.ToString.Replace(",", ".") & ","
            Comando = Comando & " PERCPRC1 = " & p_Produto.Percprc1.ToString.Replace(",", ".") & ","
            Comando = Comando & " PERCPRC2 = " & p_Produto.Percprc2.ToString.Replace(",", ".") & ","
            Comando = Comando & " PERCPRC3 = " & p_Produto.Percprc3.ToString.Replace(",", ".") & ","
            Comando = Comando & " CLASABCVOL = @CLASABCVOL,"
            Comando = Comando & " TPDIST = " & p_Produto.Tpdist.ToString.Replace(",", ".") & ","
            Comando = Comando & " STTR = " & p_Produto.Sttr.ToString.Replace(",", ".") & ","
            Comando = Comando & " DTVAL = @DTVAL,"
            Comando = Comando & " DTATMAT = @DTATMAT,"
            Comando = Comando & " CUSTOCTB = " & p_Produto.Custoctb.ToString.Replace(",", ".") & ","
            Comando = Comando & " TEMAUTLD = " & p_Produto.Temautld.ToString.Replace(",", ".") & ","
            Comando = Comando & " CODRETICMS = " & p_Produto.Codreticms.ToString.Replace(",", ".") & ","
            Comando = Comando & " NBM = @NBM,"
            Comando = Comando & " PISTRIB = " & p_Produto.Pistrib.ToString.Replace(",", ".") & ","
            Comando = Comando & " COFINSTRIB = " & p_Produto.Cofinstrib.ToString.Replace(",", ".") & ","
            Comando = Comando & " DTINC = @DTINC,"
            Comando = Comando & " HRINC = @HRINC,"
            Comando = Comando & " DTATU = @DTATU,"
            Comando = Comando & " HRATU = @HRATU,"
            Comando = Comando & " REDICMSENT = " & p_Produto.Redicmsent.ToString.Replace(",", ".") & ","
            Comando = Comando & " NATOPER = " & p_Produto.Natoper.ToString.Replace(",", ".") & ","
            Comando = Comando & " INCLUIJUROS = @INCLUIJUROS,"
            Comando = Comando & " CCUSTO = @CCUSTO,"
            Comando = Comando & " REDCREDICMS = " & p_Produto.Redcredicms.ToString.Replace(",", ".") & ","
            Comando = Comando & " PERCPRODEPE = " & p_Produto.Percprodepe.ToString.Replace(",", ".") & ","
            Comando = Comando & " LIBERACAO = " & p_Produto.Liberacao.ToString.Replace(",", ".") & ","
            Comando = Comando & " FLAGGRP = @FLAGGRP,"
            Comando = Comando & " META = " & p_Produto.Meta.ToString.Replace(",", ".") & ","
            Comando = Comando & " CODTABELA = " & p_Produto.Codtabela.ToString.Replace(",", ".") & ","
            Comando = Comando & " SEQCONV = " & p_Produto.Seqconv.ToString.Replace(",", ".") & ","
            Comando = Comando & " PRODSOFT = @PRODSOFT,"
            Comando = Comando & " NATUREZAPROD = " & p_Produto.Naturezaprod.ToString.Replace(",", ".") & ","
            Comando = Comando & " OBRIGALOTE = " & p_Produto.Obrigalote.ToString.Replace(",", ".") & ","
            Comando = Comando & " LEIINFO = @LEIINFO,"
            Comando = Comando & " CODTICKET = @CODTICKET,"
            Comando = Comando & " CHAVEREG = @CHAVEREG,"
            Comando = Comando & " CSTENTRADAPIS = @CSTENTRADAPIS,"
            Comando = Comando & " CSTSAIDAPIS = @CSTSAIDAPIS,"
            Comando = Comando & " ALIQUOTAPIS = " & p_Produto.Aliquotapis.ToString.Replace(",", ".") & ","
            Comando = Comando & " MULTBASEPIS = " & p_Produto.Multbasepis.ToString.Replace(",", ".") & ","
            Comando = Comando & " MULTSUBPIS = " & p_Produto.Multsubpis.ToString.Replace(",", ".") & ","
            Comando = Comando & " CSTENTRADACOFINS = @CSTENTRADACOFINS,"
            Comando = Comando & " CSTSAIDACOFINS = @CSTSAIDACOFINS,"
            Comando = Comando & " ALIQUOTACOFINS = " & p_Produto.Aliquotacofins.ToString.Replace(",", ".") & ","
            Comando = Comando & " MULTBASECOFINS = " & p_Produto.Multbasecofins.ToString.Replace(",", ".") & ","
            Comando = Comando & " MULTSUBCOFINS = " & p_Produto.Multsubcofins.ToString.Replace(",", ".") & ","
            Comando = Comando & " MARCA = @MARCA,"
            Comando = Comando & " OBSERVACAO = @OBSERVACAO,"
            Comando = Comando & " AliquotaPisSaida = " & p_Produto.AliquotaPisSaida.ToString.Replace(",", ".") & ","
            Comando = Comando & " AliquotaCofinsSaida = " & p_Produto.AliquotaCofinsSaida.ToString.Replace(",", ".") & ","
            Comando = Comando & " StatusCalces = @STATUSCALCES,"
            Comando = Comando & " StatusVertis = @STATUSVERTIS,"
            Comando = Comando & " CSTIPIENTRADA = @CSTIPIENTRADA,"
            Comando = Comando & " CSTIPISAIDA = @CSTIPISAIDA,"
            ' Every SET entry, including this last one, ends with a comma. That keeps the list
            ' uniform for adding or moving columns.
            Comando = Comando & " CEST = @CEST,"

            ' Removes the final character, which is the comma after "CEST = @CEST", so the SET
            ' list is valid before WHERE is appended.
            Comando = Comando.Substring(0, Comando.Length - 1)
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_Produto.Empresa
            ' The WHERE clause repeats the key from the snapshot query. The UPDATE and the two
            ' reads therefore all address the same single row.
            Comando = Comando & " And CodItem = @CODITEM" & vbNewLine

            ' Each @name here must match a placeholder in Comando exactly. A blank StatusCalces or
            ' StatusVertis is saved as "PENDENTE". Because a VB comparison with "" is also True
            ' for Nothing, a Nothing value gets "PENDENTE" too.
            dicParametros = New Dictionary(Of String, Object) From {
                {"@CODITEM", p_Produto.Coditem}, {"@DSCITEM", p_Produto.Dscitem}, {"@GRPITEM", p_Produto.Grpitem}, {"@GRPITEM2", p_Produto.Grpitem2},
                {"@GRPITEM3", p_Produto.Grpitem3}, {"@GRPITEM4", p_Produto.Grpitem4}, {"@DISPON", p_Produto.Dispon}, {"@DTULTVEND", p_Produto.Dtultvend},
                {"@HORAULTVEND", p_Produto.Horaultvend}, {"@ULTNFVEND", p_Produto.Ultnfvend}, {"@DTBA", p_Produto.Dtba},
                {"@DTIPROM", p_Produto.Dtiprom}, {"@DTFPROM", p_Produto.Dtfprom}, {"@ULTCDATA", p_Produto.Ultcdata}, {"@RAZFORNEC", p_Produto.Razfornec},
                {"@UNDITEM", p_Produto.Unditem}, {"@EMBAL", p_Produto.Embal}, {"@CLASABC", p_Produto.Clasabc}, {"@CLASFISCAL", p_Produto.Clasfiscal},
                {"@SITTRIB", p_Produto.Sittrib}, {"@FOTO", p_Produto.Foto}, {"@MENSAGEM", p_Produto.Mensagem}, {"@ULTNFCOMP", p_Produto.Ultnfcomp},
                {"@GONDOLA", p_Produto.Gondola}, {"@CODEQUIV", p_Produto.Codequiv}, {"@CLASABCVOL", p_Produto.Clasabcvol},
                {"@DTVAL", p_Produto.Dtval}, {"@DTATMAT", p_Produto.Dtatmat}, {"@NBM", p_Produto.Nbm}, {"@DTINC", p_Produto.Dtinc},
                {"@HRINC", p_Produto.Hrinc}, {"@DTATU", p_Produto.Dtatu}, {"@HRATU", p_Produto.Hratu}, {"@INCLUIJUROS", p_Produto.Incluijuros},
                {"@CCUSTO", p_Produto.Ccusto}, {"@FLAGGRP", p_Produto.Flaggrp}, {"@PRODSOFT", p_Produto.Prodsoft}, {"@LEIINFO", p_Produto.Leiinfo},
                {"@CODTICKET", p_Produto.Codticket}, {"@CHAVEREG", p_Produto.Chavereg}, {"@CSTENTRADAPIS", p_Produto.Cstentradapis},
                {"@CSTSAIDAPIS", p_Produto.Cstsaidapis}, {"@CSTENTRADACOFINS", p_Produto.Cstentradacofins}, {"@CSTSAIDACOFINS", p_Produto.Cstsaidacofins},
                {"@MARCA", p_Produto.Marca}, {"@OBSERVACAO", p_Produto.Observacao}, {"@STATUSCALCES", If(p_Produto.StatusCalces = "", "PENDENTE", p_Produto.StatusCalces)},
                {"@STATUSVERTIS", If(p_Produto.StatusVertis = "", "PENDENTE", p_Produto.StatusVertis)}, {"@CSTIPIENTRADA", p_Produto.CSTIPIENTRADA},
                {"@CSTIPISAIDA", p_Produto.CSTIPISAIDA}, {"@CEST", p_Produto.CEST}}
            ' The update is committed before the log step, so a failure while reading or logging
            ' cannot undo the saved change.
            objDados.sbExecutaComando(Comando, dicParametros)
            objDados.sbFazCommit()
            ' The log step re-reads the row and hands the before and after tables to
            ' sbGravarLogAlteracao. When the first snapshot failed, dstProduto is Nothing, the
            ' call throws, and the Catch below only records the error with sbGravaLog.
            Try
                'Carrega alteração para log de alterações.
                Comando = "Select * From TBMAT Where"
                Comando = Comando & " EMPRESA = " & p_Produto.Empresa
                Comando = Comando & " And CODITEM = @CODITEM"

                ' Coditem is trimmed here but not in the UPDATE. SQL Server ignores trailing
                ' spaces when comparing strings with =, so both statements reach the same row.
                dstProduto1 = objDados.fnExecutaComando(Comando, New Dictionary(Of String, Object) From {{"@CODITEM", p_Produto.Coditem.Trim}})
                'Grava log de alterações.
                sa_glo_Componentes.negLogSistema.sbGravarLogAlteracao(Config.Empresa, Config.Usuario, 6, p_Produto.Coditem, dstProduto.Tables(0), dstProduto1.Tables(0), p_strUsuarioLiberacao)

            Catch ex As Exception
                'Não faz nada nesse caso, pois  SELECT para log de alteraçâo e 
                'grava log de alterações que não pode parar o sistema.
                sa_glo_Componentes.NegLog.sbGravaLog(Config.Usuario, ex)
            End Try

        Catch ex As BancoDados.ExcecaoBancoDados
            ' The rollback sits in its own Try so that a failing rollback cannot hide the original
            ' database error, which is rethrown below as "code - message".
            Try
                objDados.sbFazRollback()
            Catch exx As Exception
            End Try
            'Levanta excecaoBanco
            Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
        Catch ex As Exception
            'Levanta excecaoSistema
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Updates FlagGrp, STTR, DtAtu and HrAtu on every TBMAT item of the company whose GrpItem
    ''' equals p_strCodigoGrupo. If no item matches, no row changes.
    ''' </summary>
    Public Sub sbAlterarFlagGrp(ByVal p_intEmpresa As Integer, ByVal p_strCodigoGrupo As String, ByVal p_strFlaggrp As String, ByVal p_intSttr As Integer, ByVal p_strDataAtu As String, ByVal p_strHoraAtu As String) _
    Implements sa_cad_Produto.IProduto.sbAlterarFlagGrp
        Comando = "Update TBMAT SET"
        Comando = Comando & " FlagGrp = @FLAGGRP,"
        ' p_intSttr is an Integer, so it goes into the SQL text directly without quotes or decimal
        ' handling.
        Comando = Comando & " STTR = " & p_intSttr & ","
        Comando = Comando & " DtAtu = @DTATU,"
        Comando = Comando & " HrAtu = @HRATU,"

        ' Removes the trailing comma after "HrAtu = @HRATU", which is the last SET entry.
        Comando = Comando.Substring(0, Comando.Length - 1)

        Comando = Comando & " Where"
        Comando = Comando & " Empresa = " & p_intEmpresa
        Comando = Comando & " And GrpItem = @GRPITEM"

        Try
            ' The dates and times go in as the strings the caller supplies; no format is checked
            ' here, so the database does any conversion.
            objDados.sbExecutaComando(Comando, New Dictionary(Of String, Object) From {
                {"@FLAGGRP", p_strFlaggrp}, {"@DTATU", p_strDataAtu}, {"@HRATU", p_strHoraAtu}, {"@GRPITEM", p_strCodigoGrupo}})
            ' Commit follows the update directly. On a database error, the Catch below rethrows
            ' with a "/" between code and message, where sbAlterar uses " - ", and it makes no
            ' rollback attempt.
            objDados.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            'Levanta excecaoBanco
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)


        Catch ex As Exception
            'Levanta excecaoSistema
            Throw ex

        End Try
    End Sub

End Class
