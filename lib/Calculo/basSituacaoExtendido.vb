''' <summary>
''' A tax situation (table SATBFIS_SITUACAO) with its states (SATBFIS_SITUACAO_UF), participant groups
''' (SATBFIS_GRUPOPARTICIPANTES) and CFOPs (SATBFIS_CFOP_SITUACAO), each list joined by commas.
''' </summary>
Public Class basSituacaoExtendido

    Public Property Empresa As Integer
    Public Property Id_situacao As Integer
    Public Property Id_tributacao As Integer
    Public Property Descricao As String = ""
    Public Property Operacao As String = ""
    ''' <summary>
    ''' Like Participantes and Cfops, this is a comma-joined list in the order negSituacao reads it.
    ''' </summary>
    Public Property Ufs As String = ""
    Public Property Origemproduto As Integer
    Public Property Simplesnacional As String = ""
    Public Property Zonafrancamanaus As String = ""
    Public Property Clientefinal As String = ""
    Public Property Orgaopublico As String = ""
    Public Property Pessoajuridica As String = ""
    Public Property Participantes As String = ""
    ''' <summary>
    ''' Matched after its dots are removed and it is split on commas, against a digits-only CFOP. A
    ''' situation that names no CFOPs matches every CFOP.
    ''' </summary>
    Public Property Cfops As String = ""
    ''' <summary>
    ''' Among a product's matching situations, the one with the highest score is chosen.
    ''' </summary>
    Public Property Pontuacao As Integer
    ''' <summary>
    ''' Marks the operation's default situation when it equals SIM, ignoring case.
    ''' </summary>
    Public Property Padrao As String = ""

    Public Sub New()
    End Sub

    ''' <summary>The situation a grid row shows.</summary>
    Public Sub New(ByVal p_objResumo As basSituacaoResumoDetalhado)
        ' The grid row carries no company, so Empresa stays 0 here. Every other column is copied
        ' back one to one.
        Id_situacao = p_objResumo.ID
        Id_tributacao = p_objResumo.Trib
        Descricao = p_objResumo.Descricao
        Operacao = p_objResumo.Operacao
        Ufs = p_objResumo.UFs
        Origemproduto = p_objResumo.Origem
        Simplesnacional = p_objResumo.SimplesNacional
        Zonafrancamanaus = p_objResumo.ZonaFranca
        Clientefinal = p_objResumo.ClienteFinal
        Orgaopublico = p_objResumo.OrgaoPublico
        Pessoajuridica = p_objResumo.TipoPessoa
        Participantes = p_objResumo.Participantes
        Cfops = p_objResumo.CFOPs
        Pontuacao = p_objResumo.Pontuacao
        Padrao = p_objResumo.Padrao
    End Sub

End Class
