' Represents one user, a name and an active flag, and converts it to and from a Usuario XML
' element with Nome and Ativo children. clsClasse places these elements in its Usuarios list and
' rebuilds users from them, and Clone copies a user by the same round trip.
Imports System.Xml.Serialization
Imports System.Xml.Linq


Public Class clsUsuario

    Sub New()
        Try
            strNome = ""
            blnAtivo = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Propriedades"
    Private strNome As String
    Public Property Nome() As String
        Get
            Return strNome
        End Get
        Set(ByVal value As String)
            strNome = value
        End Set
    End Property
    Private blnAtivo As Boolean
    Public Property Ativo() As Boolean
        Get
            Return blnAtivo
        End Get
        Set(ByVal value As Boolean)
            blnAtivo = value
        End Set
    End Property

#End Region


    Public Function fnToXml() As XDocument
        Try
            Dim objxmlSaida = New XDocument(<Usuario></Usuario>)

            objxmlSaida.Elements("Usuario").First().Add(<Nome><%= Me.strNome.Trim %></Nome>)
            ' The flag is written as TRUE or FALSE, upper-cased from Boolean.ToString, to match
            ' the comparison in sbMontaPorXml.
            objxmlSaida.Elements("Usuario").First().Add(<Ativo><%= Me.blnAtivo.ToString.Trim.ToUpper %></Ativo>)

            Return objxmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            Me.strNome = p_xmlEntrada.Elements("Usuario").<Nome>.Value
            ' Ativo is set only by text equal to TRUE after trimming, in any case; "1", "yes" or
            ' "false" all give False.
            Me.blnAtivo = CBool(IIf(p_xmlEntrada.Elements("Usuario").<Ativo>.Value.Trim.ToUpper = "TRUE", True, False))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As clsUsuario
        Try
            ' The copy holds the name trimmed, so " abc " becomes "abc".
            Return (New clsUsuario(fnToXml))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
