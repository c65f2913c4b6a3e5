''' <summary>
''' Builds one fixed-width text line for a type 50 record from the data of one note. Each property
''' setter turns its raw input into the exact width of its field when it is assigned, by cutting,
''' padding, zero-filling or reformatting a number, and stores the result in a private field. The
''' ToString property then joins the stored fields in a fixed order. Setters may be called in any
''' order, and a later assignment replaces the earlier value. Each setter rethrows any exception,
''' such as one caused by a null or non-numeric value.
''' </summary>
Class basRegistro_50

    ''' <summary>
    ''' Each field holds the final text for its slot in the line, already cut or padded by its
    ''' setter; apart from aTipo, a field stays Nothing until its property is assigned.
    ''' </summary>
    Private aTipo As String
    Private aCNPJ As String
    Private aInscEst As String
    Private aData As String
    Private aUF As String
    Private aModelo As String
    Private aSerie As String
    Private aNumNf As String
    Private aCFOP As String
    Private aEmitente As String
    Private aValTotal As String
    Private aBaseICMS As String
    Private aValICMS As String
    Private aValIsentoICMS As String
    Private aOutras As String
    Private aAliquotaICMS As String
    Private aSituacao As String

    Private sDescricao As String = "Nota Fiscal modelos 01, 04, 06, 21, 22"

    ' Classe instanciada
    Public Sub New()
        Try
            ' The type code is set only here and exposed through the read-only Tipo property, so
            ' every line starts with 50.
            Me.aTipo = "50"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnToString() As String
        Dim sRetorno As String

        Try
            ' Field widths add up to 2+14+14+8+2+2+3+6+4+1+5×13+4+1 = 126 characters. The six
            ' value fields are called with Trim, so each must be assigned first or the call throws
            ' on a null string. Other unset fields join as empty text and shorten the line.
            sRetorno = Me.aTipo _
                       & Me.aCNPJ _
                       & Me.aInscEst _
                       & Me.aData _
                       & Me.aUF _
                       & Me.aModelo _
                       & Me.aSerie _
                       & Me.aNumNf _
                       & Me.aCFOP _
                       & Me.aEmitente _
                       & Me.aValTotal.Trim _
                       & Me.aBaseICMS.Trim _
                       & Me.aValICMS.Trim _
                       & Me.aValIsentoICMS.Trim _
                       & Me.aOutras.Trim _
                       & Me.aAliquotaICMS.Trim _
                       & Me.aSituacao
        Catch ex As Exception
            Throw ex
        End Try

        Return sRetorno
    End Function

    Public ReadOnly Property Tipo As String
        Get
            Return Me.aTipo
        End Get
    End Property

    Property CNPJ As String
        Get
            Return Me.aCNPJ
        End Get
        Set(value As String)
            Try
                ' Keeps the first 14 characters of a longer value or left-fills a shorter one with
                ' zeros, so 12345 becomes 00000000012345.
                If (value.Length > 14) Then
                    value = value.Substring(0, 14)
                ElseIf (value.Length < 14) Then
                    value = value.PadLeft(14, "0")
                End If
                Me.aCNPJ = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property InscEst As String
        Get
            Return Me.aInscEst
        End Get
        Set(value As String)
            Try
                ' The field is free text: a longer value is cut to 14 characters, a shorter one
                ' gets trailing spaces, and the result is upper-cased.
                If (value.Length > 14) Then
                    value = value.Substring(0, 14)
                ElseIf value.Length < 14 Then
                    value = value.PadRight(14)
                End If

                Me.aInscEst = value.ToUpper
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Data As String
        Get
            Return Me.aData
        End Get
        Set(value As String)
            Try
                ' Blank input becomes 0, which formats to eight zeros. The value is handled as a
                ' number, so 5 is zero-filled to 00000005, a fraction is rounded away, and a
                ' nine-digit result is cut to its first eight digits.
                If value.Trim = "" Then value = "0"

                ' The dot is swapped for a comma before CDbl, which reads the text by the current
                ' culture's rules; text that is not a number makes CDbl throw.
                value = Format(CDbl(value.Replace(".", ",")), "00000000")

                If value.Length > 8 Then
                    value = value.Substring(0, 8)
                ElseIf value.Length < 8 Then
                    value = value.PadRight(8, "0")
                End If

                Me.aData = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property UF As String
        Get
            Return Me.aUF
        End Get
        Set(value As String)
            Try
                If value.Length > 2 Then
                    value = value.Substring(0, 2)
                ElseIf value.Length < 2 Then
                    value = value.PadRight(2)
                End If
                Me.aUF = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Modelo As String
        Get
            Return Me.aModelo
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' Two-digit model: 1 becomes 01, and a three-digit number such as 123 is cut to
                ' its first two digits, 12.
                value = Format(CDbl(value.Replace(".", ",")), "00")

                If value.Length > 2 Then
                    value = value.Substring(0, 2)
                ElseIf value.Length < 2 Then
                    value = value.PadRight(2, "0")
                End If
                Me.aModelo = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Serie As String
        Get
            Return Me.aSerie
        End Get
        Set(value As String)
            Try
                ' The series is free text, cut to three characters or filled with trailing spaces.
                If value.Length > 3 Then
                    value = value.Substring(0, 3)
                ElseIf value.Length < 3 Then
                    value = value.PadRight(3)
                End If
                Me.aSerie = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property NumNf As String
        Get
            Return Me.aNumNf
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' A number longer than six characters keeps only its last six, so 1234567 becomes
                ' 234567; the cut is made on the trimmed text before the number is read.
                If value.Trim.Length > 6 Then value = value.Trim.Substring(value.Trim.Length - 6)
                ' A shorter number is zero-filled on the left, so 42 becomes 000042.
                value = Format(CDbl(value.Replace(".", ",")), "000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 6 Then
                    value = value.Substring(0, 6)
                ElseIf value.Length < 6 Then
                    value = value.PadRight(6, "0")
                End If
                Me.aNumNf = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property CFOP As String
        Get
            Return Me.aCFOP
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Dots are removed here rather than turned into commas, so 5.102 is read as 5102;
                ' shorter codes are zero-filled, so 12 becomes 0012.
                value = Format(CDbl(value.Replace(".", "")), "0000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 4 Then
                    value = value.Substring(0, 4)
                ElseIf value.Length < 4 Then
                    value = value.PadRight(4, "0")
                End If
                Me.aCFOP = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Emitente As String
        Get
            Return aEmitente
        End Get
        Set(value As String)
            Try
                ' This is a one-character field: dots and commas are dropped, only the first
                ' remaining character is kept, and empty input becomes one space.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 1 Then
                    value = value.Substring(0, 1)
                ElseIf value.Length < 1 Then
                    value = value.PadRight(1)
                End If
                Me.aEmitente = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property ValTotal As String
        Get
            Return Me.aValTotal
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Money value with two implied decimals. A comma becomes a dot and the text is
                ' parsed with the invariant culture, so 1234,56 and 1234.56 both give 1234.56. The
                ' pattern yields 00000001234.56 with the current culture's separator, and removing
                ' dots and commas leaves 0000000123456. Input with both separators, such as
                ' 1.234,56, becomes 1.234.56, which the parse rejects.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' A value with more than eleven integer digits formats to over 13 digits and is
                ' cut to its first 13, which drops the lowest digits.
                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If
                Me.aValTotal = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property BaseICMS As String
        Get
            Return Me.aBaseICMS
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' This uses the same parsing and 13-digit layout as ValTotal, so 0,5 becomes
                ' 0000000000050.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If
                Me.aBaseICMS = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property ValICMS As String
        Get
            Return Me.aValICMS
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If
                Me.aValICMS = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property ValIsentoICMS As String
        Get
            Return Me.aValIsentoICMS
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If
                Me.aValIsentoICMS = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Outras As String
        Get
            Return Me.aOutras
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00000000000.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 13 Then
                    value = value.Substring(0, 13)
                ElseIf value.Length < 13 Then
                    value = value.PadRight(13, "0")
                End If

                Me.aOutras = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property AliquotaICMS As String
        Get
            Return Me.aAliquotaICMS
        End Get
        Set(value As String)
            Try
                If value.Trim = "" Then value = "0"

                ' Rate with two implied decimals: 18 formats to 18.00 and becomes 1800, and 7
                ' becomes 0700. Only an over-long result is cut, so 100 gives 10000 and is cut to
                ' 1000.
                value = Format(Double.Parse(value.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture), "00.00")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 4 Then
                    value = value.Substring(0, 4)
                End If
                Me.aAliquotaICMS = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Property Situacao As String
        Get
            Return Me.aSituacao
        End Get
        Set(value As String)
            Try
                ' The same one-character rule as Emitente applies: only the first character is
                ' kept, and empty input becomes a space.
                value = value.Replace(",", "")
                value = value.Replace(".", "")
                If value.Length > 1 Then
                    value = value.Substring(0, 1)
                ElseIf value.Length < 1 Then
                    value = value.PadRight(1)
                End If
                Me.aSituacao = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    Public ReadOnly Property ToString As String
        Get
            Try
                ' The line is rebuilt from the current field values on each read, so a later
                ' setter call changes the next result.
                Return fnToString()
            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

End Class
