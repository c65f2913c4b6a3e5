''' <summary>
''' A movement type (table TBPNF): its code and the flags the parts read.
''' </summary>
Public Class basTipoMovimento
    Inherits absTipoMovimento

    Public Sub New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        sbMontaPorXml(p_xmlEntrada)
    End Sub

    ''' <summary>A copy of the type given (an empty type for Nothing).</summary>
    Public Sub New(ByVal p_objTipoMovimento As basTipoMovimento)
        If p_objTipoMovimento IsNot Nothing Then sbMontaPorXml(p_objTipoMovimento.fnToXml)
    End Sub

    Public Function Clone() As basTipoMovimento
        Return New basTipoMovimento(fnToXml)
    End Function

    Public Property Codigo As String = ""
    ''' <summary>"2" for an exit (sale) type; any other value is an entry.</summary>
    Public Property Flges As String = ""
    ''' <summary>Model of the fiscal note the type emits ("55", "65", ...).</summary>
    Public Property Nfemiss As String = ""
    Public Property Tipodoc As String = ""
    ''' <summary>The type's name; TBPNF holds none, so it stays empty.</summary>
    Public Property Descricao As String = ""
    Public Property Emite As String = ""
    Public Property Flgdup As String = ""
    Public Property Flgfc As String = ""
    Public Property Recemiss As String = ""
    Public Property Tipopedido As String = ""
    Public Property Tpsercom As String = ""
    ''' <summary>The movement type whose note numbering this one shares; 0 when it numbers its own notes.</summary>
    Public Property Codorigem As String = "0"
    ''' <summary>Cost flags (unit, standard, average) and stock account of the type; TBPNF holds none, so they stay empty.</summary>
    Public Property Flgcunit As String = ""
    Public Property Flgcpad As String = ""
    Public Property Flgcmed As String = ""
    Public Property Ctaest As String = ""
    ''' <summary>Whether the type emits an NF-e (model 55) rather than a consumer note.</summary>
    Public ReadOnly Property NFE As Boolean
        Get
            Return Nfemiss.Trim = "55"
        End Get
    End Property

End Class
