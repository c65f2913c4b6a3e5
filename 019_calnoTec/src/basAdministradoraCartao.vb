''' <summary>
''' Holds a card administrator's code and company name as two strings that start empty. The
''' properties read and write the fields directly with no checks, so any value, Nothing included, is
''' stored exactly as given.
''' </summary>
Public Class basAdministradoraCartao
    Public Sub New()
        Try
            strCodAdministradora = ""
            strRazaoSocial = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private strCodAdministradora As String = ""
    Private strRazaoSocial As String = ""


    Public Property CodigoAdministradora() As String
        Get
            Return strCodAdministradora
        End Get
        Set(ByVal value As String)
            strCodAdministradora = value
        End Set
    End Property

    Public Property RazaoSocial() As String
        Get
            Return strRazaoSocial
        End Get
        Set(ByVal value As String)
            strRazaoSocial = value
        End Set
    End Property
End Class
