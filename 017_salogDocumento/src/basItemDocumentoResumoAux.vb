' Holds one item of a document as a summary: material code and description, quantity, total value,
' and the ICMS and ICMS substitution fields, all loaded from XML. The tax situation code drives
' the rest. Its getter turns the code into labelled text, and the setters of the six ICMS amounts
' keep or zero a value according to that code. The code must therefore be in place before those
' amounts are set, or they are judged against the old code. Amounts are exposed as strings but
' held in numeric fields, so every setter converts and clamps its input.
Imports System.Xml.Serialization
Imports System.Xml.Linq

Public Class basItemDocumentoResumoAux
    Inherits absItemDocumento

#Region "Construtores"

    Public Sub New()


    End Sub

    ''' <summary>
    ''' Passes the XML straight to the base constructor, which fills the values that the properties
    ''' below read.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        MyBase.New(p_xmlEntrada)

    End Sub

    ''' <summary>
    ''' Copies another item by serialising it with fnToXml and loading that XML, so only what
    ''' fnToXml writes is carried over.
    ''' </summary>
    Public Sub New(ByVal p_objItemDocumento As basItemDocumento)

        MyBase.New(p_objItemDocumento.fnToXml)

    End Sub

    '''<summary>
    ''' Gerar instancia duplicada do objeto                                                                          
    ''' </summary>
    ''' <returns>Classe basItemDocumentoResumo</returns>
    ''' <remarks>Gerar instancia duplicada do objeto</remarks>
    Public Function Clone() As basItemDocumentoResumo
        ' The copy is of type basItemDocumentoResumo, not of this class, and it is built from this
        ' object's XML rather than from its fields.
        Try
            Return New basItemDocumentoResumo(Me.fnToXml)

        Catch excErro As Exception
            Throw excErro
        End Try
    End Function

#End Region

#Region "Propriedades"

    Public ReadOnly Property Item() As Integer
        Get
            Return Me.intItem
        End Get
    End Property

    Public ReadOnly Property Codmat() As String
        Get
            Return Me.strCodmat
        End Get
    End Property

    Public ReadOnly Property Dscmat() As String
        Get
            Return Me.strDscmat
        End Get
    End Property

    ''' <summary>
    ''' Returns the code, a hyphen and its description; for example, "20" gives "20-Com Redução de
    ''' Base do Cálculo". A code outside the listed cases gives the code followed by a bare hyphen,
    ''' such as "99-".
    ''' </summary>
    Public ReadOnly Property Codsittrib() As String
        Get
            Dim strRetorno As String = ""

            Select Case Me.strCodsittrib
                Case "00"
                    strRetorno = "Tributada Integralmente"

                Case "10"
                    strRetorno = "Tributada e com Cobrança ICMS por Subst.Tribut"

                Case "20"
                    strRetorno = "Com Redução de Base do Cálculo"

                Case "30"
                    strRetorno = "Isenta ou Não Trib e com Cob ICMS Subst.Tribut"

                Case "40"
                    strRetorno = "Isenta"

                Case "41"
                    strRetorno = "Não Tributada"

                Case "50"
                    strRetorno = "Com Suspensão"

                Case "51"
                    strRetorno = "Com Diferimento"

                Case "60"
                    strRetorno = "ICMS Cobrado Anteriormente por Subst.Tributária"

                Case "70"
                    strRetorno = "Com Red  Base de Cálc e Cob ICMS  Subst.Tribut"

                Case "90"
                    strRetorno = "Outros"

            End Select

            Return Me.strCodsittrib & "-" & strRetorno
        End Get
    End Property

    ''' <summary>
    ''' Stored as a number but typed as String: the getter returns the number converted to text. The
    ''' setter accepts any text and stores 0 when the text is not numeric or is below zero.
    ''' IsNumeric and the conversions follow the current culture's number format.
    ''' </summary>
    Public Property Valtotal() As String
        Get
            Return Me.dblValtotal
        End Get

        Set(value As String)

            'Checar se é um número válido 
            If IsNumeric(value) Then

                'Checar de é um valor válido 
                If value >= 0 Then

                    Me.dblValtotal = value

                Else

                    Me.dblValtotal = 0

                End If

            Else

                'A quantidade atribuída é inválida 
                Me.dblValtotal = 0

            End If

        End Set
    End Property

    ''' <summary>
    ''' Same clamping as Valtotal: "3,5" becomes 3.5 under a comma-decimal culture, while "-2" or
    ''' "abc" becomes 0.
    ''' </summary>
    Public Property Qtdmat() As String
        Get
            Return Me.dblQtdmat
        End Get

        Set(value As String)

            'Checar se é um número válido 
            If IsNumeric(value) Then

                'Checar de é um valor válido 
                If value >= 0 Then

                    Me.dblQtdmat = value

                Else

                    Me.dblQtdmat = 0

                End If

            Else

                'A quantidade atribuída é inválida 
                Me.dblQtdmat = 0

            End If

        End Set
    End Property

    ''' <summary>
    ''' Keeps the value only when the tax situation code is not 30, 40, 41 or 60. For those codes
    ''' any input is stored as 0, as are non-numeric and negative inputs.
    ''' </summary>
    Public Property Baseicms() As String
        Get
            Return Me.dblBaseicms
        End Get

        Set(value As String)

            'Checar se é um número válido 
            If IsNumeric(value) Then

                ' With code "30", setting "150" stores 0; with code "00", "150" stores 150 and
                ' "-5" stores 0. The code is read at set time, so changing it later does not
                ' revisit a value already stored.
                If Me.strCodsittrib <> "60" And Me.strCodsittrib <> "40" And Me.strCodsittrib <> "41" And Me.strCodsittrib <> "30" Then

                    'Checar de é um valor válido 
                    If value >= 0 Then

                        Me.dblBaseicms = value

                    Else

                        Me.dblBaseicms = 0

                    End If

                Else

                    Me.dblBaseicms = 0

                End If

            Else

                'A quantidade atribuída é inválida 
                Me.dblBaseicms = 0

            End If

        End Set
    End Property

    ''' <summary>
    ''' Same rule as Baseicms, applied to the rate: it is kept only outside codes 30, 40, 41 and 60.
    ''' </summary>
    Public Property Percicms() As String
        Get
            Return Me.dblPercicms
        End Get

        Set(value As String)

            'Checar se é um número válido 
            If IsNumeric(value) Then

                If Me.strCodsittrib <> "60" And Me.strCodsittrib <> "40" And Me.strCodsittrib <> "41" And Me.strCodsittrib <> "30" Then

                    'Checar de é um valor válido 
                    If value >= 0 Then

                        Me.dblPercicms = value

                    Else

                        Me.dblPercicms = 0

                    End If

                Else

                    Me.dblPercicms = 0

                End If

            Else

                'A quantidade atribuída é inválida 
                Me.dblPercicms = 0

            End If

        End Set
    End Property

    ''' <summary>
    ''' Same rule as Baseicms, applied to the ICMS amount itself.
    ''' </summary>
    Public Property Valicms() As String
        Get
            Return Me.dblValicms
        End Get

        Set(value As String)

            'Checar se é um número válido 
            If IsNumeric(value) Then

                If Me.strCodsittrib <> "60" And Me.strCodsittrib <> "40" And Me.strCodsittrib <> "41" And Me.strCodsittrib <> "30" Then

                    'Checar de é um valor válido 
                    If value >= 0 Then

                        Me.dblValicms = value

                    Else

                        Me.dblValicms = 0

                    End If

                Else

                    Me.dblValicms = 0

                End If

            Else

                'A quantidade atribuída é inválida 
                Me.dblValicms = 0

            End If

        End Set
    End Property

    ''' <summary>
    ''' The substitution base uses the opposite kind of filter: it is kept only for codes 10, 30 and
    ''' 70 and zeroed for all other codes. Code 30 therefore zeroes the ordinary ICMS fields but
    ''' keeps this one.
    ''' </summary>
    Public Property Baseicmss() As String
        Get
            Return Me.dblBaseicmss
        End Get

        Set(value As String)

            'Checar se é um número válido 
            If IsNumeric(value) Then

                ' With code "10", setting "200" stores 200; with code "00", or before any code is
                ' set, the same input stores 0. Negative or non-numeric input stores 0 under every
                ' code.
                If (Me.strCodsittrib = "10" Or Me.strCodsittrib = "30" Or Me.strCodsittrib = "70") Then

                    'Checar de é um valor válido 
                    If value >= 0 Then

                        Me.dblBaseicmss = value

                    Else

                        Me.dblBaseicmss = 0

                    End If

                Else

                    Me.dblBaseicmss = 0

                End If

            Else

                'A quantidade atribuída é inválida 
                Me.dblBaseicmss = 0

            End If

        End Set
    End Property

    ''' <summary>
    ''' Same filter as Baseicmss, applied to the substitution rate.
    ''' </summary>
    Public Property Percicmss() As String
        Get
            Return Me.dblPercicmss
        End Get

        Set(value As String)

            'Checar se é um número válido 
            If IsNumeric(value) Then

                If (Me.strCodsittrib = "10" Or Me.strCodsittrib = "30" Or Me.strCodsittrib = "70") Then

                    'Checar de é um valor válido 
                    If value >= 0 Then

                        Me.dblPercicmss = value

                    Else

                        Me.dblPercicmss = 0

                    End If

                Else

                    Me.dblPercicmss = 0

                End If

            Else

                'A quantidade atribuída é inválida 
                Me.dblPercicmss = 0

            End If

        End Set
    End Property

    ''' <summary>
    ''' Same filter as Baseicmss, applied to the substitution amount, so base, rate and amount stay
    ''' consistent for a given code.
    ''' </summary>
    Public Property Valicmss() As String
        Get
            Return Me.dblValicmss
        End Get

        Set(value As String)

            'Checar se é um número válido 
            If IsNumeric(value) Then

                If (Me.strCodsittrib = "10" Or Me.strCodsittrib = "30" Or Me.strCodsittrib = "70") Then

                    'Checar de é um valor válido 
                    If value >= 0 Then

                        Me.dblValicmss = value

                    Else

                        Me.dblValicmss = 0

                    End If

                Else

                    Me.dblValicmss = 0

                End If

            Else

                'A quantidade atribuída é inválida 
                Me.dblValicmss = 0

            End If

        End Set
    End Property


#End Region


End Class
