' Declares what each bank implementation must provide for boletos: building boletos at a path from
' a list of clsDuplicata, optionally saved as PDF, producing remittance records, reading a return
' file into clsDadosRetorno, and formatting data, bar code and typeable line.
Imports Impressao

Public Interface IBanco

    Function fnGerarBoleto(ByVal p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDuplicata), ByVal p_blnSalvarEmPdf As Boolean, p_objNegocio As negFinBoleto) As String
    Function fnGerarRemessa(ByVal p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_objNegocio As negFinBoleto) As List(Of basRemessa)
    Function fnTratarRetorno(ByVal p_strCaminho As String, p_objBanco As clsDadosBanco, p_objNegocio As negFinBoleto) As List(Of clsDadosRetorno)
    Function fnFormatarDados(p_objDados As clsDadosBoleto) As clsDadosBoleto
    Function fnGerarCodigoBarras(p_objDados As clsDadosBoleto) As String
    Function fnGerarLinhaDigitavel(p_objDados As clsDadosBoleto) As String

End Interface
