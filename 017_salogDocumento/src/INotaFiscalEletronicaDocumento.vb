''' <summary>
''' Repository contract for basNotaFiscalEletronicaDocumento records: lookups by company and
''' sequence, optionally narrowed by operation type, series and number, or by p_strNumNFSCAN, plus
''' insert, update, deletion by company and Long sequence, Dispose and the Dados connection.
''' </summary>
Interface INotaFiscalEletronicaDocumento
    Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basNotaFiscalEletronicaDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer, p_intTpmov As Integer, p_strSerienf As String, p_strNumnf As String) As List(Of basNotaFiscalEletronicaDocumento)
    Sub sbAlterar(p_NotaFiscalEletronicaDocumento As basNotaFiscalEletronicaDocumento)
    Sub sbInserir(p_NotaFiscalEletronicaDocumento As basNotaFiscalEletronicaDocumento)
    Sub sbExcluir(p_intEmpresa As Integer, p_lngSEQ As Long)
    Sub Dispose()
    ReadOnly Property Conexao() As BancoDados.Dados
    Function fnConsulta02(p_intEmpresa As Integer, p_strNumNFSCAN As String) As List(Of basNotaFiscalEletronicaDocumento)
End Interface
