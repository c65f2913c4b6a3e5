' Stand-in for SQL Server (stubs/SqlServer): DATEDIFF(part, start, end) and DATEADD(part, n, date), which the
' update scripts' views use, as SQLite functions; the translation step fnPartesData writes the date part
' (DAY, MINUTE, ...) as a text, DATEDIFF('DAY', ...). DATEDIFF counts the part's boundaries crossed, as SQL Server.
Imports System.Globalization
Imports Mono.Data.Sqlite

''' <summary>
''' Registers DATEDIFF and DATEADD as SQLite functions and, as a translation step, quotes their date
''' part so it arrives as text, with SQL Server's abbreviations folded to one name.
''' </summary>
Friend Module DatasTSql

    Friend Sub sbRegistrar()
        SqliteFunction.RegisterFunction(GetType(FuncaoDateDiff))
        SqliteFunction.RegisterFunction(GetType(FuncaoDateAdd))
    End Sub

    ''' <summary>A translation step: DATEDIFF(DAY, / DATEADD(DAY, -> DATEDIFF('DAY', / DATEADD('DAY',.</summary>
    Friend Function fnPartesData(ByVal p_lst As List(Of Token), ByVal p_objBanco As BancoArquivo) As List(Of Token)
        For i As Integer = 0 To p_lst.Count - 3
            If p_lst(i).fnE("DATEDIFF", "DATEADD") AndAlso p_lst(i + 1).fnSimbolo("(") AndAlso p_lst(i + 2).Tipo = enmTipoToken.Palavra Then
                p_lst(i + 2) = New Token(enmTipoToken.Texto, "'" & fnParte(p_lst(i + 2).Texto) & "'", p_lst(i + 2).EspacoAntes)
            End If
        Next
        Return p_lst
    End Function

    Private Function fnParte(ByVal p_strParte As String) As String
        Select Case p_strParte.ToLowerInvariant
            Case "yy", "yyyy", "year" : Return "YEAR"
            Case "mm", "m", "month" : Return "MONTH"
            Case "dd", "d", "day", "dy", "y", "dayofyear" : Return "DAY"
            Case "wk", "ww", "week" : Return "WEEK"
            Case "hh", "hour" : Return "HOUR"
            Case "mi", "n", "minute" : Return "MINUTE"
            Case "ss", "s", "second" : Return "SECOND"
            Case Else : Return p_strParte.ToUpperInvariant
        End Select
    End Function

End Module

<SqliteFunction(Name:="DATEDIFF", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoDateDiff
    Inherits SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If fnNulo(args(1)) OrElse fnNulo(args(2)) Then Return DBNull.Value
        Dim dtmInicio As Date = fnData(args(1))
        Dim dtmFim As Date = fnData(args(2))
        Select Case CStr(args(0))
            Case "YEAR" : Return CLng(dtmFim.Year - dtmInicio.Year)
            Case "MONTH" : Return CLng((dtmFim.Year - dtmInicio.Year) * 12 + dtmFim.Month - dtmInicio.Month)
            Case "WEEK" : Return CLng((dtmFim.Date.AddDays(-CInt(dtmFim.DayOfWeek)) - dtmInicio.Date.AddDays(-CInt(dtmInicio.DayOfWeek))).TotalDays / 7)
            Case "HOUR" : Return CLng((fnTrunca(dtmFim, TimeSpan.TicksPerHour) - fnTrunca(dtmInicio, TimeSpan.TicksPerHour)).TotalHours)
            Case "MINUTE" : Return CLng((fnTrunca(dtmFim, TimeSpan.TicksPerMinute) - fnTrunca(dtmInicio, TimeSpan.TicksPerMinute)).TotalMinutes)
            Case "SECOND" : Return CLng((fnTrunca(dtmFim, TimeSpan.TicksPerSecond) - fnTrunca(dtmInicio, TimeSpan.TicksPerSecond)).TotalSeconds)
            ' A part with no case here, such as quarter or millisecond, counts days, unlike SQL
            ' Server, which counts that part or rejects an unknown one.
            Case Else : Return CLng((dtmFim.Date - dtmInicio.Date).TotalDays)
        End Select
    End Function

    Private Shared Function fnTrunca(ByVal p_dtmData As Date, ByVal p_lngTicks As Long) As Date
        Return New Date(p_dtmData.Ticks - p_dtmData.Ticks Mod p_lngTicks)
    End Function
End Class

<SqliteFunction(Name:="DATEADD", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoDateAdd
    Inherits SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If fnNulo(args(1)) OrElse fnNulo(args(2)) Then Return DBNull.Value
        Dim dtmData As Date = fnData(args(2))
        Dim intQuantidade As Integer = CInt(Math.Truncate(fnNumero(args(1))))
        Select Case CStr(args(0))
            Case "YEAR" : dtmData = dtmData.AddYears(intQuantidade)
            Case "MONTH" : dtmData = dtmData.AddMonths(intQuantidade)
            Case "WEEK" : dtmData = dtmData.AddDays(7 * intQuantidade)
            Case "HOUR" : dtmData = dtmData.AddHours(intQuantidade)
            Case "MINUTE" : dtmData = dtmData.AddMinutes(intQuantidade)
            Case "SECOND" : dtmData = dtmData.AddSeconds(intQuantidade)
            Case Else : dtmData = dtmData.AddDays(intQuantidade)
        End Select
        ' Returns text, not a datetime as SQL Server does; an unlisted part likewise adds days.
        Return dtmData.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function
End Class
