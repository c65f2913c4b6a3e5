Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Stand-in for the legacy VB6 COM server ZOleMatEt.etiquetas, which sends ZPL to the Zebra label printer and can't
''' be had here; CreateObject finds it by its ProgId. sbImprimir gathers the job's ZPL lines; sbFinaliza hands the job
''' to the printer, here a file etiqueta_&lt;n&gt;.zpl in the folder of the environment variable ZOLEMATET_DIR (the temp
''' folder's ZOleMatEt when unset), so the labels can be looked at.
''' </summary>
<ProgId("ZOleMatEt.etiquetas"), ComVisible(True)>
Public Class etiquetas

    Private ReadOnly objTrabalho As New StringBuilder

    Public Sub sbImprimir(p_strZpl As String)
        objTrabalho.Append(p_strZpl).Append(vbCrLf)
    End Sub

    Public Sub sbFinaliza()
        Dim strPasta As String = Environment.GetEnvironmentVariable("ZOLEMATET_DIR")
        If String.IsNullOrEmpty(strPasta) Then strPasta = Path.Combine(Path.GetTempPath, "ZOleMatEt")
        Directory.CreateDirectory(strPasta)
        File.WriteAllText(Path.Combine(strPasta, "etiqueta_" & Directory.GetFiles(strPasta, "etiqueta_*.zpl").Length + 1 & ".zpl"), objTrabalho.ToString, Encoding.ASCII)
        objTrabalho.Clear()
    End Sub

End Class
