''' <summary>
''' Presents the bank account data kept in inherited fields as read-write properties. Most string
''' setters cut the incoming value to a fixed maximum length before storing it, so stored text never
''' exceeds that limit. An object can start empty, from an XDocument, or from a basbancoResumo or
''' basbancoCadastro. The last two constructors and Clone all serialize the source with fnToXml and
''' hand that XML to the base constructor, so copying is a round trip through XML. Getters return
''' the stored fields as they are, apart from TipoDeMora, which turns its integer into text.
''' </summary>
Public Class basbanco
    Inherits absbanco

    ''' <summary>
    ''' Leaves all state to the parameterless base constructor, so the properties hold whatever
    ''' defaults the base sets.
    ''' </summary>
    Public Sub New()
        MyBase.new
    End Sub

    ''' <summary>
    ''' Loading from XML is left entirely to the base constructor; the properties then read the
    ''' fields it filled.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.new(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' A summary object becomes a full one by writing it to XML and reading that back; a Nothing
    ''' argument throws a NullReferenceException before the base constructor runs.
    ''' </summary>
    Public Sub New(p_objbancoResumo As basbancoResumo)
        MyBase.New(p_objbancoResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Accepts the subclass as a source by the same XML round trip, so the copy is a plain basbanco
    ''' and loses the remapped TipoRemessa behaviour.
    ''' </summary>
    Public Sub New(p_objbancoCadastro As basbancoCadastro)
        MyBase.New(p_objbancoCadastro.fnToXml)
    End Sub

    ''' <summary>
    ''' The new object is built from the XML this one writes out, so it holds exactly what fnToXml
    ''' captures. The Catch block only passes the exception on to the caller.
    ''' </summary>
    Public Function Clone() As basbanco
        Try
            Clone = New basbanco(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Propriedades"
    Public Property Empresa As Integer
        Get
            Empresa = intEmpresa
        End Get
        Set(value As Integer)
            intEmpresa = value
        End Set
    End Property
    Public Property Codbco As String
        Get
            Codbco = strCodbco
        End Get
        Set(value As String)
            ' Keeps at most 3 characters, for example "00123" is stored as "001". A Nothing value
            ' throws on .Length. The same cut-to-length pattern recurs in most setters below, each
            ' with its own limit.
            If value.Length > 3 Then
                strCodbco = value.Substring(0, 3)
            Else
                strCodbco = value
            End If
        End Set
    End Property
    Public Property Codage As String
        Get
            Codage = strCodage
        End Get
        Set(value As String)
            ' Limit is 5 characters: "1234567" is stored as "12345".
            If value.Length > 5 Then
                strCodage = value.Substring(0, 5)
            Else
                strCodage = value
            End If
        End Set
    End Property
    Public Property Codcta As String
        Get
            Codcta = strCodcta
        End Get
        Set(value As String)
            ' Limit is 12: a 14-character account code keeps only its first 12 characters.
            If value.Length > 12 Then
                strCodcta = value.Substring(0, 12)
            Else
                strCodcta = value
            End If
        End Set
    End Property
    Public Property Tpcta As String
        Get
            Tpcta = strTpcta
        End Get
        Set(value As String)
            ' Only the first character survives, so "CC" is stored as "C".
            If value.Length > 1 Then
                strTpcta = value.Substring(0, 1)
            Else
                strTpcta = value
            End If
        End Set
    End Property
    Public Property Nombco As String
        Get
            Nombco = strNombco
        End Get
        Set(value As String)
            ' Bank name is cut at 30 characters; shorter names, including an empty string, are
            ' stored as given.
            If value.Length > 30 Then
                strNombco = value.Substring(0, 30)
            Else
                strNombco = value
            End If
        End Set
    End Property
    Public Property Nomage As String
        Get
            Nomage = strNomage
        End Get
        Set(value As String)
            If value.Length > 30 Then
                strNomage = value.Substring(0, 30)
            Else
                strNomage = value
            End If
        End Set
    End Property
    Public Property Praca As String
        Get
            Praca = strPraca
        End Get
        Set(value As String)
            ' Limit is 15 characters.
            If value.Length > 15 Then
                strPraca = value.Substring(0, 15)
            Else
                strPraca = value
            End If
        End Set
    End Property
    Public Property Idcobr As String
        Get
            Idcobr = strIdcobr
        End Get
        Set(value As String)
            ' Only the first character is kept, the same rule IdcobrIndex applies to the same
            ' field.
            If value.Length > 1 Then
                strIdcobr = value.Substring(0, 1)
            Else
                strIdcobr = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the same field as Idcobr with the same one-character cut, so setting either
    ''' property changes both.
    ''' </summary>
    Public Property IdcobrIndex As String
        Get
            IdcobrIndex = strIdcobr
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strIdcobr = value.Substring(0, 1)
            Else
                strIdcobr = value
            End If
        End Set
    End Property

    Public Property Ctacontab As String
        Get
            Ctacontab = strCtacontab
        End Get
        Set(value As String)
            ' Limit is 20 characters, the same as Codchave below.
            If value.Length > 20 Then
                strCtacontab = value.Substring(0, 20)
            Else
                strCtacontab = value
            End If
        End Set
    End Property
    Public Property Codchave As String
        Get
            Codchave = strCodchave
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strCodchave = value.Substring(0, 20)
            Else
                strCodchave = value
            End If
        End Set
    End Property
    Public Property Confchq As String
        Get
            Confchq = strConfchq
        End Get
        Set(value As String)
            ' Limit is 8 characters, the same as Confcopia.
            If value.Length > 8 Then
                strConfchq = value.Substring(0, 8)
            Else
                strConfchq = value
            End If
        End Set
    End Property
    Public Property Confcopia As String
        Get
            Confcopia = strConfcopia
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strConfcopia = value.Substring(0, 8)
            Else
                strConfcopia = value
            End If
        End Set
    End Property
    Public Property Nossonum As String
        Get
            Nossonum = strNossonum
        End Get
        Set(value As String)
            ' Limit is 25 characters.
            If value.Length > 25 Then
                strNossonum = value.Substring(0, 25)
            Else
                strNossonum = value
            End If
        End Set
    End Property
    Public Property Contrato As String
        Get
            Contrato = strContrato
        End Get
        Set(value As String)
            If value.Length > 10 Then
                strContrato = value.Substring(0, 10)
            Else
                strContrato = value
            End If
        End Set
    End Property
    Public Property Servico As String
        Get
            Servico = strServico
        End Get
        Set(value As String)
            ' Limit is 2 characters, the same as Especie and Prazoprot.
            If value.Length > 2 Then
                strServico = value.Substring(0, 2)
            Else
                strServico = value
            End If
        End Set
    End Property
    Public Property Especie As String
        Get
            Especie = strEspecie
        End Get
        Set(value As String)
            If value.Length > 2 Then
                strEspecie = value.Substring(0, 2)
            Else
                strEspecie = value
            End If
        End Set
    End Property
    Public Property Instrucao As String
        Get
            Instrucao = strInstrucao
        End Get
        Set(value As String)
            ' Keeps up to 4 characters, unlike Instrucao01 to Instrucao04 further down, which keep
            ' any length.
            If value.Length > 4 Then
                strInstrucao = value.Substring(0, 4)
            Else
                strInstrucao = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as given, with no range or sign check.
    ''' </summary>
    Public Property Ioc As Double
        Get
            Ioc = dblIoc
        End Get
        Set(value As Double)
            dblIoc = value
        End Set
    End Property
    ''' <summary>
    ''' No length limit is applied, so the whole text is kept.
    ''' </summary>
    Public Property Mensagem As String
        Get
            Mensagem = strMensagem
        End Get
        Set(value As String)
            strMensagem = value
        End Set
    End Property
    Public Property Prazoprot As String
        Get
            Prazoprot = strPrazoprot
        End Get
        Set(value As String)
            If value.Length > 2 Then
                strPrazoprot = value.Substring(0, 2)
            Else
                strPrazoprot = value
            End If
        End Set
    End Property
    Public Property Moeda As String
        Get
            Moeda = strMoeda
        End Get
        Set(value As String)
            ' Only the first character is kept.
            If value.Length > 1 Then
                strMoeda = value.Substring(0, 1)
            Else
                strMoeda = value
            End If
        End Set
    End Property
    Public Property Digbco As String
        Get
            Digbco = strDigbco
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strDigbco = value.Substring(0, 1)
            Else
                strDigbco = value
            End If
        End Set
    End Property
    Public Property Digage As String
        Get
            Digage = strDigage
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strDigage = value.Substring(0, 1)
            Else
                strDigage = value
            End If
        End Set
    End Property
    Public Property Digcta As String
        Get
            Digcta = strDigcta
        End Get
        Set(value As String)
            ' Keeps up to two characters, while Digbco and Digage keep only one.
            If value.Length > 2 Then
                strDigcta = value.Substring(0, 2)
            Else
                strDigcta = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' These four numbered instruction properties store values of any length, unlike Instrucao.
    ''' </summary>
    Public Property Instrucao01 As String
        Get
            Instrucao01 = strInstrucao01
        End Get
        Set(value As String)
            strInstrucao01 = value
        End Set
    End Property
    Public Property Instrucao02 As String
        Get
            Instrucao02 = strInstrucao02
        End Get
        Set(value As String)
            strInstrucao02 = value
        End Set
    End Property
    Public Property Instrucao03 As String
        Get
            Instrucao03 = strInstrucao03
        End Get
        Set(value As String)
            strInstrucao03 = value
        End Set
    End Property
    Public Property Instrucao04 As String
        Get
            Instrucao04 = strInstrucao04
        End Get
        Set(value As String)
            strInstrucao04 = value
        End Set
    End Property

    Public Property Multa As Double
        Set(value As Double)
            dblMulta = value
        End Set
        Get
            Multa = dblMulta
        End Get
    End Property
    Public Property Mora As Double
        Get
            Return dblMora
        End Get
        Set(value As Double)
            dblMora = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes an integer field as text. The getter uses CStr. The setter's CInt turns "2" into 2,
    ''' but a non-numeric or empty string throws InvalidCastException and leaves the field
    ''' unchanged.
    ''' </summary>
    Public Property TipoDeMora As String
        Get
            Return CStr(intTipoDeMora)
        End Get
        Set(value As String)
            intTipoDeMora = CInt(value)
        End Set
    End Property
    Public Property Carteira As String
        Get
            Return strCarteira
        End Get
        Set(value As String)
            strCarteira = value
        End Set
    End Property

    Public Property CodigoUsuarioRemessa As String
        Get
            Return strCodigoUsuarioRemessa
        End Get
        Set(value As String)
            strCodigoUsuarioRemessa = value
        End Set
    End Property
    ''' <summary>
    ''' Overridable so basbancoCadastro can translate between its own numbering and the stored
    ''' value; here the integer passes through unchanged.
    ''' </summary>
    Public Overridable Property TipoRemessa As Integer
        Get
            Return intTipoRemessa
        End Get
        Set(value As Integer)
            intTipoRemessa = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given with no length limit. It is marked Overridable, though basbancoCadastro does
    ''' not override it.
    ''' </summary>
    Public Overridable Property Lote As String
        Get
            Return strLote
        End Get
        Set(value As String)
            strLote = value
        End Set
    End Property

#End Region

End Class
