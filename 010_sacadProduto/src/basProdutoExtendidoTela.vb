' Adapts an extended product for editing on a screen: item code, description and message are
' trimmed and optionally zero-padded, promotion dates are converted through Globais helpers under
' two check flags, the lot-requirement number is offered as two opposite booleans, and the photo
' is stored as a bare file name but read as a full path. Every constructor builds the base from
' XML, given directly or produced by another product's fnToXml, and then sets each check flag from
' whether its promotion date reads as blank. A second class gives a read-only report view with
' prices and totals rounded to two decimals.
Imports BancoDados
Imports Configuracao
Imports sa_glo_FuncoesGlobais

Public Class basProdutoExtendidoTela
    Inherits basProdutoExtendido

    Private blnChkDataInicioPromo As Boolean
    Private blnChkDataFimPromo As Boolean

#Region " Construtores "

    Public Sub New()

        Try
            ' The overridden Dtiprom getter is read here; it gives an empty string both when no
            ' date is stored and when formatting the stored one fails, so either case leaves the
            ' flag off.
            If Dtiprom.Trim = "" Then
                blnChkDataInicioPromo = False
            Else
                blnChkDataInicioPromo = True
            End If

            If Dtfprom.Trim = "" Then
                blnChkDataFimPromo = False
            Else
                blnChkDataFimPromo = True
            End If

        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)

        Try

            If Dtiprom.Trim = "" Then
                blnChkDataInicioPromo = False
            Else
                blnChkDataInicioPromo = True
            End If

            If Dtfprom.Trim = "" Then
                blnChkDataFimPromo = False
            Else
                blnChkDataFimPromo = True
            End If

        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    Public Sub New(ByVal p_objProdutoResumo As basProdutoResumo)
        MyBase.New(p_objProdutoResumo.fnToXml)

        Try

            If Dtiprom.Trim = "" Then
                blnChkDataInicioPromo = False
            Else
                blnChkDataInicioPromo = True
            End If

            If Dtfprom.Trim = "" Then
                blnChkDataFimPromo = False
            Else
                blnChkDataFimPromo = True
            End If

        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    Public Sub New(ByVal p_objProduto As basProduto)
        MyBase.New(p_objProduto.fnToXml)

        Try

            If Dtiprom.Trim = "" Then
                blnChkDataInicioPromo = False
            Else
                blnChkDataInicioPromo = True
            End If

            If Dtfprom.Trim = "" Then
                blnChkDataFimPromo = False
            Else
                blnChkDataFimPromo = True
            End If

        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    Public Sub New(ByVal p_objProduto As basProdutoExtendido)
        MyBase.New(p_objProduto.fnToXml)

        Try

            If Dtiprom.Trim = "" Then
                blnChkDataInicioPromo = False
            Else
                blnChkDataInicioPromo = True
            End If

            If Dtfprom.Trim = "" Then
                blnChkDataFimPromo = False
            Else
                blnChkDataFimPromo = True
            End If

            ' A Grupo is cloned only when the source has one; otherwise whatever the base built
            ' from the XML stays.
            If IsNothing(p_objProduto.Grupo) = False Then
                Me.Grupo = p_objProduto.Grupo.Clone()
            End If

            ' Replaces the list the base built and fills it with clones, so this copy and the
            ' source share no Equivalencias entries and edits to one do not reach the other.
            Me.Equivalencias = New List(Of basEquivalencia)
            For Each objEquivalencia As basEquivalencia In p_objProduto.Equivalencias
                Me.Equivalencias.Add(objEquivalencia.Clone())
            Next

        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Shadows rather than Overrides, so a call through a basProdutoExtendido reference runs the
    ''' base Clone instead; here the base copy goes through a constructor, which redoes the flag
    ''' setup from its promotion dates.
    ''' </summary>
    Public Shadows Function Clone() As basProdutoExtendidoTela
        Try
            Return New basProdutoExtendidoTela(MyBase.Clone)
        Catch ex As Exception

            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Equality is whatever the base defines; the private check flags are not visible there, so two
    ''' objects differing only in them are not told apart.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return MyBase.Equals(obj)
    End Function


#End Region

#Region " Propriedades "
    Public Overrides Property Coditem As String
        Set(value As String)
            ' The setting matches SIM in any case with surrounding spaces ignored; with a size of
            ' 6, an entry of " 123 " is stored as 000123, while a longer code is kept whole
            ' because PadLeft never cuts.
            If Configuracao.Config.IN_ZeroCodigoItem.Trim.ToUpper = "SIM" Then
                MyBase.Coditem = value.Trim.PadLeft(Configuracao.Config.IN_TamCodigoItem, "0")
            Else
                MyBase.Coditem = value.Trim
            End If
        End Set
        Get
            ' Padding again on read means codes stored before the setting was turned on, or loaded
            ' through XML, still show padded.
            If Configuracao.Config.IN_ZeroCodigoItem.Trim.ToUpper = "SIM" Then
                Return MyBase.Coditem.Trim.PadLeft(Configuracao.Config.IN_TamCodigoItem, "0")
            Else
                Return MyBase.Coditem.Trim
            End If
        End Get
    End Property

    Public Overrides Property Dscitem As String
        Set(value As String)
            ' Trimmed on both write and read, so text loaded from XML with spaces still shows
            ' without them.
            MyBase.Dscitem = value.Trim
        End Set
        Get
            Return MyBase.Dscitem.Trim
        End Get
    End Property

    Public Overrides Property Mensagem As String
        Set(value As String)
            MyBase.Mensagem = value.Trim
        End Set
        Get
            Return MyBase.Mensagem.Trim
        End Get
    End Property

    ''' <summary>
    ''' Unchecking clears the stored date; checking with no date stored fills in the current one
    ''' through fnConverterData. Set this before Dtiprom, since that setter drops its value while
    ''' the flag is off.
    ''' </summary>
    Public Property CheckInicioPromocao() As Boolean
        Get
            Return blnChkDataInicioPromo
        End Get
        Set(ByVal value As Boolean)
            blnChkDataInicioPromo = value

            If blnChkDataInicioPromo = False Then
                strDtiprom = ""
            Else
                If strDtiprom = "" Then
                    strDtiprom = Globais.fnConverterData(Now())
                End If
            End If


        End Set
    End Property

    Public Overrides Property Dtiprom() As String
        Get
            Try
                If strDtiprom <> "" Then
                    Return Globais.fnFormatarData(strDtiprom)
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)

            ' CDate parses the text with the current culture and throws on text it cannot read, an
            ' empty string included; this setter has no Catch, so that error reaches the caller.
            If blnChkDataInicioPromo = True Then
                strDtiprom = Globais.fnConverterData(CDate(value))
            Else
                strDtiprom = ""
            End If

        End Set
    End Property

    Public Property CheckFimPromocao() As Boolean
        Get
            Return blnChkDataFimPromo
        End Get
        Set(ByVal value As Boolean)
            blnChkDataFimPromo = value

            If blnChkDataFimPromo = False Then
                strDtfprom = ""
            Else
                If strDtfprom = "" Then
                    strDtfprom = Globais.fnConverterData(Now())
                End If
            End If
        End Set
    End Property

    Public Overrides Property Dtfprom() As String
        Get
            Try
                If strDtfprom <> "" Then
                    Return Globais.fnFormatarData(strDtfprom)
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""
            End Try

        End Get
        Set(ByVal value As String)

            If blnChkDataFimPromo = True Then
                strDtfprom = Globais.fnConverterData(CDate(value))
            Else
                strDtfprom = ""
            End If
        End Set
    End Property


    ''' <summary>
    ''' Any nonzero intObrigalote, such as 2, reads as True; writing stores only 1 or 0, so another
    ''' value is lost once this property is set.
    ''' </summary>
    Public Property ObrigaLoteBool() As Boolean
        Get
            If intObrigalote = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                intObrigalote = 1
            Else
                intObrigalote = 0
            End If

        End Set
    End Property

    ''' <summary>
    ''' The exact opposite of ObrigaLoteBool over the same field, so two controls bound to both can
    ''' never both read True.
    ''' </summary>
    Public Property NaoObrigaLoteBool() As Boolean
        Get
            If intObrigalote = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                intObrigalote = 0
            Else
                intObrigalote = 1

            End If

        End Set
    End Property

    Public Overrides Property Foto() As String
        Get

            ' Joins the configured photo folder, with doubled backslashes collapsed, to the stored
            ' file name, as a full path in this system's form (the picture box hands it to GDI+ as
            ' it is); a product without a photo, or whose file is gone, has no path.
            If String.IsNullOrWhiteSpace(MyBase.Foto) Then Return ""
            Dim strCaminho As String = IO.Path.GetFullPath(Configuracao.Config.IN_NomeFoto.Replace("\\", "\") & "\" & MyBase.Foto)
            Return If(IO.File.Exists(strCaminho), strCaminho, "")
        End Get
        Set(ByVal value As String)
            ' Only the file name is kept, so a chosen path such as Fotos\p1.jpg is stored as
            ' p1.jpg and the getter rebuilds the folder from the configuration.
            MyBase.Foto = System.IO.Path.GetFileName(value)
        End Set
    End Property

#End Region

End Class


''' <summary>
''' Read-only report view of a product: each property reads a base field directly, and prices and
''' totals are rounded to two decimals.
''' </summary>
Public Class basProdutoResumoRelatorioSemMovimento
    Inherits absProduto

#Region " Construtores "

    Public Sub New()

    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)

    End Sub

    Public Sub New(ByVal p_objProduto As basProduto)
        MyBase.New(p_objProduto.fnToXml)

    End Sub

    ''' <summary>
    ''' Builds a basProdutoResumo, not an instance of this class, from this object's XML.
    ''' </summary>
    Public Function Clone() As basProdutoResumo
        Try
            Return New basProdutoResumo(fnToXml)
        Catch ex As Exception

            Throw ex
        End Try
    End Function

#End Region

#Region " Classe de dados "

#End Region

#Region " Métodos Auxiliares "


#End Region

#Region " Propriedades "

    Public ReadOnly Property Coditem As String
        Get
            Return MyBase.strCoditem
        End Get
    End Property

    Public ReadOnly Property Dscitem As String
        Get
            Return MyBase.strDscitem
        End Get
    End Property

    Public ReadOnly Property Estoque As Double
        Get
            Return MyBase.dblQtditatu
        End Get
    End Property

    Public ReadOnly Property Venda As Double
        Get
            ' Rounds by formatting to two decimals and parsing back; String.Format and CDbl both
            ' use the current culture, so either decimal separator works. For example 12.346 gives
            ' 12.35.
            Return CDbl(String.Format("{0:0.00}", MyBase.dblPrcitem))
        End Get
    End Property

    Public ReadOnly Property Custo As Double
        Get
            Return CDbl(String.Format("{0:0.00}", MyBase.dblPrcitem4))
        End Get
    End Property

    Public ReadOnly Property ValorCusto As Double
        Get
            ' Multiplies stock by the already rounded Custo and rounds again, so 3 units at a cost
            ' of 1.333 give 3 × 1.33 = 3.99 rather than 4.00; ValorVenda does the same with Venda.
            Return CDbl(String.Format("{0:0.00}", Estoque * Custo))
        End Get

    End Property

    Public ReadOnly Property ValorVenda As Double
        Get
            Return CDbl(String.Format("{0:0.00}", Estoque * Venda))
        End Get

    End Property

#End Region

End Class
