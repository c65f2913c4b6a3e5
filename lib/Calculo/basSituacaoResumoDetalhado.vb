''' <summary>
''' A tax situation as a grid row: the 15 columns in the order the screens title them (ID, taxation,
''' description, operation, states, origin, Simples Nacional, Zona Franca, final customer, public body, person
''' type, participants, CFOPs, score, default).
''' </summary>
Public Class basSituacaoResumoDetalhado

    Public Property ID As Integer
    Public Property Trib As Integer
    Public Property Descricao As String
    Public Property Operacao As String
    Public Property UFs As String
    Public Property Origem As Integer
    Public Property SimplesNacional As String
    Public Property ZonaFranca As String
    Public Property ClienteFinal As String
    Public Property OrgaoPublico As String
    Public Property TipoPessoa As String
    Public Property Participantes As String
    Public Property CFOPs As String
    Public Property Pontuacao As Integer
    Public Property Padrao As String

    Public Sub New(ByVal p_objSituacao As basSituacaoExtendido)
        ID = p_objSituacao.Id_situacao
        Trib = p_objSituacao.Id_tributacao
        Descricao = p_objSituacao.Descricao
        Operacao = p_objSituacao.Operacao
        UFs = p_objSituacao.Ufs
        Origem = p_objSituacao.Origemproduto
        SimplesNacional = p_objSituacao.Simplesnacional
        ZonaFranca = p_objSituacao.Zonafrancamanaus
        ClienteFinal = p_objSituacao.Clientefinal
        OrgaoPublico = p_objSituacao.Orgaopublico
        TipoPessoa = p_objSituacao.Pessoajuridica
        Participantes = p_objSituacao.Participantes
        CFOPs = p_objSituacao.Cfops
        Pontuacao = p_objSituacao.Pontuacao
        Padrao = p_objSituacao.Padrao
    End Sub

End Class
