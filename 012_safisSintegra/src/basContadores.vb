''' <summary>
''' Keeps one Long count for each record type of the output file (10, 11, 50, 51, 53, 54, 55, 56,
''' 60M, 60A, 60D, 61, 70, 71, 74, 75, 76, 77 and 90) and reports their grand total. Callers change
''' a counter only through its contRegistro property, and read contTotalGeral when the total is
''' needed. The total is never stored: each read adds up the nineteen private fields as they are at
''' that moment, so it always reflects the latest setter calls. One instance holds one independent
''' set of counts.
''' </summary>
Friend Class basContadores

    ''' <summary>
    ''' Each field is read and written only through its matching contRegistro property. fnSomaTotal
    ''' names every field explicitly, so any counter added here must also be added to that sum or it
    ''' will be left out of the total.
    ''' </summary>
    Private o10   As Long  '-- Contador 10
    Private o11   As Long  '-- Contador 11
    Private o50   As Long  '-- Contador 50
    Private o51   As Long  '-- Contador 51
    Private o53   As Long  '-- Contador 53
    Private o54   As Long  '-- Contador 54
    Private o55   As Long  '-- Contador 55

    Private o56   As Long  '-- Contador 56
    ''' <summary>
    ''' The three type-60 variants are counted separately and each one enters the total on its own.
    ''' </summary>
    Private o60M  As Long  '-- Contador 60M
    Private o60A  As Long  '-- Contador 60A
    Private o60D  As Long  '-- Contador 60D
    Private o61   As Long  '-- Contador 61

    Private o70   As Long  '-- Contador 70
    Private o71   As Long  '-- Contador 71
    Private o74   As Long  '-- Contador 74 
    Private o75   As Long  '-- Contador 75
    Private o76   As Long  '-- Contador 76

    Private o77   As Long  '-- Contador 77
    Private o90   As Long  '-- Contador 90

    ''' <summary>
    ''' Starts all nineteen counters at zero, so contTotalGeral reads 0 until some setter is called.
    ''' </summary>
    Public Sub New()
        Try
            o10 = 0
            o11 = 0
            o50 = 0
            o51 = 0
            o53 = 0
            o54 = 0
            o55 = 0
            o56 = 0
            o60M = 0
            o60A = 0
            o60D = 0
            o61 = 0
            o70 = 0
            o71 = 0
            o74 = 0
            o75 = 0
            o76 = 0
            o77 = 0
            o90 = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds the nineteen counters in Long arithmetic, starting from 0L. For example, o10 = 1, o11 =
    ''' 1, o50 = 3, o90 = 1 and the rest zero give 6. Unless the project turns off integer overflow
    ''' checks, a sum beyond Long.MaxValue raises OverflowException, which the Catch passes on to
    ''' the caller.
    ''' </summary>
    Private Function fnSomaTotal() As Long
        Try
            Return 0L + o10 + o11 + o50 + o51 + o53 + o54 + o55 + _
                        o56 + o60M + o60A + o60D + o61 + o70 + o71 + _
                        o74 + o75 + o76 + o77 + o90
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '-- Contador 10
    Public Property contRegistro10() As Long
        Get
            Return o10
        End Get
        Set(ByVal value As Long)
            ' Setters store the value exactly as given, with no range check. A negative or lowered
            ' value reduces contTotalGeral by the same amount on its next read.
            o10 = value
        End Set
    End Property

    '-- Contador 11
    Public Property contRegistro11() As Long
        Get
            Return o11
        End Get
        Set(ByVal value As Long)
            o11 = value
        End Set
    End Property

    '-- Contador 50
    Public Property contRegistro50() As Long
        Get
            Return o50
        End Get
        Set(ByVal value As Long)
            o50 = value
        End Set
    End Property

    '-- Contador 51
    Public Property contRegistro51() As Long
        Get
            Return o51
        End Get
        Set(ByVal value As Long)
            o51 = value
        End Set
    End Property

    '-- Contador 53
    Public Property contRegistro53() As Long
        Get
            Return o53
        End Get
        Set(ByVal value As Long)
            o53 = value
        End Set
    End Property

    '-- Contador 54
    Public Property contRegistro54() As Long
        Get
            Return o54
        End Get
        Set(ByVal value As Long)
            o54 = value
        End Set
    End Property

    '-- Contador 55
    Public Property contRegistro55() As Long
        Get
            Return o55
        End Get
        Set(ByVal value As Long)
            o55 = value
        End Set
    End Property

    '-- Contador 56
    Public Property contRegistro56() As Long
        Get
            Return o56
        End Get
        Set(ByVal value As Long)
            o56 = value
        End Set
    End Property

    '-- Contador 60M
    Public Property contRegistro60M() As Long
        Get
            Return o60M
        End Get
        Set(ByVal value As Long)
            o60M = value
        End Set
    End Property

    '-- Contador 60A
    Public Property contRegistro60A() As Long
        Get
            Return o60A
        End Get
        Set(ByVal value As Long)
            o60A = value
        End Set
    End Property

    '-- Contador 60D
    Public Property contRegistro60D() As Long
        Get
            Return o60D
        End Get
        Set(ByVal value As Long)
            o60D = value
        End Set
    End Property

    '-- Contador 61
    Public Property contRegistro61() As Long
        Get
            Return o61
        End Get
        Set(ByVal value As Long)
            o61 = value
        End Set
    End Property

    '-- Contador 70
    Public Property contRegistro70() As Long
        Get
            Return o70
        End Get
        Set(ByVal value As Long)
            o70 = value
        End Set
    End Property

    '-- Contador 71
    Public Property contRegistro71() As Long
        Get
            Return o71
        End Get
        Set(ByVal value As Long)
            o71 = value
        End Set
    End Property

    '-- Contador 74
    Public Property contRegistro74() As Long
        Get
            Return o74
        End Get
        Set(ByVal value As Long)
            o74 = value
        End Set
    End Property

    '-- Contador 75
    Public Property contRegistro75() As Long
        Get
            Return o75
        End Get
        Set(ByVal value As Long)
            o75 = value
        End Set
    End Property

    '-- Contador 76
    Public Property contRegistro76() As Long
        Get
            Return o76
        End Get
        Set(ByVal value As Long)
            o76 = value
        End Set
    End Property

    '-- Contador 77
    Public Property contRegistro77() As Long
        Get
            Return o77
        End Get
        Set(ByVal value As Long)
            o77 = value
        End Set
    End Property

    '-- Contador 90
    Public Property contRegistro90() As Long
        Get
            Return o90
        End Get
        Set(ByVal value As Long)
            o90 = value
        End Set
    End Property
    '-- Contador Geral
    Public ReadOnly Property contTotalGeral() As Long
        Get
            ' Recomputed on every access, so it cannot drift from the individual counters. There
            ' is no setter, so the total can only be reset by zeroing each counter or by using a
            ' new instance.
            Return fnSomaTotal()
        End Get
    End Property
End Class
