' Holds withheld amounts for ISS, INSS, CSLL, IR, PIS and COFINS, each as a rate and a value, plus
' a base, a total withheld and a net amount. It converts them to and from an XDocument rooted at
' IMPOSTOSRETIDOS. Total and net have no setters: sbCalculaTotais derives them from the six values
' and the base whenever their getters are read, and stores the result in the fields. fnToXml
' writes the stored fields as they stand, and the XML constructor reads them back, which is also
' how Clone copies an instance. The rates are carried through but take no part in the totals.
Imports System.Xml
Imports sa_glo_FuncoesGlobais


Public Class basImpostosRetidos

    ''' <summary>
    ''' Each tax has a rate and value pair; only the value fields feed sbCalculaTotais.
    ''' </summary>
    Private dblAliquotaissretido As Double
    Private dblValorissretido As Double

    Private dblAliquotainssretido As Double
    Private dblValorinssretido As Double

    Private dblAliquotacsllretido As Double
    Private dblValorcsllretido As Double

    Private dblAliquotairretido As Double
    Private dblValorirretido As Double

    Private dblAliquotapisretido As Double
    Private dblValorpisretido As Double

    Private dblAliquotacofinssretido As Double
    Private dblValorcofinsretido As Double

    ''' <summary>
    ''' Derived fields are refreshed by the total getters or loaded as given by sbMontaPorXml, so
    ''' after a setter call they can hold an older total.
    ''' </summary>
    Private dblValortotalretencao As Double
    Private dblValorliquidoretencao As Double
    Private dblValorbaseretencao As Double

#Region "Construtores..."

    ''' <summary>
    ''' All amounts start at zero, so a new instance reports a total and a net of 0 until values are
    ''' set.
    ''' </summary>
    Public Sub New()
        Try
            dblAliquotaissretido = 0.0
            dblValorissretido = 0.0
            dblAliquotainssretido = 0.0
            dblValorinssretido = 0.0
            dblAliquotacsllretido = 0.0
            dblValorcsllretido = 0.0
            dblAliquotairretido = 0.0
            dblValorirretido = 0.0
            dblAliquotapisretido = 0.0
            dblValorpisretido = 0.0
            dblAliquotacofinssretido = 0.0
            dblValorcofinsretido = 0.0
            dblValortotalretencao = 0.0
            dblValorliquidoretencao = 0.0
            dblValorbaseretencao = 0.0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Expects the element names written by fnToXml; Clone relies on this pairing.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Exportação..."

    Public Function fnToXml() As XDocument
        Try
            ' Single IMPOSTOSRETIDOS root; each Add below appends one child in field order, and
            ' sbMontaPorXml finds the children by name.
            Dim objDocOut As XDocument = New XDocument(New Object() {New XElement(XName.Get("IMPOSTOSRETIDOS"), New Object() {""})})

            ' ToString follows the current culture, so under a culture with a comma decimal
            ' separator 2.5 is written as "2,5"; the Replace turns it into "2.5", so the XML holds
            ' a dot as decimal point on either kind of culture.
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Aliquotaissretido"), New Object() {dblAliquotaissretido.ToString.Replace(",", ".")}))
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Valorissretido"), New Object() {dblValorissretido.ToString.Replace(",", ".")}))

            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Aliquotainssretido"), New Object() {dblAliquotainssretido.ToString.Replace(",", ".")}))
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Valorinssretido"), New Object() {dblValorinssretido.ToString.Replace(",", ".")}))

            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Aliquotacsllretido"), New Object() {dblAliquotacsllretido.ToString.Replace(",", ".")}))
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Valorcsllretido"), New Object() {dblValorcsllretido.ToString.Replace(",", ".")}))

            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Aliquotairretido"), New Object() {dblAliquotairretido.ToString.Replace(",", ".")}))
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Valorirretido"), New Object() {dblValorirretido.ToString.Replace(",", ".")}))

            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Aliquotapisretido"), New Object() {dblAliquotapisretido.ToString.Replace(",", ".")}))
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Valorpisretido"), New Object() {dblValorpisretido.ToString.Replace(",", ".")}))

            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Aliquotacofinssretido"), New Object() {dblAliquotacofinssretido.ToString.Replace(",", ".")}))
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Valorcofinsretido"), New Object() {dblValorcofinsretido.ToString.Replace(",", ".")}))

            ' Written from the stored fields without calling sbCalculaTotais. For example, after
            ' setting ValorIssRetido to 50 on a new instance and calling fnToXml without reading a
            ' total, Valortotalretencao is exported as 0.
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Valortotalretencao"), New Object() {dblValortotalretencao.ToString.Replace(",", ".")}))
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Valorliquidoretencao"), New Object() {dblValorliquidoretencao.ToString.Replace(",", ".")}))
            objDocOut.Elements(XName.Get("IMPOSTOSRETIDOS")).First.Add(New XElement(XName.Get("Valorbaseretencao"), New Object() {dblValorbaseretencao.ToString.Replace(",", ".")}))

            Return objDocOut
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Montar por Xml..."

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Every value goes through Globais.fnToDbl; the VB Value extension yields Nothing for
            ' a missing element, and how that converts is up to fnToDbl.
            Me.dblAliquotaissretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Aliquotaissretido")).Value)
            Me.dblValorissretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Valorissretido")).Value)

            Me.dblAliquotainssretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Aliquotainssretido")).Value)
            Me.dblValorinssretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Valorinssretido")).Value)

            Me.dblAliquotacsllretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Aliquotacsllretido")).Value)
            Me.dblValorcsllretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Valorcsllretido")).Value)

            Me.dblAliquotairretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Aliquotairretido")).Value)
            Me.dblValorirretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Valorirretido")).Value)

            Me.dblAliquotapisretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Aliquotapisretido")).Value)
            Me.dblValorpisretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Valorpisretido")).Value)

            Me.dblAliquotacofinssretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Aliquotacofinssretido")).Value)
            Me.dblValorcofinsretido = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Valorcofinsretido")).Value)

            ' Totals are taken from the XML as written rather than recomputed, so a total that
            ' differs from the sum of the values is kept until ValorTotalRetencao or
            ' ValorLiquidoRetencao is next read.
            Me.dblValortotalretencao = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Valortotalretencao")).Value)
            Me.dblValorliquidoretencao = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Valorliquidoretencao")).Value)
            Me.dblValorbaseretencao = Globais.fnToDbl(p_xmlEntrada.Elements(XName.Get("IMPOSTOSRETIDOS")).Elements(XName.Get("Valorbaseretencao")).Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copy by round trip through fnToXml and the XML constructor; the numbers pass through their
    ''' text form, and the stored totals are copied as they stand.
    ''' </summary>
    Public Function Clone() As basImpostosRetidos
        Try
            Return New basImpostosRetidos(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Total is the sum of the six withheld values, and net is the base minus that total. Example:
    ''' base 1000, ISS 50, PIS 6.5, COFINS 30 and the rest 0 give a total of 86.5 and a net of
    ''' 913.5. When the withholdings exceed the base the net comes out negative, with no clamping.
    ''' </summary>
    Private Sub sbCalculaTotais()
        Try
            Me.dblValortotalretencao = Me.dblValorissretido + Me.dblValorinssretido + Me.dblValorcsllretido + Me.dblValorirretido + Me.dblValorpisretido + Me.dblValorcofinsretido
            Me.dblValorliquidoretencao = Me.dblValorbaseretencao - Me.dblValortotalretencao
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Propriedades..."

    ''' <summary>
    ''' Rates are only stored; they neither derive a value nor enter the totals.
    ''' </summary>
    Public Property AliquotaIssRetido() As Double
        Get
            Return Me.dblAliquotaissretido
        End Get
        Set(ByVal Value As Double)
            Me.dblAliquotaissretido = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting a value leaves dblValortotalretencao unchanged until a total getter runs.
    ''' </summary>
    Public Property ValorIssRetido() As Double
        Get
            Return Me.dblValorissretido
        End Get
        Set(ByVal Value As Double)
            Me.dblValorissretido = Value
        End Set
    End Property

    Public Property AliquotaInssRetido() As Double
        Get
            Return Me.dblAliquotainssretido
        End Get
        Set(ByVal Value As Double)
            Me.dblAliquotainssretido = Value
        End Set
    End Property
    Public Property ValorInssRetido() As Double
        Get
            Return Me.dblValorinssretido
        End Get
        Set(ByVal Value As Double)
            Me.dblValorinssretido = Value
        End Set
    End Property

    Public Property AliquotaCsllRetido() As Double
        Get
            Return Me.dblAliquotacsllretido
        End Get
        Set(ByVal Value As Double)
            Me.dblAliquotacsllretido = Value
        End Set
    End Property
    Public Property ValorCsllRetido() As Double
        Get
            Return Me.dblValorcsllretido
        End Get
        Set(ByVal Value As Double)
            Me.dblValorcsllretido = Value
        End Set
    End Property
    Public Property AliquotaIrRetido() As Double
        Get
            Return Me.dblAliquotairretido
        End Get
        Set(ByVal Value As Double)
            Me.dblAliquotairretido = Value
        End Set
    End Property
    Public Property ValorIrRetido() As Double
        Get
            Return Me.dblValorirretido
        End Get
        Set(ByVal Value As Double)
            Me.dblValorirretido = Value
        End Set
    End Property

    Public Property AliquotaPisRetido() As Double
        Get
            Return Me.dblAliquotapisretido
        End Get
        Set(ByVal Value As Double)
            Me.dblAliquotapisretido = Value
        End Set
    End Property
    Public Property ValorPisRetido() As Double
        Get
            Return Me.dblValorpisretido
        End Get
        Set(ByVal Value As Double)
            Me.dblValorpisretido = Value
        End Set
    End Property

    Public Property AliquotaCofinsRetido() As Double
        Get
            Return Me.dblAliquotacofinssretido
        End Get
        Set(ByVal Value As Double)
            Me.dblAliquotacofinssretido = Value
        End Set
    End Property
    Public Property ValorCofinsRetido() As Double
        Get
            Return Me.dblValorcofinsretido
        End Get
        Set(ByVal Value As Double)
            Me.dblValorcofinsretido = Value
        End Set
    End Property
    ''' <summary>
    ''' Base for the net amount; changing it affects ValorLiquidoRetencao on its next read.
    ''' </summary>
    Public Property ValorBaseRetencao() As Double
        Get
            Return Me.dblValorbaseretencao
        End Get
        Set(ByVal Value As Double)
            Me.dblValorbaseretencao = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading recomputes both total and net and writes them into the fields, so this getter also
    ''' refreshes what fnToXml will export.
    ''' </summary>
    Public ReadOnly Property ValorTotalRetencao() As Double
        Get
            sbCalculaTotais()

            Return Me.dblValortotalretencao
        End Get
    End Property
    ''' <summary>
    ''' Also calls sbCalculaTotais first, so the net returned reflects the base and the values as
    ''' they are at the moment of reading.
    ''' </summary>
    Public ReadOnly Property ValorLiquidoRetencao() As Double
        Get
            sbCalculaTotais()

            Return Me.dblValorliquidoretencao
        End Get
    End Property

#End Region

End Class
