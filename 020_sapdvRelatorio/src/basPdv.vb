''' <summary>
''' Holds a numeric Codigo and a Descricao and converts them to and from an XML document rooted at
''' &lt;Pdv&gt; with &lt;Codigo&gt; and &lt;Descricao&gt; children. The XML constructor reads
''' through sbMontaPorXml, and Clone rebuilds a copy from fnToXml, so both methods must agree on
''' element names.
''' </summary>
Public Class basPdv

    Private intCodigo As Integer
    Private strDescricao As String

    Public Sub New()

        Try

            intCodigo = 0
            strDescricao = ""

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try

            Dim xmlRetorno As New System.Xml.Linq.XDocument(New Object() {New System.Xml.Linq.XElement("Pdv", "")})

            xmlRetorno.Elements("Pdv").First.Add(New System.Xml.Linq.XElement("Codigo", intCodigo))
            ' Descricao may be Nothing here and is then written as empty. A missing <Descricao> on load
            ' leaves it Nothing.
            xmlRetorno.Elements("Pdv").First.Add(New System.Xml.Linq.XElement("Descricao", If(strDescricao, "").Trim))

            Return xmlRetorno

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            ' The root must be <Pdv>; Codigo goes through fnToDbl and is narrowed to Integer on
            ' assignment, while Descricao is taken as written.
            intCodigo = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlEntrada.<Pdv>.<Codigo>.Value)
            strDescricao = p_xmlEntrada.<Pdv>.<Descricao>.Value

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function Clone() As basPdv

        Try
            ' The copy comes back with a trimmed description, and with an empty one where the
            ' source held Nothing.
            Return New basPdv(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Property Codigo() As Integer
        Get
            Return intCodigo
        End Get
        Set(value As Integer)
            intCodigo = value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Return strDescricao
        End Get
        Set(value As String)
            strDescricao = value
        End Set
    End Property

End Class
