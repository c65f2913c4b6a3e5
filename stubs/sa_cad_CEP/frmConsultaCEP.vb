''' <summary>
''' Stand-in for the postal-code lookup screen of the sa_cad_CEP module. That module isn't part of
''' this program; this plain form only lets the main menu (014) compile.
''' </summary>
Public Class frmConsultaCEP
    Inherits System.Windows.Forms.Form

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Me.Text = "Consulta de CEP"
    End Sub

End Class
