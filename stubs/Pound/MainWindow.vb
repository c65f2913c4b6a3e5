''' <summary>
''' Stand-in for the main window of the Pound program (the scale). That program isn't part of this
''' one; this plain window only lets the main menu (014) compile.
''' </summary>
Public Class MainWindow
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Pound"
    End Sub

End Class
