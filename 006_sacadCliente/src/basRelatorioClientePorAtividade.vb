''' -------------------------------------------------------
''' <summary>
'''     Classe do Relatório de Cliente por Atividade.
''' </summary>
''' -------------------------------------------------------
Friend Class basRelatorioClientePorAtividade

    ''' <summary>
    ''' Header of this report, filled from the Cabecalho element with five fields; fnToXml uses it
    ''' without a Nothing check, so it must be set before serializing or cloning.
    ''' </summary>
    Private objCabecalho As basCabecalhoRelatorioClientePorAtividade
    ''' <summary>
    ''' Rows in document order; the Dados property hands out this same list.
    ''' </summary>
    Private objDados As List(Of basDadosRelatorioClientePorAtividade)

    ''' -------------------------------------------------------
    ''' <summary>
    '''     Construtor da classe.
    ''' </summary>
    ''' -------------------------------------------------------
    Public Sub New()

        Try

            Me.objCabecalho = New basCabecalhoRelatorioClientePorAtividade()
            Me.objDados = New List(Of basDadosRelatorioClientePorAtividade)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' ------------------------------------------------------------------
    ''' <summary>
    '''     Construtor da classe.
    ''' </summary>
    ''' ------------------------------------------------------------------
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            ' Expects a RelatorioClientePorAtividade root with a Cabecalho element and a Dados
            ' element of Dado children, the shape fnToXml writes.
            Me.sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' ------------------------------------------------------------------
    ''' <summary>
    '''     Monta o XML do objeto da classe.
    ''' </summary>
    ''' ------------------------------------------------------------------
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)

        Try

            ' The Cabecalho element is copied into a document of its own, leaving the input
            ' unchanged; without one, the header's fields read back as Nothing.
            Me.objCabecalho = New basCabecalhoRelatorioClientePorAtividade(New XDocument( _
                            p_xmlEntrada.Elements("RelatorioClientePorAtividade").Elements("Cabecalho")))


            Me.objDados = New List(Of basDadosRelatorioClientePorAtividade)
            Me.objCabecalho = New basCabecalhoRelatorioClientePorAtividade(New XDocument( _
                                p_xmlEntrada.Elements("RelatorioClientePorAtividade").Elements("Cabecalho")))

            ' Zero Dado children, or a missing root or Dados element, leave the list empty;
            ' otherwise there is one row per Dado, in document order.
            For i As Integer = 0 To p_xmlEntrada.Elements("RelatorioClientePorAtividade").Elements("Dados").Elements("Dado").Count - 1
                ' Each Dado is copied into a document of its own and handed to the row
                ' constructor.
                Me.objDados.Add(New basDadosRelatorioClientePorAtividade(New XDocument( _
                                    p_xmlEntrada.Elements("RelatorioClientePorAtividade").Elements("Dados").Elements("Dado")(i))))
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' ------------------------------------------------------------------
    ''' <summary>
    '''     Retorna um objeto XML com os dados da classe.
    ''' </summary>
    ''' ------------------------------------------------------------------
    Public Function fnToXml() As XDocument

        Try

            ' The header goes in first and the Dados container after it, matching the reading
            ' order of sbMontaPorXml.
            Dim objXml As New XDocument(New XElement("RelatorioClientePorAtividade", ""))


            ' The header document's root, its Cabecalho element, is copied under the report root.
            objXml.Elements("RelatorioClientePorAtividade").First().Add(objCabecalho.fnToXml().Elements())


            ' Written even with no rows, so an empty report serializes with an empty Dados
            ' element.
            objXml.Elements("RelatorioClientePorAtividade").First.Add(New XElement("Dados", ""))
            For i As Integer = 0 To Me.objDados.Count - 1
                ' Each row's XML root is appended in list order; a Nothing row in the list makes
                ' this call fail.
                objXml.Elements("RelatorioClientePorAtividade").Elements("Dados").First().Add(Me.objDados(i).fnToXml().Elements())
            Next

            Return objXml

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' -------------------------------------------------------
    ''' <summary>
    '''     Função clone da classe.
    ''' </summary>
    ''' -------------------------------------------------------
    Public Function Clone() As basRelatorioClientePorAtividade

        Try

            ' Deep copy through XML: header and rows are rebuilt from the serialized form, so the
            ' clone shares no objects with this instance.
            Return New basRelatorioClientePorAtividade(Me.fnToXml())

        Catch e As Exception
            Throw e
        End Try

    End Function

#Region "Propriedades"

    ''' --------------------------------------------------------------------
    ''' <summary>
    '''     Acessa as propriedades do cabeçalho.
    ''' </summary>
    ''' --------------------------------------------------------------------
    Public Property Cabecalho As basCabecalhoRelatorioClientePorAtividade

        Get
            Return Me.objCabecalho
        End Get
        Set(value As basCabecalhoRelatorioClientePorAtividade)
            Me.objCabecalho = value
        End Set

    End Property

    ''' -------------------------------------------------------
    ''' <summary>
    '''     Acessa as propriedades dos dados.
    ''' </summary>
    ''' -------------------------------------------------------
    Public Property Dados As List(Of basDadosRelatorioClientePorAtividade)

        Get
            ' Returns the live list; rows added through it are included by the next fnToXml.
            Return Me.objDados
        End Get
        Set(value As List(Of basDadosRelatorioClientePorAtividade))
            Me.objDados = value
        End Set

    End Property


#End Region

End Class

''' -------------------------------------------------------
''' <summary>
'''     Classe do Cabecalho do relatório.
''' </summary>
''' -------------------------------------------------------
Friend Class basCabecalhoRelatorioClientePorAtividade

    ''' <summary>
    ''' The five header fields are plain text, and DataHora is kept as a string too, so no date
    ''' parsing or formatting happens here.
    ''' </summary>
    Private strNomeEmpresa As String
    Private strInscEstad As String
    Private strCNPJ As String
    Private strUsuario As String
    Private strDataHora As String


    ''' -------------------------------------------------------
    ''' <summary>
    '''     Construtor da classe.
    ''' </summary>
    ''' -------------------------------------------------------
    Public Sub New()

        Try
            ' Fields start as empty strings, so a header built this way serializes to five empty
            ' elements.
            Me.strNomeEmpresa = ""
            Me.strInscEstad = ""
            Me.strCNPJ = ""
            Me.strUsuario = ""
            Me.strDataHora = ""
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' ------------------------------------------------------------------
    ''' <summary>
    '''     Construtor da classe.
    ''' </summary>
    ''' ------------------------------------------------------------------
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            Me.sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' ------------------------------------------------------------------
    ''' <summary>
    '''     Monta o XML do objeto da classe.
    ''' </summary>
    ''' ------------------------------------------------------------------
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)

        Try

            ' Each field takes the first matching child of the Cabecalho root; the Visual Basic
            ' XML Value property gives Nothing when that child is absent.
            Me.strNomeEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("NomeEmpresa").Value
            Me.strInscEstad = p_xmlEntrada.Elements("Cabecalho").Elements("InscEstad").Value
            Me.strCNPJ = p_xmlEntrada.Elements("Cabecalho").Elements("CNPJ").Value
            Me.strUsuario = p_xmlEntrada.Elements("Cabecalho").Elements("Usuario").Value
            Me.strDataHora = p_xmlEntrada.Elements("Cabecalho").Elements("DataHora").Value

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' ------------------------------------------------------------------
    ''' <summary>
    '''     Retorna um objeto XML com os dados da classe.
    ''' </summary>
    ''' ------------------------------------------------------------------
    Public Function fnToXml() As XDocument

        Try

            ' Child elements are written under the same names sbMontaPorXml reads, so a header
            ' survives a round trip; a Nothing field becomes an empty element and reads back as an
            ' empty string.
            Dim objXml As New XDocument(New XElement("Cabecalho", ""))

            objXml.Elements("Cabecalho").First.Add(New XElement("NomeEmpresa", Me.strNomeEmpresa))
            objXml.Elements("Cabecalho").First.Add(New XElement("InscEstad", Me.strInscEstad))
            objXml.Elements("Cabecalho").First.Add(New XElement("CNPJ", Me.strCNPJ))
            objXml.Elements("Cabecalho").First.Add(New XElement("Usuario", Me.strUsuario))
            objXml.Elements("Cabecalho").First.Add(New XElement("DataHora", Me.strDataHora))

            Return objXml

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' -------------------------------------------------------
    ''' <summary>
    '''     Função clone da classe.
    ''' </summary>
    ''' ------------------------------------------------------------------
    Public Function Clone() As basCabecalhoRelatorioClientePorAtividade

        Try

            ' Copies by serializing and parsing back, which relies on fnToXml and sbMontaPorXml
            ' using the same five element names.
            Return New basCabecalhoRelatorioClientePorAtividade(Me.fnToXml())

        Catch e As Exception
            Throw e
        End Try

    End Function

#Region "Propriedades"

    ''' <summary>
    ''' These properties store and return values unchanged; unlike some row getters, none of them
    ''' shortens its text.
    ''' </summary>
    Public Property NomeEmpresa() As String

        Get
            Return Me.strNomeEmpresa
        End Get
        Set(ByVal value As String)
            Me.strNomeEmpresa = value
        End Set

    End Property

    Public Property InscEstad() As String

        Get
            Return Me.strInscEstad
        End Get
        Set(ByVal value As String)
            Me.strInscEstad = value
        End Set

    End Property

    Public Property CNPJ() As String

        Get
            Return Me.strCNPJ
        End Get
        Set(ByVal value As String)
            Me.strCNPJ = value
        End Set

    End Property

    Public Property Usuario() As String

        Get
            Return Me.strUsuario
        End Get
        Set(ByVal value As String)
            Me.strUsuario = value
        End Set

    End Property

    Public Property DataHora() As String

        Get
            Return Me.strDataHora
        End Get
        Set(ByVal value As String)
            Me.strDataHora = value
        End Set

    End Property

#End Region

End Class
