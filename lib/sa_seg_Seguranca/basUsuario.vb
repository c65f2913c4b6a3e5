''' <summary>
''' One user of the program (table TBSEG, read in company 1 like every user). The most used menus
''' are kept as the XML of the MENUSMAISUTILIZADOS column (see basUsuario.Menu.vb).
''' </summary>
Partial Public Class basUsuario

#Region "Atributos"
    Private strCodusr As String = ""
    Private strNomusr As String = ""
    Private strClasusr As String = ""
    Private strMenusMaisUtilizadosXml As String = ""
#End Region

#Region "Método Construtor"
    Public Sub New()
    End Sub

    Friend Sub New(p_drwRegistro As DataRow)
        Try
            strCodusr = p_drwRegistro.Item("CODUSR").ToString
            strNomusr = p_drwRegistro.Item("NOMUSR").ToString
            strClasusr = p_drwRegistro.Item("CLASUSR").ToString
            If p_drwRegistro.Table.Columns.Contains("MENUSMAISUTILIZADOS") Then
                strMenusMaisUtilizadosXml = p_drwRegistro.Item("MENUSMAISUTILIZADOS").ToString
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Atributos Públicos"
    Public ReadOnly Property Codusr As String
        Get
            Return strCodusr
        End Get
    End Property
    Public ReadOnly Property Nomusr As String
        Get
            Return strNomusr
        End Get
    End Property
    Public ReadOnly Property Clasusr As String
        Get
            Return strClasusr
        End Get
    End Property
    Friend ReadOnly Property MenusMaisUtilizadosXml As String
        Get
            Return strMenusMaisUtilizadosXml
        End Get
    End Property
#End Region

End Class
