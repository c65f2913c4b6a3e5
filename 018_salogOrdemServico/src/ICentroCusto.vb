''' <summary>
''' Declares the read and write contract for basCentroCusto records. Every query returns a List(Of
''' basCentroCusto), and each write takes one record.
''' </summary>
Interface ICentroCusto

    Function fnConsultaTodos() As List(Of basCentroCusto)

    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basCentroCusto)

    Function fnConsulta01(ByVal p_intGrpempresa As Integer,
                          ByVal p_strCcusto As String) As List(Of basCentroCusto)

    Function fnConsultaTipo1(ByVal p_intGrpempresa As Integer) As List(Of basCentroCusto)

    Function fnConsultaTipo2(ByVal p_intGrpempresa As Integer) As List(Of basCentroCusto)

    Function fnConsultaTipo3(ByVal p_strCcusto As String) As List(Of basCentroCusto)

    Sub sbInserir(ByVal p_CentroCusto As basCentroCusto)

    Sub sbAlterar(ByVal p_CentroCusto As basCentroCusto)

    ''' <summary>
    ''' This is not IDisposable.Dispose, so a Using block cannot take an ICentroCusto and callers
    ''' must call it explicitly.
    ''' </summary>
    Sub Dispose()

End Interface
