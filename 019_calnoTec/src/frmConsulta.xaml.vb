' Provides a product price lookup window that does its lookups through the negNFCE object passed
' to the constructor. A code typed into txtCodigo (digits only) is looked up when Enter is
' pressed, or a product is picked from the capture screen via the button or F12. Both paths fill
' the description, price and stock labels from the first equivalence and then clear the input. The
' lookup result is kept in objAuxProduto and exposed through ProdutoSelecionado, and Escape raises
' evPronto and closes the window.
Imports System.Windows.Media.Animation
Imports System.ComponentModel
Imports System.Windows.Input
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports Configuracao

Class frmConsulta

    ''' <summary>
    ''' Holds the latest lookup result. A typed code that is not found sets it to Nothing, while a
    ''' cancelled capture leaves it unchanged.
    ''' </summary>
    Private objAuxProduto As sa_cad_Produto.basProdutoCompleto
    Private WithEvents objNegocio As negNFCE

    Public Sub New(p_objNegocio As negNFCE)
        Try
            InitializeComponent()
            objNegocio = p_objNegocio

        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub uscConsulta_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            sbCarregaTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub uscConsulta_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.PreviewKeyDown
        Try
            ' Escape is marked handled before closing, so the tunnelling key press does not reach
            ' the focused child control.
            If e.Key = Key.Escape Then
                e.Handled = True
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnBucaProduto_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles btnBucaProduto.MouseDown
        Try
            sbCapturarProduto()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnBucaProduto_TouchDown(sender As Object, e As System.Windows.Input.TouchEventArgs) Handles btnBucaProduto.TouchDown
        Try
            sbCapturarProduto()
            ' Marking the touch handled keeps it from also being promoted to a MouseDown, which
            ' would open the capture screen a second time.
            e.Handled = True
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub txtCodigo_PreviewTextInput(ByVal sender As Object, ByVal e As System.Windows.Input.TextCompositionEventArgs) Handles txtCodigo.PreviewTextInput
        Try
            ' Each typed fragment must pass IsNumeric, so letters never reach the code box.
            If Not IsNumeric(e.Text) Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtCodigo_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles txtCodigo.TextChanged
        Try
            ' This is a late-bound call on sender that keeps the caret at the end after every
            ' change.
            sender.CaretIndex = sender.Text.Length + 1
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtCodigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles txtCodigo.KeyDown
        Try
            ' Enter and F12 act only when no modifier key is held.
            If e.Key = Key.Enter And e.KeyboardDevice.Modifiers = ModifierKeys.None Then
                sbBuscaProduto(txtCodigo.Text)
            ElseIf e.Key = Key.F12 And e.KeyboardDevice.Modifiers = ModifierKeys.None Then
                sbCapturarProduto()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Carries the code box text at close time. Because every lookup clears the box, this is empty
    ''' unless a code was typed but not searched.
    ''' </summary>
    Public Event evPronto(sender As Object, Codigo As String)

#Region "Sub's"
    Private Sub sbCarregaTela()
        Try

            lblDescricao.Text = ""
            lblPreco.Text = ""
            txtCodigo.Text = ""

            txtCodigo.Focus()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela de consulta.", ex)
        End Try
    End Sub
    Private Sub sbBuscaProduto(ByVal p_strCodigo As String)
        Try
            ' Tests the box rather than the parameter, which is the same text from the only
            ' caller, so an empty box skips the lookup entirely.
            If txtCodigo.Text = "" Then
                Exit Sub
            End If

            objAuxProduto = Nothing
            objAuxProduto = objNegocio.fnBuscaEquivalencia(p_strCodigo)

            If objAuxProduto IsNot Nothing Then
                lblQtdProdutosEstoque.Text = objAuxProduto.Qtditatu
                ' The code is left-padded with zeros to the configured length. For example, typing
                ' 789 with a length of 13 shows 0000000000789, then a blank line, then the
                ' description.
                lblDescricao.Text = txtCodigo.Text.Trim.PadLeft(Config.IN_TamanhoCodigo, "0") + vbNewLine + vbNewLine + objAuxProduto.Dscitem.Trim
                ' The promotional price applies when Dtiprom is filled, today is not before it,
                ' and today is not after Dtfprom. Because of the plain And, the Dtfprom test still
                ' runs when Dtiprom is blank. First throws on an empty equivalence list, which
                ' surfaces as the wrapped search error.
                If (objAuxProduto.Equivalencias.First.Dtiprom.Trim <> "" AndAlso
                   Not Globais.fnConverterData(Date.Now) < objAuxProduto.Equivalencias.First.Dtiprom) And
                   Globais.fnConverterData(Date.Now) <= objAuxProduto.Equivalencias.First.Dtfprom Then
                    lblPreco.Text = "R$ " + Globais.fnFormataValorMonetario(objAuxProduto.Equivalencias.First.Prcprom, 2, False, False)
                Else
                    lblPreco.Text = "R$ " + Globais.fnFormataValorMonetario(objAuxProduto.Equivalencias.First.Valor, 2, False, False)
                End If
            Else
                lblDescricao.Text = "Produto não encontrado."
                lblPreco.Text = ""
                lblQtdProdutosEstoque.Text = ""
            End If

            ' The box is cleared after every attempt, found or not, so the next scan starts empty.
            txtCodigo.Text = ""

        Catch ex As Exception
            Throw New Exception("Erro ao buscar produto", ex)
        End Try
    End Sub
    Private Sub sbCapturarProduto()
        Try
            Dim CodigoEquivalencia As sa_cad_Produto.basEquivalencia

            'Chamar tela de captura
            CodigoEquivalencia = sa_cad_Produto.negProduto.fnChamarTelaCaptura(Config.Empresa, Config.Usuario)

            'Se encontrar produto
            If CodigoEquivalencia IsNot Nothing Then

                ' The result is stored in the field, so ProdutoSelecionado and the stock quantity
                ' follow the product picked from the search screen.
                objAuxProduto = objNegocio.fnBuscaEquivalencia(CodigoEquivalencia.Codequiv.Trim)

                If objAuxProduto IsNot Nothing Then
                    lblQtdProdutosEstoque.Text = objAuxProduto.Qtditatu
                    ' The captured Codequiv is displayed rather than the typed text, since the box
                    ' may be empty here.
                    lblDescricao.Text = CodigoEquivalencia.Codequiv.Trim.PadLeft(Config.IN_TamanhoCodigo, "0") + vbNewLine + vbNewLine + objAuxProduto.Dscitem.Trim

                    ' The same promotion rule as in sbBuscaProduto, applied to the product chosen
                    ' on the capture screen.
                    If (objAuxProduto.Equivalencias.First.Dtiprom.Trim <> "" AndAlso
                       Not Globais.fnConverterData(Date.Now) < objAuxProduto.Equivalencias.First.Dtiprom) And
                       Globais.fnConverterData(Date.Now) <= objAuxProduto.Equivalencias.First.Dtfprom Then
                        lblPreco.Text = "R$ " + Globais.fnFormataValorMonetario(objAuxProduto.Equivalencias.First.Prcprom, 2, False, False)
                    Else
                        lblPreco.Text = "R$ " + Globais.fnFormataValorMonetario(objAuxProduto.Equivalencias.First.Valor, 2, False, False)
                    End If
                Else
                    lblDescricao.Text = "Produto não encontrado."
                    lblPreco.Text = ""
                    lblQtdProdutosEstoque.Text = ""
                End If


            End If

            ' The box is cleared even when the capture screen returned nothing.
            txtCodigo.Text = ""

        Catch ex As Exception
            Throw New Exception("Erro ao capturar produto.", ex)
        End Try
    End Sub
    Private Sub sbSair()
        Try
            ' The event is raised before Close, so handlers can still read the window's state.
            RaiseEvent evPronto(Me, txtCodigo.Text)
            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair.", ex)
        End Try
    End Sub
#End Region
#Region "Propriedades"
    ''' <summary>
    ''' Returns the latest lookup result, or Nothing when the last typed code was not found.
    ''' </summary>
    Public ReadOnly Property ProdutoSelecionado As sa_cad_Produto.basProdutoCompleto
        Get
            Return objAuxProduto
        End Get
    End Property
#End Region

End Class
