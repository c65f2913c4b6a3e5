Imports System.Runtime.InteropServices
Imports BancoDados

''' <summary>
''' Stand-in for the legacy VB6 COM server Zolepec.pedcompra, which releases a purchase order into an entry
''' document and can't be had here; CreateObject finds it by its ProgId. ZLiberaPedido writes the order (TBPEC) as a
''' document (TBDOC, its items from TBPECIT in TBDOCIT, each column into the column of the same name when the
''' document table has one; the supplier as CODFC with TIPOFC "F", the issue date as DTEMDOC) under the company's
''' next SEQ, and answers as the VB6 component did: "00-<SEQ>", or "99-<message>" when it fails.
''' </summary>
<ProgId("Zolepec.pedcompra"), ComVisible(True)>
Public Class pedcompra

    Public Function ZLiberaPedido(p_intEmpresa As Short, p_strUsuario As String, p_strAdic As String, p_strNumPed As String,
                                  p_blnLibera As Boolean, p_intPadrao As Short, p_strTiposMov As String) As String
        Dim objDados As New Dados
        Try
            Dim dicParametros As New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}, {"@NUMPED", CInt(p_strNumPed)}}
            Dim dtrPedido As DataRow = objDados.fnExecutaComando("Select * From TBPEC Where EMPRESA = @EMPRESA And NUMPED = @NUMPED", dicParametros).Tables(0).Rows(0)
            Dim intSeq As Integer = CInt(objDados.fnExecutaComando("Select IsNull(Max(SEQ), 0) + 1 From TBDOC Where EMPRESA = @EMPRESA", dicParametros).Tables(0).Rows(0)(0))
            Dim dicDocumento = fnCampos(dtrPedido)
            dicDocumento("SEQ") = intSeq
            dicDocumento("CODFC") = dtrPedido("CODFOR")
            dicDocumento("TIPOFC") = "F"
            dicDocumento("DTEMDOC") = dtrPedido("DTEMISS")
            dicDocumento("DTATDOC") = Now.ToString("yyyyMMdd")
            dicDocumento("HRATDOC") = Now.ToString("HHmmss")
            sbInsere(objDados, "TBDOC", dicDocumento)
            Dim dstItens As DataSet = Nothing
            Try
                dstItens = objDados.fnExecutaComando("Select * From TBPECIT Where EMPRESA = @EMPRESA And NUMPED = @NUMPED Order By ITEM", dicParametros)
            Catch ex As ExcecaoBancoDados When ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            End Try
            If dstItens IsNot Nothing Then
                For Each dtrItem As DataRow In dstItens.Tables(0).Rows
                    Dim dicItem = fnCampos(dtrItem)
                    dicItem("SEQ") = intSeq
                    dicItem("TPMOV") = dtrPedido("TPMOV")
                    dicItem("NUMNF") = dtrPedido("NUMNF")
                    dicItem("SERIENF") = dtrPedido("SERIENF")
                    dicItem("DTEMDOC") = dicDocumento("DTEMDOC")
                    sbInsere(objDados, "TBDOCIT", dicItem)
                Next
            End If
            objDados.sbFazCommit()
            Return "00-" & intSeq
        Catch ex As Exception
            objDados.sbFazRollback()
            Return "99-" & ex.Message
        Finally
            objDados.sbFechaBanco()
        End Try
    End Function

    ''' <summary>The row's values by column name in upper case.</summary>
    Private Function fnCampos(p_dtrLinha As DataRow) As Dictionary(Of String, Object)
        Return p_dtrLinha.Table.Columns.Cast(Of DataColumn).ToDictionary(Function(c) c.ColumnName.ToUpper, Function(c) If(IsDBNull(p_dtrLinha(c)), Nothing, p_dtrLinha(c)))
    End Function

    ''' <summary>Inserts the values whose names are columns of the table.</summary>
    Private Sub sbInsere(p_objDados As Dados, p_strTabela As String, p_dicCampos As Dictionary(Of String, Object))
        Dim objColunas = p_objDados.fnExecutaComando("Select c.name From syscolumns c Inner Join sysobjects o On o.id = c.id Where o.name = '" & p_strTabela & "'").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).ToUpper).ToList
        Dim lstNomes = p_dicCampos.Keys.Where(Function(k) objColunas.Contains(k) AndAlso p_dicCampos(k) IsNot Nothing).ToList
        p_objDados.sbExecutaComando("Insert Into " & p_strTabela & " (" & String.Join(", ", lstNomes) & ") Values (" & String.Join(", ", lstNomes.Select(Function(k) "@" & k)) & ")",
                                    lstNomes.ToDictionary(Function(k) "@" & k, Function(k) p_dicCampos(k)))
    End Sub

End Class
