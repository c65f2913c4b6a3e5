' Gives two views over the duplicata fields held in absDuplicata. basDuplicata exposes each field
' read-write and cuts most string input to a fixed maximum length, while basDuplicataResumo
' exposes the same fields read-only. Each class can be built empty, from an XDocument handed
' straight to the base constructor, or from an instance of the other class, in which case that
' instance's fnToXml output feeds the base XML constructor. Clone on either class uses the same
' round trip, so a copy holds exactly what the base XML carries. Length limits apply only to
' assignments through basDuplicata setters; the XML constructors do not go through them.
Imports sa_glo_FuncoesGlobais

Public Class basDuplicata
    Inherits absDuplicata

    ''' <summary>
    ''' Construtor vazio
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Construtor por XML
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' The summary's values reach this object only through the XML its fnToXml produces; passing
    ''' Nothing throws NullReferenceException before the base constructor runs.
    ''' </summary>
    Public Sub New(p_objDuplicataResumo As basDuplicataResumo)
        MyBase.New(p_objDuplicataResumo.fnToXml())
    End Sub

    ''' <summary>
    '''   Clona o objeto Duplicata
    ''' </summary>
    Public Function Clone() As basDuplicata
        Try
            ' The copy is a new object rebuilt from XML text, so later setter calls on either
            ' object do not change the other.
            Return New basDuplicata(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Integer and Double setters assign without range checks; only the String setters that follow
    ''' enforce lengths, and each of those reads p_Value.Length, so assigning Nothing throws
    ''' NullReferenceException.
    ''' </summary>
    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(p_Value As Integer)
            intEmpresa = p_Value
        End Set
    End Property

    Public Property Tpdup() As Integer
        Get
            Return intTpdup
        End Get
        Set(p_Value As Integer)
            intTpdup = p_Value
        End Set
    End Property

    Public Property Tpcodigo() As Integer
        Get
            Return intTpcodigo
        End Get
        Set(p_Value As Integer)
            intTpcodigo = p_Value
        End Set
    End Property

    Public Property Codigo() As Integer
        Get
            Return intCodigo
        End Get
        Set(p_Value As Integer)
            intCodigo = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Input longer than 20 characters keeps only its first 20, so a 25-character number silently
    ''' loses its last 5; shorter or equal input is stored unchanged.
    ''' </summary>
    Public Property Numdup() As String
        Get
            Return strNumdup
        End Get
        Set(p_Value As String)
            If p_Value.Length > 20 Then
                strNumdup = p_Value.Substring(0, 20)
            Else
                strNumdup = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 12 characters: a 15-character note number keeps characters 1 to 12.
    ''' </summary>
    Public Property Numnf() As String
        Get
            Return strNumnf
        End Get
        Set(p_Value As String)
            If p_Value.Length > 12 Then
                strNumnf = p_Value.Substring(0, 12)
            Else
                strNumnf = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 3 characters, so "1234" is stored as "123".
    ''' </summary>
    Public Property Serienf() As String
        Get
            Return strSerienf
        End Get
        Set(p_Value As String)
            If p_Value.Length > 3 Then
                strSerienf = p_Value.Substring(0, 3)
            Else
                strSerienf = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; no range is enforced.
    ''' </summary>
    Public Property Accdoc() As Integer
        Get
            Return intAccdoc
        End Get
        Set(p_Value As Integer)
            intAccdoc = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Dates are held as strings capped at 8 characters with no format or validity check, so any 8
    ''' characters are accepted and a 10-character value keeps its first 8.
    ''' </summary>
    Public Property Dtemiss() As String
        Get
            Return strDtemiss
        End Get
        Set(p_Value As String)
            If p_Value.Length > 8 Then
                strDtemiss = p_Value.Substring(0, 8)
            Else
                strDtemiss = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 8-character cap as Dtemiss, with no check that this date follows the issue date.
    ''' </summary>
    Public Property Dtvencto() As String
        Get
            Return strDtvencto
        End Get
        Set(p_Value As String)
            If p_Value.Length > 8 Then
                strDtvencto = p_Value.Substring(0, 8)
            Else
                strDtvencto = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 8-character cap; an empty string is stored as empty.
    ''' </summary>
    Public Property Dtprorr() As String
        Get
            Return strDtprorr
        End Get
        Set(p_Value As String)
            If p_Value.Length > 8 Then
                strDtprorr = p_Value.Substring(0, 8)
            Else
                strDtprorr = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the first character is kept, so "SIM" becomes "S" and an empty string stays empty.
    ''' </summary>
    Public Property Aceite() As String
        Get
            Return strAceite
        End Get
        Set(p_Value As String)
            If p_Value.Length > 1 Then
                strAceite = p_Value.Substring(0, 1)
            Else
                strAceite = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 20 characters like Numdup.
    ''' </summary>
    Public Property Ctacontab() As String
        Get
            Return strCtacontab
        End Get
        Set(p_Value As String)
            If p_Value.Length > 20 Then
                strCtacontab = p_Value.Substring(0, 20)
            Else
                strCtacontab = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 3 characters.
    ''' </summary>
    Public Property Codbco() As String
        Get
            Return strCodbco
        End Get
        Set(p_Value As String)
            If p_Value.Length > 3 Then
                strCodbco = p_Value.Substring(0, 3)
            Else
                strCodbco = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 5 characters, so "123456" becomes "12345".
    ''' </summary>
    Public Property Codage() As String
        Get
            Return strCodage
        End Get
        Set(p_Value As String)
            If p_Value.Length > 5 Then
                strCodage = p_Value.Substring(0, 5)
            Else
                strCodage = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Single-character field: longer input keeps only its first character.
    ''' </summary>
    Public Property Tpcobr() As String
        Get
            Return strTpcobr
        End Get
        Set(p_Value As String)
            If p_Value.Length > 1 Then
                strTpcobr = p_Value.Substring(0, 1)
            Else
                strTpcobr = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Any Double is accepted, including negative values, NaN and infinity.
    ''' </summary>
    Public Property Valmoradia() As Double
        Get
            Return dblValmoradia
        End Get
        Set(p_Value As Double)
            dblValmoradia = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Same 8-character date cap as the other date fields.
    ''' </summary>
    Public Property Dtdesccond() As String
        Get
            Return strDtdesccond
        End Get
        Set(p_Value As String)
            If p_Value.Length > 8 Then
                strDtdesccond = p_Value.Substring(0, 8)
            Else
                strDtdesccond = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no link enforced to Dtdesccond.
    ''' </summary>
    Public Property Valdesccond() As Double
        Get
            Return dblValdesccond
        End Get
        Set(p_Value As Double)
            dblValdesccond = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Same 8-character date cap.
    ''' </summary>
    Public Property Dtmulta() As String
        Get
            Return strDtmulta
        End Get
        Set(p_Value As String)
            If p_Value.Length > 8 Then
                strDtmulta = p_Value.Substring(0, 8)
            Else
                strDtmulta = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; nothing here limits the percentage to a range such as 0 to 100.
    ''' </summary>
    Public Property Percmulta() As Double
        Get
            Return dblPercmulta
        End Get
        Set(p_Value As Double)
            dblPercmulta = p_Value
        End Set
    End Property

    Public Property Perccm() As Double
        Get
            Return dblPerccm
        End Get
        Set(p_Value As Double)
            dblPerccm = p_Value
        End Set
    End Property

    Public Property Valabatem() As Double
        Get
            Return dblValabatem
        End Get
        Set(p_Value As Double)
            dblValabatem = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no check against Valtotal or Valparcial.
    ''' </summary>
    Public Property Valdup() As Double
        Get
            Return dblValdup
        End Get
        Set(p_Value As Double)
            dblValdup = p_Value
        End Set
    End Property

    Public Property Valdesc() As Double
        Get
            Return dblValdesc
        End Get
        Set(p_Value As Double)
            dblValdesc = p_Value
        End Set
    End Property

    Public Property Valjuros() As Double
        Get
            Return dblValjuros
        End Get
        Set(p_Value As Double)
            dblValjuros = p_Value
        End Set
    End Property

    Public Property Valoutded() As Double
        Get
            Return dblValoutded
        End Get
        Set(p_Value As Double)
            dblValoutded = p_Value
        End Set
    End Property

    Public Property Valoutacr() As Double
        Get
            Return dblValoutacr
        End Get
        Set(p_Value As Double)
            dblValoutacr = p_Value
        End Set
    End Property

    Public Property Valmulta() As Double
        Get
            Return dblValmulta
        End Get
        Set(p_Value As Double)
            dblValmulta = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Holds whatever was last assigned; nothing here derives it from Valdup, Valdesc, Valjuros,
    ''' Valmulta or the other amounts.
    ''' </summary>
    Public Property Valtotal() As Double
        Get
            Return dblValtotal
        End Get
        Set(p_Value As Double)
            dblValtotal = p_Value
        End Set
    End Property

    Public Property Valparcial() As Double
        Get
            Return dblValparcial
        End Get
        Set(p_Value As Double)
            dblValparcial = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Single-character field: longer input keeps only its first character.
    ''' </summary>
    Public Property Portatual() As String
        Get
            Return strPortatual
        End Get
        Set(p_Value As String)
            If p_Value.Length > 1 Then
                strPortatual = p_Value.Substring(0, 1)
            Else
                strPortatual = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 8-character date cap.
    ''' </summary>
    Public Property Dtpgto() As String
        Get
            Return strDtpgto
        End Get
        Set(p_Value As String)
            If p_Value.Length > 8 Then
                strDtpgto = p_Value.Substring(0, 8)
            Else
                strDtpgto = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 8-character date cap.
    ''' </summary>
    Public Property Dtger() As String
        Get
            Return strDtger
        End Get
        Set(p_Value As String)
            If p_Value.Length > 8 Then
                strDtger = p_Value.Substring(0, 8)
            Else
                strDtger = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 6 characters, so the 7-character "1430159" is stored as "143015".
    ''' </summary>
    Public Property Horger() As String
        Get
            Return strHorger
        End Get
        Set(p_Value As String)
            If p_Value.Length > 6 Then
                strHorger = p_Value.Substring(0, 6)
            Else
                strHorger = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Single-character field like Aceite.
    ''' </summary>
    Public Property Outros() As String
        Get
            Return strOutros
        End Get
        Set(p_Value As String)
            If p_Value.Length > 1 Then
                strOutros = p_Value.Substring(0, 1)
            Else
                strOutros = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Longer text is cut at 64 characters with no error, so a 70-character note loses its last 6.
    ''' </summary>
    Public Property Obs() As String
        Get
            Return strObs
        End Get
        Set(p_Value As String)
            If p_Value.Length > 64 Then
                strObs = p_Value.Substring(0, 64)
            Else
                strObs = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the neighbouring string setters, this one stores any length and accepts Nothing
    ''' without throwing, since it never reads Length.
    ''' </summary>
    Public Property Sitdup() As String
        Get
            Return strSitdup
        End Get
        Set(p_Value As String)
            strSitdup = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 42 characters; a longer key keeps only its first 42.
    ''' </summary>
    Public Property Codchave() As String
        Get
            Return strCodchave
        End Get
        Set(p_Value As String)
            If p_Value.Length > 42 Then
                strCodchave = p_Value.Substring(0, 42)
            Else
                strCodchave = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 8-character date cap.
    ''' </summary>
    Public Property Dtcomp() As String
        Get
            Return strDtcomp
        End Get
        Set(p_Value As String)
            If p_Value.Length > 8 Then
                strDtcomp = p_Value.Substring(0, 8)
            Else
                strDtcomp = p_Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no link to Valtotal.
    ''' </summary>
    Public Property Imposto() As Double
        Get
            Return dblImposto
        End Get
        Set(p_Value As Double)
            dblImposto = p_Value
        End Set
    End Property

    Public Property Iss() As Double
        Get
            Return dblIss
        End Get
        Set(p_Value As Double)
            dblIss = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Integer fields from here to the end are stored without checks.
    ''' </summary>
    Public Property Lanatu() As Integer
        Get
            Return intLanatu
        End Get
        Set(p_Value As Integer)
            intLanatu = p_Value
        End Set
    End Property

    Public Property Codvend() As Integer
        Get
            Return intCodvend
        End Get
        Set(p_Value As Integer)
            intCodvend = p_Value
        End Set
    End Property

    Public Property Codrepcom() As Integer
        Get
            Return intCodrepcom
        End Get
        Set(p_Value As Integer)
            intCodrepcom = p_Value
        End Set
    End Property
End Class

''' <summary>
''' Read-only counterpart of basDuplicata: with no setters, its values come only from the XML passed
''' to a constructor, from a basDuplicata, or from base defaults.
''' </summary>
Public Class basDuplicataResumo
    Inherits absDuplicata

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Overload de constructor
    ''' </summary>
    ''' <param name="p_xmlEntrada">XML correspondente ao formato "in_dev_duplicataResumo.xsd"</param>
    Public Sub New(p_xmlEntrada As XDocument)

        ' Goes straight to the base XML constructor, so no length caps are applied to what it
        ' loads.
        MyBase.New(p_xmlEntrada)

    End Sub

    ''' <summary>
    ''' Values carry over as the basDuplicata stored them, already cut by its setters; passing
    ''' Nothing throws NullReferenceException on fnToXml.
    ''' </summary>
    Public Sub New(p_objDuplicata As basDuplicata)
        MyBase.New(p_objDuplicata.fnToXml())
    End Sub

    ''' <summary>
    '''   Clona o objeto DuplicataResumo
    ''' </summary>
    Public Function Clone() As basDuplicataResumo
        Try
            ' Rebuilds a separate read-only instance from this one's XML.
            Return New basDuplicataResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Getters return the inherited fields unchanged, so a value loaded from XML may be longer than
    ''' the lengths basDuplicata setters allow.
    ''' </summary>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    Public ReadOnly Property Tpdup() As Integer
        Get
            Return intTpdup
        End Get
    End Property

    Public ReadOnly Property Tpcodigo() As Integer
        Get
            Return intTpcodigo
        End Get
    End Property

    Public ReadOnly Property Codigo() As Integer
        Get
            Return intCodigo
        End Get
    End Property

    ''' <summary>
    ''' May exceed 20 characters when loaded from XML, because only basDuplicata clips this field.
    ''' </summary>
    Public ReadOnly Property Numdup() As String
        Get
            Return strNumdup
        End Get
    End Property

    Public ReadOnly Property Numnf() As String
        Get
            Return strNumnf
        End Get
    End Property

    Public ReadOnly Property Serienf() As String
        Get
            Return strSerienf
        End Get
    End Property

    Public ReadOnly Property Accdoc() As Integer
        Get
            Return intAccdoc
        End Get
    End Property

    Public ReadOnly Property Dtemiss() As String
        Get
            Return strDtemiss
        End Get
    End Property

    Public ReadOnly Property Dtvencto() As String
        Get
            Return strDtvencto
        End Get
    End Property

    Public ReadOnly Property Dtprorr() As String
        Get
            Return strDtprorr
        End Get
    End Property

    Public ReadOnly Property Aceite() As String
        Get
            Return strAceite
        End Get
    End Property

    Public ReadOnly Property Ctacontab() As String
        Get
            Return strCtacontab
        End Get
    End Property

    Public ReadOnly Property Codbco() As String
        Get
            Return strCodbco
        End Get
    End Property

    Public ReadOnly Property Codage() As String
        Get
            Return strCodage
        End Get
    End Property

    Public ReadOnly Property Tpcobr() As String
        Get
            Return strTpcobr
        End Get
    End Property

    Public ReadOnly Property Valmoradia() As Double
        Get
            Return dblValmoradia
        End Get
    End Property

    Public ReadOnly Property Dtdesccond() As String
        Get
            Return strDtdesccond
        End Get
    End Property

    Public ReadOnly Property Valdesccond() As Double
        Get
            Return dblValdesccond
        End Get
    End Property

    Public ReadOnly Property Dtmulta() As String
        Get
            Return strDtmulta
        End Get
    End Property

    Public ReadOnly Property Percmulta() As Double
        Get
            Return dblPercmulta
        End Get
    End Property

    Public ReadOnly Property Perccm() As Double
        Get
            Return dblPerccm
        End Get
    End Property

    Public ReadOnly Property Valabatem() As Double
        Get
            Return dblValabatem
        End Get
    End Property

    Public ReadOnly Property Valdup() As Double
        Get
            Return dblValdup
        End Get
    End Property

    Public ReadOnly Property Valdesc() As Double
        Get
            Return dblValdesc
        End Get
    End Property

    Public ReadOnly Property Valjuros() As Double
        Get
            Return dblValjuros
        End Get
    End Property

    Public ReadOnly Property Valoutded() As Double
        Get
            Return dblValoutded
        End Get
    End Property

    Public ReadOnly Property Valoutacr() As Double
        Get
            Return dblValoutacr
        End Get
    End Property

    Public ReadOnly Property Valmulta() As Double
        Get
            Return dblValmulta
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored total as loaded; it is not recomputed from the other amounts.
    ''' </summary>
    Public ReadOnly Property Valtotal() As Double
        Get
            Return dblValtotal
        End Get
    End Property

    Public ReadOnly Property Valparcial() As Double
        Get
            Return dblValparcial
        End Get
    End Property

    Public ReadOnly Property Portatual() As String
        Get
            Return strPortatual
        End Get
    End Property

    Public ReadOnly Property Dtpgto() As String
        Get
            Return strDtpgto
        End Get
    End Property

    Public ReadOnly Property Dtger() As String
        Get
            Return strDtger
        End Get
    End Property

    Public ReadOnly Property Horger() As String
        Get
            Return strHorger
        End Get
    End Property

    Public ReadOnly Property Outros() As String
        Get
            Return strOutros
        End Get
    End Property

    ''' <summary>
    ''' Not clipped here, so text loaded from XML may run past the 64 characters the basDuplicata
    ''' setter allows.
    ''' </summary>
    Public ReadOnly Property Obs() As String
        Get
            Return strObs
        End Get
    End Property

    ''' <summary>
    ''' Returned as loaded, with no length limit on either class.
    ''' </summary>
    Public ReadOnly Property Sitdup() As String
        Get
            Return strSitdup
        End Get
    End Property

    Public ReadOnly Property Codchave() As String
        Get
            Return strCodchave
        End Get
    End Property

    Public ReadOnly Property Dtcomp() As String
        Get
            Return strDtcomp
        End Get
    End Property

    Public ReadOnly Property Imposto() As Double
        Get
            Return dblImposto
        End Get
    End Property

    Public ReadOnly Property Iss() As Double
        Get
            Return dblIss
        End Get
    End Property

    Public ReadOnly Property Lanatu() As Integer
        Get
            Return intLanatu
        End Get
    End Property

    Public ReadOnly Property Codvend() As Integer
        Get
            Return intCodvend
        End Get
    End Property

    ''' <summary>
    ''' Last field in the view, returned as loaded like the other Integer fields.
    ''' </summary>
    Public ReadOnly Property Codrepcom() As Integer
        Get
            Return intCodrepcom
        End Get
    End Property
End Class
