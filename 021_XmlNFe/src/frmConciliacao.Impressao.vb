' Prints or previews the conciliation as plain monospaced text. sbImprimir first flattens the form
' title and both grids into a list of text lines, with cells joined by " | ". A PrintDocument then
' draws that list page by page. The two event handlers share intLinha, so each page resumes at the
' first line not yet drawn.
Imports System.Drawing.Printing

Partial Class frmConciliacao

    ''' <summary>
    ''' Prints the conciliation, the order lines against the note lines and then the note lines with no order, one
    ''' text line per grid row; p_blnVisualizar shows the preview instead of printing.
    ''' </summary>
    Private Sub sbImprimir(ByVal p_blnVisualizar As Boolean)
        Try
            ' The title is followed by an empty line that acts as a spacer.
            Dim lstLinhas As New List(Of String) From {Me.Text, ""}
            For Each grdGrade As DataGridView In New DataGridView() {grdConcilia, grdSobra}
                ' Headers are filtered by the same rule as the cells below, so each header lines
                ' up with its column's values.
                lstLinhas.Add(String.Join(" | ", grdGrade.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible AndAlso Not TypeOf c Is DataGridViewImageColumn).Select(Function(c) c.HeaderText)))
                For Each grdLinha As DataGridViewRow In grdGrade.Rows
                    lstLinhas.Add(String.Join(" | ", grdLinha.Cells.Cast(Of DataGridViewCell).Where(Function(c) c.OwningColumn.Visible AndAlso Not TypeOf c.OwningColumn Is DataGridViewImageColumn).Select(Function(c) Convert.ToString(c.Value))))
                Next
                lstLinhas.Add("")
            Next
            Dim intLinha As Integer = 0
            Dim objDocumento As New PrintDocument
            ' Each new print run starts again at the first line, for example printing after the
            ' preview has already rendered every page.
            AddHandler objDocumento.BeginPrint, Sub() intLinha = 0
            AddHandler objDocumento.PrintPage,
                Sub(sender As Object, e As PrintPageEventArgs)
                    Using objFonte As New Font("Courier New", 8)
                        Dim sngY As Single = e.MarginBounds.Top
                        ' A line is drawn only if its full height fits above the bottom margin;
                        ' otherwise it waits for the next page.
                        While intLinha < lstLinhas.Count AndAlso sngY + objFonte.GetHeight(e.Graphics) <= e.MarginBounds.Bottom
                            e.Graphics.DrawString(lstLinhas(intLinha), objFonte, Brushes.Black, e.MarginBounds.Left, sngY)
                            sngY += objFonte.GetHeight(e.Graphics)
                            intLinha += 1
                        End While
                    End Using
                    ' Another page is requested while undrawn lines remain.
                    e.HasMorePages = intLinha < lstLinhas.Count
                End Sub
            If p_blnVisualizar Then
                Using frmPrevia As New PrintPreviewDialog With {.Document = objDocumento}
                    frmPrevia.ShowDialog(Me)
                End Using
            Else
                objDocumento.Print()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
