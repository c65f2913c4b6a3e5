''' <summary>
''' Builds one fixed-width text line of record type 61 from values given as strings. Each property
''' setter normalizes its input at once: it strips commas and dots, formats numbers with leading
''' zeros, and cuts or pads to the field's width, so the stored fields are already in final form.
''' fnToString then joins the fields in record order, and the ToString property exposes that line.
''' The constructor sets only the type code, so every other field must be assigned before ToString
''' is read. With all fields set, the line is 126 characters long.
''' </summary>
Friend Class basRegistro_61
    '****Tipo Registro 61

    Dim aTipo As String
    ''' <summary>
    ''' Filled with spaces by the Brancos1 setter. An unset field adds nothing to the line and
    ''' shifts every later position left.
    ''' </summary>
    Dim aBrancos1 As String     '14 posições                          
    Dim aBrancos2 As String     '14 posições                          
    ''' <summary>
    ''' Holds 8 digits; the setter turns a number into zero-filled text and does not check it as a
    ''' date.
    ''' </summary>
    Dim aDataEmissao As String
    Dim aModelo As String
    Dim aSerie As String
    Dim aSubserie As String
    Dim aNumDocIni As String
    Dim aNumDocFin As String
    ''' <summary>
    ''' Money fields hold digits only, with the last two as cents and no decimal mark.
    ''' </summary>
    Dim aValTotal As String
    Dim aBaseICMS As String
    Dim aValICMS As String
    Dim aValIsentoICMS As String
    Dim aOutras As String
    ''' <summary>
    ''' Holds the rate in 4 digits, two of them decimals.
    ''' </summary>
    Dim aAliquotaICMS As String
    Dim aBranco As String                'Posição.: 126 a 126
    Dim sDescricao As String = "Notas fiscais modelos 2, 4, 13, 14, 15, 16"

    ''' <summary>
    ''' Only the type code is set here; all other fields stay Nothing until their setters run.
    ''' </summary>
    Public Sub New()                'Construtor da class
        Try
            aTipo = "61"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Concatenates the stored fields in record order with no separators, so each field's width
    ''' fixes the positions of all that follow. Unset text fields join as empty strings, but calling
    ''' Trim on an unset money field throws NullReferenceException. ValTotal, BaseICMS, ValICMS,
    ''' ValIsentoICMS, Outras and AliquotaICMS must therefore all be set first.
    ''' </summary>
    Private Function fnToString() As String
        Try
            fnToString = aTipo & _
                        aBrancos1 & _
                        aBrancos2 & _
                        aDataEmissao & _
                        aModelo & _
                        aSerie & _
                        aSubserie & _
                        aNumDocIni & _
                        aNumDocFin & _
                        aValTotal.Trim & _
                        aBaseICMS.Trim & _
                        aValICMS.Trim & _
                        aValIsentoICMS.Trim & _
                        aOutras.Trim & _
                        aAliquotaICMS.Trim & _
                        aBranco
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fixed at 61 by the constructor; there is no setter.
    ''' </summary>
    ReadOnly Property Tipo() As String
        Get
            Return aTipo
        End Get
    End Property

    '14 posições                          
    Property Brancos1() As String
        Get
            Return aBrancos1
        End Get
        Set(ByVal Value As String)
            ' Commas and dots are removed, then the text is cut to its first 14 characters or
            ' padded with spaces on the right, so an empty string becomes 14 spaces. Passing
            ' Nothing makes Replace throw, and the exception is passed on to the caller.
            Try
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14)
                End If
                aBrancos1 = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '14 posições                          
    Property Brancos2() As String
        Get
            Return aBrancos2
        End Get
        Set(ByVal Value As String)
            ' Mirrors Brancos1 for the second 14-position block, which ends at position 30 of the
            ' line.
            Try
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14)
                End If
                aBrancos2 = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property DataEmissao() As String
        Get
            Return aDataEmissao
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank or whitespace-only input is treated as zero so CDbl has a number to read;
                ' it then becomes eight zeros.
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Any dot is turned into a comma before CDbl converts the text. The "00000000"
                ' pattern left-fills with zeros, so 1234 gives 00001234. Text with other
                ' characters, such as a slash, makes CDbl throw.
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' A number over 8 digits keeps its leftmost eight; the pad branch only matters if
                ' Format returned fewer characters.
                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8, "0"c)
                End If
                aDataEmissao = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Modelo() As String
        Get
            Return aModelo
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Two digits: 2 becomes 02, so single-digit models are zero-filled on the left.
                ' 123 formats as 123, and the cut below keeps 12.
                Value = Format(CDbl(Value.Replace(".", ",")), "00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2, "0"c)
                End If
                aModelo = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Serie() As String
        Get
            Return aSerie
        End Get
        Set(ByVal Value As String)
            Try
                ' Keeps the text as given, minus commas and dots, and pads on the right with
                ' spaces rather than zeros: "1" becomes "1" followed by two spaces.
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

    Property Subserie() As String
        Get
            Return aSubserie
        End Get
        Set(ByVal Value As String)
            Try
                ' Same padding as Serie but to two positions.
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

    Property NumDocIni() As String
        Get
            Return aNumDocIni
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Six digits: 42 gives 000042. A number of seven or more digits keeps its leftmost
                ' six, so 1234567 gives 123456.
                Value = Format(CDbl(Value.Replace(".", ",")), "000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6, "0"c)
                End If
                aNumDocIni = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property NumDocFin() As String
        Get
            Return aNumDocFin
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Formatted exactly like NumDocIni.
                Value = Format(CDbl(Value.Replace(".", ",")), "000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6, "0"c)
                End If
                aNumDocFin = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property ValTotal() As String
        Get
            Return aValTotal
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' "1234.56" or "1234,56" is read as 1234.56 in any culture and formats as
                ' 00000001234,56. With the decimal mark removed it becomes 0000000123456: 11
                ' integer digits and 2 cents in 13 positions. A value
                ' of 100 billion or more gives more than 13 digits, and the cut drops the trailing
                ' cents. A minus sign also takes a position. BaseICMS, ValIsentoICMS and Outras
                ' follow the same rule.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                ' Format writes the decimal mark of the current culture, which may be a dot or a
                ' comma, so both are stripped to leave digits only.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0"c)
                End If
                aValTotal = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property BaseICMS() As String
        Get
            Return aBaseICMS
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Input with a thousands separator, such as 1.234,56, becomes 1.234.56 and makes
                ' Double.Parse throw FormatException, which reaches the caller.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0"c)
                End If
                aBaseICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property ValICMS() As String
        Get
            Return aValICMS
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' One integer digit fewer than the other money fields: 45.9 formats to
                ' 0000000045.90 and leaves 000000004590, 12 positions.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "0000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 12 Then
                    Value = Value.Substring(0, 12)
                ElseIf Value.Length < 12 Then
                    Value = Value.PadRight(12, "0"c)
                End If
                aValICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property ValIsentoICMS() As String
        Get
            Return aValIsentoICMS
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Digits beyond the second decimal are rounded away by Format, so only cents reach
                ' the field.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0"c)
                End If
                aValIsentoICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Outras() As String
        Get
            Return aOutras
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Zero, blank or whitespace input all give thirteen zeros.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 13 Then
                    Value = Value.Substring(0, 13)
                ElseIf Value.Length < 13 Then
                    Value = Value.PadRight(13, "0"c)
                End If
                aOutras = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property AliquotaICMS() As String
        Get
            Return aAliquotaICMS
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' 17 formats to 17.00 and 7,5 to 07.50, giving 1700 and 0750. A rate of 100 or
                ' more formats as 100.00, and the cut keeps 1000.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 4 Then
                    Value = Value.Substring(0, 4)
                ElseIf Value.Length < 4 Then
                    Value = Value.PadRight(4, "0"c)
                End If
                aAliquotaICMS = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Branco() As String             'Brancos
        Get
            Return aBranco
        End Get
        Set(ByVal Value As String)
            Try
                ' One character, a space when given an empty string; this is the last position of
                ' the line, 126.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 1 Then
                    Value = Value.Substring(0, 1)
                ElseIf Value.Length < 1 Then
                    Value = Value.PadRight(1)
                End If
                aBranco = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Builds the line anew on each read, so later setter calls show up on the next read.
    ''' </summary>
    ReadOnly Property ToString() As String
        Get
            Try
                Return fnToString()
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property
End Class
