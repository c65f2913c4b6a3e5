''' <summary>
''' Builds one fixed-width text line for the type "90" totalization record. Each setter normalizes
''' its input when it is assigned: CNPJ becomes 14 zero-padded digits, InscEst 14 upper-case
''' characters padded with spaces, and Total90 a single character. The TipoRegistro and
''' TotalRegistro arrays are kept exactly as passed. Reading ToString joins the type, CNPJ, InscEst
''' and each type/total pair in array order, pads the line to 125 characters and appends Total90.
''' </summary>
Friend Class basRegistro_90
    Private aTipo           As String
    Private aCNPJ           As String
    Private aInscEst        As String
    ''' <summary>
    ''' These two arrays are parallel: element xI of aTipoRegistro is written next to element xI of
    ''' aTotalRegistro. TotalRegistro therefore needs at least as many entries as TipoRegistro, or
    ''' building the line throws IndexOutOfRangeException.
    ''' </summary>
    Private aTipoRegistro() As String
    Private aTotalRegistro() As String
    Private aTotal90        As String

    Private sDescricao As String = "TOTALIZACAO DO ARQUIVO"

    Public Sub New()
        Try
            ' Fixed record identifier, exposed read-only through Tipo, so every line starts with
            ' these two characters.
            aTipo = "90"
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnToString() As String
        Try
            '** 2 - TIPO REGISTRO
            Dim sRegistro As String = aTipo

            '** 3-CNPJ
            sRegistro = sRegistro & aCNPJ


            '** 4-INSCRICAO ESTADUAL
            sRegistro = sRegistro & aInscEst

            ' The loop length comes from TipoRegistro, so that array must be assigned before
            ' ToString is read; an unassigned array makes Length throw NullReferenceException,
            ' while unset string fields simply add nothing. Array entries are appended as given,
            ' so their widths must already match the layout.
            For xI = 0 To TipoRegistro.Length - 1
                '44-TIPO REGISTRO
                sRegistro = sRegistro & aTipoRegistro(xI)
                '45-TOTAL REGISTROS
                sRegistro = sRegistro & aTotalRegistro(xI)
            Next

            ' After the fixed 30 characters (2 + 14 + 14) and the pairs, spaces pad the line to
            ' 125 so that Total90 lands at position 126. If the content is already 125 characters
            ' or longer, nothing is padded or cut and Total90 follows directly.
            If sRegistro.Length < 125 Then
                sRegistro = sRegistro.PadRight(125)
            End If

            '126-TOTAL DOS REGISTROS TIPO 90
            sRegistro = sRegistro & aTotal90

            Return sRegistro
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '2 - TIPO REGISTRO
    Public ReadOnly Property Tipo() As String
        Get
            Return aTipo
        End Get
    End Property

    '3-CNPJ
    Public Property CNPJ() As String
        Get
            Return aCNPJ
        End Get
        Set(ByVal value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Dots are turned into commas and the text is parsed by CDbl under the current
                ' culture, then formatted with 14 zero digits. For example, "123" becomes
                ' "00000000000123" and blank input becomes fourteen zeros. Text that CDbl cannot
                ' read raises InvalidCastException, which is passed on to the caller.
                value = Format(CDbl(value.Replace(".", ",")), "00000000000000")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                ' Longer results keep only their first 14 characters; shorter ones are filled with
                ' zeros on the right.
                If value.Length > 14 Then
                    value = value.Substring(0, 14)
                ElseIf value.Length < 14 Then
                    value = value.PadRight(14, "0")
                End If
                aCNPJ = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '4-INSCRICAO ESTADUAL
    Public Property InscEst() As String
        Get
            Return aInscEst
        End Get
        Set(ByVal value As String)
            Try
                ' Only commas and dots are removed; other characters stay. For example, "123.456"
                ' becomes "123456" followed by eight spaces. A Nothing value fails on the first
                ' Replace.
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 14 Then
                    value = value.Substring(0, 14)
                ElseIf value.Length < 14 Then
                    value = value.PadRight(14)
                End If
                aInscEst = value.ToUpper
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property


    '44-IDENTIFICACAO DO REGISTRO
    Public Property TipoRegistro() As String()
        Get
            Return aTipoRegistro
        End Get
        Set(ByVal Value As String())
            Try
                aTipoRegistro = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '45-TOTAL DOS REGISTROS
    Public Property TotalRegistro() As String()
        Get
            Return aTotalRegistro
        End Get
        Set(ByVal Value As String())
            Try
                aTotalRegistro = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property

    '47-TOTAL DOS REGISTROS TIPO 90
    Public Property Total90() As String
        Get
            Return aTotal90
        End Get
        Set(ByVal value As String)
            Try
                If value.Trim = "" Then value = "0"
                ' Parsed the same way as CNPJ but formatted without leading zeros, then cut to its
                ' first character: "12" is stored as "1", and blank input as "0".
                value = Format(CDbl(value.Replace(".", ",")), "0")
                value = value.Replace(",", "")
                value = value.Replace(".", "")

                If value.Length > 1 Then
                    value = value.Substring(0, 1)
                ElseIf value.Length < 1 Then
                    value = value.PadRight(1, "0")
                End If
                aTotal90 = value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '*  IMPRIME DADOS DA CLASSE EM TELA
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ReadOnly Property ToString() As String
        Get
            Try
                ' Rebuilds the line on every read from the current field values; nothing is
                ' cached.
                Return fnToString()

            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

End Class
