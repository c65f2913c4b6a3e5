''' <summary>
''' Holds a code and a description as two unvalidated string properties; both stay Nothing until
''' they are set.
''' </summary>
Public Class basRetornoGeral

    Private strId As String
    Private strDsc As String

    Public Property Codigo As String
        Get
            Return strId
        End Get
        Set(strValue As String)
            strId = strValue
        End Set
    End Property

    Public Property DSC As String
        Get
            Return strDsc
        End Get
        Set(strValue As String)
            strDsc = strValue
        End Set
    End Property

End Class
