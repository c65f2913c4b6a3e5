''' <summary>
''' Holds one type 77 service item line. Every setter forces a fixed width, so with all fields set
''' the line is 123 characters.
''' </summary>
Class basRegistro_77
    ''' <summary>
    ''' Record type code, set once by the constructor to "77" and readable only through Tipo, so
    ''' every line built by this class starts with "77".
    ''' </summary>
    Dim aTipo As String
    ''' <summary>
    ''' Each field below holds text that a setter has already formatted to its fixed width. Until
    ''' its setter runs, a field is Nothing.
    ''' </summary>
    Dim aCNPJ As String
    Dim aModelo As String
    Dim aSerie As String
    Dim aSubserie As String
    Dim aNumNf As String
    Dim aCFOP As String
    Dim aZero As String
    Dim aNumItem As String
    Dim aCodServ As String
    Dim aQuantidade As String
    Dim aValServ As String
    Dim aValDesc As String
    Dim aValBaseICMS As String
    Dim aAliquotaICMS As String
    Dim aCNPJdestino As String
    Dim aZeros As String

    Dim sDescricao As String = "SERVICOS DE COMUNICACAO E TELECOMUNICACAO"
#Region " Construtor"

    ''' <summary>
    ''' Only the type code and the constant filler are set here. Every other field stays Nothing
    ''' until its setter is called, so a caller must set all of them before reading ToString to get
    ''' the full 123-character line.
    ''' </summary>
    Public Sub New()
        Try
            aTipo = "77"
            ' A fixed single "0" filler between CFOP and NumItem. It has no setter.
            aZero = "0"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Funcoes Privadas"

    ''' <summary>
    ''' With every setter called, the widths add up as 2+14+2+3+2+6+4+1+3+11+13+12+12+12+2+14+10 =
    ''' 123. Unset fields that are not trimmed join as empty text under &amp;, which gives a shorter
    ''' line and shifts every later position. Trim leaves the numeric fields unchanged, because
    ''' their setters never store spaces.
    ''' </summary>
    Private Function fnToString() As String
        Try
            ' This order is the line layout, with the constant Zero between CFOP and NumItem.
            ' Moving or resizing a field shifts all later positions. Fields called with Trim throw
            ' NullReferenceException if never set.
            Return (aTipo & aCNPJ & aModelo & aSerie & aSubserie & aNumNf & aCFOP & aZero & aNumItem & aCodServ & aQuantidade.Trim & aValServ.Trim & aValDesc.Trim _
                    & aValBaseICMS.Trim & aAliquotaICMS.Trim & aCNPJdestino & aZeros)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Propriedades"
    ''' <summary>
    ''' No setter, so the value is always the "77" assigned in the constructor.
    ''' </summary>
    Public ReadOnly Property Tipo() As String
        Get
            Return aTipo
        End Get
    End Property
    Public Property CNPJ() As String
        Get
            Return aCNPJ
        End Get
        Set(ByVal Value As String)
            ' The conversion result is assigned to the field only as the last step, so if parsing
            ' throws, the field keeps its previous value and the exception goes to the caller.
            Try
                ' Blank input gives fourteen zeros. A null Value throws at Trim.
                If Value.Trim = "" Then Value = "0"
                ' Leading zeros are restored, so "123" becomes "00000000000123". Dots are turned
                ' into commas before CDbl rather than stripped, so pass bare digits.
                Value = Format((CDbl(Value.Replace(".", ","))), "00000000000000")
                ' The mask has no decimals, so Format emits no separator for a normal number.
                ' These two Replace calls only clear any separator that remains.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' A value of 10^14 or more formats to fifteen or more digits, and the leftmost
                ' fourteen are kept, so high-order digits stay and the last ones are lost.
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0")
                End If
                aCNPJ = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Modelo() As String
        Get
            Return aModelo
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank text becomes "0", so an empty model is stored as "00". "1" becomes "01".
                If Value.Trim = "" Then Value = "0"
                ' Two-digit number. Text that cannot be parsed makes CDbl throw, and the old value
                ' stays.
                Value = Format((CDbl(Value.Replace(".", ","))), "00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' A model number of 100 or more formats to three digits, and only the first two
                ' are kept, so 123 becomes "12".
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2, "0")
                End If
                aModelo = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property Serie() As String
        Get
            Return aSerie
        End Get
        Set(ByVal Value As String)
            ' No blank-to-zero step: empty text is stored as three spaces. A null Value throws at
            ' Replace.
            Try
                ' Text field padded on the right with spaces to three characters.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 3 Then
                    Value = Value.Substring(0, 3)
                ElseIf Value.Length < 3 Then
                    Value = Value.PadRight(3)
                End If
                aSerie = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same text rules as Serie at width two. Empty text becomes two spaces, and "ABC" keeps "AB".
    ''' </summary>
    Public Property Subserie() As String
        Get
            Return aSubserie
        End Get
        Set(ByVal Value As String)
            Try
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2)
                End If
                aSubserie = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property NumNf() As String
        Get
            Return aNumNf
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input ends up as "000000".
                If Value.Trim = "" Then Value = "0"
                ' Keeps the last six characters before parsing: "1234567" becomes "234567".
                If Value.Trim.Length > 6 Then Value = Value.Trim.Substring(Value.Trim.Length - 6)
                ' Because of the trimming above, at most six characters reach the mask, so a plain
                ' whole number always comes out exactly six digits long. "42" becomes "000042".
                Value = Format((CDbl(Value.Replace(".", ","))), "000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6, "0")
                End If
                aNumNf = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property CFOP() As String
        Get
            Return aCFOP
        End Get
        Set(ByVal Value As String)
            Try
                ' Unlike the other numeric setters, dots are deleted before parsing rather than
                ' turned into commas, so "5.102" is read as 5102 and stored as "5102".
                If Value.Trim = "" Then Value = "0"
                ' Four-digit number. A fraction is rounded away by the mask.
                Value = Format((CDbl(Value.Replace(".", ""))), "0000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' Codes of 10000 or more keep their first four digits, so 51020 becomes "5102".
                If Value.Length > 4 Then
                    Value = Value.Substring(0, 4)
                ElseIf Value.Length < 4 Then
                    Value = Value.PadRight(4, "0")
                End If
                aCFOP = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public ReadOnly Property Zero() As String
        Get
            Return aZero
        End Get
    End Property

    Public Property NumItem() As String
        Get
            Return aNumItem
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input gives "000".
                If Value.Trim = "" Then Value = "0"
                ' Three digits, so item 1 becomes "001". Item numbers past 999 keep their leftmost
                ' three digits: 1000 becomes "100".
                Value = Format((CDbl(Value.Replace(".", ","))), "000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 3 Then
                    Value = Value.Substring(0, 3)
                ElseIf Value.Length < 3 Then
                    Value = Value.PadRight(3, "0")
                End If
                aNumItem = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property CodServ() As String
        Get
            Return aCodServ
        End Get
        Set(ByVal Value As String)
            Try
                ' Text field up to 11 characters, padded with spaces. Unlike InscEst in type 76,
                ' it is not uppercased.
                Value = Value.Replace(",", "")
                ' Separators are removed before truncation, so up to eleven of the remaining
                ' characters are kept. Longer codes lose their tail.
                Value = Value.Replace(".", "")
                If Value.Length > 11 Then
                    Value = Value.Substring(0, 11)
                ElseIf Value.Length < 11 Then
                    Value = Value.PadRight(11)
                End If
                aCodServ = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property Quantidade() As String
        Get
            Return aQuantidade
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input gives thirteen zeros.
                If Value.Trim = "" Then Value = "0"
                ' Three decimals are kept and the separator removed: 2.5 becomes "0000000002,500",
                ' then "0000000002500". That is 10 integer digits plus 3 decimals, 13 in all.
                Value = Format((Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)), "0000000000.000")
                ' Format writes the decimal mark of the current culture, so both candidates are
                ' removed to leave only digits. The input side accepts either a comma or a dot,
                ' because commas are turned into dots and parsed with InvariantCulture.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' A quantity of 10^10 or more formats with eleven or more integer digits and is
                ' cut to its leftmost thirteen characters. 12345678901.5 gives "12345678901500",
                ' stored as "1234567890150".
                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0")
                End If
                aQuantidade = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property


    Public Property ValServ() As String
        Get
            Return aValServ
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input gives twelve zeros. "1,5" and "1.5" both parse as 1.5 and are stored
                ' as "000000000150".
                If Value.Trim = "" Then Value = "0"
                ' Two implied decimals in 12 digits: 99.9 becomes "000000009990".
                Value = Format((Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)), "0000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' Amounts of 10^10 or more exceed twelve digits and are cut from the right, so the
                ' cents and then the lower integer digits are lost.
                If Value.Length > 12 Then
                    Value = Value.Substring(0, 12)
                ElseIf Value.Length < 12 Then
                    Value = Value.PadRight(12, "0")
                End If
                aValServ = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property ValDesc() As String
        Get
            Return aValDesc
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input gives twelve zeros. A thousands mark such as "1.234,50" becomes
                ' "1.234.50" after the comma replacement, and Double.Parse then throws.
                If Value.Trim = "" Then Value = "0"
                ' Same 12-digit implied-decimal layout as ValServ.
                Value = Format((Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)), "0000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 12 Then
                    Value = Value.Substring(0, 12)
                ElseIf Value.Length < 12 Then
                    Value = Value.PadRight(12, "0")
                End If
                aValDesc = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property ValBaseICMS() As String
        Get
            Return aValBaseICMS
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input gives twelve zeros. The value goes into the line right after
                ' ValDesc, so both must be set for the positions that follow to line up.
                If Value.Trim = "" Then Value = "0"
                ' Same 12-digit implied-decimal layout as ValServ.
                Value = Format((Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)), "0000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 12 Then
                    Value = Value.Substring(0, 12)
                ElseIf Value.Length < 12 Then
                    Value = Value.PadRight(12, "0")
                End If
                aValBaseICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property AliquotaICMS() As String
        Get
            Return aAliquotaICMS
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input gives "00".
                If Value.Trim = "" Then Value = "0"
                ' Whole number in two digits, so 7 becomes "07".
                Value = Format((CDbl(Value.Replace(".", ","))), "00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' A rate of 100 or more gives three digits, and the first two are kept, so 100
                ' becomes "10".
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2, "0")
                End If
                aAliquotaICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public Property CNPJdestino() As String
        Get
            Return aCNPJdestino
        End Get
        Set(ByVal Value As String)
            Try
                ' Unlike CNPJ, which follows Modelo near the start, this value sits near the end
                ' of the line, just before Zeros.
                If Value.Trim = "" Then Value = "0"
                ' Same 14-digit handling as CNPJ. Blank input gives fourteen zeros.
                Value = Format((CDbl(Value.Replace(".", ","))), "00000000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0")
                End If
                aCNPJdestino = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property Zeros() As String
        Get
            Return aZeros
        End Get
        Set(ByVal Value As String)
            Try
                ' Although the field is named for zeros, any number passed in is kept, so 42
                ' becomes "0000000042". It forms the last ten characters of the line.
                If Value.Trim = "" Then Value = "0"
                ' Ten-digit numeric field. Blank input gives "0000000000".
                Value = Format((CDbl(Value.Replace(".", ","))), "0000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 10 Then
                    Value = Value.Substring(0, 10)
                ElseIf Value.Length < 10 Then
                    Value = Value.PadRight(10, "0")
                End If
                aZeros = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property


    ''' <summary>
    ''' A property, not an override of Object.ToString. Through an Object reference it returns the
    ''' type name, not the line.
    ''' </summary>
    Public ReadOnly Property ToString() As String
        Get
            ' The line is rebuilt on every read, with nothing cached, so setter calls made after
            ' one read show up in the next. A NullReferenceException from an unset trimmed field
            ' surfaces here.
            Try
                Return fnToString()
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property


#End Region

End Class
