''' <summary>
''' Builds one fixed-width text line of record type 70 from values supplied as strings. Each setter
''' normalizes its value on assignment: it zero-fills numbers on the left, pads text with spaces on
''' the right and cuts anything too long, so fields are stored in final form. fnToString joins them
''' in record order with no separators, and ToString returns that line. Only the type code is set by
''' the constructor, so every field must be assigned first. When all are set, the line is 126
''' characters long.
''' </summary>
Friend Class basRegistro_70
    '****Tipo Registro 70 - Notas de Conhecimento de Transporte 07

    Dim aTipo As String                 'Tipo do registro
    ''' <summary>
    ''' Kept as 14 digits; a shorter number is zero-filled on the left by the setter.
    ''' </summary>
    Dim aCNPJ As String                             '14 posições                          
    ''' <summary>
    ''' Upper-cased by the setter, so letters are stored in capitals.
    ''' </summary>
    Dim aInscEst As String                          '14 posições
    Dim aData As String
    Dim aUF As String
    Dim aModelo As String
    Dim aSerie As String
    Dim aSubserie As String
    Dim aNumNf As String
    Dim aCFOP As String
    ''' <summary>
    ''' Money fields store digits only, cents in the last two, with ValTotal at 13 positions and the
    ''' other four at 14.
    ''' </summary>
    Dim aValTotal As String
    Dim aBaseICMS As String
    Dim aValICMS As String
    Dim aValIsentoICMS As String
    Dim aOutras As String
    ''' <summary>
    ''' Holds one digit; any number is accepted and cut to its first digit.
    ''' </summary>
    Dim aModalidadeFrete As String
    Dim aSituacao As String
    Dim sDescricao As String = "Nota Fiscal de Conhecimento de Transporte"

    ''' <summary>
    ''' The type code is the only field set here; money fields left unset make fnToString throw.
    ''' </summary>
    Public Sub New()                'Construtor da class
        Try
            aTipo = "70"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Joins fields in record order: type at 1–2, CNPJ at 3–16, InscEst at 17–30 and Data at 31–38.
    ''' UF, Modelo, Serie, Subserie, NumNf and CFOP follow up to position 55, the five money fields
    ''' run to 124, and the two one-digit codes sit at 125 and 126. Calling Trim on an unset money
    ''' field throws NullReferenceException, while other unset fields add nothing and shift the rest
    ''' left.
    ''' </summary>
    Private Function fnToString() As String
        Try
            fnToString = aTipo & _
                        aCNPJ & _
                        aInscEst & _
                        aData & _
                        aUF & _
                        aModelo & _
                        aSerie & _
                        aSubserie & _
                        aNumNf & _
                        aCFOP & _
                        aValTotal.Trim & _
                        aBaseICMS.Trim & _
                        aValICMS.Trim & _
                        aValIsentoICMS.Trim & _
                        aOutras.Trim & _
                        aModalidadeFrete & _
                        aSituacao
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Always 70, set by the constructor and not writable.
    ''' </summary>
    ReadOnly Property Tipo() As String
        Get
            Return aTipo
        End Get
    End Property

    '14 posições                          
    Property CNPJ() As String
        Get
            Return aCNPJ
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input becomes zero, so an empty CNPJ is written as fourteen zeros.
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' CDbl must read the text as a number, so punctuation such as a slash or dash
                ' makes it throw; digits alone work. Fourteen digits fit exactly in a Double, and
                ' 123 formats as 00000000000123.
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0"c)
                End If
                aCNPJ = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '14 posições
    Property InscEst() As String
        Get
            Return aInscEst
        End Get
        Set(ByVal Value As String)
            Try
                ' Commas and dots are removed, then the text is cut or space-padded on the right
                ' to 14 and upper-cased, so ab-12 becomes AB-12 plus nine spaces.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14)
                End If
                aInscEst = Value.ToUpper
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Data() As String
        Get
            Return aData
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Blank gives 00000000 and 1234 gives 00001234. The pattern has no decimal places
                ' or group separator, so fractions are rounded away and no separator needs
                ' stripping here.
                Value = Format(CDbl(Value.Replace(".", ",")), "00000000")
                If Value.Length > 8 Then
                    Value = Value.Substring(0, 8)
                ElseIf Value.Length < 8 Then
                    Value = Value.PadRight(8, "0"c)
                End If
                aData = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '9. UF do Conhecimento		(Modelo 07)
    Property UF() As String
        Get
            Return aUF
        End Get
        Set(ByVal Value As String)
            Try
                ' Cut or padded with spaces to two characters, so SP stays SP and S becomes S plus
                ' a space; no case change is made. Passing Nothing makes the Length call throw.
                If Value.Length > 2 Then
                    Value = Value.Substring(0, 2)
                ElseIf Value.Length < 2 Then
                    Value = Value.PadRight(2)
                End If
                aUF = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '10.Modelo do Conhecimento		(Modelo 07)
    Property Modelo() As String
        Get
            Return aModelo
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' 7 formats as 07; anything from 100 up keeps its first two digits.
                Value = Format(CDbl(Value.Replace(".", ",")), "00")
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
                ' Only one position here: A1 keeps A, and an empty string becomes one space.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 1 Then
                    Value = Value.Substring(0, 1)
                ElseIf Value.Length < 1 Then
                    Value = Value.PadRight(1)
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
                ' Two positions, space-padded on the right.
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

    Property NumNf() As String
        Get
            Return aNumNf
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input becomes zero so the later Format has a number, giving 000000.
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' A number longer than 6 keeps its rightmost six characters, so 1234567 gives
                ' 234567. The cut below keeps the leftmost six instead.
                If Value.Trim.Length > 6 Then
                    Value = Value.Trim.Substring(Value.Trim.Length - 6)
                End If
                ' After the right-hand cut, at most six digits reach Format, which left-fills them
                ' with zeros: 42 gives 000042.
                Value = Format(CDbl(Value.Replace(".", ",")), "000000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")

                If Value.Length > 6 Then
                    Value = Value.Substring(0, 6)
                ElseIf Value.Length < 6 Then
                    Value = Value.PadRight(6, "0"c)
                End If
                aNumNf = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '12. CFOP					(Modelo 01, 1A 07)
    Property CFOP() As String
        Get
            Return aCFOP
        End Get
        Set(ByVal Value As String)
            Try
                ' Blank input becomes 0 and is written as 0000.
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Dots are dropped first, so 5.102 gives 5102. Shorter numbers are zero-filled on
                ' the left to 4.
                Value = Format(CDbl(Value.Replace(".", "")), "0000")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                ' A CFOP of five or more digits keeps its leftmost four: 51021 gives 5102.
                If Value.Length > 4 Then
                    Value = Value.Substring(0, 4)
                ElseIf Value.Length < 4 Then
                    Value = Value.PadRight(4, "0"c)
                End If
                aCFOP = Value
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
                ' 13 positions with 11 integer digits: 1500 gives 00000001500.00 and then
                ' 0000000150000.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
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
                ' Fourteen positions, one more than ValTotal: 1500 gives 00000000150000. The
                ' twelve integer digits leave room up to 999999999999.99 before the cut drops
                ' cents.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "000000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0"c)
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
                ' Same 14-position layout as BaseICMS; 0,5 reads as 0.5 and ends as
                ' 00000000000050.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "000000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0"c)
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
                ' Blank or whitespace input becomes fourteen zeros. Text that is not a number,
                ' such as 1.234,56 once its comma turns into a dot, makes Double.Parse throw
                ' FormatException.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "000000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0"c)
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
                ' Format writes the current culture's decimal mark, so both comma and dot are
                ' removed next to leave digits only.
                Value = Format(Double.Parse(Value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "000000000000.00")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 14 Then
                    Value = Value.Substring(0, 14)
                ElseIf Value.Length < 14 Then
                    Value = Value.PadRight(14, "0"c)
                End If
                aOutras = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '16. Modalidade do Frete			(Modelo 07)
    'Para Emitente, informar:
    '0 - Por conta própria do emitente;
    '1 - Por conta própria do destinatário. 
    'Para Tomador, informar:
    '1 - Por conta do emitente;
    '2 - Por conta do destinatário. 
    'Para Eventual, informar:
    '2 - Por conta e ordem de terceiros, com ICMS diferido (destinatário).
    Property ModalidadeFrete() As String
        Get
            Return aModalidadeFrete
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Trim = "" Then
                    Value = "0"
                End If
                ' Blank becomes 0; a two-digit input such as 12 formats as 12 and the cut keeps
                ' only its first digit, 1.
                Value = Format(CDbl(Value.Replace(".", ",")), "0")
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 1 Then
                    Value = Value.Substring(0, 1)
                ElseIf Value.Length < 1 Then
                    Value = Value.PadRight(1, "0"c)
                End If
                aModalidadeFrete = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Situacao() As String
        Get
            Return aSituacao
        End Get
        Set(ByVal Value As String)
            Try
                ' One character from the text as given: an empty string becomes a space, and
                ' longer text keeps its first character.
                Value = Value.Replace(",", "")
                Value = Value.Replace(".", "")
                If Value.Length > 1 Then
                    Value = Value.Substring(0, 1)
                ElseIf Value.Length < 1 Then
                    Value = Value.PadRight(1)
                End If
                aSituacao = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Builds the line anew on each read from the current field values.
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
