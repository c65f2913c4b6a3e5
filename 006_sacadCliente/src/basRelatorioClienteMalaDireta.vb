''' -------------------------------------------------------
''' <summary>
'''     Classe do Relatório de Cliente Mala Direta.
''' </summary>
''' -------------------------------------------------------
Friend Class basRelatorioClienteMalaDireta

    ''' <summary>
    ''' Header of the report, set by both constructors and replaced through Cabecalho; fnToXml uses
    ''' it without a Nothing check, so it must hold an object whenever the report is serialized or
    ''' cloned.
    ''' </summary>
    Private objCabecalho As basCabecalhoRelatorioClienteMalaDireta
    ''' <summary>
    ''' Detail rows in document order; fnToXml writes them in list order, and the Dados property
    ''' hands out this same list, so changes made through it show up in later serialization.
    ''' </summary>
    Private objDados As List(Of basDadosRelatorioClienteMalaDireta)

    ''' -------------------------------------------------------
    ''' <summary>
    '''     Construtor da classe.
    ''' </summary>
    ''' -------------------------------------------------------
    Public Sub New()

        ' Starts with an empty header and no rows, the state a caller fills in before calling
        ' fnToXml.
        Try

            Me.objCabecalho = New basCabecalhoRelatorioClienteMalaDireta()
            Me.objDados = New List(Of basDadosRelatorioClienteMalaDireta)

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

            ' Expects the layout fnToXml produces: a RelatorioClienteMalaDireta root holding a
            ' Cabecalho element and a Dados element with Dado children, which is the pairing Clone
            ' relies on.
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

            ' The Cabecalho child is placed in a new document of its own; because it already
            ' belongs to the input, LINQ to XML copies it and the input is left intact. With no
            ' Cabecalho the new document has no root, which this header accepts because it reads
            ' nothing; two Cabecalho elements make the XDocument constructor throw, since a
            ' document takes one root.
            Me.objCabecalho = New basCabecalhoRelatorioClienteMalaDireta(New XDocument( _
                            p_xmlEntrada.Elements("RelatorioClienteMalaDireta").Elements("Cabecalho")))


            ' The list is created here, not in the constructor that calls this method, so the rows
            ' read below always have a list to go into.
            Me.objDados = New List(Of basDadosRelatorioClienteMalaDireta)
            Me.objCabecalho = New basCabecalhoRelatorioClienteMalaDireta(New XDocument( _
                                p_xmlEntrada.Elements("RelatorioClienteMalaDireta").Elements("Cabecalho")))

            ' Loops over the Dado elements by position, re-querying the input each pass. With an
            ' absent root or Dados element the count is 0, the body never runs and the list stays
            ' empty. Example: three Dado children give i = 0, 1, 2 and three rows in the same
            ' order.
            For i As Integer = 0 To p_xmlEntrada.Elements("RelatorioClienteMalaDireta").Elements("Dados").Elements("Dado").Count - 1
                ' Each Dado is copied into its own document, so the row's sbMontaPorXml finds Dado
                ' as the root element.
                Me.objDados.Add(New basDadosRelatorioClienteMalaDireta(New XDocument( _
                                    p_xmlEntrada.Elements("RelatorioClienteMalaDireta").Elements("Dados").Elements("Dado")(i))))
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

            ' The root is built first so that the header and then the Dados container can be
            ' appended beneath it, in the order sbMontaPorXml looks for them.
            Dim objXml As New XDocument(New XElement("RelatorioClienteMalaDireta", ""))


            ' Elements() of the header's document is its Cabecalho root; adding it here copies it
            ' under the report root.
            objXml.Elements("RelatorioClienteMalaDireta").First().Add(objCabecalho.fnToXml().Elements())


            ' The Dados container is added even when there are no rows, giving an empty Dados
            ' element that reads back as zero rows.
            objXml.Elements("RelatorioClienteMalaDireta").First.Add(New XElement("Dados", ""))
            For i As Integer = 0 To Me.objDados.Count - 1
                ' Each row contributes its Dado root, appended in list order; a Nothing entry in
                ' the list makes this call fail.
                objXml.Elements("RelatorioClienteMalaDireta").Elements("Dados").First().Add(Me.objDados(i).fnToXml().Elements())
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
    Public Function Clone() As basRelatorioClienteMalaDireta

        Try

            ' Deep copy by round trip: the report is serialized and parsed back through the XML
            ' constructor, so the clone shares no header or row objects with this instance. Row
            ' fields are copied in full, not in the shortened form some getters return.
            Return New basRelatorioClienteMalaDireta(Me.fnToXml())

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
    Public Property Cabecalho As basCabecalhoRelatorioClienteMalaDireta

        Get
            Return Me.objCabecalho
        End Get
        Set(value As basCabecalhoRelatorioClienteMalaDireta)
            Me.objCabecalho = value
        End Set

    End Property

    ''' -------------------------------------------------------
    ''' <summary>
    '''     Acessa as propriedades dos dados.
    ''' </summary>
    ''' -------------------------------------------------------
    Public Property Dados As List(Of basDadosRelatorioClienteMalaDireta)

        Get
            ' Returns the live list, not a copy; fnToXml reads its Count, so it must not be set to
            ' Nothing before serializing.
            Return Me.objDados
        End Get
        Set(value As List(Of basDadosRelatorioClienteMalaDireta))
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
Friend Class basCabecalhoRelatorioClienteMalaDireta

    ''' -------------------------------------------------------
    ''' <summary>
    '''     Construtor da classe.
    ''' </summary>
    ''' -------------------------------------------------------
    Public Sub New()

    End Sub

    ''' ------------------------------------------------------------------
    ''' <summary>
    '''     Construtor da classe.
    ''' </summary>
    ''' ------------------------------------------------------------------
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            ' The content goes to sbMontaPorXml, which reads nothing for this header, so the
            ' object comes out the same as from the parameterless constructor.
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

    End Sub

    ''' ------------------------------------------------------------------
    ''' <summary>
    '''     Retorna um objeto XML com os dados da classe.
    ''' </summary>
    ''' ------------------------------------------------------------------
    Public Function fnToXml() As XDocument

        Try

            ' With no fields to write, the result is always a Cabecalho root with no children; the
            ' report still nests it, so its XML always carries a Cabecalho element.
            Dim objXml As New XDocument(New XElement("Cabecalho", ""))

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
    Public Function Clone() As basCabecalhoRelatorioClienteMalaDireta

        Try

            Return New basCabecalhoRelatorioClienteMalaDireta(Me.fnToXml())

        Catch e As Exception
            Throw e
        End Try

    End Function

End Class

''' -------------------------------------------------------
''' <summary>
'''     Classe dos dados do relatório.
''' </summary>
''' -------------------------------------------------------
Friend Class basDadosRelatorioClienteMalaDireta

    ''' <summary>
    ''' Each field keeps the full text as set or read from XML; the getters of RazaoSocial, Endereco
    ''' and NumeroBairroComp shorten it on read, while fnToXml writes the stored text in full.
    ''' </summary>
    Dim strRazaoSocial As String
    Dim strRazaoSocial2 As String
    Dim strEndereco As String
    Dim strEndereco2 As String
    Dim strNumeroBairroComp As String
    Dim strNumeroBairroComp2 As String
    Dim strUFCidadeCEP As String
    Dim strUFCidadeCEP2 As String
    Dim strFone As String
    Dim strFone2 As String


    ''' -------------------------------------------------------
    ''' <summary>
    '''     Construtor da classe.
    ''' </summary>
    ''' -------------------------------------------------------
    Public Sub New()

        ' Every field starts as an empty string rather than Nothing, so the shortening getters can
        ' count characters on a new row.
        Try
            Me.strRazaoSocial = ""
            Me.strRazaoSocial2 = ""
            Me.strEndereco = ""
            Me.strEndereco2 = ""
            Me.strNumeroBairroComp = ""
            Me.strNumeroBairroComp2 = ""
            Me.strUFCidadeCEP = ""
            Me.strUFCidadeCEP2 = ""
            Me.strFone = ""
            Me.strFone2 = ""
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' ------------------------------------------------------------------
    ''' <summary>
    '''     Construtor da classe.
    ''' </summary>
    ''' <param name="p_xmlEntrada">Objeto XML de entrada da classe.</param>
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

            ' Each field takes the text of the first matching child under the Dado root; the
            ' Visual Basic XML Value property gives Nothing when that child is absent, so such a
            ' field holds Nothing rather than an empty string.
            strRazaoSocial = p_xmlEntrada.Elements("Dado").Elements("RazaoSocial").Value
            strRazaoSocial2 = p_xmlEntrada.Elements("Dado").Elements("RazaoSocial2").Value
            strEndereco = p_xmlEntrada.Elements("Dado").Elements("Endereco").Value
            strEndereco2 = p_xmlEntrada.Elements("Dado").Elements("Endereco2").Value
            strNumeroBairroComp = p_xmlEntrada.Elements("Dado").Elements("NumeroBairroComp").Value
            strNumeroBairroComp2 = p_xmlEntrada.Elements("Dado").Elements("NumeroBairroComp2").Value
            strUFCidadeCEP = p_xmlEntrada.Elements("Dado").Elements("UFCidadeCEP").Value
            strUFCidadeCEP2 = p_xmlEntrada.Elements("Dado").Elements("UFCidadeCEP2").Value
            strFone = p_xmlEntrada.Elements("Dado").Elements("Fone").Value
            strFone2 = p_xmlEntrada.Elements("Dado").Elements("Fone2").Value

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

            ' Children are added in a fixed order under the same names sbMontaPorXml reads, which
            ' lets Clone rebuild an equal row.
            Dim objXml As New XDocument(New XElement("Dado", ""))

            ' A field holding Nothing yields an empty element, which reads back as an empty
            ' string, so a round trip turns Nothing into an empty string.
            objXml.Elements("Dado").First.Add(New XElement("RazaoSocial", strRazaoSocial))
            objXml.Elements("Dado").First.Add(New XElement("RazaoSocial2", strRazaoSocial2))
            objXml.Elements("Dado").First.Add(New XElement("Endereco", strEndereco))
            objXml.Elements("Dado").First.Add(New XElement("Endereco2", strEndereco2))
            objXml.Elements("Dado").First.Add(New XElement("NumeroBairroComp", strNumeroBairroComp))
            objXml.Elements("Dado").First.Add(New XElement("NumeroBairroComp2", strNumeroBairroComp2))
            objXml.Elements("Dado").First.Add(New XElement("UFCidadeCEP", strUFCidadeCEP))
            objXml.Elements("Dado").First.Add(New XElement("UFCidadeCEP2", strUFCidadeCEP2))
            objXml.Elements("Dado").First.Add(New XElement("Fone", strFone))
            objXml.Elements("Dado").First.Add(New XElement("Fone2", strFone2))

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
    Public Function Clone() As basDadosRelatorioClienteMalaDireta

        Try

            ' Copies by XML round trip, so the copy keeps the full stored strings.
            Return New basDadosRelatorioClienteMalaDireta(Me.fnToXml())

        Catch e As Exception
            Throw e
        End Try

    End Function

#Region "Propriedades"

    Public Property RazaoSocial() As String

        Get
            ' Caps the value at 43 characters on read only. Example: a 50-character value returns
            ' its first 43 characters, and one of 43 or fewer comes back unchanged, while the
            ' field still holds all 50.
            If Me.strRazaoSocial.Count > 43 Then
                Return Me.strRazaoSocial.Substring(0, 43)
            Else
                Return Me.strRazaoSocial
            End If
        End Get
        Set(ByVal value As String)
            Me.strRazaoSocial = value
        End Set

    End Property

    ''' <summary>
    ''' Returned as stored, with no 43-character cap, unlike RazaoSocial.
    ''' </summary>
    Public Property RazaoSocial2() As String

        Get
            Return Me.strRazaoSocial2
        End Get
        Set(ByVal value As String)
            Me.strRazaoSocial2 = value
        End Set

    End Property

    Public Property Endereco() As String

        Get
            ' Same 43-character cap as RazaoSocial; the stored address is not shortened.
            If Me.strEndereco.Count > 43 Then
                Return Me.strEndereco.Substring(0, 43)
            Else
                Return Me.strEndereco
            End If


        End Get
        Set(ByVal value As String)
            Me.strEndereco = value
        End Set

    End Property

    Public Property Endereco2() As String

        Get
            Return Me.strEndereco2
        End Get
        Set(ByVal value As String)
            Me.strEndereco2 = value
        End Set

    End Property

    Public Property NumeroBairroComp() As String

        Get
            ' Same 43-character cap; NumeroBairroComp2 below is returned uncapped.
            If Me.strNumeroBairroComp.Count > 43 Then
                Return Me.strNumeroBairroComp.Substring(0, 43)
            Else
                Return Me.strNumeroBairroComp
            End If

        End Get
        Set(ByVal value As String)
            Me.strNumeroBairroComp = value
        End Set

    End Property

    Public Property NumeroBairroComp2() As String

        Get
            Return Me.strNumeroBairroComp2
        End Get
        Set(ByVal value As String)
            Me.strNumeroBairroComp2 = value
        End Set

    End Property

    ''' <summary>
    ''' UFCidadeCEP, Fone and their second variants are returned as stored, with no length cap.
    ''' </summary>
    Public Property UFCidadeCEP() As String

        Get
            Return Me.strUFCidadeCEP
        End Get
        Set(ByVal value As String)
            Me.strUFCidadeCEP = value
        End Set

    End Property

    Public Property UFCidadeCEP2() As String

        Get
            Return Me.strUFCidadeCEP2
        End Get
        Set(ByVal value As String)
            Me.strUFCidadeCEP2 = value
        End Set

    End Property

    Public Property Fone() As String

        Get
            Return Me.strFone
        End Get
        Set(ByVal value As String)
            Me.strFone = value
        End Set

    End Property

    Public Property Fone2() As String

        Get
            Return Me.strFone2
        End Get
        Set(ByVal value As String)
            Me.strFone2 = value
        End Set

    End Property


#End Region

End Class
