' Stand-in for SQL Server (stubs/SqlServer): the T-SQL functions SQLite lacks, as SQLite functions:
' LEN, CHARINDEX, REPLICATE, ISNUMERIC, LEFT/RIGHT (as TSQL_LEFT/TSQL_RIGHT), GETDATE and CONVERT(type, x[, style])
' (the translator writes the type as a text: CONVERT('varchar(8)', x, 108)).
Imports System.Globalization
Imports Mono.Data.Sqlite

Friend Module FuncoesTSql

    Friend Sub sbRegistrar()
        For Each objTipo As Type In {GetType(FuncaoLen), GetType(FuncaoCharIndex), GetType(FuncaoReplicate), GetType(FuncaoIsNumeric),
                                     GetType(FuncaoLeft), GetType(FuncaoRight), GetType(FuncaoGetDate), GetType(FuncaoConvert)}
            SqliteFunction.RegisterFunction(objTipo)
        Next
    End Sub

    Friend Function fnNulo(ByVal p_objValor As Object) As Boolean
        Return p_objValor Is Nothing OrElse IsDBNull(p_objValor)
    End Function

    ''' <summary>A value as SQL Server's CONVERT(varchar, ...) writes it.</summary>
    Friend Function fnTexto(ByVal p_objValor As Object) As String
        If TypeOf p_objValor Is Double Then Return CDbl(p_objValor).ToString("0.############", CultureInfo.InvariantCulture)
        If TypeOf p_objValor Is Byte() Then Return Text.Encoding.UTF8.GetString(CType(p_objValor, Byte()))
        Return Convert.ToString(p_objValor, CultureInfo.InvariantCulture)
    End Function

    Friend Function fnNumero(ByVal p_objValor As Object) As Double
        If TypeOf p_objValor Is String Then Return Double.Parse(CStr(p_objValor).Trim, NumberStyles.Float, CultureInfo.InvariantCulture)
        Return Convert.ToDouble(p_objValor, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A date written as yyyyMMdd or yyyy-MM-dd[ HH:mm:ss[.fff]].</summary>
    Friend Function fnData(ByVal p_objValor As Object) As Date
        ' SQL Server reads an empty text as its base date.
        If fnTexto(p_objValor).Trim = "" Then Return New Date(1900, 1, 1)
        Return Date.ParseExact(fnTexto(p_objValor).Trim, {"yyyyMMdd", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff", "yyyyMMdd HH:mm:ss"},
                              CultureInfo.InvariantCulture, DateTimeStyles.None)
    End Function

End Module

<SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoLen
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If fnNulo(args(0)) Then Return DBNull.Value
        Return CLng(fnTexto(args(0)).TrimEnd(" "c).Length)
    End Function
End Class

<SqliteFunction(Name:="CHARINDEX", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoCharIndex
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If fnNulo(args(0)) OrElse fnNulo(args(1)) Then Return DBNull.Value
        Dim intInicio As Integer = If(args.Length > 2 AndAlso Not fnNulo(args(2)), Math.Max(CInt(fnNumero(args(2))), 1), 1)
        Dim strTexto As String = fnTexto(args(1))
        If intInicio > strTexto.Length Then Return 0L
        ' An empty search text gives the start position here (1 by default), where SQL Server's
        ' CHARINDEX gives 0 for it.
        Return CLng(strTexto.IndexOf(fnTexto(args(0)), intInicio - 1, StringComparison.OrdinalIgnoreCase) + 1)
    End Function
End Class

<SqliteFunction(Name:="REPLICATE", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoReplicate
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If fnNulo(args(0)) OrElse fnNulo(args(1)) OrElse fnNumero(args(1)) < 0 Then Return DBNull.Value
        Return String.Concat(Enumerable.Repeat(fnTexto(args(0)), CInt(Math.Floor(fnNumero(args(1))))))
    End Function
End Class

<SqliteFunction(Name:="ISNUMERIC", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoIsNumeric
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If fnNulo(args(0)) Then Return 0L
        If Not TypeOf args(0) Is String Then Return 1L
        Dim dblValor As Double
        ' A lone sign, currency symbol or decimal point such as '-', '$' or '.' gives 0 here,
        ' where SQL Server's ISNUMERIC gives 1.
        Return If(Double.TryParse(CStr(args(0)), NumberStyles.Any, CultureInfo.InvariantCulture, dblValor), 1L, 0L)
    End Function
End Class

<SqliteFunction(Name:="TSQL_LEFT", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoLeft
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If fnNulo(args(0)) OrElse fnNulo(args(1)) Then Return DBNull.Value
        Dim strTexto As String = fnTexto(args(0))
        ' A negative length gives an empty text here, where SQL Server raises an invalid length
        ' error; RIGHT below does the same.
        Return strTexto.Substring(0, Math.Max(0, Math.Min(CInt(fnNumero(args(1))), strTexto.Length)))
    End Function
End Class

<SqliteFunction(Name:="TSQL_RIGHT", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoRight
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If fnNulo(args(0)) OrElse fnNulo(args(1)) Then Return DBNull.Value
        Dim strTexto As String = fnTexto(args(0))
        Dim intTamanho As Integer = Math.Max(0, Math.Min(CInt(fnNumero(args(1))), strTexto.Length))
        Return strTexto.Substring(strTexto.Length - intTamanho)
    End Function
End Class

<SqliteFunction(Name:="GETDATE", Arguments:=0, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoGetDate
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Return Now.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function
End Class

<SqliteFunction(Name:="CONVERT", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Friend Class FuncaoConvert
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If fnNulo(args(1)) Then Return DBNull.Value
        Dim strTipo As String = CStr(args(0)).Replace("[", "").Replace("]", "").Replace(" ", "").ToLowerInvariant
        Dim strTamanho As String = ""
        If strTipo.Contains("(") Then
            strTamanho = strTipo.Substring(strTipo.IndexOf("(") + 1).TrimEnd(")"c)
            strTipo = strTipo.Substring(0, strTipo.IndexOf("("))
        End If
        Dim intEstilo As Integer = If(args.Length > 2 AndAlso Not fnNulo(args(2)), CInt(fnNumero(args(2))), 0)
        Select Case strTipo
            Case "varchar", "nvarchar", "char", "nchar"
                Dim strTexto As String
                Select Case intEstilo
                    Case 112 : strTexto = fnData(args(1)).ToString("yyyyMMdd", CultureInfo.InvariantCulture)
                    Case 108 : strTexto = fnData(args(1)).ToString("HH:mm:ss", CultureInfo.InvariantCulture)
                    Case 103 : strTexto = fnData(args(1)).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                    Case 126, 127 : strTexto = fnData(args(1)).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)
                    Case Else : strTexto = If(args.Length > 3, fnNumero(args(1)).ToString("F" & CInt(fnNumero(args(3))), CultureInfo.InvariantCulture), fnTexto(args(1)))
                End Select
                Dim intTamanho As Integer = If(strTamanho = "", 30, If(strTamanho = "max", Integer.MaxValue, CInt(strTamanho)))
                Return If(strTexto.Length > intTamanho, strTexto.Substring(0, intTamanho), strTexto)
            Case "int", "integer", "bigint", "smallint", "tinyint", "bit"
                ' The number is only truncated here, so CONVERT(bit, 5) gives 5 and CONVERT(int,
                ' '1.5') gives 1, where SQL Server gives 1 for any nonzero bit and raises a
                ' conversion error for '1.5'.
                Return CLng(Math.Truncate(fnNumero(args(1))))
            Case "decimal", "numeric", "money"
                Dim intCasas As Integer = If(strTamanho.Contains(","), CInt(strTamanho.Split(","c)(1)), If(strTipo = "money", 4, 0))
                Return Math.Round(fnNumero(args(1)), intCasas, MidpointRounding.AwayFromZero)
            Case "float", "real"
                Return fnNumero(args(1))
            Case "date"
                Return fnData(args(1)).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            Case "datetime", "smalldatetime", "datetime2"
                Return fnData(args(1)).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
            Case Else
                Return args(1)
        End Select
    End Function
End Class
