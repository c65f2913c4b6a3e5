''' <summary>
''' Gathers a purchase order with its parts: the clsPec header, clsPecIt lines, clsAssociacoes
''' entries, installments as both clsTbCre and basTbCreDt, a clsXmlNfe object, and CNPJ, destination
''' CNPJ, state registration and UF text. The constructor gives every array a single Nothing slot.
''' Clone makes a deep copy, reallocating each array at the same length and copying every
''' non-Nothing element with its own Clone, while Nothing slots stay Nothing. An array that is
''' Nothing in the original leaves the copy with the constructor's one-slot array, so an Itens of
''' Nothing becomes a length-1 array holding Nothing.
''' </summary>
Public Class clsPedidoCompra
    Private oPedido As PedidoCompra.clsPec
    Private oItens() As PedidoCompra.clsPecIt
    Private oAssociacoes() As clsAssociacoes
    Private oXmlNfe As clsXmlNfe
    Private sCNPJ As String
    Private sCNPJDest As String
    Private sInscEstad As String
    Private sUF As String
    Private oDuplicatas() As clsTbCre
    Private objDuplicatasDt() As basTbCreDt


    Public Sub New()
        Try
            ReDim oItens(0)
            ReDim oAssociacoes(0)
            ReDim oDuplicatas(0)

            oItens(0) = Nothing
            oAssociacoes(0) = Nothing
            oDuplicatas(0) = Nothing
            oPedido = Nothing
            oXmlNfe = Nothing

            sCNPJ = ""
            sCNPJDest = ""
            sInscEstad = ""
            sUF = ""

            ReDim objDuplicatasDt(0)
            objDuplicatasDt(0) = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As clsPedidoCompra
        Try
            Dim objPedidoCompra As New clsPedidoCompra()

            If oPedido IsNot Nothing Then
                objPedidoCompra.Pedido = oPedido.Clone()
            End If

            If oItens IsNot Nothing Then
                ReDim objPedidoCompra.Itens(oItens.Length() - 1)

                For intCont As Integer = 0 To oItens.Length() - 1 Step 1

                    If oItens(intCont) IsNot Nothing Then
                        objPedidoCompra.Itens(intCont) = oItens(intCont).Clone()
                    Else
                        objPedidoCompra.Itens(intCont) = Nothing
                    End If
                Next intCont
            End If

            If oAssociacoes IsNot Nothing Then
                ReDim objPedidoCompra.Associacoes(oAssociacoes.Length() - 1)

                For intCont As Integer = 0 To oAssociacoes.Length() - 1 Step 1
                    If oAssociacoes(intCont) IsNot Nothing Then
                        objPedidoCompra.Associacoes(intCont) = oAssociacoes(intCont).Clone()
                    Else
                        objPedidoCompra.Associacoes(intCont) = Nothing
                    End If
                Next intCont
            End If

            If oDuplicatas IsNot Nothing Then
                ReDim objPedidoCompra.Duplicatas(oDuplicatas.Length() - 1)

                For intCont As Integer = 0 To oDuplicatas.Length() - 1 Step 1
                    If oDuplicatas(intCont) IsNot Nothing Then
                        objPedidoCompra.Duplicatas(intCont) = oDuplicatas(intCont).Clone()
                    Else
                        objPedidoCompra.Duplicatas(intCont) = Nothing
                    End If
                Next intCont
            End If

            If objDuplicatasDt IsNot Nothing Then
                ReDim objPedidoCompra.DuplicatasDt(objDuplicatasDt.Length() - 1)

                For intCont As Integer = 0 To objDuplicatasDt.Length() - 1 Step 1
                    If objDuplicatasDt(intCont) IsNot Nothing Then
                        objPedidoCompra.DuplicatasDt(intCont) = objDuplicatasDt(intCont).Clone()
                    Else
                        objPedidoCompra.DuplicatasDt(intCont) = Nothing
                    End If
                Next intCont
            End If

            If oXmlNfe IsNot Nothing Then
                objPedidoCompra.XmlNfe = oXmlNfe.Clone()
            Else
                objPedidoCompra.XmlNfe = Nothing
            End If

            objPedidoCompra.CNPJ = sCNPJ
            objPedidoCompra.CNPJDest = sCNPJDest
            objPedidoCompra.InscEstad = sInscEstad
            objPedidoCompra.UF = sUF

            Return objPedidoCompra
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property Pedido() As PedidoCompra.clsPec
        Get
            Return oPedido
        End Get
        Set(ByVal value As PedidoCompra.clsPec)
            oPedido = value
        End Set
    End Property
    Public Property Itens() As PedidoCompra.clsPecIt()
        Get
            Return oItens
        End Get
        Set(ByVal value As PedidoCompra.clsPecIt())
            oItens = value
        End Set
    End Property
    Public Property Associacoes() As clsAssociacoes()
        Get
            Return oAssociacoes
        End Get
        Set(ByVal value As clsAssociacoes())
            oAssociacoes = value
        End Set
    End Property
    Public Property Duplicatas() As clsTbCre()
        Get
            Return oDuplicatas
        End Get
        Set(ByVal value As clsTbCre())
            oDuplicatas = value
        End Set
    End Property
    Public Property DuplicatasDt() As basTbCreDt()
        Get
            Return objDuplicatasDt
        End Get
        Set(ByVal value As basTbCreDt())
            objDuplicatasDt = value
        End Set
    End Property
    Public Property XmlNfe() As clsXmlNfe
        Get
            Return oXmlNfe
        End Get
        Set(ByVal value As clsXmlNfe)
            oXmlNfe = value
        End Set
    End Property
    Public Property CNPJ() As String
        Get
            Return sCNPJ
        End Get
        Set(ByVal value As String)
            sCNPJ = value
        End Set
    End Property
    Public Property CNPJDest() As String
        Get
            Return sCNPJDest
        End Get
        Set(ByVal value As String)
            sCNPJDest = value
        End Set
    End Property
    Public Property InscEstad() As String
        Get
            Return sInscEstad
        End Get
        Set(ByVal value As String)
            sInscEstad = value
        End Set
    End Property
    Public Property UF() As String
        Get
            Return sUF
        End Get
        Set(ByVal value As String)
            sUF = value
        End Set
    End Property
End Class
