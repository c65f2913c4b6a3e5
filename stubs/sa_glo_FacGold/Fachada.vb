''' <summary>
''' Stand-in for the VB6 facade sa_glo_FacGold.Fachada (the legacy VB6 program's screens and its
''' database updater), which can't be had here. It answers in the facade's own form, a two-digit
''' code, one separator and the text: "99" tells the caller that the routine isn't available.
''' </summary>
Public Class Fachada

    Private Const CONS_NAODISPONIVEL As String = "99-"

    ''' <summary>
    ''' Opens the VB6 screen of a menu entry. Here it answers that the routine isn't available.
    ''' </summary>
    Public Function fnChamar(p_intEmpresa As Integer, p_strUsuario As String, p_strParametros As String, p_strChamada As String, p_strCaminho As String) As String
        Return CONS_NAODISPONIVEL & "A rotina " & p_strChamada.Trim & " do programa VB6 não está disponível nesta instalação."
    End Function

    ''' <summary>
    ''' Runs the VB6 database update of the given system. Here it answers that the VB6 updater
    ''' isn't available.
    ''' </summary>
    Public Function fnAtualizaVersao(p_strSistema As String, p_blnAtualizaVersaoAtual As Boolean) As String
        Return CONS_NAODISPONIVEL & "A atualização do banco de dados pelo programa VB6 (" & p_strSistema & ") não está disponível nesta instalação."
    End Function

End Class
