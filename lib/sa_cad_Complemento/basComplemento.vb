''' <summary>
''' Complementary data of a register (table TBCAD): the e-mails and site of a supplier (Tipo 0) or
''' another register, keyed by company, type and code. fnToXml and New(XDocument) use the same
''' element names under a TBCAD root.
''' </summary>
Public Class basComplemento

    Public Property Empresa As Integer
    Public Property Tipo As Integer
    Public Property Codigo As Integer
    Public Property Email1 As String = ""
    Public Property Email2 As String = ""
    Public Property Email3 As String = ""
    Public Property Url As String = ""

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Reads back the elements fnToXml writes under the TBCAD root. Empresa, Tipo and Codigo go
    ''' through CInt, so non-numeric text raises. A missing text element sets its property to
    ''' Nothing through Value, replacing the "" default, and fnParametrosRegistro turns that Nothing
    ''' back into "".
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Empresa = CInt(p_xmlEntrada.<TBCAD>.<Empresa>.Value)
            Tipo = CInt(p_xmlEntrada.<TBCAD>.<Tipo>.Value)
            Codigo = CInt(p_xmlEntrada.<TBCAD>.<Codigo>.Value)
            Email1 = p_xmlEntrada.<TBCAD>.<Email1>.Value
            Email2 = p_xmlEntrada.<TBCAD>.<Email2>.Value
            Email3 = p_xmlEntrada.<TBCAD>.<Email3>.Value
            Url = p_xmlEntrada.<TBCAD>.<Url>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The column names are those fnConsulta01 selects. A DBNull in EMPRESA, TIPO or CODIGO makes
    ''' CInt raise, while ToString turns a DBNull text column into "".
    ''' </summary>
    Friend Sub New(ByVal p_drwRegistro As DataRow)
        Empresa = CInt(p_drwRegistro("EMPRESA"))
        Tipo = CInt(p_drwRegistro("TIPO"))
        Codigo = CInt(p_drwRegistro("CODIGO"))
        Email1 = p_drwRegistro("EMAIL1").ToString
        Email2 = p_drwRegistro("EMAIL2").ToString
        Email3 = p_drwRegistro("EMAIL3").ToString
        Url = p_drwRegistro("URL").ToString
    End Sub

    ''' <summary>
    ''' This is the document New(XDocument) reads back, so a property added to the class must be
    ''' added both here and there.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Return New XDocument(<TBCAD>
                                 <Empresa><%= Empresa %></Empresa>
                                 <Tipo><%= Tipo %></Tipo>
                                 <Codigo><%= Codigo %></Codigo>
                                 <Email1><%= Email1 %></Email1>
                                 <Email2><%= Email2 %></Email2>
                                 <Email3><%= Email3 %></Email3>
                                 <Url><%= Url %></Url>
                             </TBCAD>)
    End Function

    ''' <summary>
    ''' Copies by round-tripping through fnToXml and New(XDocument), so the clone holds only the
    ''' seven properties that XML carries.
    ''' </summary>
    Public Function Clone() As basComplemento
        Return New basComplemento(fnToXml)
    End Function

End Class
