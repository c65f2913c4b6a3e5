' Holds a set of product search filter values as strings and converts them to and from an XML
' document whose root is "Filtros", with one child element per filter. The XML constructor reads a
' document produced by fnToXml, and Clone chains the two so a copy goes through the same
' serialization and reading steps. The CSTICMS and NATPRO properties do not have their own
' storage. They translate between the two-digit codes held in strSituacaoTributaria and
' strNaturezaProduto and integer positions 0 to 10 and 0 to 11. An unknown code reads back as -1.
Imports sa_glo_Componentes.clsConsulta
Imports sa_glo_Componentes.clsGlobal
Imports sa_glo_Componentes.clsDadosCadastrais
Imports Configuracao.IniFiles

Public Class basFiltros

#Region " Atributos "

    ' Filtros
    Private strCodigo As String
    ''' <summary>
    ''' The default constructor sets every field to an empty string. Fields filled from XML can
    ''' instead be Nothing when their element is absent.
    ''' </summary>
    Private strCodigoEquiv As String
    Private strFornecedor As String
    Private strReferenciaProduto As String
    Private strClasseFiscal As String
    Private strDescricaoProduto As String
    Private strPalavraDescricao As String
    Private strDescricaoAlternativa As String
    Private strPalavraDescricaoAlternativa As String
    ''' <summary>
    ''' Also read and written by NATPRO through the code/index mapping, so any code other than
    ''' "00"/"0" through "11" reads back as -1 there.
    ''' </summary>
    Private strNaturezaProduto As String
    ''' <summary>
    ''' Also read and written by CSTICMS. Only the codes listed in fnSelecionaCST map to an index,
    ''' and every other code reads back as -1.
    ''' </summary>
    Private strSituacaoTributaria As String
    Private strGrupo1 As String
    Private strGrupo2 As String
    Private strGrupo3 As String
    Private strGrupo4 As String

    ''' <summary>
    ''' Declared apart from the other filters but serialized like them, as the last child element.
    ''' </summary>
    Private strDisponibilidade As String

#End Region

#Region " Construtores "

    ' Método cotrutor da classe.
    Public Sub New()
        ' Every field is initialized here so that fnToXml can call Trim on each one without
        ' meeting Nothing.
        Try

            ' Seta conteúdos padrões nos atributos
            Me.strCodigo = ""
            Me.strCodigoEquiv = ""
            Me.strFornecedor = ""
            Me.strReferenciaProduto = ""
            Me.strClasseFiscal = ""
            Me.strDescricaoProduto = ""
            Me.strPalavraDescricao = ""
            Me.strDescricaoAlternativa = ""
            Me.strPalavraDescricaoAlternativa = ""
            Me.strNaturezaProduto = ""
            Me.strSituacaoTributaria = ""
            Me.strGrupo1 = ""
            Me.strGrupo2 = ""
            Me.strGrupo3 = ""
            Me.strGrupo4 = ""
            Me.strDisponibilidade = ""

        Catch ex As Exception

            Throw ex
        End Try
    End Sub

    ' Método cotrutor da classe.
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        ' All filter state comes from the document. No field is given a default before
        ' sbMontaPorXml runs.
        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception

            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on each call, so changes to the result do not touch this instance.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try

            ' The root starts with empty text content, and the sixteen filter elements are
            ' appended after it in a fixed order.
            Dim x_xml As New XDocument( _
                             New XElement("Filtros", _
                                            ""))

            ' Each value is trimmed before it is written, so "  123 " is stored as "123". A field
            ' that is Nothing makes Trim throw here.
            x_xml.Elements("Filtros").First().Add(New XElement("Codigo", strCodigo.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("CodigoEquiv", strCodigoEquiv.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("Fornecedor", strFornecedor.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("ReferenciaProduto", strReferenciaProduto.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("ClasseFiscal", strClasseFiscal.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("DescricaoProduto", strDescricaoProduto.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("PalavraDescricao", strPalavraDescricao.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("DescricaoAlternativa", strDescricaoAlternativa.Trim))
            ' This is the only field given a fallback: a Nothing value is written as an empty
            ' element instead of raising an exception.
            x_xml.Elements("Filtros").First.Add(New XElement("PalavraDescricaoAlternativa", If(strPalavraDescricaoAlternativa, "").Trim))
            ' NaturezaProduto and SituacaoTributaria are written untrimmed. Surrounding spaces
            ' therefore survive a round trip, although the index lookups trim before comparing.
            x_xml.Elements("Filtros").First.Add(New XElement("NaturezaProduto", strNaturezaProduto))
            x_xml.Elements("Filtros").First.Add(New XElement("SituacaoTributaria", strSituacaoTributaria))
            x_xml.Elements("Filtros").First.Add(New XElement("Grupo1", strGrupo1.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("Grupo2", strGrupo2.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("Grupo3", strGrupo3.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("Grupo4", strGrupo4.Trim))
            x_xml.Elements("Filtros").First.Add(New XElement("Disponibilidade", strDisponibilidade.Trim))

            Return x_xml

        Catch ex As Exception

            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads back the element names that fnToXml writes, so the two must be changed together. The
    ''' Visual Basic Value extension on an element sequence returns the first match's text, or
    ''' Nothing when no element matches. A document missing a filter therefore leaves that field
    ''' Nothing. After that, fnToXml and Clone succeed only if the missing filter is
    ''' PalavraDescricaoAlternativa.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            ' Extra elements are ignored, and when a name repeats, only the first occurrence is
            ' used.
            strCodigo = p_xmlEntrada.Elements("Filtros").Elements("Codigo").Value
            strCodigoEquiv = p_xmlEntrada.Elements("Filtros").Elements("CodigoEquiv").Value
            strFornecedor = p_xmlEntrada.Elements("Filtros").Elements("Fornecedor").Value
            strReferenciaProduto = p_xmlEntrada.Elements("Filtros").Elements("ReferenciaProduto").Value
            strClasseFiscal = p_xmlEntrada.Elements("Filtros").Elements("ClasseFiscal").Value
            strDescricaoProduto = p_xmlEntrada.Elements("Filtros").Elements("DescricaoProduto").Value
            strPalavraDescricao = p_xmlEntrada.Elements("Filtros").Elements("PalavraDescricao").Value
            strDescricaoAlternativa = p_xmlEntrada.Elements("Filtros").Elements("DescricaoAlternativa").Value
            strPalavraDescricaoAlternativa = p_xmlEntrada.Elements("Filtros").Elements("PalavraDescricaoAlternativa").Value
            strNaturezaProduto = p_xmlEntrada.Elements("Filtros").Elements("NaturezaProduto").Value
            strSituacaoTributaria = p_xmlEntrada.Elements("Filtros").Elements("SituacaoTributaria").Value
            strGrupo1 = p_xmlEntrada.Elements("Filtros").Elements("Grupo1").Value
            strGrupo2 = p_xmlEntrada.Elements("Filtros").Elements("Grupo2").Value
            strGrupo3 = p_xmlEntrada.Elements("Filtros").Elements("Grupo3").Value
            strGrupo4 = p_xmlEntrada.Elements("Filtros").Elements("Grupo4").Value
            strDisponibilidade = p_xmlEntrada.Elements("Filtros").Elements("Disponibilidade").Value

        Catch ex As Exception

            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The copy is made by serializing and reading back. The clone receives trimmed values for the
    ''' trimmed fields, not exact copies of this instance's strings.
    ''' </summary>
    Public Function Clone() As basFiltros
        Try
            Return New basFiltros(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Métodos Internos "

    ''' <summary>
    ''' Converts the stored code into an integer position. For example, "41" gives 5, and "00" or
    ''' "0" gives 0. An empty, unknown or untrimmed-unknown code returns -1. A field holding Nothing
    ''' makes Trim throw.
    ''' </summary>
    Private Function fnSelecionaCST() As Integer
        Try
            ' Define o índice inicial em uma posiçao invalida
            Dim v_intCST As Integer = -1

            ' Verifica a situação tributária
            Select Case Me.strSituacaoTributaria.Trim
                Case "00", "0"
                    v_intCST = 0
                Case "10"
                    v_intCST = 1
                Case "20"
                    v_intCST = 2
                Case "30"
                    v_intCST = 3
                Case "40"
                    v_intCST = 4
                Case "41"
                    v_intCST = 5
                Case "50"
                    v_intCST = 6
                Case "51"
                    v_intCST = 7
                Case "60"
                    v_intCST = 8
                Case "70"
                    v_intCST = 9
                Case "90"
                    v_intCST = 10
            End Select

            'Retorno da função
            Return v_intCST

        Catch ex As Exception
            'Propaga a exceção para o frmChamador
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The inverse of fnSelecionaCST. Index 5 stores "41", for example. An index outside 0 to 10
    ''' matches no case and leaves the current code unchanged rather than clearing it.
    ''' </summary>
    Private Sub sbSelecionaCST(ByVal p_intIndex As Integer)
        Try
            ' Define a situação tributária
            Select Case p_intIndex
                Case 0
                    ' Writes through the public property, which only assigns the field. "0" read
                    ' by fnSelecionaCST comes back as "00" after a set with the same index.
                    Me.SituacaoTributaria = "00"
                Case 1
                    Me.SituacaoTributaria = "10"
                Case 2
                    Me.SituacaoTributaria = "20"
                Case 3
                    Me.SituacaoTributaria = "30"
                Case 4
                    Me.SituacaoTributaria = "40"
                Case 5
                    Me.SituacaoTributaria = "41"
                Case 6
                    Me.SituacaoTributaria = "50"
                Case 7
                    Me.SituacaoTributaria = "51"
                Case 8
                    Me.SituacaoTributaria = "60"
                Case 9
                    Me.SituacaoTributaria = "70"
                Case 10
                    Me.SituacaoTributaria = "90"
            End Select

        Catch ex As Exception
            'Propaga a exceção para o frmChamador
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Maps the trimmed natureza code to its position, so "07" gives 7. The single-digit spelling
    ''' is only accepted for zero: "7" does not match and returns -1.
    ''' </summary>
    Private Function fnSelecionaNATPRO() As Integer
        Try
            ' Define o índice inicial em uma posiçao invalida
            Dim v_intNATPRO As Integer = -1

            ' Verifica a natureza do produto
            Select Case Me.strNaturezaProduto.Trim
                Case "00", "0"
                    v_intNATPRO = 0
                Case "01"
                    v_intNATPRO = 1
                Case "02"
                    v_intNATPRO = 2
                Case "03"
                    v_intNATPRO = 3
                Case "04"
                    v_intNATPRO = 4
                Case "05"
                    v_intNATPRO = 5
                Case "06"
                    v_intNATPRO = 6
                Case "07"
                    v_intNATPRO = 7
                Case "08"
                    v_intNATPRO = 8
                Case "09"
                    v_intNATPRO = 9
                Case "10"
                    v_intNATPRO = 10
                Case "11"
                    v_intNATPRO = 11
            End Select

            'Retorno da função
            Return v_intNATPRO

        Catch ex As Exception
            'Propaga a exceção para o frmChamador
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The inverse of fnSelecionaNATPRO. An index from 0 to 11 stores its two-digit code, for
    ''' example 3 stores "03", and any other index leaves the field as it was.
    ''' </summary>
    Private Sub sbSelecionaNATPRO(ByVal p_intIndex As Integer)
        Try
            ' Define a natureza do produto
            Select Case p_intIndex
                Case 0
                    Me.NaturezaProduto = "00"
                Case 1
                    Me.NaturezaProduto = "01"
                Case 2
                    Me.NaturezaProduto = "02"
                Case 3
                    Me.NaturezaProduto = "03"
                Case 4
                    Me.NaturezaProduto = "04"
                Case 5
                    Me.NaturezaProduto = "05"
                Case 6
                    Me.NaturezaProduto = "06"
                Case 7
                    Me.NaturezaProduto = "07"
                Case 8
                    Me.NaturezaProduto = "08"
                Case 9
                    Me.NaturezaProduto = "09"
                Case 10
                    Me.NaturezaProduto = "10"
                Case 11
                    Me.NaturezaProduto = "11"
            End Select

        Catch ex As Exception
            'Propaga a exceção para o frmChamador
            Throw
        End Try
    End Sub


#End Region

#Region " Propriedades Públicas "

#Region " Filtros "

    ''' <summary>
    ''' This property and the plain ones after it only pass values through with no trimming or
    ''' validation. They accept Nothing, which a later fnToXml would then meet.
    ''' </summary>
    Public Property Codigo() As String
        Get
            Return Me.strCodigo
        End Get
        Set(ByVal Value As String)
            Me.strCodigo = Value
        End Set
    End Property

    Public Property CodigoEquiv() As String
        Get
            Return Me.strCodigoEquiv
        End Get
        Set(ByVal Value As String)
            Me.strCodigoEquiv = Value
        End Set
    End Property

    Public Property Fornecedor() As String
        Get
            Return Me.strFornecedor
        End Get
        Set(ByVal Value As String)
            Me.strFornecedor = Value
        End Set
    End Property

    Public Property ReferenciaProduto() As String
        Get
            Return Me.strReferenciaProduto
        End Get
        Set(ByVal Value As String)
            Me.strReferenciaProduto = Value
        End Set
    End Property

    Public Property ClasseFiscal() As String
        Get
            Return Me.strClasseFiscal
        End Get
        Set(ByVal Value As String)
            Me.strClasseFiscal = Value
        End Set
    End Property

    Public Property DescricaoProduto() As String
        Get
            Return Me.strDescricaoProduto
        End Get
        Set(ByVal Value As String)
            Me.strDescricaoProduto = Value
        End Set
    End Property

    Public Property DescricaoAlternativa() As String
        Get
            Return Me.strDescricaoAlternativa
        End Get
        Set(ByVal Value As String)
            Me.strDescricaoAlternativa = Value
        End Set
    End Property

    Public Property NaturezaProduto() As String
        Get
            Return Me.strNaturezaProduto
        End Get
        Set(ByVal Value As String)
            Me.strNaturezaProduto = Value
        End Set
    End Property

    Public Property SituacaoTributaria() As String
        Get
            Return Me.strSituacaoTributaria
        End Get
        Set(ByVal Value As String)
            Me.strSituacaoTributaria = Value
        End Set
    End Property

    Public Property Grupo1() As String
        Get
            Return Me.strGrupo1
        End Get
        Set(ByVal Value As String)
            Me.strGrupo1 = Value
        End Set
    End Property

    Public Property Grupo2() As String
        Get
            Return Me.strGrupo2
        End Get
        Set(ByVal Value As String)
            Me.strGrupo2 = Value
        End Set
    End Property

    Public Property Grupo3() As String
        Get
            Return Me.strGrupo3
        End Get
        Set(ByVal Value As String)
            Me.strGrupo3 = Value
        End Set
    End Property

    Public Property Grupo4() As String
        Get
            Return Me.strGrupo4
        End Get
        Set(ByVal Value As String)
            Me.strGrupo4 = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as String while the mapping works with integers. The getter converts the index to
    ''' text, so "41" reads as "5" and an unknown code reads as "-1". The setter converts its text
    ''' to an Integer before the lookup.
    ''' </summary>
    Public Property CSTICMS() As String
        Get
            Return fnSelecionaCST()
        End Get
        Set(ByVal Value As String)
            ' Implicit conversion of Value to Integer: "5" stores "41", while text that is not
            ' numeric raises a conversion exception before sbSelecionaCST runs.
            sbSelecionaCST(Value)
        End Set
    End Property

    Public Property NATPRO() As String
        Get
            ' Returns the position as text, for example "11" for code "11", or "-1" when the
            ' stored code is not recognized.
            Return fnSelecionaNATPRO()
        End Get
        Set(ByVal Value As String)
            ' The same implicit String-to-Integer conversion as CSTICMS. Numeric text outside 0 to
            ' 11 is accepted but changes nothing.
            sbSelecionaNATPRO(Value)
        End Set
    End Property

    Public Property Disponibilidade() As String
        Get
            Return Me.strDisponibilidade
        End Get
        Set(ByVal Value As String)
            Me.strDisponibilidade = Value
        End Set
    End Property

    Public Property PalavraDescricao() As String
        Get
            Return Me.strPalavraDescricao
        End Get
        Set(ByVal Value As String)
            Me.strPalavraDescricao = Value
        End Set
    End Property

    ''' <summary>
    ''' The backing field is the only one fnToXml guards against Nothing, so assigning Nothing here
    ''' does not break serialization.
    ''' </summary>
    Public Property PalavraDescricaoAlternativa() As String
        Get
            Return Me.strPalavraDescricaoAlternativa
        End Get
        Set(ByVal Value As String)
            Me.strPalavraDescricaoAlternativa = Value
        End Set
    End Property


#End Region

#End Region


End Class
