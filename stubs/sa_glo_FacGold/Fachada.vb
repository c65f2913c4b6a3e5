''' <summary>
''' Stand-in for the VB6 facade sa_glo_FacGold.Fachada (the legacy VB6 program's screens and its
''' database updater), which can't be had here. It answers in the facade's own form, a two-digit
''' code, one separator and the text.
''' </summary>
Public Class Fachada

    ''' <summary>
    ''' Opens the VB6 screen of a menu entry. The VB6 program isn't here: the answer "99" says that
    ''' the routine isn't available.
    ''' </summary>
    Public Function fnChamar(p_intEmpresa As Integer, p_strUsuario As String, p_strParametros As String, p_strChamada As String, p_strCaminho As String) As String
        Return "99-A rotina " & p_strChamada.Trim & " do programa VB6 não está disponível nesta instalação."
    End Function

    ''' <summary>
    ''' Brings a database whose version is below the first .NET update (06044001) up to date. The
    ''' VB6 updater isn't here; the database of this program (database/) stands as the VB6 updates
    ''' left it, and the program's own updater (015 allaZo), whose scripts run on it, does the work.
    ''' Answers "00-" and the version reached, or "99-" and the error.
    ''' </summary>
    Public Function fnAtualizaVersao(p_strSistema As String, p_blnAtualizaVersaoAtual As Boolean) As String
        Try
            Return "00-" & New allaZo.negPririLio().fnExecutaUpdate(p_blnAtualizaVersaoAtual, False)
        Catch ex As Exception
            Return "99-" & ex.Message
        End Try
    End Function

End Class
