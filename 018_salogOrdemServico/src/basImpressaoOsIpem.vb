''' <summary>
''' Mirrors basImpressaoOs for the Ipem layout, reading and writing &lt;ImpressaoOsIpem&gt; with a
''' Cabecalho child and Dado elements inside Dados. The header part carries no data. Only the Dado
''' elements, each passed to basDadosImpressaoOsIpem's XML constructor and produced by its fnToXml,
''' bring content through a round trip. Clone therefore yields a new header and new row objects
''' built from the serialized form.
''' </summary>
Class basImpressaoOsIpem

#Region "Atributos"

    Private objCabecalho As basCabecalhoImpressaoOsIpem
    Private objDados As List(Of basDadosImpressaoOsIpem)

#End Region

#Region "Construtores e Destrutores"

    Public Sub New()

        Try

            objCabecalho = New basCabecalhoImpressaoOsIpem()
            objDados = New List(Of basDadosImpressaoOsIpem)()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Métodos Private"

    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try


            ' basCabecalhoImpressaoOsIpem ignores the document it receives, but the wrapping into
            ' an XDocument still runs, so more than one Cabecalho element under the root throws.
            objCabecalho = New basCabecalhoImpressaoOsIpem(
                New System.Xml.Linq.XDocument(p_xmlEntrada.
                         <ImpressaoOsIpem>.
                         <Cabecalho>))

            objDados = New List(Of basDadosImpressaoOsIpem)

            objCabecalho = New basCabecalhoImpressaoOsIpem(
                New System.Xml.Linq.XDocument(p_xmlEntrada.
                         <ImpressaoOsIpem>.
                         <Cabecalho>))

            ' A root not named ImpressaoOsIpem, or no Dado elements, gives a count of zero and an
            ' empty list. Otherwise each pass copies the i-th Dado into its own document.
            For i As Integer = 0 To p_xmlEntrada.
                        <ImpressaoOsIpem>.
                        <Dados>.
                        <Dado>.
                        Count - 1

                objDados.Add(
                    New basDadosImpressaoOsIpem(
                    New System.Xml.Linq.XDocument(p_xmlEntrada.
                             <ImpressaoOsIpem>.
                             <Dados>.
                             <Dado>(i))))

            Next
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Métodos Public"


    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try


            Dim xmlSaida As New System.Xml.Linq.XDocument(
                <ImpressaoOsIpem></ImpressaoOsIpem>)
            ' Adds the header's empty <Cabecalho/> root. Dados is added next, before the loop,
            ' because each row is appended to it through a fresh lookup.
            xmlSaida.<ImpressaoOsIpem>.First.Add(Me.objCabecalho.fnToXml.Elements)

            xmlSaida.<ImpressaoOsIpem>.First.Add(
            <Dados></Dados>)
            For i As Integer = 0 To objDados.Count - 1

                xmlSaida.<ImpressaoOsIpem>.<Dados>.First.Add(
                    Me.objDados(i).fnToXml.Elements)

            Next

            Return xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Métodos Friend"

    Public Function Clone() As basImpressaoOsIpem
        Try

            Return New basImpressaoOsIpem(Me.fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    Public Property Cabecalho As basCabecalhoImpressaoOsIpem
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoImpressaoOsIpem)
            objCabecalho = value
        End Set
    End Property

    Public Property Dados As List(Of basDadosImpressaoOsIpem)
        Get
            Return objDados
        End Get
        Set(value As List(Of basDadosImpressaoOsIpem))
            objDados = value
        End Set
    End Property

#End Region

End Class
