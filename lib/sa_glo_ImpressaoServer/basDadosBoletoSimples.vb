''' <summary>
''' Os campos de um boleto, já formatados: os do recibo do pagador (…Recibo, …Pagador) e os da ficha
''' de compensação (…Sacador), a linha digitável e os 44 dígitos do código de barras.
''' </summary>
Public Class basDadosBoletoSimples

    ''' <summary>
    ''' The report prints CodigoBanco in the header of the payer's receipt and CodigoBanco2 in the
    ''' header of the compensation slip, each as given and centred between the two vertical rules of
    ''' that header.
    ''' </summary>
    Public Property CodigoBanco As String
    Public Property CodigoBanco2 As String
    Public Property LocalPagamento As String
    ''' <summary>
    ''' LinhaDigitavel is printed bold and right-aligned in the slip's header. In the receipt's
    ''' header that same place holds the title "Recibo do Pagador".
    ''' </summary>
    Public Property LinhaDigitavel As String
    ''' <summary>
    ''' This is the only value drawn as a barcode. The report passes it unchanged to the Interleaved
    ''' 2 of 5 renderer, a symbology that encodes digits only.
    ''' </summary>
    Public Property CodigoDeBarras0 As String

    Public Property VencimentoRecibo As String
    Public Property AgenciaCodigoBeneficiarioRecibo As String
    Public Property NossoNumeroRecibo As String
    Public Property NumeroDocumentoRecibo As String
    Public Property ValorDocumentoRecibo As String
    ''' <summary>
    ''' PagadorPagador fills the receipt's Pagador box. EnderecoPagador is printed only on the
    ''' compensation slip, under PagadorSacador.
    ''' </summary>
    Public Property PagadorPagador As String
    Public Property EnderecoPagador As String
    Public Property InstrucoesPagador As String

    Public Property VencimentoSacador As String
    Public Property AgenciaCodigoBeneficiarioSacador As String
    Public Property NossoNumeroSacador As String
    Public Property NumeroDocumentoSacador As String
    Public Property DataDocumentoSacador As String
    Public Property EspecieDocumentoSacador As String
    Public Property AceiteSacador As String
    Public Property DataProcesamentoSacador As String
    Public Property CarteiraSacador As String
    Public Property EspecieSacador As String
    Public Property QuantidadeSacador As String
    Public Property ValorUnitarioSacador As String
    Public Property ValorDocumentoSacador As String
    Public Property ValorDescontoSacador As String
    Public Property ValorMoraSacador As String
    Public Property ValorAcrescimoSacador As String
    Public Property ValorCobradoSacador As String
    ''' <summary>
    ''' InstrucoesSacador wraps inside a box the width of the left column and is cut off at 35 mm
    ''' high.
    ''' </summary>
    Public Property InstrucoesSacador As String
    Public Property PagadorSacador As String

End Class
