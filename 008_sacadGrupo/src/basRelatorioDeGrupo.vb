''' <summary>
''' Classe usada para criação de arquivo XML para o relatório de grupo,
''' criado para ter o arquivo de grupo fora do framework, 
''' caso fosse necessário alterações estruturais
''' </summary>
''' <remarks></remarks>
Friend Class basRelatorioDeGrupo
#Region "Atributos"
    ''' <summary>
    ''' The header is replaced whole by sbMontaPorXml and by the Cabecalho setter; fnToXml
    ''' dereferences it, so it must not be Nothing when the report is written.
    ''' </summary>
    Private objCabecalho As basCabecalhoRelatorioDeGrupo
    Private objDados As List(Of basDadosRelatorioDeGrupo)
#End Region

#Region "Construtores"
    Public Sub New()

        Try
            objCabecalho = New basCabecalhoRelatorioDeGrupo

            objDados = New List(Of basDadosRelatorioDeGrupo)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Expects a RelatorioDeGrupo root holding one Cabecalho element and a Dados element with Dado
    ''' children, which is the shape fnToXml writes.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos"
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        ' Each section is copied into a document of its own because the part constructors look for
        ' their element as the document root; an XDocument takes only one root, so more than one
        ' Cabecalho would throw here.
        Try
            ''''''''''''''''''''''''''''''''''''''''''''''
            'Cabeçalho
            objCabecalho = New basCabecalhoRelatorioDeGrupo(
                New XDocument(p_xmlEntrada.Elements("RelatorioDeGrupo").Elements("Cabecalho")))

            objDados = New List(Of basDadosRelatorioDeGrupo)

            ''''''''''''''''''''''''''''''''''''''''''''''
            'Cabeçalho
            objCabecalho = New basCabecalhoRelatorioDeGrupo(
                New XDocument(p_xmlEntrada.Elements("RelatorioDeGrupo").Elements("Cabecalho")))

            ''''''''''''''''''''''''''''''''''''''''''''''
            'Dados
            For i As Int32 = 0 To p_xmlEntrada.Elements("RelatorioDeGrupo").Elements("Dados").Elements("Dado").Count - 1

                ' Data items are read by index in document order; with no Dados or no Dado
                ' element, the count is zero and the list stays empty.
                Call objDados.Add(New basDadosRelatorioDeGrupo(
                              New XDocument(p_xmlEntrada.Elements("RelatorioDeGrupo").Elements("Dados").Elements("Dado")(i))))

            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Adds the header's root element, then an empty Dados element, then appends the root of each
    ''' item's XML inside Dados in list order.
    ''' </summary>
    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try
            Dim x As New System.Xml.Linq.XDocument(New System.Xml.Linq.XElement("RelatorioDeGrupo", "")) 'string

            ''''''''''''''''''''''''''''''''''''''''
            'Trecho dos campos
            ''''''''''''''''''''''''''''''''''''''''
            'Objetos
            '----------------------------------------------------------
            'Cabeçalho
            x.Elements("RelatorioDeGrupo").First().Add(objCabecalho.fnToXml().Elements())

            'Dados
            '----------------------------------------------------------
            x.Elements("RelatorioDeGrupo").First().Add(New XElement("Dados", ""))

            For mI As Int32 = 0 To objDados.Count - 1

                ' sbMontaPorXml reads back only Dado children, so an item whose XML root has
                ' another name would be written here but lost on Clone.
                x.Elements("RelatorioDeGrupo").Elements("Dados").First().Add(objDados(mI).fnToXml().Elements())

            Next

            ''''''''''''''''''''''''''''''''''''''''
            'Fim do trecho dos campos
            ''''''''''''''''''''''''''''''''''''''''

            fnToXml = x

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Clone() As basRelatorioDeGrupo

        Try
            Clone = New basRelatorioDeGrupo(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

#Region "Propriedades"
    Public Property Cabecalho() As basCabecalhoRelatorioDeGrupo
        Get
            Return objCabecalho
        End Get
        Set(ByVal value As basCabecalhoRelatorioDeGrupo)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list, so the items a caller adds or removes are what fnToXml writes next.
    ''' </summary>
    Public Property Dados() As List(Of basDadosRelatorioDeGrupo)
        Get
            Return objDados
        End Get
        Set(ByVal value As List(Of basDadosRelatorioDeGrupo))
            objDados = value
        End Set
    End Property
#End Region
End Class
