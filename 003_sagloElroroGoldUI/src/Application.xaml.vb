''' <summary>
''' The program's start: the WPF application, whose main window is MainWindow (frmElroroGoldX.xaml).
''' The program ends when that window closes.
''' </summary>
Class Application

End Class
