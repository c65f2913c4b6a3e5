''' <summary>
''' Aggregates one header and a list of data rows into the print document
''' &lt;ImpressaoOs&gt;&lt;Cabecalho&gt;…&lt;/Cabecalho&gt;&lt;Dados&gt;&lt;Dado&gt;…&lt;/Dado&gt;…&lt;/Dados&gt;&lt;/ImpressaoOs&gt;.
''' The XML constructor cuts that document into per-part documents and hands each one to
''' basCabecalhoImpressaoOs or basDadosImpressaoOs. fnToXml asks each part for its XML and nests the
''' root elements back in the same layout, so Clone yields a copy with new header and row objects.
''' </summary>
Class basImpressaoOs

#Region "Atributos"

    Private objCabecalho As basCabecalhoImpressaoOs
    Private objDados As List(Of basDadosImpressaoOs)

#End Region

#Region "Construtores e Destrutores"

    Public Sub New()

        Try

            objCabecalho = New basCabecalhoImpressaoOs()
            objDados = New List(Of basDadosImpressaoOs)()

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


            ' The Cabecalho element is wrapped in a new document so it becomes the root the header
            ' class expects. With no such element the document is empty and every header field
            ' ends up Nothing. With two such elements the constructor throws, because a document
            ' takes only one root.
            objCabecalho = New basCabecalhoImpressaoOs(
                New System.Xml.Linq.XDocument(p_xmlEntrada.
                         <ImpressaoOs>.
                         <Cabecalho>))

            objDados = New List(Of basDadosImpressaoOs)

            objCabecalho = New basCabecalhoImpressaoOs(
                New System.Xml.Linq.XDocument(p_xmlEntrada.
                         <ImpressaoOs>.
                         <Cabecalho>))

            ' Count is taken once before looping. Zero Dado elements, or no Dados element at all,
            ' makes the range 0 To -1 and leaves the list empty. Each pass re-runs the axis query
            ' and copies the i-th Dado into its own document.
            For i As Integer = 0 To p_xmlEntrada.
                        <ImpressaoOs>.
                        <Dados>.
                        <Dado>.
                        Count - 1

                objDados.Add(
                    New basDadosImpressaoOs(
                    New System.Xml.Linq.XDocument(p_xmlEntrada.
                             <ImpressaoOs>.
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
                    <ImpressaoOs></ImpressaoOs>)
            xmlSaida.<ImpressaoOs>.First.Add(Me.objCabecalho.fnToXml.Elements)

            ' Dados must exist before the loop, because each row's root element is appended to it
            ' through a fresh axis lookup. Elements that already belong to another document are
            ' copied when added.
            xmlSaida.<ImpressaoOs>.First.Add(
            <Dados></Dados>)
            For i As Integer = 0 To objDados.Count - 1

                xmlSaida.<ImpressaoOs>.<Dados>.First.Add(
                    Me.objDados(i).fnToXml.Elements)

            Next

            Return xmlSaida

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "Métodos Friend"

    Public Function Clone() As basImpressaoOs
        Try

            Return New basImpressaoOs(Me.fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    Public Property Cabecalho As basCabecalhoImpressaoOs
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoImpressaoOs)
            objCabecalho = value
        End Set
    End Property

    Public Property Dados As List(Of basDadosImpressaoOs)
        Get
            Return objDados
        End Get
        Set(value As List(Of basDadosImpressaoOs))
            objDados = value
        End Set
    End Property

#End Region

End Class
