''' <summary>
''' Applies one database update step to a SQL Server database by overriding the step hooks of
''' absUpdateDB, each building T-SQL text and sending it through objRepositorio.sbExecutar one batch
''' at a time. Most statements are wrapped in existence checks against SYSOBJECTS, SYSCOLUMNS or the
''' target rows, so running them again changes nothing further; the TBAPM inserts, the backup-table
''' drop and the view rebuilds are the exceptions. Every hook catches its exceptions and passes them
''' to sbGravaLog, so the first failing batch skips the rest of that hook without the error leaving
''' it. The hooks depend on each other's results: the updates fill columns the alteration hook adds,
''' and VwFiscalNota reads VwFiscalItem. The asynchronous hook works through its own repPririLio
''' repository instead of objRepositorio.
''' </summary>
Friend NotInheritable Class clsUpdate_06044202
    Inherits absUpdateDB

#Region " Construtor "
    ''' <summary>
    ''' Passes this step's version to the base class twice, as the text "06044202" and as the
    ''' integer 6044202, with False as the third argument.
    ''' </summary>
    Public Sub New()
        MyBase.New("06044202", 6044202, False)
    End Sub
#End Region

#Region " Métodos "
    ''' <summary>
    ''' Runs three independent batches in order: remove the comprovantes backup table, then create
    ''' SATBSEG_MODULO and SATBCAD_IBPT only when they are absent. Each table is created together
    ''' with its index inside one BEGIN…END, so the index is built only on the run that creates the
    ''' table; an existing table that lacks its index is left as it is. An error in any batch skips
    ''' the batches after it and is logged.
    ''' </summary>
    Protected Overrides Sub sbExecutarCriacaoTabelas()
        Try

            Dim strSQL As String

            ' When the table is present it is dropped with all its rows on every run of this step,
            ' not only the first; OBJECT_ID returns NULL for a missing name, so the condition
            ' fails and nothing runs.
            strSQL = "IF EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SAGLDTB_FRT_BACKUP_COMPROVANTES') AND ID > 0)"
            strSQL &= " DROP TABLE SAGLDTB_FRT_BACKUP_COMPROVANTES"
            ' Each batch goes to objRepositorio, which every hook here uses except
            ' sbExecutarAssincrono.
            objRepositorio.sbExecutar(strSQL)

            'Tabelas relacionadas às alterações da STORE B2B
            strSQL = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SATBSEG_MODULO') AND ID > 0)"
            strSQL &= " BEGIN"
            strSQL &= "    CREATE TABLE SATBSEG_MODULO ("
            strSQL &= "        Empresa int not null,"
            strSQL &= "        Modulo Varchar(32) not null,"
            strSQL &= "        Chave varchar(32) not null)"
            strSQL &= "        "
            ' The unique index on (EMPRESA, MODULO) allows one Chave per module per company, so a
            ' second insert for the same pair fails instead of adding a row; Modulo and Chave are
            ' capped at 32 characters.
            strSQL &= "    CREATE UNIQUE INDEX I_SATBSEG_MODULO1 ON SATBSEG_MODULO (EMPRESA, MODULO)"
            strSQL &= " END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS (SELECT * FROM SYSOBJECTS WHERE ID = OBJECT_ID('SATBCAD_IBPT') AND ID > 0)"
            strSQL &= " BEGIN"
            strSQL &= "     CREATE TABLE SATBCAD_IBPT ("
            strSQL &= "        Codigo varchar(12) not null,"
            strSQL &= "        Ex smallint null,"
            strSQL &= "        Tabela smallint null,"
            strSQL &= "        AliqNac float not null,"
            strSQL &= "        AliqImp float not null)"
            strSQL &= " "
            ' The index on Codigo is not unique, so several rows may share a code and differ in
            ' the nullable Ex or Tabela; both rate columns are required.
            strSQL &= "     CREATE INDEX ISATBCAD_IBPT1 ON SATBCAD_IBPT (Codigo)"
            strSQL &= " END"
            objRepositorio.sbExecutar(strSQL)


        Catch ex As Exception
            ' The exception is logged and not rethrown, so the caller carries on as if the step
            ' had finished, while the statements after the failing one in this method never ran.
            sbGravaLog("Erro ao executar Criação de Tabelas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each column change is a separate guarded statement that finds the column in SYSCOLUMNS
    ''' joined to SYSOBJECTS by ID. Adds run only while the column is missing and drops only while
    ''' it is present, so a repeat run of this step changes nothing further.
    ''' </summary>
    Protected Overrides Sub sbExecutarAlteracaoTabelas()
        Try
            Dim strSQL As String

            ' The exit-rate columns are added as nullable so existing TBMAT rows stay valid;
            ' sbExecutarUpdates then fills their NULLs from AliquotaPis and AliquotaCofins.
            strSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBMAT' AND X.NAME='AliquotaPisSaida' AND X.ID=Y.ID)"
            strSQL &= "    ALTER TABLE TBMAT ADD AliquotaPisSaida FLOAT NULL"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBMAT' AND X.NAME='AliquotaCofinsSaida' AND X.ID=Y.ID)"
            strSQL &= "    ALTER TABLE TBMAT ADD AliquotaCofinsSaida FLOAT NULL"
            objRepositorio.sbExecutar(strSQL)

            ' Flag_NF_Complemento starts NULL for every existing TBPNF row; nothing in this class
            ' sets it.
            strSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBPNF' AND X.NAME='Flag_NF_Complemento' AND X.ID=Y.ID)"
            strSQL &= "    ALTER TABLE TBPNF ADD Flag_NF_Complemento smallint null"
            objRepositorio.sbExecutar(strSQL)

            ' The three TBDOC drops run before SeqNFeReferenciada is added. Values held in
            ' SeqNFeRefereciada are discarded with the column, and the new column starts NULL on
            ' every row because no statement copies data between the two.
            strSQL = "IF EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOC' AND X.NAME='SeqNFeRefereciada' AND X.ID=Y.ID)"
            strSQL &= "    ALTER TABLE TBDOC DROP COLUMN SeqNFeRefereciada"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOC' AND X.NAME='Tipo_Complemento' AND X.ID=Y.ID)"
            strSQL &= "    ALTER TABLE TBDOC DROP COLUMN Tipo_Complemento"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOC' AND X.NAME='StatusNFE' AND X.ID=Y.ID)"
            strSQL &= "    ALTER TABLE TBDOC DROP COLUMN StatusNFE"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBDOC' AND X.NAME='SeqNFeReferenciada' AND X.ID=Y.ID)"
            strSQL &= "    ALTER TABLE TBDOC ADD SeqNFeReferenciada INT NULL"
            objRepositorio.sbExecutar(strSQL)

            ' SYSCOLUMNS.LENGTH is the stored size in bytes, which for varchar equals the declared
            ' character count, so the ALTER fires only while the size differs from 1000; once the
            ' column is varchar(1000) the statement does nothing.
            strSQL = "IF EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBSTS' AND X.NAME='ArgumentoAnt' AND X.ID=Y.ID AND X.LENGTH <> 1000)"
            strSQL &= "    ALTER TABLE TBSTS ALTER COLUMN ArgumentoAnt varchar(1000)"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF EXISTS(SELECT * FROM SYSCOLUMNS X, SYSOBJECTS Y WHERE Y.NAME='TBSTS' AND X.NAME='ArgumentoAtu' AND X.ID=Y.ID AND X.LENGTH <> 1000)"
            strSQL &= "    ALTER TABLE TBSTS ALTER COLUMN ArgumentoAtu varchar(1000)"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Alteração de Tabelas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' No statements belong to this step; the empty Try keeps the same log-on-error shape as the
    ''' other hooks.
    ''' </summary>
    Protected Overrides Sub sbExecutarProcedures()
        Try
        Catch ex As Exception
            sbGravaLog("Erro ao executar Procedures.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Registers seven TBAPM rows for company 1 through an explicit column list, each with
    ''' BLOQUEIO, CARTAO and SEQOBRIG set to 'Não' and an empty CLASSE. No existence check wraps
    ''' these inserts, so what a second run does depends on TBAPM's keys, and an error at one insert
    ''' skips every insert after it.
    ''' </summary>
    Protected Overrides Sub sbExecutarTarefas()
        Try
            Dim strSQL As String

            strSQL = "INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'PJOLEPEV','LIBEST','Liberação para alterar o STATUS do pedido em USO','Não','','Não','Não')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'PJOLCRPTP','INC','Incluir Tipo de Duplicata','Não','','Não','Não')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'PJOLEMATET','ALTETI','Alterar impressora e tipo de etiqueta','Não','','Não','Não')"
            objRepositorio.sbExecutar(strSQL)
            ' PJOLEPEC receives three entries in this method (PRE, PCALPE and PCALRE), told apart
            ' only by CODAPM.
            strSQL = "INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'PJOLEPEC','PRE','Configuração de Previsão Automática','Não','','Não','Não')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'ESCRITURACAO','ESCMOD','Segurança de módulos de escrituração','Não','','Não','Não')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'PJOLEPEC','PCALPE','Pedido de compras (Alterar para Pedido).','Não','','Não','Não')"
            objRepositorio.sbExecutar(strSQL)
            strSQL = "INSERT INTO TBAPM(EMPRESA, PROJETO,CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) VALUES(1,'PJOLEPEC','PCALRE','Pedido de compras (Alterar para Pedido Recebido).','Não','','Não','Não')"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Tarefas.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds both fiscal views as drop-then-create pairs. The drop and the CREATE VIEW go in
    ''' separate sbExecutar calls because SQL Server requires CREATE VIEW to be the only statement
    ''' in its batch. VwFiscalItem is rebuilt first because VwFiscalNota's subqueries read it. If
    ''' the VwFiscalItem create fails, the catch skips the VwFiscalNota rebuild and VwFiscalItem
    ''' stays dropped.
    ''' </summary>
    Protected Overrides Sub sbExecutarViews()
        Try
            Dim strSQL As String

            ' The IsView test restricts the drop to a view, so a table with this name is not
            ' removed by this statement.
            strSQL = "if exists (select * from dbo.sysobjects where id = object_id(N'VwFiscalItem') and OBJECTPROPERTY(id, N'IsView') = 1)"
            strSQL &= "    drop view VwFiscalItem"
            objRepositorio.sbExecutar(strSQL)

            ' Builds one row per document item (TBDOCIT) combined with its document header,
            ' material and ICMS table data, plus derived tax columns.
            strSQL = "create View [dbo].[VwFiscalItem] as"
            strSQL &= "   select "
            strSQL &= "   I.Empresa, "
            strSQL &= "   I.Seq, "
            strSQL &= "   I.Numnf, "
            strSQL &= "   D.Status, "
            ' An item NatOper of 0 falls back to the document's NatOper. The later CASE
            ' expressions that test I.NatOper still see the raw item value, not this fallback.
            strSQL &= "   NatOper = "
            strSQL &= "   case "
            strSQL &= "   when I.NatOper <> 0 then I.NatOper "
            strSQL &= "   Else D.NatOper "
            strSQL &= "   end, "
            strSQL &= "   I.SitTrib, "
            strSQL &= "   SitTribIPI = "
            strSQL &= "   case "
            ' Returns '1' whenever the item has any nonzero IPI rate, negative included, and '0'
            ' otherwise.
            strSQL &= "   when I.PERCIPI <> 0 then '1' Else '0' end, "
            strSQL &= "   I.codSitTrib, "
            strSQL &= "   codSitTribIPI = "
            strSQL &= "   case "
            ' Picks the IPI tax code from the first digit of the item NatOper and from whether an
            ' IPI rate is present. Digits 4 to 6 give '50' with a rate and '53' without one;
            ' digits 1 to 3 give '00' or '03'. Example: NatOper 5102 with percipi 0 has first
            ' digit '5', so the result is '53'. A negative percipi, a NatOper of 0 or any other
            ' leading digit gives '99'.
            strSQL &= "   when I.percipi > 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('4', '5', '6') then '50' "
            strSQL &= "   when I.percipi = 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('4', '5', '6') then '53' "
            strSQL &= "   when I.percipi > 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('1', '2', '3') then '00' "
            strSQL &= "   when I.percipi = 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('1', '2', '3') then '03' "
            strSQL &= "   Else '99' "
            strSQL &= "   end, "
            strSQL &= "   I.Item, "
            ' The view's CodMat is the item's CodMat2, which is the key that joins TBMAT at
            ' M.Coditem, while the item's own CodMat is exposed as CodEquiv.
            strSQL &= "   I.CodMat as CodEquiv, "
            strSQL &= "   I.Codmat2 as CodMat, "
            ' Both descriptions come from TBMAT (DscItem and Mensagem), not from the item row.
            strSQL &= "   M.DscItem as DscMat, "
            strSQL &= "   M.Mensagem as DscAlt, "
            strSQL &= "   I.UndMat, "
            strSQL &= "   I.QtdUnd, "
            strSQL &= "   I.QtdMat, "
            strSQL &= "   I.QtdEst, "
            strSQL &= "   I.Valtotal, "
            strSQL &= "   I.VALUNIT, "
            strSQL &= "   I.BaseICMS, "
            strSQL &= "   I.PERCICMS, "
            strSQL &= "   C.PercICMSF, "
            strSQL &= "   I.ValICMS, "
            strSQL &= "   BaseIPI = "
            strSQL &= "   case "
            ' An IPI base that carries zero IPI value is reported here as 0 and appears in
            ' valIsentoIPI instead. Example: BaseIPI 100 and ValIPI 0 give BaseIPI 0 and
            ' valIsentoIPI 100.
            strSQL &= "   when I.BaseIPI > 0 and I.ValIPI = 0 then 0 "
            strSQL &= "   else I.BaseIPI "
            strSQL &= "   end, "
            strSQL &= "   I.PERCIPI, "
            strSQL &= "   I.ValIPI, "
            strSQL &= "   I.BaseICMSS, "
            strSQL &= "   I.PERCICMSS, "
            strSQL &= "   I.ValICMSS, "
            strSQL &= "   valIsentoICMS = "
            strSQL &= "   case "
            ' The untaxed ICMS portion is the item total minus its ICMS base when that difference
            ' is positive, except for the four listed NatOper codes. Example: VALTOTAL 100 and
            ' BASEICMS 60 with NatOper 5102 give 40, while the same values with NatOper 5405 give
            ' 0.
            strSQL &= "   when (I.VALTOTAL - I.BASEICMS) > 0 and I.NatOper not in (5403,5405,6403,6404) then (I.VALTOTAL - I.BASEICMS) "
            strSQL &= "   else 0 "
            strSQL &= "   end, "
            strSQL &= "   valIsentoIPI = "
            strSQL &= "   case "
            ' The second branch applies only when the first does not. Example: VALTOTAL 150,
            ' BaseIPI 100, ValIPI 15 and TIPOFC 1 give 50; with TIPOFC 2 the result is 0.
            strSQL &= "   when I.BaseIPI > 0 and I.valipi = 0 then I.Baseipi "
            strSQL &= "   when I.VALTOTAL - I.BaseIPI > 0 and D.TIPOFC <> 2 then (I.VALTOTAL - I.BaseIPI) "
            strSQL &= "   else 0 "
            strSQL &= "   end, "
            ' The ISS rate comes from the optional TBDOCNF row and reads as 0 when there is no row
            ' or the value is NULL.
            strSQL &= "   isnull(N.PerRetISS,0) as PercISS, "
            strSQL &= "   ValISS = "
            strSQL &= "   case "
            ' With no retention rate, ISS is 0; otherwise it is the item total times the rate as a
            ' percentage. Example: valtotal 200 and PerRetISS 5 give 10.
            strSQL &= "   when isnull(N.PerRetISS,0) = 0 then '0' "
            strSQL &= "   else(I.valtotal*(N.PerRetISS/100)) "
            strSQL &= "   end, "
            strSQL &= "   I.Valdesc as ValDesconto, "
            strSQL &= "   I.ValdescZona, "
            strSQL &= "   (I.ValDespAcess + I.ValAcresc)as ValAcrescimo, "
            strSQL &= "   I.Valfrete, "
            strSQL &= "   I.ValSeguro, "
            strSQL &= "   D.DtEmDoc, "
            strSQL &= "   D.DtEsDoc, "
            strSQL &= "   M.PercProdepe as PercIsentivo, "
            ' The incentive is the material's percentage applied to the item ICMS value. Example:
            ' PercProdepe 50 and VALICMS 180 give 90; a NULL PercProdepe makes both this column
            ' and PercIsentivo NULL.
            strSQL &= "   ((m.PercProdepe/100)* I.VALICMS) as isentivoFiscal, "
            strSQL &= "   ValDifAliquota = "
            strSQL &= "   case "
            ' Applies the gap between the ICMS table's PercICMS and PercICMSF to the item ICMS
            ' base, floored at 0, with NULL (no TBICM match) read as 0. Example: BASEICMS 1000
            ' with rates 18 and 12 gives 60; rates 12 and 18 would give -60 and so 0.
            strSQL &= "   when isnull(i.BASEICMS * ((C.PercICMS - C.PercICMSF)/100),0) < 0 then 0 "
            strSQL &= "   else isnull(i.BASEICMS * ((C.PercICMS - C.PercICMSF)/100),0) "
            strSQL &= "   end, "
            strSQL &= "   isnull(M.NaturezaProd,0) as NaturezaProd, "
            strSQL &= "   M.NBM as NCM, "
            strSQL &= "   I.CSTPis as sitTribPIS, "
            strSQL &= "   I.BasePis,"
            strSQL &= "   I.AliquotaPis as PerPis, "
            strSQL &= "   I.ValPis,"
            strSQL &= "   I.BaseSubPis,"
            strSQL &= "   I.ValSubPis, "
            strSQL &= "   I.CSTCofins as sitTribCOFINS, "
            strSQL &= "   I.BaseCofins,"
            strSQL &= "   I.AliquotaCofins as PerCOFINS, "
            strSQL &= "   I.ValCofins, "
            strSQL &= "   I.BaseSubCofins,"
            strSQL &= "   I.ValSubCofins, "
            ' The credit-reduction columns read NULL as 0 here, while VwFiscalNota sums
            ' ValorRedCred from the item table without that substitution.
            strSQL &= "   isnull(I.PercRedCred,0) as PercRedCred, "
            strSQL &= "   isnull(I.ValorRedCred,0) as ValorRedCred, "
            strSQL &= "   M.ClasFiscal, "
            strSQL &= "   M.CodEquiv as CodReferencia "
            ' Mixes ANSI joins with comma joins. TBDOC takes TBDOCNF (optional) and TBPNF
            ' (required), TBMAT takes TBICM (optional), and TBDOCIT and TBPAR are tied in through
            ' the WHERE clause.
            strSQL &= "   From "
            strSQL &= "   TBDOC D "
            strSQL &= "   left join TBDOCNF N on "
            strSQL &= "   N.Empresa = D.EMPRESA "
            strSQL &= "   and N.Seq = D.seq "
            strSQL &= "   and N.NumNF = D.NUMNF "
            strSQL &= "   inner join TBPNF T on "
            strSQL &= "   T.Empresa = D.EMPRESA "
            strSQL &= "   and T.Codigo = D.TPMOV "
            ' Putting FLGBALANCO = 0 in the ON clause of an inner join drops documents whose
            ' movement type is flagged as a balance type, the same as a WHERE filter would.
            strSQL &= "   and T.FLGBALANCO = 0, "
            strSQL &= "   TBDOCIT I, "
            strSQL &= "   TBMAT M "
            strSQL &= "   left join TBICM C on "
            strSQL &= "   M.Empresa = C.Empresa "
            strSQL &= "   and M.PercIsen = C.Codigo, "
            strSQL &= "   TBPAR P "
            strSQL &= "   Where "
            strSQL &= "   I.Empresa = D.Empresa "
            strSQL &= "   and D.Empresa = M.Empresa "
            ' TBPAR is matched on Empresa alone, so items of a company with no TBPAR row are left
            ' out.
            strSQL &= "   and P.Empresa = I.empresa "
            strSQL &= "   and I.Seq = D.Seq "
            strSQL &= "   and I.CodMat2 = M.Coditem "
            ' Keeps positive Seq, an item NumNF that is neither empty nor '0', a status outside 0,
            ' 3, 6 and 9, the emission date cutoff, and a movement type with NFEmiss set and
            ' Tipodoc 1. VwFiscalNota applies the same rules, but to the document NumNF and its
            ' own TBPNF join.
            strSQL &= "   And D.Seq > 0 "
            strSQL &= "   and I.Numnf <> '' "
            strSQL &= "   and I.Numnf <> '0' "
            strSQL &= "   and D.Status not in ('0','3','6','9') "
            strSQL &= "   and D.DtEmDoc >= '20090101' "
            strSQL &= "   and T.NFEmiss <> ''"
            strSQL &= "   and T.NFEmiss <> '0'"
            strSQL &= "   and T.Tipodoc = 1"

            objRepositorio.sbExecutar(strSQL)


            strSQL = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[VWFISCALNOTA]') and OBJECTPROPERTY(id, N'IsView') = 1)" & vbNewLine
            strSQL &= "    drop view [dbo].[VWFISCALNOTA]"
            objRepositorio.sbExecutar(strSQL)


            ' Aggregates TBDOCIT per document. Rows are grouped by the document and TBPNF fields
            ' plus the item's NumNF, NatOper, Percicms and sittrib, so a document whose items
            ' differ in these values gets one row per combination, each with its own sums and
            ' QtdItem.
            strSQL = "create View [dbo].[VWFiscalNota] as"
            strSQL &= " select"
            strSQL &= " D.Empresa, "
            strSQL &= " D.seq, "
            strSQL &= " I.numnf,"
            strSQL &= " D.Serienf,"
            strSQL &= " P.NFEmiss as Modelo,"
            strSQL &= " isnull(E.numnfe,'') as chaveNFE,"
            strSQL &= " Tipo = "
            strSQL &= " case "
            ' Maps TBPNF.FlgES 2 to 'SAIDA' and 1 to 'ENTRADA', adding ' TRA' when tipoFC is '2';
            ' any other FlgES falls back to 'SAIDA'. Example: FlgES 1 with tipoFC '2' gives
            ' 'ENTRADA TRA'.
            strSQL &= " when P.FlgES = 2 and D.tipoFC <> '2' then 'SAIDA'"
            strSQL &= " when p.FlgES= 1 and D.tipoFC <> '2' then 'ENTRADA'"
            strSQL &= " when P.FlgES = 2 and D.tipoFC = '2' then 'SAIDA TRA'"
            strSQL &= " when p.FlgES = 1 and D.tipoFC = '2' then 'ENTRADA TRA'"
            strSQL &= " else 'SAIDA'"
            strSQL &= "             end,"
            strSQL &= "         NaturezaNota = "
            strSQL &= "             case "
            ' The scope comes from the first digit of the item NatOper: 1 or 5 gives 'INTERNA', 2
            ' or 6 gives 'INTERESTADUAL', 3 or 7 gives 'INTERNACIONAL', and anything else gives
            ' 'INTERNA'. Example: 6108 starts with '6', so the result is 'INTERESTADUAL'.
            strSQL &= "                 when substring(convert(varchar,I.NatOper),1,1) = '1' or substring(convert(varchar,I.NatOper),1,1) = '5' then 'INTERNA'"
            strSQL &= "                 when substring(convert(varchar,I.NatOper),1,1) = '2' or substring(convert(varchar,I.NatOper),1,1) = '6' then 'INTERESTADUAL'"
            strSQL &= "                 when substring(convert(varchar,I.NatOper),1,1) = '3' or substring(convert(varchar,I.NatOper),1,1) = '7' then 'INTERNACIONAL'"
            strSQL &= "                 else 'INTERNA'"
            strSQL &= "             end,"
            strSQL &= "         TipoNota = "
            strSQL &= "             case "
            strSQL &= "                 when P.TpSerCom = 1 then 'SERVICO'"
            strSQL &= "                 else 'COMERCIO'"
            strSQL &= "             End,"
            strSQL &= "         TipoEmissao = "
            strSQL &= "             case "
            ' An explicit 'P' or 'T' in TBPNF is used as it is. A NULL or '0' value is resolved
            ' from FlgES, with '2' giving 'P' and '1' giving 'T', and any other value yields 'P'.
            strSQL &= "                 when isnull(P.TipoEmissao, '0') = 'P' then 'P'"
            strSQL &= "                 when isnull(P.TipoEmissao, '0') = 'T' then 'T'"
            strSQL &= "                 when isnull(P.TipoEmissao, '0') = '0' and P.FlgES = '2' then 'P'"
            strSQL &= "                 when isnull(P.TipoEmissao, '0') = '0' and P.FlgES = '1' then 'T'"
            strSQL &= "                 else 'P'"
            strSQL &= "             End,"
            strSQL &= "         NatOper ="
            strSQL &= "             case "
            strSQL &= "                 when I.NatOper <> 0 then I.NatOper "
            strSQL &= "                 else D.NATOPER "
            strSQL &= "             end,"
            strSQL &= "         D.TPMOV, "
            strSQL &= "         I.Percicms, "
            strSQL &= "         I.sittrib, "
            strSQL &= "         D.TipoFc,"
            strSQL &= "         D.CodFc, "
            strSQL &= "         D.OBS,"
            strSQL &= "         D.Status,"
            strSQL &= "         D.DtEmDoc,"
            strSQL &= "         DtEsDoc = "
            strSQL &= "             case "
            ' A blank entry/exit date, including one of spaces only, is replaced by the emission
            ' date.
            strSQL &= "                 when rtrim(ltrim(D.DtEsDoc)) = '' then D.DtEmDoc"
            strSQL &= "                 else D.DtEsDoc"
            strSQL &= "             end,"
            strSQL &= "         isnull("
            ' Counts the document's TBDUP rows matched by ACCDOC to the document Seq, skipping
            ' SITDUP 13 and rows whose due date equals their emission date.
            strSQL &= "              (select COUNT(C.accdoc) from TBDUP C  where C.EMPRESA = d.EMPRESA "
            strSQL &= "                                                     and C.ACCDOC = d.SEQ "
            strSQL &= "                                                     and C.SITDUP <> 13 "
            strSQL &= "                                                     and C.DTVENCTO <> C.DTEMISS),0) as QtdDup,"
            strSQL &= "         D.ResFrete,"
            strSQL &= "         D.CodCidade,"
            strSQL &= "         D.UF,"
            strSQL &= "         D.CODTRANSP,"
            strSQL &= "         T.QtdVol,"
            strSQL &= "         T.EspVol,"
            strSQL &= "         T.PesoBruto,"
            strSQL &= "         T.PesoLiquido,"
            strSQL &= "         T.PlacaVE,"
            ' QtdItem counts the items in this group, not in the whole document.
            strSQL &= "         count(I.SEQ) as QtdItem,"
            ' The group's gross total is products plus IPI, additions, freight and insurance,
            ' minus the three discount kinds. Example: Valtotal 100, ValIpi 10, ValAcresc plus
            ' ValDespAcess 5, ValFrete 7, ValSeguro 3 and discounts 15 give 110. D.VALDESC is not
            ' subtracted here; it is shown separately as DescontoPeDeNota.
            strSQL &= "         sum(I.Valtotal) + sum(I.ValIpi)+ sum(I.ValAcresc + I.ValDespAcess) + sum(I.ValFrete) + sum(I.ValSeguro) - sum(I.ValDesc + I.ValDescConv + I.ValDescZona) as valTotal,"
            strSQL &= "         sum(I.Valtotal) as Valprod,"
            strSQL &= "         sum(I.BaseIcms) as BaseIcms,"
            strSQL &= "         sum(I.valIcms) as ValIcms,"
            ' Group-level form of the VwFiscalItem IPI rule: a positive summed base with zero
            ' summed IPI is shown as 0 and is counted in valIsentoIPI instead.
            strSQL &= "         BaseIPI = case when sum(I.BaseIPI) > 0 and sum(I.ValIPI) = 0 then 0 else sum(I.BaseIPI) end,"
            strSQL &= "         sum(I.ValIpi) as ValIpi,"
            strSQL &= "         sum(I.BaseIcmss) as BaseIcmsS,"
            strSQL &= "         sum(I.valIcmss) as ValIcmsS,"
            strSQL &= "         sum(I.ValDesc + I.ValDescConv + I.ValDescZona) as ValDescontos,"
            strSQL &= "         D.VALDESC as DescontoPeDeNota,"
            strSQL &= "         sum(I.ValAcresc + I.ValDespAcess) as ValAcrescimos,"
            strSQL &= "         sum(I.ValFrete) as ValFrete,"
            strSQL &= "         sum(I.ValSeguro) as ValSeguro,"
            ' Group-level forms of the item exemption rules. The bare I.NatOper test is allowed
            ' outside an aggregate because I.NatOper is one of the grouping columns.
            strSQL &= "         valIsentoICMS = case when sum(I.Valtotal - I.BASEICMS) > 0 and I.NatOper not in (5403,5405,6403,6404) then sum(I.Valtotal - I.BASEICMS) else 0 end,"
            strSQL &= "         valIsentoIPI = case when SUM(I.BaseIPI) > 0 and SUM(I.valipi) = 0 then sum(I.Baseipi) when sum(I.Valtotal - I.BaseIPI) > 0 and D.TIPOFC <> 2 then sum(I.Valtotal - I.BaseIPI) else 0 end,"
            strSQL &= "         sum(I.valdesczona) as valdesczona,"
            strSQL &= "         sum(I.VALDESCCONV) as VALDESCCONV,"
            strSQL &= "         sum(I.ValorRedCred) as ValorRedCred,  "

            ' The retention values come from the optional TBDOCNF row and read as 0 when that row
            ' is missing.
            strSQL &= "         isnull(N.ValRetPis,0) as ValRetPis,"
            strSQL &= "         isnull(N.PerRetPis,0) as PerRetPis,"
            strSQL &= "         isnull(N.ValRetCSLL,0) as ValRetCSLL,"
            strSQL &= "         isnull(N.PerRetCSLL,0) as PerRetCSLL,"
            strSQL &= "         isnull(N.ValRetCofins,0) as ValRetCofins, "
            strSQL &= "         isnull(N.PerRetCofins,0) as PerRetCofins, "
            strSQL &= "         isnull(N.ValRetIR,0) as ValRetIR, "
            strSQL &= "         isnull(N.PerRetIR,0) as PerRetIR, "
            strSQL &= "         isnull(N.ValRetINSS,0) as ValRetINSS, "
            strSQL &= "         isnull(N.PerRetINSS,0) as PerRetINSS,"
            strSQL &= "         isnull(N.ValRetISS,0) as ValRetISS, "
            strSQL &= "         isnull(N.PerRetISS,0) as PerRetISS, "
            strSQL &= "         isnull(N.BaseISS,0) as BaseISS, "
            strSQL &= "         isnull(N.ValISS,0) as ValISS, "

            strSQL &= "         isnull(D.impImposto,0) as ImpImposto,"
            strSQL &= "         isnull(D.ImpPis,0) as ImpPis, "
            strSQL &= "         isnull(D.ImpCofins,0) as ImpCofins,"

            ' Takes ValDifAliquota and isentivoFiscal from VwFiscalItem instead of recomputing
            ' them, summing the item rows of the same document that share this group's PERCICMS,
            ' NatOper and SitTrib. That is why VwFiscalItem must exist before this view is created
            ' or queried. A group with no matching item row gets NULL.
            strSQL &= "         (select sum(i2.ValDifAliquota) from VwFiscalItem i2 where i2.Empresa = D.EMPRESA and i2.Seq = D.SEQ and i2.PERCICMS = I.PERCICMS and i2.NatOper = I.NatOper and i2.SitTrib = I.SITTRIB) as ValDifAliquota,"
            strSQL &= "         (select sum(i2.isentivoFiscal) from VwFiscalItem i2 where i2.Empresa = D.EMPRESA and i2.Seq = D.SEQ and i2.PERCICMS = I.PERCICMS and i2.NatOper = I.NatOper and i2.SitTrib = I.SITTRIB) as isentivoFiscal,"

            ' RESFRETE 0 maps to 'CIF', and every other value, NULL included, maps to 'FOB'.
            strSQL &= "         TipoFrete = case when D.RESFRETE = 0 then 'CIF' else  'FOB' end,"
            strSQL &= "       HoraNf = D.hratDoc"
            strSQL &= "     from"
            ' TBDOCNF, TBDOCNE and TBDOCVE are optional and are also matched on NumNF. TBDOCIT is
            ' required, so a document with no items does not appear. TBPNF is joined through the
            ' WHERE clause.
            strSQL &= "         TBDOC D left join TBDOCNF N on (N.empresa = D.empresa and N.seq = D.seq and N.NumNF = D.numnf)"
            strSQL &= "         left join TBDOCNE E on (E.EMPRESA = D.EMPRESA and E.SEQ = D.SEQ and E.NumNF = D.numnf)  "
            strSQL &= "         inner join TBDOCIT I on (I.Empresa = D.Empresa and I.Seq = D.Seq)"
            strSQL &= "         left join TBDOCVE T on (T.Empresa = D.Empresa and T.Seq = D.Seq and T.NumNF = D.numnf),"
            strSQL &= "         TBPNF P"
            strSQL &= "     where"
            strSQL &= "         P.Empresa = D.Empresa"
            strSQL &= "         and P.codigo = D.tpmov"
            strSQL &= "         And D.Seq > 0"
            strSQL &= "         and D.Status not in ('0','3','6','9') "
            strSQL &= "         and D.Numnf <> ''"
            strSQL &= "         and D.Numnf <> '0'"
            strSQL &= "         and D.DtEmDoc >= '20090101'"
            strSQL &= "         and P.FLGBALANCO = 0"
            strSQL &= "         and P.NFEmiss <> ''"
            strSQL &= "         and P.NFEmiss <> '0'"
            strSQL &= "         and P.Tipodoc = 1"
            ' Every column the SELECT list reads outside an aggregate is repeated here, including
            ' those used inside CASE expressions such as P.FlgES, D.NATOPER and P.TipoEmissao. A
            ' column added to the SELECT outside an aggregate must be added here as well, or the
            ' CREATE VIEW fails.
            strSQL &= "     group by"
            strSQL &= "         D.Empresa, "
            strSQL &= "         D.seq, "
            strSQL &= "         I.numnf,"
            strSQL &= "         D.Serienf,"
            strSQL &= "         P.NFEmiss,"
            strSQL &= "         P.FlgES,"
            strSQL &= "         E.numnfe,"
            strSQL &= "         P.TpSerCom,"
            strSQL &= "         D.TPMOV, "
            strSQL &= "         I.NatOper,"
            strSQL &= "         D.NATOPER,"
            strSQL &= "         I.Percicms, "
            strSQL &= "         I.sittrib,"
            strSQL &= "         D.TipoFc, "
            strSQL &= "         D.CodFc, "
            strSQL &= "         D.OBS,"
            strSQL &= "         D.Status,"
            strSQL &= "         D.DtEmDoc,"
            strSQL &= "         D.DtEsDoc,"
            strSQL &= "         D.ResFrete,"
            strSQL &= "         D.CodCidade,"
            strSQL &= "         D.UF,"
            strSQL &= "         D.CODTRANSP,"
            strSQL &= "         T.QtdVol,"
            strSQL &= "         T.EspVol,"
            strSQL &= "         T.PesoBruto,"
            strSQL &= "         T.PesoLiquido,"
            strSQL &= "         T.PlacaVE,"
            strSQL &= "         N.ValRetPis,"
            strSQL &= "         N.PerRetPis,"
            strSQL &= "         N.ValRetCSLL,"
            strSQL &= "         N.PerRetCSLL, "
            strSQL &= "         N.ValRetCofins,"
            strSQL &= "         N.PerRetCofins,"
            strSQL &= "         N.ValRetIR,"
            strSQL &= "         N.PerRetIR,"
            strSQL &= "         N.ValRetINSS,"
            strSQL &= "         N.PerRetINSS,"
            strSQL &= "         N.ValRetISS,"
            strSQL &= "         N.PerRetISS,"
            strSQL &= "         N.BaseISS,"
            strSQL &= "         N.ValISS,"
            strSQL &= "         N.PerRetIR,"
            strSQL &= "         N.ValRetIR,"
            strSQL &= "         D.impimposto,"
            strSQL &= "         D.impPis,"
            strSQL &= "         D.impcofins,"
            strSQL &= "         D.valdesc,"
            strSQL &= "         P.TipoEmissao,"
            strSQL &= "         D.RESFRETE,"
            strSQL &= "         D.hratDoc"

            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Views.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the exit-rate columns added in sbExecutarAlteracaoTabelas from the existing entry
    ''' rates, touching only rows that are still NULL, so values set later survive a repeat run.
    ''' Example: a row with AliquotaPis 1.65 and AliquotaPisSaida NULL ends with AliquotaPisSaida
    ''' 1.65. If the columns do not exist, the first statement fails and the second is skipped.
    ''' </summary>
    Protected Overrides Sub sbExecutarUpdates()
        Try
            Dim strSQL As String

            ' The IF EXISTS probe skips the UPDATE when no row is NULL. A row whose AliquotaPis is
            ' itself NULL keeps a NULL exit rate, so it matches the probe again on every later
            ' run.
            strSQL = "IF EXISTS (SELECT TOP 1 * FROM TBMAT WHERE ALIQUOTAPISSAIDA IS NULL)"
            strSQL &= " BEGIN"
            strSQL &= "    UPDATE TBMAT SET ALIQUOTAPISSAIDA = ALIQUOTAPIS WHERE ALIQUOTAPISSAIDA IS NULL"
            strSQL &= " END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF EXISTS (SELECT TOP 1 * FROM TBMAT WHERE ALIQUOTACOFINSSAIDA IS NULL)"
            strSQL &= " BEGIN"
            strSQL &= "    UPDATE TBMAT SET ALIQUOTACOFINSSAIDA = ALIQUOTACOFINS WHERE ALIQUOTACOFINSSAIDA IS NULL"
            strSQL &= " END"
            objRepositorio.sbExecutar(strSQL)

        Catch ex As Exception
            sbGravaLog("Erro ao executar Updates.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Seeds reference rows: three TBSTSTR transaction codes, thirteen TBNOP operation codes for
    ''' every company in TBPAR, and one row count per listed table in SATBGLO_QTDREGTABELAS. All
    ''' these inserts are positional, with no column lists, so each depends on its target table's
    ''' column order and count.
    ''' </summary>
    Protected Overrides Sub sbExecutarInserts()
        Try
            Dim strSQL As String

            ' This runs first in the method and inserts only when the code is not yet present. An
            ' error here skips every later statement of this method, including the codes and counts below.
            strSQL = " IF NOT EXISTS(SELECT * FROM TBSTSTR WHERE Transacao='0535') INSERT INTO TBSTSTR VALUES ('0535','Lib p alt o STAT ped USO') "
            objRepositorio.sbExecutar(strSQL)

            ' Unlike the first insert, this batch and the next first confirm that TBSTSTR exists
            ' as a user table; without it they do nothing instead of raising an error.
            strSQL = "IF EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'[dbo].[TBSTSTR]') AND OBJECTPROPERTY(ID, N'ISUSERTABLE') = 1)"
            strSQL &= "  BEGIN"
            strSQL &= "      IF NOT EXISTS(SELECT * FROM TBSTSTR WHERE Transacao='0598')"
            strSQL &= "      BEGIN"
            strSQL &= "          INSERT INTO TBSTSTR VALUES ('0598','LOG rastreamento do pedido')"
            strSQL &= "      END"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF EXISTS (SELECT * FROM DBO.SYSOBJECTS WHERE ID = OBJECT_ID(N'[dbo].[TBSTSTR]') AND OBJECTPROPERTY(ID, N'ISUSERTABLE') = 1)"
            strSQL &= "  BEGIN"
            strSQL &= "      IF NOT EXISTS(SELECT * FROM TBSTSTR WHERE Transacao='0599')"
            strSQL &= "      BEGIN"
            strSQL &= "          INSERT INTO TBSTSTR VALUES ('0599','LOG rastreamento do Documento')"
            strSQL &= "      END"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            ' The whole batch runs when some company lacks at least one of these 13 codes. The
            ' NOT EXISTS on each insert then guards per company.
            strSQL = "DECLARE @EMPRESA AS SMALLINT"
            strSQL &= "  "
            strSQL &= "  IF EXISTS (SELECT * FROM TBPAR P WHERE (SELECT COUNT(*) FROM TBNOP N WHERE N.EMPRESA = P.EMPRESA AND N.CODIGO IN ('1128', '1360', '1934', '2128', '2934', '3128', '5360', '5667', '5934', '6360', '6667', '6934', '7667')) < 13)"
            strSQL &= "  BEGIN"
            ' The cursor visits every company in TBPAR, including those that already have all 13
            ' codes; for them the per-code NOT EXISTS checks insert nothing.
            strSQL &= "     DECLARE CUR_EMPRESA CURSOR FOR SELECT EMPRESA FROM TBPAR"
            strSQL &= "     OPEN CUR_EMPRESA"
            strSQL &= "  "
            strSQL &= "     FETCH NEXT FROM CUR_EMPRESA INTO @EMPRESA"
            strSQL &= "  "
            strSQL &= "     WHILE @@FETCH_STATUS = 0"
            strSQL &= "     BEGIN"
            strSQL &= "  "
            ' The row layout is company, code, short description, then two pairs of stamps: date
            ' text in style 112 (yyyymmdd) and time text from style 108 with the colons removed,
            ' so 14:05:09 becomes '140509'. A final four-character code closes the row.
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '1128') INSERT INTO TBNOP VALUES(@EMPRESA, '1128','Comp.Ultz.Prst.Serv.ISSQN',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'EA10')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '1360') INSERT INTO TBNOP VALUES(@EMPRESA, '1360','Aqs.Serv.Tranp.Subs.ACR',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'EA70')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '1934') INSERT INTO TBNOP VALUES(@EMPRESA, '1934','Ent.simbolica.Depos.Fecha',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'EA50')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '2128') INSERT INTO TBNOP VALUES(@EMPRESA, '2128','Comp.Ultz.Prst.Serv.ISSQN',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'EA10')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '2934') INSERT INTO TBNOP VALUES(@EMPRESA, '2934','Ent.simbolica.Depos.Fecha',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'EA50')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '3128') INSERT INTO TBNOP VALUES(@EMPRESA, '3128','Comp.Ultz.Prst.Serv.ISSQN',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'EA10')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '5360') INSERT INTO TBNOP VALUES(@EMPRESA, '5360','Prest.Serv.Tranp.Subs.ACR',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'SP70')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '5667') INSERT INTO TBNOP VALUES(@EMPRESA, '5667','Vend.Com.Usr.Final.Out.UF',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'SP10')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '5934') INSERT INTO TBNOP VALUES(@EMPRESA, '5934','Rem.simbolica.Depos.Fecha',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'SP30')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '6360') INSERT INTO TBNOP VALUES(@EMPRESA, '6360','Prest.Serv.Tranp.Subs.ACR',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'SP70')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '6667') INSERT INTO TBNOP VALUES(@EMPRESA, '6667','Vend.Comb.Usr.Fina.Out.UF',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'SP10')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '6934') INSERT INTO TBNOP VALUES(@EMPRESA, '6934','Rem.simbolica.Depos.Fecha',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'SP30')"
            strSQL &= "         IF NOT EXISTS (SELECT EMPRESA FROM TBNOP WHERE EMPRESA = @EMPRESA AND CODIGO = '7667') INSERT INTO TBNOP VALUES(@EMPRESA, '7667','Vend.Combus.Lub.Usr.Final',(CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')), (CONVERT(VARCHAR, GETDATE(), 112)), (REPLACE(CONVERT(VARCHAR(8),GETDATE(),108),':','')),'SP10')"
            strSQL &= "  "
            ' The fetch at the end of the body moves the loop forward; @@FETCH_STATUS turns
            ' non-zero after the last company and ends the loop.
            strSQL &= "         FETCH NEXT FROM CUR_EMPRESA INTO @EMPRESA"
            strSQL &= "     END"
            strSQL &= "  "
            ' Closing and deallocating frees the cursor name CUR_EMPRESA so a later batch can
            ' declare it again.
            strSQL &= "     Close CUR_EMPRESA"
            strSQL &= "     DEALLOCATE CUR_EMPRESA"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)
            'SUMARIZADOR BEGIN
            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBDAV')"
            strSQL &= "  BEGIN"
            ' @COUNT can be declared again in each block because each block is sent as its own
            ' batch, and T-SQL variables last only for their batch.
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBDAV)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBDAV',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBMAT')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBMAT)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBMAT',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBMATEQ')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBMATEQ)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBMATEQ',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBICM')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBICM)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBICM',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBPAR')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBPAR)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBPAR',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)


            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBREDUCAOZ')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBREDUCAOZ)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBREDUCAOZ',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBREDUCAOZIT')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBREDUCAOZIT)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBREDUCAOZIT',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBCUPAF')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBCUPAF)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBCUPAF',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBCUP')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBCUP)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBCUP',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBCXA')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBCXA)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBCXA',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBDOCECF')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBDOCECF)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBDOCECF',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBPDV')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBPDV)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBPDV',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBPAF')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBPAF)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBPAF',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBABAST')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBABAST)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBABAST',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)

            strSQL = "IF NOT EXISTS(SELECT TABELA FROM SATBGLO_QTDREGTABELAS WHERE TABELA = 'TBPEVIT')"
            strSQL &= "  BEGIN"
            strSQL &= "  DECLARE @COUNT AS INTEGER"
            strSQL &= "  SET @COUNT = (SELECT COUNT(*) FROM TBPEVIT)"
            strSQL &= "  INSERT INTO SATBGLO_QTDREGTABELAS VALUES ('TBPEVIT',@COUNT)"
            strSQL &= "  END"
            objRepositorio.sbExecutar(strSQL)
            'SUMARIZADOR END


        Catch ex As Exception
            sbGravaLog("Erro ao executar Inserts.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empty step: the Try holds no statements, so sbGravaLog is never reached here.
    ''' </summary>
    Protected Overrides Sub sbExecutarTriggers()
        Try
        Catch ex As Exception
            sbGravaLog("Erro ao executar Triggers.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empty step with the same log-on-error shape as the other hooks; nothing runs.
    ''' </summary>
    Protected Overrides Sub sbExecutarRegistro()
        Try
        Catch ex As Exception
            sbGravaLog("Erro ao executar Registros.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs sbExecutarArquivos against its own repPririLio, built from strVersao with "1" appended,
    ''' rather than against objRepositorio. The inner Finally disposes the repository even when
    ''' sbExecutarArquivos throws; that exception then reaches the outer Catch and is logged.
    ''' </summary>
    Protected Overrides Sub sbExecutarAssincrono()
        Try
            Dim Repositorio As repPririLio = New repPririLio(strVersao & "1")
            Try
                sbExecutarArquivos(Repositorio)
            Finally
                Repositorio.Dispose()
            End Try
            Repositorio = Nothing
        Catch ex As Exception
            sbGravaLog("Erro ao executar processo assincrono.", ex)
        End Try
    End Sub

#End Region

End Class
