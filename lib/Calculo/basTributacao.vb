''' <summary>
''' A taxation (table SATBFIS_TRIBUTACAO): the ICMS, ISS, IPI, import, PIS and COFINS rules a situation points at.
''' </summary>
Public Class basTributacao

    Public Property Empresa As Integer
    Public Property Id_tributacao As Integer
    Public Property Descricao As String = ""
    Public Property Tipo As String = ""
    Public Property Cst_icms As String = ""
    Public Property Csosn As String = ""
    ''' <summary>
    ''' Rates pass through negTributacao.fnDecimal, so a null or blank column reads as 0 instead of
    ''' failing.
    ''' </summary>
    Public Property Aliquota_icms As Decimal
    Public Property Aliquota_icmss As Decimal
    Public Property Mva_icmss As Decimal
    Public Property Reducaobase_icms As Decimal
    Public Property Reducaoaliquota_icms As Decimal
    Public Property Aliquota_icmsfrete As Decimal
    ''' <summary>
    ''' Flag columns such as this one and IPI_para_base_icms are kept as the trimmed text read, not
    ''' converted to Boolean.
    ''' </summary>
    Public Property Frete_para_base_icms As String = ""
    Public Property Incentivo_icms As Decimal
    Public Property Cst_iss As String = ""
    Public Property Aliquota_iss As Decimal
    Public Property Cst_ipi As String = ""
    Public Property Enquadramento_ipi As String = ""
    Public Property Aliquota_ipi As Decimal
    Public Property IPI_para_base_icms As String = ""
    Public Property Aliquota_importacao As Decimal
    Public Property Cst_pis As String = ""
    Public Property Aliquota_pis As Decimal
    Public Property Aliquota_pis_sub As Decimal
    Public Property Cst_cofins As String = ""
    Public Property Aliquota_cofins As Decimal
    Public Property Aliquota_cofins_sub As Decimal
    ''' <summary>
    ''' Kept as trimmed text; fnMontaRetorno fills Calculos from CALCULO whatever this holds.
    ''' </summary>
    Public Property Utilizacalculo As String = ""
    ''' <summary>
    ''' Starts as an empty list on every instance, so a taxation without calculations has a list
    ''' with zero items rather than Nothing.
    ''' </summary>
    Public Property Calculos As New List(Of clsCalculoTrib)

End Class
