' Holds a record of integer, text and Double fields together with a nested basXmlCupom, and moves
' that state to and from LINQ to XML documents. absCRE owns the fields and both halves of the
' conversion: fnToXml writes a CRE root with one child per field, and the XDocument constructor
' reads the same children back. Every constructor that takes another object, and every Clone,
' passes through that round trip. basCRE exposes the fields with setters that cut strings to fixed
' lengths, and basCREResumo exposes them read-only; each converts into the other by serializing
' and re-reading. basXmlCupom does the same for the XmlCupom node, handing its cheque, card,
' CartaFrete, ParceladoPedido and boleto children to their own fnToXml methods and XDocument
' constructors.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Subclasses add only accessors, and all state lives in these protected fields. A new field needs
''' a line in both fnToXml and sbMontaPorXml, or Clone and the basCRE/basCREResumo conversions drop
''' it.
''' </summary>
Public MustInherit Class absCRE
#Region "Atributos"
    Protected intEmpresa As Integer 'Empresa
    Protected intNumped As Integer 'Numped
    Protected intNumparc As Integer 'Numparc
    Protected strDataparc As String 'Dataparc
    Protected dblValparc As Double 'Valparc
    Protected strTipoped As String 'Tipoped
    Protected strNumdup As String 'Numdup
    Protected intSeq As Integer 'Seq
    ''' <summary>
    ''' Serialized as a nested XmlCupom element, not as text. The parameterless constructor creates
    ''' an empty instance, so a new record serializes without extra setup.
    ''' </summary>
    Protected objXmlcupom As basXmlCupom 'Xmlcupom
    Protected strStatusvertis As String 'Statusvertis
    ''' <summary>
    ''' The parameterless constructor does not assign these two, so they keep the Integer default 0;
    ''' the XML methods still write and read them.
    ''' </summary>
    Protected intSequenciaTrans As Integer
    Protected intCodTrans As Integer
#End Region

#Region "Construtores"
    Public Sub New()
        Try
            intEmpresa = 0
            intNumped = 0
            intNumparc = 0
            strDataparc = ""
            dblValparc = 0
            strTipoped = ""
            strNumdup = ""
            intSeq = 0
            objXmlcupom = New basXmlCupom
            strStatusvertis = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Loads every field from a document whose root is CRE, in exactly the layout fnToXml produces.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Builds a fresh document on each call: a CRE root with children in this order, and the whole
    ''' XmlCupom element from objXmlcupom.fnToXml nested between Seq and Statusvertis. sbMontaPorXml
    ''' looks children up by name, so the order matters only to consumers of the raw XML.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            '----- Monta XML
            'Cria o arquivo xml
            Dim objArquivoXml As New XDocument(New Object() {New XElement("CRE", "")})

            'Prepara as linhas do xml, com seus atributos, filhos e valores
            'Node's filhos
            'Empresa
            Dim objnoEmpresa As New XElement("Empresa")
            ' XElement.Add stores the Integer as its text form, e.g. 15 becomes
            ' <Empresa>15</Empresa>.
            objnoEmpresa.Add(intEmpresa)
            objArquivoXml.Elements("CRE").First().Add(objnoEmpresa)
            'Numped
            Dim objnoNumped As New XElement("Numped")
            objnoNumped.Add(intNumped)
            objArquivoXml.Elements("CRE").First().Add(objnoNumped)
            'Numparc
            Dim objnoNumparc As New XElement("Numparc")
            objnoNumparc.Add(intNumparc)
            objArquivoXml.Elements("CRE").First().Add(objnoNumparc)
            'Dataparc
            Dim objnoDataparc As New XElement("Dataparc")
            objnoDataparc.Add(strDataparc)
            objArquivoXml.Elements("CRE").First().Add(objnoDataparc)
            'Valparc
            Dim objnoValparc As New XElement("Valparc")
            ' LINQ to XML formats the Double with XmlConvert, independent of the current culture,
            ' e.g. 1234.5 is written as 1234.5 and not 1234,5.
            objnoValparc.Add(dblValparc)
            objArquivoXml.Elements("CRE").First().Add(objnoValparc)
            'Tipoped
            Dim objnoTipoped As New XElement("Tipoped")
            objnoTipoped.Add(strTipoped)
            objArquivoXml.Elements("CRE").First().Add(objnoTipoped)
            'Numdup
            Dim objnoNumdup As New XElement("Numdup")
            objnoNumdup.Add(strNumdup)
            objArquivoXml.Elements("CRE").First().Add(objnoNumdup)
            'Seq
            Dim objnoSeq As New XElement("Seq")
            objnoSeq.Add(intSeq)
            objArquivoXml.Elements("CRE").First().Add(objnoSeq)
            'Xmlcupom
            '-------------------
            objArquivoXml.Elements("CRE").First().Add(objXmlcupom.fnToXml.Elements())
            '-------------------
            'Statusvertis
            Dim objnoStatusvertis As New XElement("Statusvertis")
            objnoStatusvertis.Add(strStatusvertis)
            objArquivoXml.Elements("CRE").First().Add(objnoStatusvertis)
            'SequenciaTrans
            Dim objnoSequenciaTrans As New XElement("SequenciaTrans")
            objnoSequenciaTrans.Add(intSequenciaTrans)
            objArquivoXml.Elements("CRE").First().Add(objnoSequenciaTrans)
            'CodTrans
            Dim objnoCodTrans As New XElement("CodTrans")
            objnoCodTrans.Add(intCodTrans)
            objArquivoXml.Elements("CRE").First().Add(objnoCodTrans)


            fnToXml = objArquivoXml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reads each child through the VB Value extension on Elements(...). It returns the text of the
    ''' first match, or Nothing when the element is absent, and ignores any duplicates after the
    ''' first.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' Numeric children go through Globais.fnToDbl and are then narrowed implicitly into
            ' the Integer fields. If that yields a fractional number, VB rounds it to the nearest
            ' integer, e.g. 7.6 becomes 8.
            intEmpresa = Globais.fnToDbl(p_xmlEntrada.Elements("CRE").Elements("Empresa").Value)
            'Node's filhos
            intNumped = Globais.fnToDbl(p_xmlEntrada.Elements("CRE").Elements("Numped").Value)
            intNumparc = Globais.fnToDbl(p_xmlEntrada.Elements("CRE").Elements("Numparc").Value)
            ' Strings are stored as read, without the length limits that the basCRE setters apply.
            strDataparc = p_xmlEntrada.Elements("CRE").Elements("Dataparc").Value
            dblValparc = Globais.fnToDbl(p_xmlEntrada.Elements("CRE").Elements("Valparc").Value)
            strTipoped = p_xmlEntrada.Elements("CRE").Elements("Tipoped").Value
            strNumdup = p_xmlEntrada.Elements("CRE").Elements("Numdup").Value
            intSeq = Globais.fnToDbl(p_xmlEntrada.Elements("CRE").Elements("Seq").Value)
            'Nova instância de XmlCupom
            objXmlcupom = New basXmlCupom(New XDocument(New Object() {p_xmlEntrada.Elements("CRE").Elements("XmlCupom")}))
            strStatusvertis = p_xmlEntrada.Elements("CRE").Elements("Statusvertis").Value
            intSequenciaTrans = Globais.fnToDbl(p_xmlEntrada.Elements("CRE").Elements("SequenciaTrans").Value)
            intCodTrans = Globais.fnToDbl(p_xmlEntrada.Elements("CRE").Elements("CodTrans").Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
End Class
''' <summary>
''' Editable form of the record. Its string setters cap the length, e.g. Dataparc set to
''' "ABCDEFGHIJ" keeps only "ABCDEFGH".
''' </summary>
Public Class basCRE
    Inherits absCRE

#Region "Construtores"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    'Contrutor com objeto Resumo
    Public Sub New(p_objCREResumo As basCREResumo)
        ' Copies a summary by serializing it and re-reading the result, so the new object gets its
        ' own basXmlCupom instead of sharing one.
        MyBase.New(p_objCREResumo.fnToXml)
    End Sub
#End Region

#Region "Métodos"
    Shadows Function Clone() As basCRE
        Try
            ' Deep copy through the XML round trip: the clone gets a new basXmlCupom and new
            ' lists, so editing one object does not touch the other.
            Clone = New basCRE(MyBase.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Getters & Setters"
    Public Shadows Property Empresa() As Integer
        Get
            Empresa = intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property
    Public Shadows Property Numped() As Integer
        Get
            Numped = intNumped
        End Get
        Set(ByVal value As Integer)
            intNumped = value
        End Set
    End Property
    Public Shadows Property Numparc() As Integer
        Get
            Numparc = intNumparc
        End Get
        Set(ByVal value As Integer)
            intNumparc = value
        End Set
    End Property
    Public Shadows Property Dataparc() As String
        Get
            Dataparc = strDataparc
        End Get
        Set(ByVal value As String)
            ' Length is read first, so a Nothing value throws NullReferenceException; longer
            ' strings keep only their first 8 characters.
            If value.Length > 8 Then
                strDataparc = value.Substring(0, 8)
            Else
                strDataparc = value
            End If
        End Set
    End Property
    Public Shadows Property Valparc() As Double
        Get
            Valparc = dblValparc
        End Get
        Set(ByVal value As Double)
            dblValparc = value
        End Set
    End Property
    Public Shadows Property Tipoped() As String
        Get
            Tipoped = strTipoped
        End Get
        Set(ByVal value As String)
            ' Keeps one character, e.g. "PV" is stored as "P".
            If value.Length > 1 Then
                strTipoped = value.Substring(0, 1)
            Else
                strTipoped = value
            End If
        End Set
    End Property
    Public Shadows Property Numdup() As String
        Get
            Numdup = strNumdup
        End Get
        Set(ByVal value As String)
            ' Longer values keep their first 20 characters; shorter ones are stored unchanged.
            If value.Length > 20 Then
                strNumdup = value.Substring(0, 20)
            Else
                strNumdup = value
            End If
        End Set
    End Property
    Public Shadows Property Seq() As Integer
        Get
            Seq = intSeq
        End Get
        Set(ByVal value As Integer)
            intSeq = value
        End Set
    End Property
    Public Shadows Property Xmlcupom() As basXmlCupom
        Get
            Xmlcupom = objXmlcupom
        End Get
        Set(ByVal value As basXmlCupom)
            ' Stores the reference it is given, so the caller's basXmlCupom is shared. fnToXml
            ' calls its fnToXml, so Nothing here makes serialization fail.
            objXmlcupom = value
        End Set
    End Property
    Public Shadows Property Statusvertis() As String
        Get
            Statusvertis = strStatusvertis
        End Get
        Set(ByVal value As String)
            ' Cut to 10 characters, e.g. a 12-character status loses its last 2.
            If value.Length > 10 Then
                strStatusvertis = value.Substring(0, 10)
            Else
                strStatusvertis = value
            End If
        End Set
    End Property
    Public Shadows Property SequenciaTrans() As Integer
        Get
            SequenciaTrans = intSequenciaTrans
        End Get
        Set(ByVal value As Integer)
            intSequenciaTrans = value
        End Set
    End Property
    Public Shadows Property CodTrans() As Integer
        Get
            CodTrans = intCodTrans
        End Get
        Set(ByVal value As Integer)
            intCodTrans = value
        End Set
    End Property
#End Region
End Class

''' <summary>
''' Read-only view of the same fields. It can only be filled from XML or from a basCRE, so its
''' strings arrive either uncut from XML or already cut by the basCRE setters.
''' </summary>
Public Class basCREResumo
    Inherits absCRE

#Region "Construtores"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    'Contrutor com objeto completo
    Public Sub New(p_objCRE As basCRE)
        ' Built by serializing the full object and reading it back, so later edits to p_objCRE do
        ' not reach this summary.
        MyBase.New(p_objCRE.fnToXml)
    End Sub
#End Region

#Region "Métodos"
    Shadows Function Clone() As basCREResumo
        Try
            Clone = New basCREResumo(MyBase.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Getters & Setters"
    Public Shadows ReadOnly Property Empresa() As Integer
        Get
            Empresa = intEmpresa
        End Get
    End Property
    Public Shadows ReadOnly Property Numped() As Integer
        Get
            Numped = intNumped
        End Get
    End Property
    Public Shadows ReadOnly Property Numparc() As Integer
        Get
            Numparc = intNumparc
        End Get
    End Property
    Public Shadows ReadOnly Property Dataparc() As String
        Get
            Dataparc = strDataparc
        End Get
    End Property
    Public Shadows ReadOnly Property Valparc() As Double
        Get
            Valparc = dblValparc
        End Get
    End Property
    Public Shadows ReadOnly Property Tipoped() As String
        Get
            Tipoped = strTipoped
        End Get
    End Property
    Public Shadows ReadOnly Property Numdup() As String
        Get
            Numdup = strNumdup
        End Get
    End Property
    Public Shadows ReadOnly Property Seq() As Integer
        Get
            Seq = intSeq
        End Get
    End Property
    ''' <summary>
    ''' Only the reference is read-only: the returned basXmlCupom and its lists can still be changed
    ''' through it.
    ''' </summary>
    Public Shadows ReadOnly Property Xmlcupom() As basXmlCupom
        Get
            Xmlcupom = objXmlcupom
        End Get
    End Property
    Public Shadows ReadOnly Property Statusvertis() As String
        Get
            Statusvertis = strStatusvertis
        End Get
    End Property
    Public Shadows ReadOnly Property SequenciaTrans() As Integer
        Get
            SequenciaTrans = intSequenciaTrans
        End Get
    End Property
    Public Shadows ReadOnly Property CodTrans() As Integer
        Get
            CodTrans = intCodTrans
        End Get
    End Property
#End Region
End Class

''' <summary>
''' Serializes as an XmlCupom element. It holds the Tipo name, list containers Cheque, Cartao and
''' CartaFrete with their items' root elements, then the installment and boleto elements, then
''' CodPlan and TpPagRec.
''' </summary>
Public Class basXmlCupom

#Region "Atributos"
    'List<Tipo> conterá objetos
    Private objTipo As enmTipoXmlCupom 'Tipo
    ''' <summary>
    ''' The parameterless constructor starts all three lists empty. fnToXml reads Count on them, so
    ''' none may be Nothing when serializing.
    ''' </summary>
    Private objCheque As List(Of basCupomCheque) 'Cheque (List<basCupomCheque>)
    Private objCartao As List(Of basCupomCartao) 'Cartao (List<basCupomCartao>)
    Private objCartaFrete As List(Of basCupomCartaFrete)
    ''' <summary>
    ''' Both constructors give this and objBoleto an instance; loading builds a default one when the
    ''' element is absent.
    ''' </summary>
    Private objParceladoPedido As basParceladoPedido 'ParcelamentoPedido (basParceladoPedido)
    Private objBoleto As basCupomBoleto 'Boleto (basCupomBoleto)
    Private intCodPlan As Integer
    Private strTpPagRec As String
#End Region

#Region "Construtores"
    Public Sub New()
        Try
            objTipo = enmTipoXmlCupom.Nenhum
            objCheque = New List(Of basCupomCheque)
            objCartao = New List(Of basCupomCartao)
            objBoleto = New basCupomBoleto
            objCartaFrete = New List(Of basCupomCartaFrete)
            objParceladoPedido = New basParceladoPedido
            intCodPlan = 0
            strTpPagRec = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Métodos"
    Public Function fnToXml() As XDocument
        Try
            '----- Monta XML
            'Cria o arquivo xml
            Dim objArquivoXml As New XDocument(New Object() {New XElement("XmlCupom", "")})

            'Prepara as linhas do xml, com seus atributos, filhos e valores
            'Node's filhos
            'Tipo
            Dim objnoTipo As New XElement("Tipo")
            ' Adding an enum writes its member name, e.g. enmTipoXmlCupom.Nenhum becomes
            ' <Tipo>Nenhum</Tipo>, the form Enum.Parse reads back.
            objnoTipo.Add(objTipo)
            objArquivoXml.Elements("XmlCupom").First().Add(objnoTipo)

            'Cheque
            Dim objnoCheque As New XElement("Cheque")
            ' The empty text makes an empty list serialize as <Cheque></Cheque>. The container is
            ' always written, even with no items.
            objnoCheque.Add("")
            objArquivoXml.Elements("XmlCupom").First().Add(objnoCheque)
            For intIdx As Integer = 0 To objCheque.Count - 1
                ' Each item's document root is appended inside Cheque. Loading picks up only
                ' children named CupomCheque there, so an item whose root has another name would
                ' not come back.
                objArquivoXml.Elements("XmlCupom").Elements("Cheque").First().Add(objCheque(intIdx).fnToXml.Elements())
            Next

            'Cartao
            Dim objnoCartao As New XElement("Cartao")
            objnoCartao.Add("")
            objArquivoXml.Elements("XmlCupom").First().Add(objnoCartao)
            For intIdx As Integer = 0 To objCartao.Count - 1
                ' Same pattern as Cheque; on load, only CupomCartao children inside Cartao are
                ' read.
                objArquivoXml.Elements("XmlCupom").Elements("Cartao").First().Add(objCartao(intIdx).fnToXml.Elements())
            Next

            'CartaFrete
            Dim objnoCartaFrete As New XElement("CartaFrete")
            objnoCartaFrete.Add("")
            objArquivoXml.Elements("XmlCupom").First().Add(objnoCartaFrete)
            For intIdx As Integer = 0 To objCartaFrete.Count - 1
                ' Same pattern again; on load, only CupomCartaFrete children inside CartaFrete are
                ' read.
                objArquivoXml.Elements("XmlCupom").Elements("CartaFrete").First().Add(objCartaFrete(intIdx).fnToXml.Elements())
            Next

            'ParcelamentoPedido
            objArquivoXml.Elements("XmlCupom").First().Add(objParceladoPedido.fnToXml.Elements())
            'Log Cupom Boleto
            objArquivoXml.Elements("XmlCupom").First().Add(objBoleto.fnToXml.Elements())
            ' CodPlan and TpPagRec are written last; on load, TpPagRec depends on CodPlan being
            ' present.
            Dim objnoCodPlan As New XElement("CodPlan")
            objnoCodPlan.Add(intCodPlan)
            objArquivoXml.Elements("XmlCupom").First().Add(objnoCodPlan)
            Dim objNoTpPagrec As New XElement("TpPagRec")
            objNoTpPagrec.Add(strTpPagRec)
            objArquivoXml.Elements("XmlCupom").First.Add(objNoTpPagrec)

            fnToXml = objArquivoXml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Replaces every field, so the result depends only on the document and not on earlier state.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            'Node's filhos
            'Tipo
            objTipo = [Enum].Parse(GetType(enmTipoXmlCupom), p_xmlEntrada.Elements("XmlCupom").Elements("Tipo").Value)

            'Cheque
            objCheque = New List(Of basCupomCheque)

            ' The loop bound is taken once at the start. Each pass re-queries the CupomCheque
            ' children and takes the element at that position. A copy of it becomes the root of a
            ' new document for the item's constructor.
            For intIdx As Integer = 0 To p_xmlEntrada.Elements("XmlCupom").Elements("Cheque").Elements("CupomCheque").Count - 1
                objCheque.Add(New basCupomCheque(New XDocument(New Object() _
                                                     {p_xmlEntrada.Elements("XmlCupom").Elements("Cheque").Elements("CupomCheque")(intIdx)})))
            Next

            'Cartão
            objCartao = New List(Of basCupomCartao)

            For intIdx As Integer = 0 To p_xmlEntrada.Elements("XmlCupom").Elements("Cartao").Elements("CupomCartao").Count - 1
                objCartao.Add(New basCupomCartao(New XDocument(New Object() _
                                                     {p_xmlEntrada.Elements("XmlCupom").Elements("Cartao").Elements("CupomCartao")(intIdx)})))
            Next
            'CartaFrete
            objCartaFrete = New List(Of basCupomCartaFrete)
            For intIdx As Integer = 0 To p_xmlEntrada.Elements("XmlCupom").Elements("CartaFrete").Elements("CupomCartaFrete").Count - 1
                objCartaFrete.Add(New basCupomCartaFrete(New XDocument(New Object() _
                                                      {p_xmlEntrada.Elements("XmlCupom").Elements("CartaFrete").Elements("CupomCartaFrete")(intIdx)})))
            Next
            'ParceladoPedido
            If p_xmlEntrada.Elements("XmlCupom").Elements("ParceladoPedido").Value IsNot Nothing Then
                objParceladoPedido = New basParceladoPedido(New XDocument(New Object() _
                                                         {p_xmlEntrada.Elements("XmlCupom").Elements("ParceladoPedido")}))
            Else
                objParceladoPedido = New basParceladoPedido
            End If
            ' Same presence test for CupomBoleto; if it is missing, a default basCupomBoleto keeps
            ' fnToXml working.
            If p_xmlEntrada.Elements("XmlCupom").Elements("CupomBoleto").Value IsNot Nothing Then
                objBoleto = New basCupomBoleto(New XDocument(New Object() _
                                               {p_xmlEntrada.Elements("XmlCupom").Elements("CupomBoleto")}))
            Else
                objBoleto = New basCupomBoleto()
            End If
            ' Read unconditionally. TpPagRec is read only when a CodPlan element exists, so XML
            ' with TpPagRec but no CodPlan loads TpPagRec as "".
            intCodPlan = Globais.fnToDbl(p_xmlEntrada.Elements("XmlCupom").Elements("CodPlan").Value)
            If p_xmlEntrada.Elements("XmlCupom").Elements("CodPlan").Value IsNot Nothing Then
                strTpPagRec = p_xmlEntrada.Elements("XmlCupom").Elements("TpPagRec").Value
            Else
                strTpPagRec = ""
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ' Função Clone
    Shadows Function Clone() As basXmlCupom
        Try
            ' Deep copy by serializing and re-reading, so the lists and child objects are rebuilt
            ' rather than shared.
            Clone = New basXmlCupom(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Getters & Setters"
    'Propriedade Tipo
    Public Property Tipo() As enmTipoXmlCupom
        Get
            Tipo = objTipo
        End Get
        Set(ByVal p_objNewValue As enmTipoXmlCupom)
            objTipo = p_objNewValue
        End Set
    End Property
    'Propriedade Cheque
    Public Property Cheque() As List(Of basCupomCheque)
        Get
            ' Returns the live list, so adding items through it changes what the next fnToXml
            ' writes.
            Cheque = objCheque
        End Get
        Set(ByVal p_objNewValue As List(Of basCupomCheque))
            objCheque = p_objNewValue
        End Set
    End Property
    'Propriedade Cartao
    Public Property Cartao() As List(Of basCupomCartao)
        Get
            Cartao = objCartao
        End Get
        Set(ByVal p_objNewValue As List(Of basCupomCartao))
            objCartao = p_objNewValue
        End Set
    End Property
    'Propriedade Boleto
    Public Property Boleto() As basCupomBoleto
        Get
            Boleto = objBoleto
        End Get
        Set(ByVal p_objNewValue As basCupomBoleto)
            objBoleto = p_objNewValue
        End Set
    End Property
    'Propriedade CartaFrete
    Public Property CartaFrete() As List(Of basCupomCartaFrete)
        Get
            CartaFrete = objCartaFrete
        End Get
        Set(ByVal p_objNewValue As List(Of basCupomCartaFrete))
            objCartaFrete = p_objNewValue
        End Set
    End Property
    'Propriedade ParceladoPedido
    Public Property ParcelamentoPedido() As basParceladoPedido
        Get
            ParcelamentoPedido = objParceladoPedido
        End Get
        Set(ByVal p_objNewValue As basParceladoPedido)
            objParceladoPedido = p_objNewValue
        End Set
    End Property
    ''' <summary>
    ''' Unlike the string setters in basCRE, neither this setter nor TpPagRec's applies a limit or a
    ''' check.
    ''' </summary>
    Public Property CodPlan As Integer
        Get
            Return intCodPlan
        End Get
        Set(value As Integer)
            intCodPlan = value
        End Set
    End Property
    Public Property TpPagRec As String
        Get
            Return strTpPagRec
        End Get
        Set(value As String)
            strTpPagRec = value
        End Set
    End Property

#End Region

End Class
