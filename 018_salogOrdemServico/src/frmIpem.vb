''' <summary>
''' Edits the inspection details of the service order object passed to the constructor. On Load,
''' sbCarregaTela copies the object's fields into the text boxes and fills the service-location
''' combo. Escape or btnFechar run sbSair, which writes the trimmed text back into the same object
''' through sbAlteraOS and then closes the form. The object must be set before Load, because
''' sbCarregaTela reads its members without a null check.
''' </summary>
Public Class frmIpem

#Region "Propriedades"
    Private _objOrdemServico As basordemServico
    Public Property objOrdemServico() As basordemServico
        Get
            Return _objOrdemServico
        End Get
        Set(ByVal value As basordemServico)
            _objOrdemServico = value
        End Set
    End Property
#End Region

#Region "Eventos de tela"
    Private Sub frmIpem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only a bare Escape triggers save-and-close. Shift+Escape or Ctrl+Escape falls through
        ' without doing anything.
        If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then sbSair()
    End Sub
    Private Sub frmIpem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        sbCarregaTela()
    End Sub
#End Region

#Region "Rotinas e funções"
    Private Sub sbCarregaTela()
        txtIventario.Text = objOrdemServico.Iventario
        txtModelo.Text = objOrdemServico.Modelo
        txtFabricante.Text = objOrdemServico.Fabricante
        txtNumeroPortaria.Text = objOrdemServico.NumeroPortaria
        txtEtiquetaRetirada.Text = objOrdemServico.EtiquetaRetirada
        txtEtiquetaFixada.Text = objOrdemServico.EtiquetaAfixada
        txtLacre01Fixado.Text = objOrdemServico.Lacre01Afixado
        txtLacre02Fixado.Text = objOrdemServico.Lacre02Afixado
        txtLacre01Retirado.Text = objOrdemServico.Lacre01Retirado
        txtLacre02Retirado.Text = objOrdemServico.Lacre02Retirado

        cmbLocalRealizacaoServico.Items.Add("OFICINA")
        cmbLocalRealizacaoServico.Items.Add("CLIENTE")
        ' Any stored value other than "CLIENTE", including an empty one, selects index 0
        ' ("OFICINA"). This way the combo always starts on one of its two items.
        If objOrdemServico.LocalRealizacaoServico = "CLIENTE" Then
            Me.cmbLocalRealizacaoServico.SelectedIndex = 1
        Else
            Me.cmbLocalRealizacaoServico.SelectedIndex = 0
        End If
    End Sub
    Private Sub sbLimpaTela()

    End Sub
    Private Sub sbSair()
        ' The write-back runs before Close, so the controls are read while the form is still open.
        sbAlteraOS()
        Me.Close()
    End Sub
    Private Sub sbAlteraOS()
        objOrdemServico.Iventario = txtIventario.Text.Trim.Trim
        objOrdemServico.Modelo = txtModelo.Text.Trim
        objOrdemServico.Fabricante = txtFabricante.Text.Trim
        objOrdemServico.NumeroPortaria = txtNumeroPortaria.Text.Trim
        objOrdemServico.EtiquetaRetirada = txtEtiquetaRetirada.Text.Trim
        objOrdemServico.EtiquetaAfixada = txtEtiquetaFixada.Text.Trim
        objOrdemServico.Lacre01Afixado = txtLacre01Fixado.Text.Trim
        objOrdemServico.Lacre02Afixado = txtLacre02Fixado.Text.Trim
        objOrdemServico.Lacre01Retirado = txtLacre01Retirado.Text.Trim
        objOrdemServico.Lacre02Retirado = txtLacre02Retirado.Text.Trim
        ' Takes the combo's Text, which gives back exactly "OFICINA" or "CLIENTE". These are the
        ' same strings that sbCarregaTela tests on the next load.
        objOrdemServico.LocalRealizacaoServico = cmbLocalRealizacaoServico.Text
    End Sub
#End Region

    ''' <summary>
    ''' Stores the order before Load fires, so sbCarregaTela has an object to read.
    ''' </summary>
    Public Sub New(ByVal p_OrdemServico As basordemServico)
        MyBase.New()

        ' Esta chamada é requerida pelo designer.
        InitializeComponent()

        'Adiciona os parametros recebidos
        objOrdemServico = p_OrdemServico

    End Sub

    Private Sub btnFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFechar.Click
        sbSair()
    End Sub
End Class
