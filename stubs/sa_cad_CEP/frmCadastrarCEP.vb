''' <summary>
''' Stand-in for the postal-code register screen of the sa_cad_CEP module. That module isn't part
''' of this program; this plain form only lets the main menu (014) compile.
''' </summary>
Public Class frmCadastrarCEP
    Inherits System.Windows.Forms.Form

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Me.Text = "Cadastro de CEP"
    End Sub

End Class
