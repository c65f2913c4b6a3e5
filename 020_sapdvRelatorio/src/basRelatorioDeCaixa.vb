' Assembles a cash report from one basCabecalhoRelatorioDeCaixa header and a list of
' basDadosRelatorioDeCaixa items, and round-trips the whole thing through XML shaped as
' RelatorioDeCaixa containing Cabecalho and Dados/Dado. sbMontaPorXml splits the input into one
' small document per part and hands each to that part's XML constructor. fnToXml does the reverse
' by grafting each part's document root under the report root. Clone serializes and reparses,
' producing a deep copy of the header and of every item.
Imports System.Xml
Imports System.Xml.Linq

Class basRelatorioDeCaixa
    Private objCabecalho As basCabecalhoRelatorioDeCaixa
    Private objDados As List(Of basDadosRelatorioDeCaixa)
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    New
    'Descrição: 	    Construtor da Classe
    Public Sub New()
        ' Starts with a default header and an empty item list, so fnToXml works immediately and
        ' writes an empty Dados element.
        Try
            objCabecalho = New basCabecalhoRelatorioDeCaixa
            objDados = New List(Of basDadosRelatorioDeCaixa)()
        Catch err As Exception
            Throw err
        End Try
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    New
    'Descrição: 	    Construtor da Classe com passagem de parâmetros em XML
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' The input root must be RelatorioDeCaixa. Each part is wrapped in a new XDocument, which
    ''' copies elements that already have a parent, so the parts never hold nodes of the input. A
    ''' second Cabecalho child would give the wrapper two roots and make the XDocument constructor
    ''' throw.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            objCabecalho = New basCabecalhoRelatorioDeCaixa(New XDocument(p_xmlEntrada.<RelatorioDeCaixa>.<Cabecalho>))
            objDados = New List(Of basDadosRelatorioDeCaixa)()
            objCabecalho = New basCabecalhoRelatorioDeCaixa(New XDocument(p_xmlEntrada.<RelatorioDeCaixa>.<Cabecalho>))
            ' With no Dado elements the bound is -1 and the loop does not run, leaving an empty
            ' list. Items are read only from Dado children of Dados, so an item written under any
            ' other root name is lost on reload.
            For intCont As Integer = 0 To p_xmlEntrada.<RelatorioDeCaixa>.<Dados>.<Dado>.Count - 1
                objDados.Add(New basDadosRelatorioDeCaixa(New XDocument(p_xmlEntrada.<RelatorioDeCaixa>.<Dados>.<Dado>(intCont))))
            Next
        Catch err As Exception
            Throw err
        End Try
    End Sub
    Public Function fnToXml() As XDocument
        Try
            Dim xml = New XDocument(<RelatorioDeCaixa></RelatorioDeCaixa>)
            ' Elements on the header's document yields its root, which is copied under
            ' RelatorioDeCaixa. Both Cabecalho and Dados must be non-Nothing here, or this call or
            ' the loop below throws.
            xml.<RelatorioDeCaixa>.First.Add(objCabecalho.fnToXml().Elements)
            xml.<RelatorioDeCaixa>.First.Add(<Dados></Dados>)
            For intCont As Integer = 0 To objDados.Count - 1
                xml.<RelatorioDeCaixa>.<Dados>.First.Add(objDados(intCont).fnToXml().Elements)
            Next
            Return xml
        Catch err As Exception
            Throw err
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------------------------------------
    'Função:    	    Clone
    Public Function Clone() As basRelatorioDeCaixa
        Try
            Return New basRelatorioDeCaixa(Me.fnToXml())
        Catch err As Exception
            Throw err
        End Try
    End Function

#Region "Propriedades da Classe"

    Public Property Cabecalho() As basCabecalhoRelatorioDeCaixa
        Get
            Return objCabecalho
        End Get
        Set(ByVal Value As basCabecalhoRelatorioDeCaixa)
            objCabecalho = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the live list, so adding or removing items through it changes this report
    ''' directly.
    ''' </summary>
    Public Property Dados() As List(Of basDadosRelatorioDeCaixa)
        Get
            Return objDados
        End Get
        Set(ByVal Value As List(Of basDadosRelatorioDeCaixa))
            objDados = Value
        End Set
    End Property

#End Region


End Class
