Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for the legacy VB6 COM server zolecon.contato, the contacts screen of a register entry, which can't be
''' had here; CreateObject finds it by its ProgId. Zprocessa hands on to the contacts screen of sa_cad_CadastroGeral
''' (table TBCON) for the entry's type ("0" supplier, "1" customer), code and name.
''' </summary>
<ProgId("zolecon.contato"), ComVisible(True)>
Public Class contato

    Public Sub Zprocessa(ByVal p_intEmpresa As Short, ByVal p_strUsuario As String, ByVal p_strFiltro As String, ByVal p_strTipo As String,
                         ByVal p_strCodigo As String, ByVal p_strNome As String, ByVal p_intOpcao As Short, ByVal p_strRetorno As String)
        sa_cad_CadastroGeral.negContato.sbAbrirTelaContatos(p_intEmpresa, p_strUsuario, p_strCodigo.Trim, CInt(Val(p_strCodigo)), p_strNome, p_strTipo)
    End Sub

End Class
