Imports System.Reflection
Imports System.Runtime.InteropServices
Imports BancoDados

''' <summary>
''' Stand-in for the legacy VB6 COM server Zoleest.Estoque, which posts stock documents and can't be had here;
''' CreateObject finds it by its ProgId. The caller sets the header fields (c*), and for each line the item fields (i*)
''' followed by InsereItem; InsereDocDig writes the document (TBDOC, its lines in TBDOCIT, each field into the column
''' of the same name when the table has one) under the company's next SEQ, given back in cSeq; AtualizaDoc moves the
''' stock of its lines (TBMAT QTDITATU of CODMAT2): out for a movement type whose FLGES is "2", in otherwise. Errors come
''' back as the VB6 component gave them: a code other than 0 and its text.
''' </summary>
<ProgId("Zoleest.Estoque"), ComVisible(True)>
Public Class Estoque

    Public cEmpresa, cTpMov, cNumNF, cSerieNF, cNumpedfc, cTipoFC, cCodFC, cNomefc, cCidade, cUF, cPais, cVendedor, cNatOper,
           cDtEmDoc, cDTESDoc, cDtAtDoc, cHrAtDoc, cStatus, cOBS, cNomeNop, cTotItens, cCodCidade, cSimples, cNumPDV, cNumCupom,
           cEndereco, cCep, cBairro, cValtotnota, cValtotprod, cCodEstoque, cSeq As Object
    Public iQtdItem, iNumItem, iNumNF, iSerieNF, iItem, iCodMat, iCodMat2, iDscMat, iUndMat, iValUnit, iQtdUnd, iQtdMat, iPercICMS,
           iSitTrib, iFlCMES, iStatus, iValAcresc, iValDesc, iTpMov, iGrpMat, iDtAtDoc, iHrAtDoc, iValTotal, iDtEmDoc, iBaseICMS,
           iNatOper, iCodSitTrib, iValItem, iPrecoVenda, iCSTPis, iAliquotaPis, iBasePis, iValPis, iBaseSubPis, iValSubPis,
           iCSTCofins, iAliquotaCofins, iBaseCofins, iValCofins, iBaseSubCofins, iValSubCofins, iItemrelacionado As Object

    Private ReadOnly lstItens As New List(Of Dictionary(Of String, Object))

    Public Sub LimpaItem()
        lstItens.Clear()
    End Sub

    Public Sub InsereItem()
        lstItens.Add(fnCampos("i"))
    End Sub

    Public Sub InsereDocDig(p_intEmpresa As Short, p_strAplicacao As String, p_strUsuario As String, p_strTipoMovimento As String,
                            p_strTipoAplicacao As String, ByRef p_intErro As Short, ByRef p_strErro As String, ByRef p_blnOk As Boolean)
        Dim objDados As New Dados
        Try
            Dim dicParametros As New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}}
            Dim intSeq As Integer = CInt(objDados.fnExecutaComando("Select IsNull(Max(SEQ), 0) + 1 From TBDOC Where EMPRESA = @EMPRESA", dicParametros).Tables(0).Rows(0)(0))
            Dim dicDocumento = fnCampos("c")
            dicDocumento("EMPRESA") = p_intEmpresa
            dicDocumento("SEQ") = intSeq
            sbInsere(objDados, "TBDOC", dicDocumento)
            For Each dicItem In lstItens
                dicItem("EMPRESA") = p_intEmpresa
                dicItem("SEQ") = intSeq
                sbInsere(objDados, "TBDOCIT", dicItem)
            Next
            objDados.sbFazCommit()
            cSeq = intSeq
            p_intErro = 0 : p_strErro = "" : p_blnOk = True
        Catch ex As Exception
            objDados.sbFazRollback()
            p_intErro = 1 : p_strErro = ex.Message : p_blnOk = False
        Finally
            objDados.sbFechaBanco()
        End Try
    End Sub

    Public Sub AtualizaDoc(p_intEmpresa As Short, p_strAplicacao As String, p_strUsuario As String, p_intSeq As Integer, p_strTipoMovimento As String,
                           p_strTipoAplicacao As String, ByRef p_intErro As Short, ByRef p_strErro As String, ByRef p_blnOk As Boolean)
        Dim objDados As New Dados
        Try
            Dim dicParametros As New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@SEQ", p_intSeq}}
            Dim strComando As String = "Update TBMAT Set QTDITATU = IsNull(QTDITATU, 0) + (Select Sum(I.QTDMAT) From TBDOCIT I Where I.EMPRESA = @EMPRESA And I.SEQ = @SEQ And I.CODMAT2 = TBMAT.CODITEM)"
            strComando &= " * (Case When (Select Top 1 P.FLGES From TBDOC D Inner Join TBPNF P On P.EMPRESA = D.EMPRESA And P.CODIGO = D.TPMOV Where D.EMPRESA = @EMPRESA And D.SEQ = @SEQ) = '2' Then -1 Else 1 End)"
            strComando &= " Where EMPRESA = @EMPRESA And CODITEM In (Select I.CODMAT2 From TBDOCIT I Where I.EMPRESA = @EMPRESA And I.SEQ = @SEQ)"
            objDados.sbExecutaComando(strComando, dicParametros)
            objDados.sbFazCommit()
            p_intErro = 0 : p_strErro = "" : p_blnOk = True
        Catch ex As Exception
            objDados.sbFazRollback()
            p_intErro = 1 : p_strErro = ex.Message : p_blnOk = False
        Finally
            objDados.sbFechaBanco()
        End Try
    End Sub

    ''' <summary>The fields of the prefix, by the name without it in upper case (cNumNF gives NUMNF).</summary>
    Private Function fnCampos(p_strPrefixo As String) As Dictionary(Of String, Object)
        Return GetType(Estoque).GetFields(BindingFlags.Public Or BindingFlags.Instance).Where(Function(f) f.Name.StartsWith(p_strPrefixo)) _
            .ToDictionary(Function(f) f.Name.Substring(1).ToUpper, Function(f) f.GetValue(Me))
    End Function

    ''' <summary>Inserts the values whose names are columns of the table.</summary>
    Private Sub sbInsere(p_objDados As Dados, p_strTabela As String, p_dicCampos As Dictionary(Of String, Object))
        Dim objColunas = p_objDados.fnExecutaComando("Select c.name From syscolumns c Inner Join sysobjects o On o.id = c.id Where o.name = '" & p_strTabela & "'").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).ToUpper).ToList
        Dim lstNomes = p_dicCampos.Keys.Where(Function(k) objColunas.Contains(k) AndAlso p_dicCampos(k) IsNot Nothing).ToList
        p_objDados.sbExecutaComando("Insert Into " & p_strTabela & " (" & String.Join(", ", lstNomes) & ") Values (" & String.Join(", ", lstNomes.Select(Function(k) "@" & k)) & ")",
                                    lstNomes.ToDictionary(Function(k) "@" & k, Function(k) p_dicCampos(k)))
    End Sub

End Class
