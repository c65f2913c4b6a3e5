''' <summary>
''' A payment plan (table TBPLA).
''' </summary>
Public Class basPlanoPag

    Public Property Empresa As Integer
    Public Property Codigo As String = ""
    Public Property Descricao As String = ""
    Public Property Taxajuros As Double
    Public Property Desconto As Double

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills a plan from a TBPLA row. EMPRESA, CODIGO and DESCRICAO must be in the row.
    ''' </summary>
    Friend Sub New(ByVal p_drwRegistro As DataRow)
        Empresa = CInt(p_drwRegistro("EMPRESA"))
        Codigo = p_drwRegistro("CODIGO").ToString.Trim
        Descricao = p_drwRegistro("DESCRICAO").ToString
        ' The rate and discount are read only when the query selected them and they are not null.
        ' fnConsultaTodos leaves both out, so its plans keep 0.
        If p_drwRegistro.Table.Columns.Contains("TAXAJUROS") AndAlso Not IsDBNull(p_drwRegistro("TAXAJUROS")) Then Taxajuros = CDbl(p_drwRegistro("TAXAJUROS"))
        If p_drwRegistro.Table.Columns.Contains("DESCONTO") AndAlso Not IsDBNull(p_drwRegistro("DESCONTO")) Then Desconto = CDbl(p_drwRegistro("DESCONTO"))
    End Sub

End Class
