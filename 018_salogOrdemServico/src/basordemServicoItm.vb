''' <summary>
''' Editable item. Its string setters cut values to column lengths, for example a 25-character
''' Coditem keeps its first 20 characters.
''' </summary>
Public Class basordemServicoItm
    Inherits absordemServicoItm

    Public Sub New()
        MyBase.New
    End Sub


    ''' <summary>
    ''' Loading from XML bypasses the setters, so element text is stored at whatever length it has.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' The summary is copied through XML, so every field is carried over, including those the
    ''' summary does not expose.
    ''' </summary>
    Public Sub New(p_objordemServicoItmResumo As basordemServicoItmResumo)
        MyBase.New(p_objordemServicoItmResumo.fnToXml)
    End Sub

    Public Function Clone() As basordemServicoItm
        Try
            Return New basordemServicoItm(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Membros staticos da classe"

#End Region

#Region "Membros "

    Public Property Utilizado As String
        Get
            Return strUtilizado
        End Get
        Set(value As String)
            ' Every string setter reads value.Length first, so value must not be Nothing. A longer
            ' value is cut to its first N characters without error, for example "ABCDE" becomes
            ' "ABC".
            If value.Length > 3 Then
                strUtilizado = value.Substring(0, 3)
            Else
                strUtilizado = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Idordemservico and Quantidade accept any value, with no range check.
    ''' </summary>
    Public Property Idordemservico As Integer
        Get
            Return intIdordemservico
        End Get
        Set(ByVal value As Integer)
            intIdordemservico = value
        End Set
    End Property

    Public Property Coditem As String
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

    Public Property Descricao As String
        Get
            Return strDescricao
        End Get
        Set(ByVal value As String)
            ' Descricao is the longest column, limited to 700 characters.
            If value.Length > 700 Then
                strDescricao = value.Substring(0, 700)
            Else
                strDescricao = value
            End If
        End Set
    End Property

    Public Property Numeroserie As String
        Get
            Return strNumeroserie
        End Get
        Set(ByVal value As String)
            If value.Length > 30 Then
                strNumeroserie = value.Substring(0, 30)
            Else
                strNumeroserie = value
            End If
        End Set
    End Property

    Public Property Situacaolacre As String
        Get
            Return strSituacaolacre
        End Get
        Set(ByVal value As String)
            If value.Length > 15 Then
                strSituacaolacre = value.Substring(0, 15)
            Else
                strSituacaolacre = value
            End If
        End Set
    End Property

    Public Property Situacaoserie As String
        Get
            Return strSituacaoserie
        End Get
        Set(ByVal value As String)
            If value.Length > 15 Then
                strSituacaoserie = value.Substring(0, 15)
            Else
                strSituacaoserie = value
            End If
        End Set
    End Property

    Public Property Quantidade As Double
        Get
            Return dblQuantidade
        End Get
        Set(ByVal value As Double)
            dblQuantidade = value
        End Set
    End Property

    Public Property Dtinc As String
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

    Public Property Hrinc As String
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

    Public Property Dtatu As String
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

    Public Property Hratu As String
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

    Public Property Usuario As String
        Get
            Return strUsuario
        End Get
        Set(ByVal value As String)
            If value.Length > 50 Then
                strUsuario = value.Substring(0, 50)
            Else
                strUsuario = value
            End If
        End Set
    End Property

    Public Property NumeroLacre As String
        Get
            Return strNumeroLacre
        End Get
        Set(value As String)
            If value.Length > 30 Then
                strNumeroLacre = value.Substring(0, 30)
            Else
                strNumeroLacre = value
            End If
        End Set
    End Property
#End Region
End Class
