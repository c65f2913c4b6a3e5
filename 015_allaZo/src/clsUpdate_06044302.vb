' Schema update step that applies its changes to the database through SQL batches sent with
' objRepositorio.sbExecutar. It adds two nullable columns if they are missing and rebuilds the
' VwFiscalItem view by dropping it and then creating it. In a separate asynchronous step it runs
' sbExecutarArquivos with a short-lived repPririLio. Every hook that does work catches its own
' exceptions and passes them to sbGravaLog, so a failing step is logged and the method returns
' normally. The hooks with empty bodies change nothing in the database.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports sa_glo_FuncoesGlobais.FuncoesGlobais
Imports sa_glo_Componentes.Excecoes

''' <summary>
''' Fills in the hooks of absUpdateDB for this update. The constructor passes the name "06044302"
''' and CStr(6044302), which gives "6044302" because the integer conversion drops the leading zero.
''' </summary>
Friend NotInheritable Class clsUpdate_06044302
    Inherits allaZo.absUpdateDB

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Construtor Padrão.
    ''' </summary>
    ''' <remarks>
    ''' Pode-se customizar o update da maneira que necessário, através das configurações feitas na classe base.
    ''' </remarks>
    '''----------------------------------------------------------------------
    Public Sub New()
        ' Inicializar com o Nome e Versao.
        MyBase.New("06044302", CStr(6044302), False)
    End Sub
   
    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Cria novas Tabelas
    ''' </summary>
    ''' <remarks>
    ''' Cria Tabela ou Relacionamento
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarCriacaoTabelas()
    End Sub
   
    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Alteração de Tabelas
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarAlteracaoTabelas()
        ' Both ALTERs share this Try, so if the first one throws, the second is skipped and only
        ' one log entry is written.
        Try
            Dim strSQL As String = String.Empty

            ' The syscolumns lookup makes the statement idempotent: on a re-run where the column
            ' already exists, the batch does nothing instead of failing on a duplicate column.
            strSQL = "if not exists(select * from syscolumns where name = 'Descricao' and id = OBJECT_ID('SATBCAD_IBPT'))"
            strSQL = strSQL & " Begin"
            ' The column is added as NULL, so existing SATBCAD_IBPT rows get NULL and no default
            ' value is needed.
            strSQL = strSQL & " alter table SATBCAD_IBPT add Descricao varchar(1000) NULL"
            strSQL = strSQL & " End"
            objRepositorio.sbExecutar(strSQL)

            ' This uses the same existence guard as above. Here the table is TBPNF and the column
            ' is INDICADORDEPRESENCA.
            strSQL = "If not exists(select * from syscolumns where id = object_id('TBPNF') and name = 'INDICADORDEPRESENCA')"
            strSQL = strSQL & " Begin"
            strSQL = strSQL & "    alter table TBPNF add INDICADORDEPRESENCA smallint null"
            strSQL = strSQL & " End"
            objRepositorio.sbExecutar(strSQL)

        Catch excErro As Exception
            ' The error is logged and not rethrown, so the caller continues with its next step.
            sbGravaLog("Erro ao executar Alteração de Tabelas.", excErro)
        End Try
    End Sub

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Cria novas Procedures
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarProcedures()
    End Sub

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Cria novas Tarefas
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarTarefas()
    End Sub

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Recriar Views
    ''' </summary>
    ''' <remarks>
    ''' Sempre com o Drop, antes do Create
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarViews()
        ' The drop and the create are sent as two separate executions. SQL Server requires CREATE
        ' VIEW to be the only statement in its batch, so the two cannot share one string.
        Try
            Dim strSQL As String

            ' The check on sysobjects with Type 'V' matches only a view with this name, so the
            ' drop runs only when such a view exists. The first run then succeeds with no view
            ' present.
            strSQL = "if exists (select * from sysobjects where name = 'VwFiscalItem' and Type = 'V')" & vbNewLine
            strSQL = strSQL & " Begin" & vbNewLine
            strSQL = strSQL & " drop view VwFiscalItem" & vbNewLine
            strSQL = strSQL & " End" & vbNewLine
            objRepositorio.sbExecutar(strSQL)

            ' Tables are joined in two styles. N, T and C use explicit ON joins. I, M and P are
            ' listed with commas and joined by the conditions in the WHERE clause.
            strSQL = " create View [dbo].[VwFiscalItem] as" & vbNewLine
            strSQL = strSQL & " select " & vbNewLine
            strSQL = strSQL & " I.Empresa, " & vbNewLine
            strSQL = strSQL & " I.Seq, " & vbNewLine
            strSQL = strSQL & " I.Numnf, " & vbNewLine
            strSQL = strSQL & " D.Status, " & vbNewLine
            ' An item-level NatOper of 0 falls back to the document's value. For example,
            ' I.NatOper 0 with D.NatOper 5102 gives 5102.
            strSQL = strSQL & " NatOper = " & vbNewLine
            strSQL = strSQL & " case " & vbNewLine
			strSQL = strSQL & " when I.NatOper <> 0 then I.NatOper " & vbNewLine
			strSQL = strSQL & " Else D.NatOper " & vbNewLine
			strSQL = strSQL & " end, " & vbNewLine
			strSQL = strSQL & " I.SitTrib, " & vbNewLine
			strSQL = strSQL & " SitTribIPI = " & vbNewLine
			strSQL = strSQL & " case " & vbNewLine
			strSQL = strSQL & " when I.PERCIPI <> 0 then '1' Else '0' end, " & vbNewLine
			' This column concatenates two codes as text, with '0' and '90' used when the values
			' are null. For example, prcItem3 1 and codSitTrib 20 give '120', and two nulls give
			' '090'.
			strSQL = strSQL & " Convert(varchar, isnull(M.prcItem3, '0')) + convert(varchar, isnull(I.codSitTrib, '90')) as codSitTrib, " & vbNewLine
			strSQL = strSQL & " codSitTribIPI = " & vbNewLine
			strSQL = strSQL & " case " & vbNewLine
			' These cases test the first digit of I.NatOper itself, not the fallback value above.
			' For example, 5102 with percipi 10 gives '50', 5102 with percipi 0 gives '53', and
			' 1102 with percipi 0 gives '03'. An item NatOper of 0 starts with '0' and gives '99'.
			strSQL = strSQL & " when I.percipi > 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('4', '5', '6') then '50' " & vbNewLine
			strSQL = strSQL & " when I.percipi = 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('4', '5', '6') then '53' " & vbNewLine
			strSQL = strSQL & " when I.percipi > 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('1', '2', '3') then '00' " & vbNewLine
			strSQL = strSQL & " when I.percipi = 0 and SUBSTRING(convert(varchar,I.NatOper),1,1) IN ('1', '2', '3') then '03' " & vbNewLine
			strSQL = strSQL & " Else '99' " & vbNewLine
			strSQL = strSQL & " end, " & vbNewLine
			strSQL = strSQL & " I.Item, " & vbNewLine
			strSQL = strSQL & " I.CodMat as CodEquiv, " & vbNewLine
            strSQL = strSQL & " I.Codmat2 as CodMat, " & vbNewLine
			strSQL = strSQL & " M.DscItem as DscMat, " & vbNewLine
			strSQL = strSQL & " M.Mensagem as DscAlt, " & vbNewLine
			strSQL = strSQL & " I.UndMat, " & vbNewLine
			strSQL = strSQL & " I.QtdUnd, " & vbNewLine
			strSQL = strSQL & " I.QtdMat, " & vbNewLine
			strSQL = strSQL & " I.QtdEst, " & vbNewLine
			strSQL = strSQL & " I.Valtotal, " & vbNewLine
			strSQL = strSQL & " I.VALUNIT, " & vbNewLine
			strSQL = strSQL & " I.BaseICMS, " & vbNewLine
			strSQL = strSQL & " I.PERCICMS, " & vbNewLine
			strSQL = strSQL & " C.PercICMSF, " & vbNewLine
			strSQL = strSQL & " I.ValICMS, " & vbNewLine
			strSQL = strSQL & " BaseIPI = " & vbNewLine
			strSQL = strSQL & " case " & vbNewLine
			' A positive IPI base with no IPI value is reported as a base of 0. That same amount
			' appears instead in valIsentoIPI below.
			strSQL = strSQL & " when I.BaseIPI > 0 and I.ValIPI = 0 then 0 " & vbNewLine
			strSQL = strSQL & " else I.BaseIPI " & vbNewLine
			strSQL = strSQL & " end, " & vbNewLine
			strSQL = strSQL & " I.PERCIPI, " & vbNewLine
			strSQL = strSQL & " I.ValIPI, " & vbNewLine
			strSQL = strSQL & " I.BaseICMSS, " & vbNewLine
			strSQL = strSQL & " I.PERCICMSS, " & vbNewLine
			strSQL = strSQL & " I.ValICMSS, " & vbNewLine
			strSQL = strSQL & " valIsentoICMS = " & vbNewLine
			strSQL = strSQL & " case " & vbNewLine
			' The ICMS-exempt amount is the part of the total outside the ICMS base, except for
			' the four listed NatOper codes. For example, VALTOTAL 100 with BASEICMS 60 and
			' NatOper 5102 gives 40, while NatOper 5405 gives 0.
			strSQL = strSQL & " when (I.VALTOTAL - I.BASEICMS) > 0 and I.NatOper not in (5403,5405,6403,6404) then (I.VALTOTAL - I.BASEICMS) " & vbNewLine
			strSQL = strSQL & " else 0 " & vbNewLine
			strSQL = strSQL & " end, " & vbNewLine
			strSQL = strSQL & " valIsentoIPI = " & vbNewLine
			strSQL = strSQL & " case " & vbNewLine
			' The first matching WHEN wins. BaseIPI 80 with ValIPI 0 gives 80. BaseIPI 80 with
			' ValIPI 8, VALTOTAL 100 and TIPOFC 1 gives 20 from the second case.
			strSQL = strSQL & " when I.BaseIPI > 0 and I.valipi = 0 then I.Baseipi " & vbNewLine
			strSQL = strSQL & " when I.VALTOTAL - I.BaseIPI > 0 and D.TIPOFC <> 2 then (I.VALTOTAL - I.BaseIPI) " & vbNewLine
			strSQL = strSQL & " else 0 " & vbNewLine
			strSQL = strSQL & " end, " & vbNewLine
			strSQL = strSQL & " isnull(N.PerRetISS,0) as PercISS, " & vbNewLine
			strSQL = strSQL & " ValISS = " & vbNewLine
			strSQL = strSQL & " case " & vbNewLine
			' Because N is left-joined, a document with no TBDOCNF row has a null rate, which is
			' treated as 0. Otherwise, for example, valtotal 200 at PerRetISS 5 gives 10.
			strSQL = strSQL & " when isnull(N.PerRetISS,0) = 0 then '0' " & vbNewLine
			strSQL = strSQL & " else(I.valtotal*(N.PerRetISS/100)) " & vbNewLine
			strSQL = strSQL & " end, " & vbNewLine
			strSQL = strSQL & " I.Valdesc as ValDesconto, " & vbNewLine
			strSQL = strSQL & " I.ValdescZona, " & vbNewLine
			strSQL = strSQL & " (I.ValDespAcess + I.ValAcresc)as ValAcrescimo, " & vbNewLine
			strSQL = strSQL & " I.Valfrete, " & vbNewLine
			strSQL = strSQL & " I.ValSeguro, " & vbNewLine
			strSQL = strSQL & " D.DtEmDoc, " & vbNewLine
			strSQL = strSQL & " D.DtEsDoc, " & vbNewLine
			strSQL = strSQL & " M.PercProdepe as PercIsentivo, " & vbNewLine
			' For example, PercProdepe 75 with VALICMS 120 gives 90. A null PercProdepe makes the
			' result null.
			strSQL = strSQL & " ((m.PercProdepe/100)* I.VALICMS) as isentivoFiscal, " & vbNewLine
			strSQL = strSQL & " ValDifAliquota = " & vbNewLine
			strSQL = strSQL & " case " & vbNewLine
			' The rate difference is applied to the ICMS base and clamped at 0. For example,
			' BASEICMS 1000, PercICMS 18 and PercICMSF 12 give 60. If the rates were reversed the
			' result would be 0. With no TBICM match the expression is null, and isnull turns it
			' into 0.
			strSQL = strSQL & " when isnull(i.BASEICMS * ((C.PercICMS - C.PercICMSF)/100),0) < 0 then 0 " & vbNewLine
			strSQL = strSQL & " else isnull(i.BASEICMS * ((C.PercICMS - C.PercICMSF)/100),0) " & vbNewLine
			strSQL = strSQL & " end, " & vbNewLine
			strSQL = strSQL & " isnull(M.NaturezaProd,0) as NaturezaProd, " & vbNewLine
			strSQL = strSQL & " M.NBM as NCM, " & vbNewLine
			strSQL = strSQL & " I.CSTPis as sitTribPIS, " & vbNewLine
			strSQL = strSQL & " I.BasePis," & vbNewLine
			strSQL = strSQL & " I.AliquotaPis as PerPis, " & vbNewLine
			strSQL = strSQL & " I.ValPis," & vbNewLine
			strSQL = strSQL & " I.BaseSubPis," & vbNewLine
			strSQL = strSQL & " I.ValSubPis, " & vbNewLine
			strSQL = strSQL & " I.CSTCofins as sitTribCOFINS, " & vbNewLine
			strSQL = strSQL & " I.BaseCofins," & vbNewLine
			strSQL = strSQL & " I.AliquotaCofins as PerCOFINS, " & vbNewLine
			strSQL = strSQL & " I.ValCofins, " & vbNewLine
			strSQL = strSQL & " I.BaseSubCofins," & vbNewLine
			strSQL = strSQL & " I.ValSubCofins, " & vbNewLine
			strSQL = strSQL & " isnull(I.PercRedCred,0) as PercRedCred, " & vbNewLine
			strSQL = strSQL & " isnull(I.ValorRedCred,0) as ValorRedCred, " & vbNewLine
			strSQL = strSQL & " M.ClasFiscal, " & vbNewLine
			strSQL = strSQL & " M.CodEquiv as CodReferencia, " & vbNewLine
			strSQL = strSQL & " I.CSTIPI " & vbNewLine
			strSQL = strSQL & " From " & vbNewLine
			strSQL = strSQL & " TBDOC D " & vbNewLine
			strSQL = strSQL & " left join TBDOCNF N on " & vbNewLine
			strSQL = strSQL & " N.Empresa = D.EMPRESA " & vbNewLine
			strSQL = strSQL & " and N.Seq = D.seq " & vbNewLine
			strSQL = strSQL & " and N.NumNF = D.NUMNF " & vbNewLine
			' The inner join on TBPNF keeps only documents whose TPMOV matches a TBPNF code for
			' the same company. The NFEmiss and Tipodoc filters at the end also apply to this
			' table.
			strSQL = strSQL & " inner join TBPNF T on " & vbNewLine
			strSQL = strSQL & " T.Empresa = D.EMPRESA " & vbNewLine
			strSQL = strSQL & " and T.Codigo = D.TPMOV, " & vbNewLine
			strSQL = strSQL & " TBDOCIT I, " & vbNewLine
			strSQL = strSQL & " TBMAT M " & vbNewLine
			' The left join keeps materials that have no matching TBICM row. Their C columns come
			' back null, which the null handling in ValDifAliquota above accounts for.
			strSQL = strSQL & " left join TBICM C on " & vbNewLine
			strSQL = strSQL & " M.Empresa = C.Empresa " & vbNewLine
			strSQL = strSQL & " and M.PercIsen = C.Codigo, " & vbNewLine
			strSQL = strSQL & " TBPAR P " & vbNewLine
			strSQL = strSQL & " Where " & vbNewLine
			strSQL = strSQL & " I.Empresa = D.Empresa " & vbNewLine
			strSQL = strSQL & " and D.Empresa = M.Empresa " & vbNewLine
			strSQL = strSQL & " and P.Empresa = I.empresa " & vbNewLine
			strSQL = strSQL & " and I.Seq = D.Seq " & vbNewLine
			strSQL = strSQL & " and I.CodMat2 = M.Coditem " & vbNewLine
			' These filters keep only items with a non-empty, non-'0' note number, documents
			' outside the listed status codes, and documents emitted on or after the fixed cutoff.
			strSQL = strSQL & " And D.Seq > 0 " & vbNewLine
			strSQL = strSQL & " and I.Numnf <> '' " & vbNewLine
			strSQL = strSQL & " and I.Numnf <> '0' " & vbNewLine
			strSQL = strSQL & " and D.Status not in ('0','3','6','9') " & vbNewLine
			strSQL = strSQL & " and D.DtEmDoc >= '20090101' " & vbNewLine
            strSQL = strSQL & " and T.NFEmiss <> ''" & vbNewLine
            strSQL = strSQL & " and T.NFEmiss <> '0'" & vbNewLine
            strSQL = strSQL & " and T.Tipodoc = 1" & vbNewLine

            objRepositorio.sbExecutar(strSQL)

        Catch excErro As Exception
            ' A failure in either the drop or the create ends this method at this point. The error
            ' is logged and not rethrown.
            sbGravaLog("Erro ao executar Views.", excErro)
        End Try
    End Sub
   
    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Atualização de valores
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarUpdates()
    End Sub
   
    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Inserir valores
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarInserts()
    End Sub
    
    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Recriar Triggers
    ''' </summary>
    ''' <remarks>
    ''' Sempre com o Drop, antes do Create
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarTriggers()
    End Sub
    
    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Últimos processos que executam o registro do update
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarRegistro()
    End Sub

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' Processos assíncronos.
    ''' </summary>
    ''' <remarks>
    ''' Criado processo para não travar a atualização da rotina principal.
    ''' </remarks>
    '''----------------------------------------------------------------------
    Protected Overrides Sub sbExecutarAssincrono()
        ' The outer Try catches failures from constructing the repository as well as from the work
        ' itself. If the constructor throws, nothing was assigned, so there is nothing to dispose.
        Try
            ' The repository is created with strVersao followed by "1". It lives only for the
            ' duration of this call.
            Dim objRepPririLio As New repPririLio(strVersao & "1")
            Try
                'Executar processo de atualização dos arquivos de verificação de versão.-----------
                sbExecutarArquivos(objRepPririLio)
                '------------------------------------------------------------------------------------
            Finally
                ' The Finally releases the repository even when sbExecutarArquivos throws. The
                ' exception then continues to the outer Catch.
                objRepPririLio.Dispose()
                objRepPririLio = Nothing
            End Try
        Catch excErro As Exception
            ' Errors in this step are logged like the others and do not propagate.
            sbGravaLog("Erro ao executar processo assincrono.", excErro)
        End Try
    End Sub

End Class
