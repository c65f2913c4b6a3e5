''' <summary>
''' Repository contract that negMenusNFCE calls for basMenusNFCE records: list all records or one
''' company's, each with an optional limit, look up by company, sequence and id or by company alone,
''' update, insert, and Dispose.
''' </summary>
Interface IMenusNFCE

    Function fnConsultaTodos() As List(Of basMenusNFCE)
    Function fnConsultaTodos(p_intLimite As Int32) As List(Of basMenusNFCE)

    Function fnConsultaEmpresa(p_intEmpresa As Int32) As List(Of basMenusNFCE)
    Function fnConsultaEmpresa(p_intEmpresa As Int32, p_intLimite As Int32) As List(Of basMenusNFCE)

    Function fnConsulta01(p_intEmpresa As Int32, p_intSequencia As Integer, p_intId As Int32) As List(Of basMenusNFCE)
    Function fnConsulta01(p_intEmpresa As Int32) As List(Of basMenusNFCE)

    Sub sbAlterar(p_MenusNFCE As basMenusNFCE)
    Sub sbInserir(p_MenusNFCE As basMenusNFCE)

    Sub Dispose()

End Interface
