''' <summary>
''' Holds the choices for one imported line: candidate associated items, CFOP codes, and PIS and
''' COFINS CST codes, plus two PIS/COFINS flags. Each array is paired with an integer index of the
''' chosen entry, where -1 means none. The constructor leaves one placeholder in each array, and
''' sbAdicionarCFOP grows the CFOP array by one and selects the new slot, so the first CFOP lands at
''' index 1 and CFOPSelecionado becomes 1. Clone deep-copies the items through
''' clsItemAssociado.Clone, but passes the three string arrays by reference.
''' </summary>
<Serializable()> Public Class clsAssociacoes
    Private oItensPossiveis() As clsItemAssociado
    Private oItemSelecionado As Integer
    Private sCFOPsPossiveis() As String
    Private sCFOPSelecionado As Integer
    Private sCSTsPISPossiveis() As String
    Private sCSTPISSelecionado As Integer
    Private sCSTsCofinsPossiveis() As String
    Private sCSTCofinsSelecionado As Integer
    Private blnPISProduto As Boolean
    Private blnCOFINSProduto As Boolean

    Public Sub New()
        Try
            ReDim oItensPossiveis(0)
            ReDim sCFOPsPossiveis(0)
            ReDim sCSTsCofinsPossiveis(0)
            ReDim sCSTsPISPossiveis(0)

            oItensPossiveis(0) = Nothing
            oItemSelecionado = -1
            sCFOPsPossiveis(0) = ""
            sCFOPSelecionado = -1
            sCSTsCofinsPossiveis(0) = ""
            sCSTsPISPossiveis(0) = ""
            sCSTPISSelecionado = -1
            sCSTCofinsSelecionado = -1
            blnCOFINSProduto = False
            blnPISProduto = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function Clone() As clsAssociacoes
        Try
            Dim objAssociacoes As New clsAssociacoes()
            ReDim objAssociacoes.ItensPossiveis(oItensPossiveis.Length() - 1)

            For intCont As Integer = 0 To oItensPossiveis.Length() - 1 Step 1
                If ItensPossiveis(intCont) IsNot Nothing Then
                    objAssociacoes.ItensPossiveis(intCont) = oItensPossiveis(intCont).Clone()
                End If
            Next intCont

            objAssociacoes.CFOPsPossiveis = sCFOPsPossiveis
            objAssociacoes.CSTsCofinsPossiveis = sCSTsCofinsPossiveis
            objAssociacoes.CSTsPISPossiveis = sCSTsPISPossiveis
            objAssociacoes.ItemSelecionado = oItemSelecionado
            objAssociacoes.CFOPSelecionado = sCFOPSelecionado
            objAssociacoes.CSTCofinsSelecionado = sCSTCofinsSelecionado
            objAssociacoes.CSTPISSelecionado = sCSTPISSelecionado
            objAssociacoes.PISProduto = blnPISProduto
            objAssociacoes.COFINSProduto = blnCOFINSProduto

            Return objAssociacoes
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Sub sbAdicionarCFOP(ByVal p_strCFOP As String)
        Try
            If sCFOPsPossiveis IsNot Nothing Then
                ReDim Preserve sCFOPsPossiveis(sCFOPsPossiveis.Length())
                sCFOPsPossiveis(sCFOPsPossiveis.Length() - 1) = p_strCFOP.Trim()

                sCFOPSelecionado = sCFOPsPossiveis.Length() - 1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Property ItensPossiveis() As clsItemAssociado()
        Get
            Return oItensPossiveis
        End Get
        Set(ByVal value As clsItemAssociado())
            oItensPossiveis = value
        End Set
    End Property
    Public Property ItemSelecionado() As Integer
        Get
            Return oItemSelecionado
        End Get
        Set(ByVal value As Integer)
            oItemSelecionado = value
        End Set
    End Property
    Public Property CFOPsPossiveis() As String()
        Get
            Return sCFOPsPossiveis
        End Get
        Set(ByVal value As String())
            sCFOPsPossiveis = value
        End Set
    End Property
    Public Property CFOPSelecionado() As Integer
        Get
            Return sCFOPSelecionado
        End Get
        Set(ByVal value As Integer)
            sCFOPSelecionado = value
        End Set
    End Property
    Public Property CSTsPISPossiveis() As String()
        Get
            Return sCSTsPISPossiveis
        End Get
        Set(ByVal value As String())
            sCSTsPISPossiveis = value
        End Set
    End Property
    Public Property CSTPISSelecionado() As Integer
        Get
            Return sCSTPISSelecionado
        End Get
        Set(ByVal value As Integer)
            sCSTPISSelecionado = value
        End Set
    End Property
    Public Property CSTsCofinsPossiveis() As String()
        Get
            Return sCSTsCofinsPossiveis
        End Get
        Set(ByVal value As String())
            sCSTsCofinsPossiveis = value
        End Set
    End Property
    Public Property CSTCofinsSelecionado() As Integer
        Get
            Return sCSTCofinsSelecionado
        End Get
        Set(ByVal value As Integer)
            sCSTCofinsSelecionado = value
        End Set
    End Property
    Public Property PISProduto() As Boolean
        Get
            Return blnPISProduto
        End Get
        Set(ByVal value As Boolean)
            blnPISProduto = value
        End Set
    End Property
    Public Property COFINSProduto() As Boolean
        Get
            Return blnCOFINSProduto
        End Get
        Set(ByVal value As Boolean)
            blnCOFINSProduto = value
        End Set
    End Property
End Class
