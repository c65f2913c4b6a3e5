''' <summary>
''' A movement type with the CFOPs tied to it (SATBGLD_REL_TPMOV_CFOP): a document of the type may only use those,
''' or any CFOP when none is tied.
''' </summary>
Public Class basTipoMovimentoExtendido
    Inherits basTipoMovimento

    Public Property CFOP As New List(Of basTipoMovimentoCFOP)
    Public Property Observacoes As New List(Of basTipoMovimentoObservacao)

    Public Sub New()
    End Sub

    ''' <summary>The type given, with no CFOP tied.</summary>
    Public Sub New(ByVal p_objTipoMovimento As basTipoMovimento)
        MyBase.New(p_objTipoMovimento)
    End Sub
End Class
