''' <summary>
''' The picking screen as 009 opens it: the company's entry and/or exit types; TipoSelecionado is the type chosen,
''' or Nothing when the user leaves without choosing. It is kept when the screen closes, so it can be read after Dispose.
''' </summary>
Public Class frmPesquisaTipoMovimento
    Inherits sa_glo_Componentes.frmCapturaLista

    Private objTipoSelecionado As basTipoMovimento

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnCaptura As Boolean,
                   ByVal p_blnEntrada As Boolean, ByVal p_blnSaida As Boolean)
        MyBase.New("Tipos de Movimento", New negTipoMovimento(p_intEmpresa, p_strUsuario).fnConsultaCaptura(p_blnEntrada, p_blnSaida), negTipoMovimento.fnColunasCaptura)
    End Sub

    Public ReadOnly Property TipoSelecionado As basTipoMovimento
        Get
            Return objTipoSelecionado
        End Get
    End Property

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        If DialogResult = DialogResult.OK Then objTipoSelecionado = CType(ItemSelecionado, basTipoMovimento)
        MyBase.OnFormClosed(e)
    End Sub

End Class
