' Holds one grouped-product record (group code and name plus a single item line with quantities,
' unit, value, supplier and timestamps) in two forms that share the fields inherited from
' absProdutoAgrupado: basProdutoAgrupado is editable with length-capped setters, and
' basProdutoAgrupadoResumo is read-only. Converting between the two forms and cloning either one
' always goes through the base's fnToXml and back into an XDocument constructor, so no field
' object is shared between copies. Two grid row classes expose a subset of the same data with
' display captions, and both derive a status text from Sttr. A report pair (a header plus a list
' of rows) writes itself to a Relatoriosemmovimento XML tree and reads itself back from one.
Imports System.IO.Path
Imports System.Xml
Imports sa_glo_FuncoesGlobais.fnc_Textos
Imports sa_glo_QtdRegTabelas.cls_QtdRegTabelas
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Imports System.ComponentModel

''' <summary>
''' Editable form of the record. Each string setter silently keeps only the leading characters up to
''' a fixed cap, and numeric setters store values unchanged. Passing Nothing to a string setter
''' fails at value.Length with a NullReferenceException instead of storing it.
''' </summary>
Public Class basProdutoAgrupado
    Inherits absProdutoAgrupado

    Public Sub New()
        MyBase.New()
        'Nada
    End Sub

    ''' <summary>
    ''' Fills the inherited fields from XML in the layout that the base class reads and writes with
    ''' fnToXml.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
        'Nada
    End Sub

    ''' <summary>
    ''' Copies a read-only summary by writing it to XML and reading that XML back, so the new object
    ''' does not share state with the source.
    ''' </summary>
    Public Sub New(p_objProdutoAgrupadoResumo As basProdutoAgrupadoResumo)
        MyBase.New(p_objProdutoAgrupadoResumo.fnToXml())
        'Nada
    End Sub

    ''' <summary>
    ''' Makes a deep copy by the same XML round trip, so the copy holds only what fnToXml writes.
    ''' </summary>
    Public Function Clone() As basProdutoAgrupado
        Try
            Return New basProdutoAgrupado(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 20 characters: a 25-character code keeps its first 20, and a code of 20 or fewer
    ''' characters is stored as given.
    ''' </summary>
    Public Property Codigo() As String
        Get
            Return strCodigo
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCodigo = value.Substring(0, 20)
            Else
                strCodigo = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 100 characters, the same limit as Nome.
    ''' </summary>
    Public Property Dscitem() As String
        Get
            Return strDscitem
        End Get
        Set(ByVal value As String)
            If value.Length > 100 Then
                strDscitem = value.Substring(0, 100)
            Else
                strDscitem = value
            End If
        End Set
    End Property

    Public Property Nome() As String
        Get
            Return strNome
        End Get
        Set(ByVal value As String)
            If value.Length > 100 Then
                strNome = value.Substring(0, 100)
            Else
                strNome = value
            End If
        End Set
    End Property

    Public Property Item() As Integer
        Get
            Return intItem
        End Get
        Set(ByVal value As Integer)
            intItem = value
        End Set
    End Property

    ''' <summary>
    ''' Coditem and Codequiv share the 20-character cap used for Codigo.
    ''' </summary>
    Public Property Coditem() As String
        Get
            Return strCoditem
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCoditem = value.Substring(0, 20)
            Else
                strCoditem = value
            End If
        End Set
    End Property

    Public Property Codequiv() As String
        Get
            Return strCodequiv
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCodequiv = value.Substring(0, 20)
            Else
                strCodequiv = value
            End If
        End Set
    End Property

    Public Property Qtd() As Double
        Get
            Return dblQtd
        End Get
        Set(ByVal value As Double)
            dblQtd = value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 2 characters: "CX1" is stored as "CX".
    ''' </summary>
    Public Property Unditem() As String
        Get
            Return strUnditem
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strUnditem = value.Substring(0, 2)
            Else
                strUnditem = value
            End If
        End Set
    End Property

    Public Property Qtdund() As Double
        Get
            Return dblQtdund
        End Get
        Set(ByVal value As Double)
            dblQtdund = value
        End Set
    End Property

    Public Property Valor() As Double
        Get
            Return dblValor
        End Get
        Set(ByVal value As Double)
            dblValor = value
        End Set
    End Property

    Public Property Campo1() As Double
        Get
            Return dblCampo1
        End Get
        Set(ByVal value As Double)
            dblCampo1 = value
        End Set
    End Property

    Public Property Campo2() As Double
        Get
            Return dblCampo2
        End Get
        Set(ByVal value As Double)
            dblCampo2 = value
        End Set
    End Property

    Public Property Sttr() As Integer
        Get
            Return intSttr
        End Get
        Set(ByVal value As Integer)
            intSttr = value
        End Set
    End Property

    Public Property Codforn() As Integer
        Get
            Return intCodforn
        End Get
        Set(ByVal value As Integer)
            intCodforn = value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 60 characters.
    ''' </summary>
    Public Property Razfornec() As String
        Get
            Return strRazfornec
        End Get
        Set(ByVal value As String)
            If value.Length > 60 Then
                strRazfornec = value.Substring(0, 60)
            Else
                strRazfornec = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the length is enforced (8 characters here, 6 for the Hr* times). The content is not
    ''' parsed, so any text up to the cap is accepted.
    ''' </summary>
    Public Property Dtinc() As String
        Get
            Return strDtinc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtinc = value.Substring(0, 8)
            Else
                strDtinc = value
            End If
        End Set
    End Property

    Public Property Hrinc() As String
        Get
            Return strHrinc
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                strHrinc = value.Substring(0, 6)
            Else
                strHrinc = value
            End If
        End Set
    End Property

    Public Property Dtatu() As String
        Get
            Return strDtatu
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtatu = value.Substring(0, 8)
            Else
                strDtatu = value
            End If
        End Set
    End Property

    Public Property Hratu() As String
        Get
            Return strHratu
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                strHratu = value.Substring(0, 6)
            Else
                strHratu = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The longest cap in the class, at 300 characters.
    ''' </summary>
    Public Property Observacao() As String
        Get
            Return strObservacao
        End Get
        Set(ByVal value As String)
            If value.Length > 300 Then
                strObservacao = value.Substring(0, 300)
            Else
                strObservacao = value
            End If
        End Set
    End Property

    Public Property Tipo() As Integer
        Get
            Return intTipo
        End Get
        Set(ByVal value As Integer)
            intTipo = value
        End Set
    End Property
End Class

''' <summary>
''' Read-only view of the same inherited fields. Values can only enter through the constructors,
''' either from XML or from an editable basProdutoAgrupado.
''' </summary>
Public Class basProdutoAgrupadoResumo
    Inherits absProdutoAgrupado

    Public Sub New()
        MyBase.New()
        'Nada
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
        'Nada
    End Sub

    ''' <summary>
    ''' Takes a snapshot of an editable record through XML, so later edits to the source do not show
    ''' up here.
    ''' </summary>
    Public Sub New(p_objProdutoAgrupado As basProdutoAgrupado)
        MyBase.New(p_objProdutoAgrupado.fnToXml())
        'Nada
    End Sub

    ''' <summary>
    ''' Deep copy by XML round trip, as in basProdutoAgrupado.Clone.
    ''' </summary>
    Public Function Clone() As basProdutoAgrupadoResumo
        Try
            Return New basProdutoAgrupadoResumo(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public ReadOnly Property Codigo() As String
        Get
            Return strCodigo
        End Get
    End Property

    Public ReadOnly Property Nome() As String
        Get
            Return strNome
        End Get
    End Property

    Public ReadOnly Property Item() As Integer
        Get
            Return intItem
        End Get
    End Property

    Public ReadOnly Property Coditem() As String
        Get
            Return strCoditem
        End Get
    End Property

    Public ReadOnly Property Dscitem() As String
        Get
            Return strDscitem
        End Get
    End Property

    Public ReadOnly Property Codequiv() As String
        Get
            Return strCodequiv
        End Get
    End Property

    Public ReadOnly Property Qtd() As Double
        Get
            Return dblQtd
        End Get
    End Property

    Public ReadOnly Property Unditem() As String
        Get
            Return strUnditem
        End Get
    End Property

    Public ReadOnly Property Qtdund() As Double
        Get
            Return dblQtdund
        End Get
    End Property

    Public ReadOnly Property Valor() As Double
        Get
            Return dblValor
        End Get
    End Property

    Public ReadOnly Property Campo1() As Double
        Get
            Return dblCampo1
        End Get
    End Property

    Public ReadOnly Property Campo2() As Double
        Get
            Return dblCampo2
        End Get
    End Property

    Public ReadOnly Property Sttr() As Integer
        Get
            Return intSttr
        End Get
    End Property

    Public ReadOnly Property Codforn() As Integer
        Get
            Return intCodforn
        End Get
    End Property

    Public ReadOnly Property Razfornec() As String
        Get
            Return strRazfornec
        End Get
    End Property

    Public ReadOnly Property Dtinc() As String
        Get
            Return strDtinc
        End Get
    End Property

    Public ReadOnly Property Hrinc() As String
        Get
            Return strHrinc
        End Get
    End Property

    Public ReadOnly Property Dtatu() As String
        Get
            Return strDtatu
        End Get
    End Property

    Public ReadOnly Property Hratu() As String
        Get
            Return strHratu
        End Get
    End Property

    Public ReadOnly Property Observacao() As String
        Get
            Return strObservacao
        End Get
    End Property

    Public ReadOnly Property Tipo() As Integer
        Get
            Return intTipo
        End Get
    End Property
End Class

''' <summary>
''' Row for a list of groups, showing the code, the name and a status text. The captions in the
''' DisplayName attributes are what a PropertyGrid or bound grid reads as column headers.
''' </summary>
Public Class basProdutoAgrupadoGrid
    ''' <summary>
    ''' Capped at 20 characters by the Codigo setter.
    ''' </summary>
    Protected strCodigo As String
    Protected strNome As String
    'Nò do bd pra mostrar o Inativo no Grid
    Protected intSttr As Integer


    ''' <summary>
    ''' Starts the strings as "" so the getters return text rather than Nothing before anything is
    ''' set. Status starts as "Ativo".
    ''' </summary>
    Public Sub New()
        Try
            strCodigo = ""
            strNome = ""
            intSttr = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <DisplayName("Código")>
    Public Property Codigo() As String
        Get
            Return strCodigo
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCodigo = value.Substring(0, 20)
            Else
                strCodigo = value
            End If
        End Set
    End Property
    <DisplayName("Descrição")>
    Public Property Nome() As String
        Get
            Return strNome
        End Get
        Set(ByVal value As String)
            If value.Length > 100 Then
                strNome = value.Substring(0, 100)
            Else
                strNome = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Derived from intSttr: 0 gives "Ativo", and any other value (1, -1, 99) gives "Inativo".
    ''' </summary>
    <DisplayName("Status")>
    Public ReadOnly Property Status() As String
        Get
            If intSttr = 0 Then
                Return "Ativo"
            Else : Return "Inativo"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Has no getter, so callers can only read the stored value indirectly through Status.
    ''' </summary>
    Public WriteOnly Property Sttr() As Integer
        Set(value As Integer)
            intSttr = value
        End Set
    End Property
End Class

''' <summary>
''' Row for the item lines of a group. Only the properties defined here are exposed, even though
''' fields such as intEmpresa, strCodigo and intCodforn are declared.
''' </summary>
Public Class basProdutoAgrupadoItensGrid
    Protected intEmpresa As Integer
    Protected strCodigo As String
    Protected strNome As String
    Protected intItem As Integer
    Protected strCoditem As String
    Protected strDscitem As String
    Protected strCodequiv As String
    Protected dblQtd As Double
    Protected strUnditem As String
    Protected dblQtdund As Double
    Protected dblValor As Double
    Protected dblCampo1 As Double
    Protected dblCampo2 As Double
    Protected intSttr As Integer
    Protected intCodforn As Integer
    Protected strRazfornec As String
    Protected intTipo As Integer

    ''' <summary>
    ''' Numeric fields that are not assigned here (dblCampo1, dblCampo2, intCodforn) still start at
    ''' 0 by Double and Integer defaults. Strings start as "" so the getters never return Nothing on
    ''' a new row.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            strCodigo = ""
            strNome = ""
            intItem = 0
            strCoditem = ""
            strDscitem = ""
            strCodequiv = ""
            dblQtd = 0
            strUnditem = ""
            dblQtdund = 0
            dblValor = 0
            intSttr = 0
            strRazfornec = ""
            intTipo = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Capped at 100 characters, matching Dscitem in basProdutoAgrupado.
    ''' </summary>
    <DisplayName("Descrição")>
    Public Property Dscitem() As String
        Get
            Return strDscitem
        End Get
        Set(ByVal value As String)
            If value.Length > 100 Then
                strDscitem = value.Substring(0, 100)
            Else
                strDscitem = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same mapping as the group grid: 0 gives "Ativo" and anything else gives "Inativo".
    ''' </summary>
    <DisplayName("Situação")>
    Public ReadOnly Property Status() As String
        Get
            If intSttr = 0 Then
                Return "Ativo"
            Else : Return "Inativo"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Capped at 60 characters.
    ''' </summary>
    <DisplayName("Fornecedor")>
    Public Property Razfornec() As String
        Get
            Return strRazfornec
        End Get
        Set(ByVal value As String)
            If value.Length > 60 Then
                strRazfornec = value.Substring(0, 60)
            Else
                strRazfornec = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Capped at 2 characters.
    ''' </summary>
    <DisplayName("Embalagem")>
    Public Property Unditem() As String
        Get
            Return strUnditem
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strUnditem = value.Substring(0, 2)
            Else
                strUnditem = value
            End If
        End Set
    End Property
    <DisplayName("Qtd")>
    Public Property Qtd() As Double
        Get
            Return dblQtd
        End Get
        Set(ByVal value As Double)
            dblQtd = value
        End Set
    End Property

    ''' <summary>
    ''' Has no getter. Its only visible effect is as a factor in ValorTotal.
    ''' </summary>
    Public WriteOnly Property Qtdund() As Double
        Set(ByVal value As Double)
            dblQtdund = value
        End Set
    End Property
    <DisplayName("Val Unit")>
    Public Property Valor() As Double
        Get
            Return dblValor
        End Get
        Set(ByVal value As Double)
            dblValor = value
        End Set
    End Property
    ''' <summary>
    ''' Multiplies Qtd × Qtdund × Valor and converts the Double result to String when it returns.
    ''' For example, 2 × 12 × 1.5 gives 36, shown as "36". The text uses the current culture's
    ''' decimal separator, so 0.5 appears as "0,5" under pt-BR.
    ''' </summary>
    <DisplayName("Valor Total")>
    Public ReadOnly Property ValorTotal() As String
        Get
            Return dblQtd * dblQtdund * dblValor
        End Get
    End Property
    ''' <summary>
    ''' Capped at 20 characters.
    ''' </summary>
    <DisplayName("Produto")>
    Public Property Coditem() As String
        Get
            Return strCoditem
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCoditem = value.Substring(0, 20)
            Else
                strCoditem = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Capped at 20 characters.
    ''' </summary>
    <DisplayName("Equivalência")>
    Public Property Codequiv() As String
        Get
            Return strCodequiv
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCodequiv = value.Substring(0, 20)
            Else
                strCodequiv = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Has no DisplayName, so a grid uses the property name itself as the caption.
    ''' </summary>
    Public Property Tipo() As Integer
        Get
            Return intTipo
        End Get
        Set(ByVal value As Integer)
            intTipo = value
        End Set
    End Property
    ''' <summary>
    ''' Has no getter. Callers see the value only through Status.
    ''' </summary>
    Public WriteOnly Property Sttr As Integer
        Set(value As Integer)
            intSttr = value
        End Set
    End Property
End Class

''' <summary>
''' Report built from one header and a list of rows. Its XML layout is Relatoriosemmovimento
''' containing Cabecalho and Dados, with one Dado per row, and the same layout is both written and
''' read here.
''' </summary>
Friend Class basRelatoriosemmovimento
    ''' <summary>
    ''' Replaced as a whole when the report is read from XML or when the Cabecalho property is set.
    ''' </summary>
    Private objCabecalho As basCabecalhoRelatoriosemmovimento
    ''' <summary>
    ''' The getter of Dados returns this live list, so rows a caller adds or removes through it are
    ''' included by fnToXml.
    ''' </summary>
    Private objDados As List(Of basDadosRelatoriosemmovimento)

    ''' <summary>
    ''' Starts with an empty header and no rows, so fnToXml on a new report writes empty header
    ''' elements and an empty Dados element.
    ''' </summary>
    Public Sub New()
        Try
            'Instanciando os objetos
            objCabecalho = New basCabecalhoRelatoriosemmovimento
            objDados = New List(Of basDadosRelatoriosemmovimento)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the whole report from XML in the layout that fnToXml writes.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Wraps each found element in its own XDocument so the header and row parsers see it as the
    ''' root. If Cabecalho is missing, the header gets an empty document and its fields read as
    ''' Nothing. Two Cabecalho elements would fail when the XDocument is created, because a document
    ''' allows only one root.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Dim intQtd As Integer
        'gera o objeto a partir do xml passado
        Try
            'Cabecalho
            objCabecalho = New basCabecalhoRelatoriosemmovimento(New XDocument(p_xmlEntrada.Elements("Relatoriosemmovimento").Elements("Cabecalho")))

            'Dados
            objDados = New List(Of basDadosRelatoriosemmovimento)

            objCabecalho = New basCabecalhoRelatoriosemmovimento(New XDocument(p_xmlEntrada.Elements("Relatoriosemmovimento").Elements("Cabecalho")))

            ' Adds one row per Dado under Dados, in document order. When Dados or Dado is missing,
            ' Count is 0 and the list stays empty.
            For intQtd = 0 To p_xmlEntrada.Elements("Relatoriosemmovimento").Elements("Dados").Elements("Dado").Count() - 1
                objDados.Add(New basDadosRelatoriosemmovimento(New XDocument(p_xmlEntrada.Elements("Relatoriosemmovimento").Elements("Dados").Elements("Dado")(intQtd))))
            Next intQtd

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the header's Cabecalho element first, then a Dados element that collects each row's
    ''' XML in list order. sbMontaPorXml reads that same order and those same names back.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Dim objxml As XDocument
        Dim intQtd As Integer
        Try
            objxml = New XDocument(<Relatoriosemmovimento></Relatoriosemmovimento>)

            'Cabecalho
            objxml.<Relatoriosemmovimento>.First.Add(objCabecalho.fnToXml.Elements)

            'Dados
            objxml.<Relatoriosemmovimento>.First.Add(<Dados></Dados>)

            'itens
            For intQtd = 0 To objDados.Count - 1
                ' Each row contributes the root elements of its own fnToXml, which sbMontaPorXml
                ' expects to be named Dado. Elements that already belong to another document are
                ' copied by Add rather than moved.
                objxml.<Relatoriosemmovimento>.<Dados>.First.Add(objDados(intQtd).fnToXml.Elements)
            Next intQtd

            ' Returns a fresh document on every call, so changes to it do not affect the report
            ' object.
            Return objxml

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deep copy by XML round trip. Rows keep only what their own fnToXml writes.
    ''' </summary>
    Public Function Clone() As basRelatoriosemmovimento
        Try
            Return New basRelatoriosemmovimento(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Setting Nothing here makes a later fnToXml fail when it calls objCabecalho.fnToXml.
    ''' </summary>
    Public Property Cabecalho() As basCabecalhoRelatoriosemmovimento
        Get
            Return objCabecalho
        End Get
        Set(ByVal value As basCabecalhoRelatoriosemmovimento)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the caller's list itself, not a copy, so later changes to that list show
    ''' up in this report.
    ''' </summary>
    Public Property Dados() As List(Of basDadosRelatoriosemmovimento)
        Get
            Return objDados
        End Get
        Set(ByVal value As List(Of basDadosRelatoriosemmovimento))
            objDados = value
        End Set
    End Property
End Class


''' <summary>
''' Report header with six text fields. Unlike the product classes, it does no length capping or
''' validation.
''' </summary>
Friend Class basCabecalhoRelatoriosemmovimento
    Private strstrEmpresa As String
    Private strstrINSC As String
    Private strstrCNPJ As String
    Private strstrFolha As String
    Private strstrUsuario As String
    Private strstrData_Hora As String

    ''' <summary>
    ''' Uses "" rather than Nothing, so fnToXml writes six empty elements for a new header.
    ''' </summary>
    Public Sub New()
        Try
            strstrEmpresa = ""
            strstrINSC = ""
            strstrCNPJ = ""
            strstrFolha = ""
            strstrUsuario = ""
            strstrData_Hora = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Expects a document whose root is Cabecalho, as produced by fnToXml or by the wrapping in
    ''' basRelatoriosemmovimento.sbMontaPorXml.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads each field from the matching child of Cabecalho. A missing child makes the Value axis
    ''' return Nothing for that field, and the other fields are still read.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        'gera o objeto a partir do xml passado
        Try
            strstrEmpresa = p_xmlEntrada.<Cabecalho>.<strEmpresa>.Value
            strstrINSC = p_xmlEntrada.<Cabecalho>.<strINSC>.Value
            strstrCNPJ = p_xmlEntrada.<Cabecalho>.<strCNPJ>.Value
            strstrFolha = p_xmlEntrada.<Cabecalho>.<strFolha>.Value
            strstrUsuario = p_xmlEntrada.<Cabecalho>.<strUsuario>.Value
            strstrData_Hora = p_xmlEntrada.<Cabecalho>.<strData_Hora>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the six fields as child elements in a fixed order, using the names sbMontaPorXml
    ''' reads, so a header round-trips. A field that holds Nothing produces an empty element and
    ''' comes back as "".
    ''' </summary>
    Public Function fnToXml() As XDocument
        Dim objxml As XDocument
        Try
            objxml = New XDocument(<Cabecalho></Cabecalho>)
            objxml.<Cabecalho>.First.Add(<strEmpresa><%= Me.strstrEmpresa %></strEmpresa>)
            objxml.<Cabecalho>.First.Add(<strINSC><%= Me.strstrINSC %></strINSC>)
            objxml.<Cabecalho>.First.Add(<strCNPJ><%= Me.strstrCNPJ %></strCNPJ>)
            objxml.<Cabecalho>.First.Add(<strFolha><%= Me.strstrFolha %></strFolha>)
            objxml.<Cabecalho>.First.Add(<strUsuario><%= Me.strstrUsuario %></strUsuario>)
            objxml.<Cabecalho>.First.Add(<strData_Hora><%= Me.strstrData_Hora %></strData_Hora>)
            Return objxml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies the header through fnToXml, so the copy shares no reference with the source.
    ''' </summary>
    Public Function Clone() As basCabecalhoRelatoriosemmovimento
        ' Clona o cabeçalho
        Try
            Return New basCabecalhoRelatoriosemmovimento(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The property names keep the str prefix and the backing fields double it (strstr). The XML
    ''' element names match the property names.
    ''' </summary>
    Public Property strEmpresa() As String
        Get
            Return strstrEmpresa
        End Get
        Set(ByVal value As String)
            strstrEmpresa = value
        End Set
    End Property

    Public Property strINSC() As String
        Get
            Return strstrINSC
        End Get
        Set(ByVal value As String)
            strstrINSC = value
        End Set
    End Property

    Public Property strCNPJ() As String
        Get
            Return strstrCNPJ
        End Get
        Set(ByVal value As String)
            strstrCNPJ = value
        End Set
    End Property

    Public Property strFolha() As String
        Get
            Return strstrFolha
        End Get
        Set(ByVal value As String)
            strstrFolha = value
        End Set
    End Property

    Public Property strUsuario() As String
        Get
            Return strstrUsuario
        End Get
        Set(ByVal value As String)
            strstrUsuario = value
        End Set
    End Property

    ''' <summary>
    ''' Holds whatever text the caller gives. No date or time format is applied or checked.
    ''' </summary>
    Public Property strData_Hora() As String
        Get
            Return strstrData_Hora
        End Get
        Set(ByVal value As String)
            strstrData_Hora = value
        End Set
    End Property
End Class
