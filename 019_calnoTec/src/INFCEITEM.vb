''' <summary>
''' Data-access contract for NFCE item rows: reads all rows or one company's rows, each optionally
''' capped by a limit, reads the items of one NFCE by company, id and PDV number, optionally
''' narrowed to a single sequence, and writes rows by update or insert, with Dispose releasing the
''' implementation's resources.
''' </summary>
Interface INFCEITEM

    'VIEW
    'BUSCAR TODAS
    Function fnConsultaTodos() As List(Of basNFCEITEM)
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basNFCEITEM)

    'BUSCAR POR EMPRESA
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basNFCEITEM)
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basNFCEITEM)

    'BUSCAR ITEM A ITEM
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                            ByVal p_intId_nfce As Integer, _
                            ByVal p_intNumeropdv As Integer, _
                            ByVal p_intSequencia As Integer) As List(Of basNFCEITEM)

    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                            ByVal p_intId_nfce As Integer, _
                            ByVal p_intNumeropdv As Integer) As List(Of basNFCEITEM)

    Sub sbAlterar(ByVal p_NFCEITEM As basNFCEITEM)
    Sub sbInserir(ByVal p_NFCEITEM As basNFCEITEM)

    Sub Dispose()

End Interface
