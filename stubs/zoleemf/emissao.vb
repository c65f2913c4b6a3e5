Imports System.Runtime.InteropServices
Imports BancoDados

''' <summary>
''' Stand-in for the legacy VB6 COM server zoleemf.emissao, which can't be had here; CreateObject finds it by its ProgId.
''' fnCancelarDocumentoExterno cancels in the program the document of a note cancelled outside it (004's NFS-e): the
''' document takes the reason's code (TBDOC MOTCANCELA) and is cancelled by the stock component (Zoleest CancelaDoc:
''' STATUS "2", DTCANC, its stock back). The answer starts with a two-character status, "00" when cancelled, and the
''' text from its fourth character.
''' </summary>
<ProgId("zoleemf.emissao"), ComVisible(True)>
Public Class emissao

    Public Function fnCancelarDocumentoExterno(ByVal p_intEmpresa As Short, ByVal p_intSeq As Integer, ByVal p_intMotivo As Short) As String
        Dim intErro As Short, strErro As String = "", blnOk As Boolean
        Try
            Dim objDados As New Dados
            objDados.sbExecutaComando("Update TBDOC Set MOTCANCELA = @MOTIVO Where EMPRESA = @EMPRESA And SEQ = @SEQ",
                                      New Dictionary(Of String, Object) From {{"@MOTIVO", p_intMotivo}, {"@EMPRESA", p_intEmpresa}, {"@SEQ", p_intSeq}})
            objDados.sbFazCommit()
            objDados.sbFechaBanco()
            Call New Zoleest.Estoque().CancelaDoc(p_intEmpresa, "", "", p_intSeq, Now.ToString("yyyyMMdd"), "zoleemf", intErro, strErro, blnOk)
            Return If(blnOk, "00-Documento " & p_intSeq & " cancelado.", "01-" & strErro)
        Catch ex As Exception
            Return "99-" & ex.Message
        End Try
    End Function

End Class
