''' <summary>
''' Declares the lookup contract for detailed cash-register NFC-e records, and every query returns a
''' List(Of basCaixaDetalhadoNFCE). The overloads narrow one query in steps: all records with an
''' optional limit, then by company with an optional limit and NFC-e status, then by company and PDV
''' number with an optional NFC-e number, and finally a full multi-field filter. Dispose is declared
''' directly on the interface, which does not inherit IDisposable, so a caller must call it
''' explicitly because a Using block over this type will not compile.
''' </summary>
Friend Interface ICaixaDetalhadoNFCE


    Function fnConsultaTodos() _
                             As List(Of basCaixaDetalhadoNFCE)


    Function fnConsultaTodos(ByVal p_intLimite As Integer) _
                             As List(Of basCaixaDetalhadoNFCE)

    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) _
                             As List(Of basCaixaDetalhadoNFCE)


    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, _
                             ByVal p_intLimite As Integer) _
                             As List(Of basCaixaDetalhadoNFCE)


    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, _
                             ByVal p_intLimite As Integer, _
                             ByVal p_intStatusNFCE As Integer) _
                             As List(Of basCaixaDetalhadoNFCE)

    Function fnConsulta00(ByVal p_intEmpresa As Integer, _
                          ByVal p_intNumeropdv As Integer) _
                          As List(Of basCaixaDetalhadoNFCE)

    Function fnConsulta00(ByVal p_intEmpresa As Integer, _
                          ByVal p_intNumeropdv As Integer, _
                          ByVal p_strNumeronfce As String) _
                          As List(Of basCaixaDetalhadoNFCE)

    ''' <summary>
    ''' Every range bound is typed String despite its int or dbl prefix: PDV, turno, date and value.
    ''' Each one comes as a start and end pair. The transaction types come as a list of codes, so
    ''' one call can match several types. The status, the devolution switch and the seller code
    ''' narrow the result further.
    ''' </summary>
    Function fnConsultaCaixaDetalhadoNFCE(ByVal p_intEmpresa As Integer, _
                                          ByVal p_intPdvInicial As String, _
                                          ByVal p_intPdvFinal As String, _
                                          ByVal p_intTurnoInicial As String, _
                                          ByVal p_intTurnoFinal As String, _
                                          ByVal p_strDataInicial As String, _
                                          ByVal p_strDataFinal As String, _
                                          ByVal p_dblValorInicial As String, _
                                          ByVal p_dblValorFinal As String, _
                                          ByVal p_intTipoTransacao As List(Of Integer), _
                                          ByVal p_intStatusNFCE As Integer, _
                                          ByVal p_blnExibirDevolucoes As Boolean, _
                                          ByVal p_intCodVendedor As Integer) _
                                          As List(Of basCaixaDetalhadoNFCE)

    Sub Dispose()

End Interface
