''' <summary>
''' Error of the data layer. Codigo 23: the SELECT returned no row, or the UPDATE/DELETE touched none;
''' 22: the INSERT repeats an existing key; any other failure carries the server's error number.
''' Message and Mensagem start with the code ("23 - ...").
''' </summary>
<Serializable>
Public Class ExcecaoBancoDados
    Inherits Exception

    Public Enum enmCodigoExecao
        ComandoInserirRegistroExistente = 22
        RegistroNaoEncontrado = 23
    End Enum

    Public ReadOnly Property Codigo As enmCodigoExecao
    Public ReadOnly Property Mensagem As String

    Public Sub New(ByVal p_enmCodigo As enmCodigoExecao, ByVal p_strMensagem As String, Optional ByVal p_objInterna As Exception = Nothing)
        MyBase.New(CInt(p_enmCodigo) & " - " & p_strMensagem, p_objInterna)
        Codigo = p_enmCodigo
        Mensagem = Message
    End Sub

End Class
