''' <summary>
''' One user class (table TBCLS): a one-letter code and its description.
''' </summary>
Public Class basClasseUsuario

    Private strCodcls As String = ""
    Private strDescls As String = ""

    Public Sub New()
    End Sub

    Friend Sub New(p_drwRegistro As DataRow)
        strCodcls = p_drwRegistro.Item("CODCLS").ToString
        strDescls = p_drwRegistro.Item("DESCLS").ToString
    End Sub

    Public ReadOnly Property Codcls As String
        Get
            Return strCodcls
        End Get
    End Property
    Public ReadOnly Property Descls As String
        Get
            Return strDescls
        End Get
    End Property

End Class
