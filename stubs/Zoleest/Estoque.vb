Imports System.Reflection
Imports System.Runtime.InteropServices
Imports BancoDados

''' <summary>
''' Stand-in for the legacy VB6 COM server Zoleest.Estoque, which posts stock documents and can't be had here;
''' CreateObject finds it by its ProgId. The caller sets the header fields (c*), and for each line the item fields (i*)
''' followed by InsereItem; InsereDocDig writes the document (TBDOC, its lines in TBDOCIT, each field into the column
''' of the same name when the table has one; a line's ICMS ST, VALICMSS, which the interface doesn't carry, is 0) under
''' the company's next SEQ, given back in cSeq; AtualizaDoc moves the
''' stock of its lines (TBMAT QTDITATU of CODMAT2): out for a movement type whose FLGES is "2", in otherwise. InsereDoc
''' writes and posts the document at once (both of the above); CancelaDoc marks a document cancelled (STATUS "2", DTCANC)
''' and moves its stock back. Errors come back as the VB6 component gave them: a code other than 0 and its text.
''' </summary>
<ProgId("Zoleest.Estoque"), ComVisible(True)>
Public Class Estoque

    Public cEmpresa, cTpMov, cNumNF, cSerieNF, cNumpedfc, cTipoFC, cCodFC, cNomefc, cCidade, cUF, cPais, cVendedor, cNatOper,
           cDtEmDoc, cDTESDoc, cDtAtDoc, cHrAtDoc, cStatus, cOBS, cNomeNop, cTotItens, cCodCidade, cSimples, cNumPDV, cNumCupom,
           cEndereco, cCep, cBairro, cValtotnota, cValtotprod, cCodEstoque, cSeq, cTipoCre, cValDesc, cValoricmstotal, cBaseICMSSub,
           cValICMSSub, cBaseICMS, cValICMS, cValFrete, cValAcres, cValSeguro, cValIPI, cBaseIPI, cValDespAcess, cImpCofins, cImpImposto,
           cImpPis, cValDescZona, cValDescConv, cValSubsidio, cTipoConv, cMotCancela, cGeraComiss, cNumEmpenho, cTipoServico, cSeqConv,
           cSEQRelacionado, cNumPed, cTotDup As Object
    Public iQtdItem, iNumItem, iNumNF, iSerieNF, iItem, iCodMat, iCodMat2, iDscMat, iUndMat, iValUnit, iQtdUnd, iQtdMat, iPercICMS,
           iSitTrib, iFlCMES, iStatus, iValAcresc, iValDesc, iTpMov, iGrpMat, iDtAtDoc, iHrAtDoc, iValTotal, iDtEmDoc, iBaseICMS,
           iNatOper, iCodSitTrib, iValItem, iPrecoVenda, iCSTPis, iAliquotaPis, iBasePis, iValPis, iBaseSubPis, iValSubPis,
           iCSTCofins, iAliquotaCofins, iBaseCofins, iValCofins, iBaseSubCofins, iValSubCofins, iItemrelacionado, iValICMS, iComissvnd,
           iCSTIPI, iCSTISS, iAliquotaISS, iBaseISS, iValorISS, iAliquotaII, iValorII, iAliquotaICMSFRETE, iValorICMSFRETE, iValorICMSTotal,
           iInsentivoICMS, iMVA, iLEIDOBEM, iID_Trib, iID_Situacao, iValorFinal, iClfisipi, iValorredcred As Object

    Private ReadOnly lstItens As New List(Of Dictionary(Of String, Object))

    Public Sub LimpaItem()
        lstItens.Clear()
    End Sub

    Public Sub InsereItem()
        lstItens.Add(fnCampos("i"))
    End Sub

    Public Sub InsereDocDig(p_intEmpresa As Short, p_strAplicacao As String, p_strUsuario As String, p_strTipoMovimento As String,
                            p_strTipoAplicacao As String, ByRef p_intErro As Short, ByRef p_strErro As String, ByRef p_blnOk As Boolean)
        sbExecuta(Sub(objDados) cSeq = fnGravaDoc(objDados, p_intEmpresa), p_intErro, p_strErro, p_blnOk)
    End Sub

    Public Sub InsereDoc(p_intEmpresa As Short, p_strUsuario As String, p_strParametro As String, p_strTipo As String,
                         p_strAplicacao As String, ByRef p_intErro As Short, ByRef p_strErro As String, ByRef p_blnOk As Boolean)
        sbExecuta(Sub(objDados)
                      Dim intSeq As Integer = fnGravaDoc(objDados, p_intEmpresa)
                      sbMoveEstoque(objDados, p_intEmpresa, intSeq, 1)
                      cSeq = intSeq
                  End Sub, p_intErro, p_strErro, p_blnOk)
    End Sub

    Public Sub AtualizaDoc(p_intEmpresa As Short, p_strAplicacao As String, p_strUsuario As String, p_intSeq As Integer, p_strTipoMovimento As String,
                           p_strTipoAplicacao As String, ByRef p_intErro As Short, ByRef p_strErro As String, ByRef p_blnOk As Boolean)
        sbExecuta(Sub(objDados) sbMoveEstoque(objDados, p_intEmpresa, p_intSeq, 1), p_intErro, p_strErro, p_blnOk)
    End Sub

    Public Sub CancelaDoc(p_intEmpresa As Short, p_strUsuario As String, p_strParametro As String, p_intSeq As Integer, p_strDataCancelamento As String,
                          p_strAplicacao As String, ByRef p_intErro As Short, ByRef p_strErro As String, ByRef p_blnOk As Boolean, Optional p_intTipo As Integer = 0)
        sbExecuta(Sub(objDados)
                      Dim dicParametros As New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@SEQ", p_intSeq}, {"@DTCANC", Left(p_strDataCancelamento, 8)}}
                      If objDados.fnExecutaComando("Select Count(*) From TBDOC Where EMPRESA = @EMPRESA And SEQ = @SEQ And IsNull(STATUS, '') <> '2'", dicParametros).Tables(0).Rows(0)(0) = 0 Then
                          Throw New Exception("Documento " & p_intSeq & " inexistente ou já cancelado.")
                      End If
                      objDados.sbExecutaComando("Update TBDOC Set STATUS = '2', DTCANC = @DTCANC Where EMPRESA = @EMPRESA And SEQ = @SEQ", dicParametros)
                      sbMoveEstoque(objDados, p_intEmpresa, p_intSeq, -1)
                  End Sub, p_intErro, p_strErro, p_blnOk)
    End Sub

    ''' <summary>Runs the work in one transaction, giving back the error as the component does.</summary>
    Private Sub sbExecuta(p_objTrabalho As Action(Of Dados), ByRef p_intErro As Short, ByRef p_strErro As String, ByRef p_blnOk As Boolean)
        Dim objDados As New Dados
        Try
            p_objTrabalho(objDados)
            objDados.sbFazCommit()
            p_intErro = 0 : p_strErro = "" : p_blnOk = True
        Catch ex As Exception
            objDados.sbFazRollback()
            p_intErro = 1 : p_strErro = ex.Message : p_blnOk = False
        Finally
            objDados.sbFechaBanco()
        End Try
    End Sub

    ''' <summary>Writes the header and the lines under the company's next SEQ, which it returns.</summary>
    Private Function fnGravaDoc(p_objDados As Dados, p_intEmpresa As Short) As Integer
        Dim dicParametros As New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}}
        Dim intSeq As Integer = CInt(p_objDados.fnExecutaComando("Select IsNull(Max(SEQ), 0) + 1 From TBDOC Where EMPRESA = @EMPRESA", dicParametros).Tables(0).Rows(0)(0))
        Dim dicDocumento = fnCampos("c")
        dicDocumento("EMPRESA") = p_intEmpresa
        dicDocumento("SEQ") = intSeq
        sbInsere(p_objDados, "TBDOC", dicDocumento)
        For Each dicItem In lstItens
            dicItem("EMPRESA") = p_intEmpresa
            dicItem("SEQ") = intSeq
            dicItem("VALICMSS") = 0
            sbInsere(p_objDados, "TBDOCIT", dicItem)
        Next
        Return intSeq
    End Function

    ''' <summary>Moves the stock of the document's lines: out for a movement type whose FLGES is "2", in otherwise; a sign of -1 undoes it.</summary>
    Private Sub sbMoveEstoque(p_objDados As Dados, p_intEmpresa As Short, p_intSeq As Integer, p_intSinal As Integer)
        Dim dicParametros As New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@SEQ", p_intSeq}, {"@SINAL", p_intSinal}}
        Dim strComando As String = "Update TBMAT Set QTDITATU = IsNull(QTDITATU, 0) + @SINAL * (Select Sum(I.QTDMAT) From TBDOCIT I Where I.EMPRESA = @EMPRESA And I.SEQ = @SEQ And I.CODMAT2 = TBMAT.CODITEM)"
        strComando &= " * (Case When (Select Top 1 P.FLGES From TBDOC D Inner Join TBPNF P On P.EMPRESA = D.EMPRESA And P.CODIGO = D.TPMOV Where D.EMPRESA = @EMPRESA And D.SEQ = @SEQ) = '2' Then -1 Else 1 End)"
        strComando &= " Where EMPRESA = @EMPRESA And CODITEM In (Select I.CODMAT2 From TBDOCIT I Where I.EMPRESA = @EMPRESA And I.SEQ = @SEQ)"
        Try
            p_objDados.sbExecutaComando(strComando, dicParametros)
        Catch ex As ExcecaoBancoDados When ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            ' Lines of items the stock doesn't hold move nothing.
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
