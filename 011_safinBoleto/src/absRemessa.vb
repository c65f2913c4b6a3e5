' Holds the eighteen fields of a remittance record shared by an editable class and a read-only
' class that inherit from it, and moves them in and out of an XML document whose root is Remessa.
' fnToXml writes every field as a child element, and the XML constructor reads the same element
' names back through sbMontaPorXml. This round trip is what the subclasses use for cloning and for
' converting one into the other. Numeric text is read through Globais.fnToDbl before being
' narrowed, and Definicoes exposes a shared list of the field names.
Imports sa_glo_FuncoesGlobais

Public MustInherit Class absRemessa
#Region "Propriedades"
#Region "Atributos"
    ''' <summary>
    ''' The fields are Protected so that each subclass decides whether to expose them through
    ''' setters or only through getters; nothing here checks their length or range.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intTpcodigo As Integer
    Protected strNumdup As String
    Protected intSeqregdupex As Integer
    Protected strCodbco As String
    Protected strCodage As String
    Protected strCodcta As String
    Protected intLote As Integer
    Protected strDtgeracao As String
    Protected strHrgeracao As String
    Protected dblValorpagar As Double
    Protected dblValorliquido As Double
    Protected strNossonum As String
    Protected strTiporemessa As String
    Protected strSituacaorecebimento As String
    Protected strOcorrenciaretorno As String
    Protected strUsuario As String
    Protected intSituacao As Integer

    ''' <summary>
    ''' One list is built once and returned to every caller of Definicoes, so a change made by one
    ''' caller is seen by all. The names follow field order, but their casing is not always the same
    ''' as the XML element names, for example TpCodigo here and Tpcodigo in the XML.
    ''' </summary>
    Private Shared strDefinicoes As List(Of String) = New String() {"Empresa", "TpCodigo", "NumDup", "SeqRegDupEx", "CodBco", "CodAge", "CodCta", "Lote", "DtGeracao", "HrGeracao", "ValorPagar", "ValorLiquido", "NossoNum", "TipoRemessa", "SituacaoRecebimento", "OcorrenciaRetorno", "Usuario", "Situacao"}.ToList
#End Region

#Region "Contrutores"
    ''' <summary>
    ''' Sets every number to zero and every string to empty, except intSituacao, which starts at 1.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intTpcodigo = 0
            strNumdup = ""
            intSeqregdupex = 0
            strCodbco = ""
            strCodage = ""
            strCodcta = ""
            intLote = 0
            strDtgeracao = ""
            strHrgeracao = ""
            dblValorpagar = 0.0
            dblValorliquido = 0.0
            strNossonum = ""
            strTiporemessa = ""
            strSituacaorecebimento = ""
            strOcorrenciaretorno = ""
            strUsuario = ""
            intSituacao = 1

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Fills the fields from an XML document in the layout that fnToXml produces; Clone and the
    ''' constructors that convert between the two subclasses use this path.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex

        End Try
    End Sub

#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Each call builds a new document, with one child of the single Remessa root per field in
    ''' declaration order. LINQ to XML writes numbers in invariant form, so a dblValorpagar of 10.5
    ''' becomes the text 10.5.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim docTemp As New XDocument( _
                            New XElement("Remessa", "") _
                        )
            docTemp.Elements("Remessa").First.Add(New XElement("Empresa", intEmpresa))
            docTemp.Elements("Remessa").First.Add(New XElement("Tpcodigo", intTpcodigo))
            docTemp.Elements("Remessa").First.Add(New XElement("Numdup", strNumdup))
            docTemp.Elements("Remessa").First.Add(New XElement("Seqregdupex", intSeqregdupex))
            docTemp.Elements("Remessa").First.Add(New XElement("Codbco", strCodbco))
            docTemp.Elements("Remessa").First.Add(New XElement("Codage", strCodage))
            docTemp.Elements("Remessa").First.Add(New XElement("Codcta", strCodcta))
            docTemp.Elements("Remessa").First.Add(New XElement("Lote", intLote))
            docTemp.Elements("Remessa").First.Add(New XElement("Dtgeracao", strDtgeracao))
            docTemp.Elements("Remessa").First.Add(New XElement("Hrgeracao", strHrgeracao))
            docTemp.Elements("Remessa").First.Add(New XElement("Valorpagar", dblValorpagar))
            docTemp.Elements("Remessa").First.Add(New XElement("Valorliquido", dblValorliquido))
            docTemp.Elements("Remessa").First.Add(New XElement("Nossonum", strNossonum))
            docTemp.Elements("Remessa").First.Add(New XElement("Tiporemessa", strTiporemessa))
            docTemp.Elements("Remessa").First.Add(New XElement("Situacaorecebimento", strSituacaorecebimento))
            docTemp.Elements("Remessa").First.Add(New XElement("Ocorrenciaretorno", strOcorrenciaretorno))
            docTemp.Elements("Remessa").First.Add(New XElement("Usuario", strUsuario))
            docTemp.Elements("Remessa").First.Add(New XElement("Situacao", intSituacao))
            Return docTemp
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Métodos Privados"
    ''' <summary>
    ''' Reads each child of Remessa by the names that fnToXml writes. If an element is absent, the
    ''' Value of the empty sequence is Nothing, so a string field becomes Nothing rather than empty.
    ''' Strings are copied as they are, with no length limit, even where a subclass setter would cut
    ''' them.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' Numbers pass through fnToDbl and then CInt, which rounds to the nearest whole number
            ' with ties going to even: 2.5 becomes 2 and 3.5 becomes 4.
            intEmpresa = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("Remessa").Elements("Empresa").Value))
            intTpcodigo = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("Remessa").Elements("Tpcodigo").Value))
            strNumdup = p_xmlEntrada.Elements("Remessa").Elements("Numdup").Value
            intSeqregdupex = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("Remessa").Elements("Seqregdupex").Value))
            strCodbco = p_xmlEntrada.Elements("Remessa").Elements("Codbco").Value
            strCodage = p_xmlEntrada.Elements("Remessa").Elements("Codage").Value
            strCodcta = p_xmlEntrada.Elements("Remessa").Elements("Codcta").Value
            intLote = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("Remessa").Elements("Lote").Value))
            strDtgeracao = p_xmlEntrada.Elements("Remessa").Elements("Dtgeracao").Value
            strHrgeracao = p_xmlEntrada.Elements("Remessa").Elements("Hrgeracao").Value
            dblValorpagar = Globais.fnToDbl(p_xmlEntrada.Elements("Remessa").Elements("Valorpagar").Value)
            dblValorliquido = Globais.fnToDbl(p_xmlEntrada.Elements("Remessa").Elements("Valorliquido").Value)
            strNossonum = p_xmlEntrada.Elements("Remessa").Elements("Nossonum").Value
            strTiporemessa = p_xmlEntrada.Elements("Remessa").Elements("Tiporemessa").Value
            strSituacaorecebimento = p_xmlEntrada.Elements("Remessa").Elements("Situacaorecebimento").Value
            strOcorrenciaretorno = p_xmlEntrada.Elements("Remessa").Elements("Ocorrenciaretorno").Value
            strUsuario = p_xmlEntrada.Elements("Remessa").Elements("Usuario").Value
            intSituacao = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("Remessa").Elements("Situacao").Value))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#End Region

#Region "Métodos e Funções Compartilhadas"

#Region "Propriedades"
    Public Shared ReadOnly Property Definicoes As List(Of String)
        Get
            Return strDefinicoes
        End Get
    End Property
#End Region

#End Region

End Class
