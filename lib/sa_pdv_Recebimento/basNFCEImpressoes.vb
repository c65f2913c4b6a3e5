''' <summary>
''' A slip kept for an NFC-e (SATBPDV_IMPRESSOES): a TEF or agreement receipt, or the miscellaneous receipts, as its
''' lines of text.
''' </summary>
Public Class basNFCEImpressoes

    Public Property Empresa As Integer
    Public Property Id_nfce As Integer
    Public Property Numeropdv As Integer
    Public Property Sequencial As Integer
    Public Property Status As enm_StatusNFCEImpressao
    Public Property Tipo As String = ""
    Public Property Dados As New List(Of String)

    ''' <summary>A copy of the slip, with its own list of lines.</summary>
    Public ReadOnly Property Clone As basNFCEImpressoes
        Get
            Return New basNFCEImpressoes With {.Empresa = Empresa, .Id_nfce = Id_nfce, .Numeropdv = Numeropdv, .Sequencial = Sequencial,
                                               .Status = Status, .Tipo = Tipo, .Dados = New List(Of String)(Dados)}
        End Get
    End Property

End Class
