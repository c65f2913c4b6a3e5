' Ends the form with an OK or Cancel result and exposes the objPedidos array and xmlConciliacao
' document to its caller.
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Imports Newtonsoft.Json.Linq
Imports sa_glo_FuncoesGlobais.VariaveisGlobais

Partial Public Class frmConciliacao
    Inherits System.Windows.Forms.Form

#Region "Sair"
    ''' <summary>
    ''' DialogResult is set before Close so a ShowDialog caller can read it; failures are rethrown
    ''' with the original as inner exception.
    ''' </summary>
    Private Sub sbSair(ByVal p_bolOk As Boolean)
        Try
            If p_bolOk Then
                Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.Cancel
            End If

            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Returns the field's array reference, not a copy.
    ''' </summary>
    Public ReadOnly Property Pedidos() As clsPedidoCompra()
        Get
            Return objPedidos
        End Get
    End Property

    ''' <summary>
    ''' Yields Nothing until xmlConciliacao is assigned.
    ''' </summary>
    Public ReadOnly Property Conciliacao() As XDocument
        Get
            Return xmlConciliacao
        End Get
    End Property
#End Region

End Class
