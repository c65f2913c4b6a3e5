''' <summary>
''' The supplier record as the repository, the other parts and the cad2k and central-service XML
''' use it: the fields and properties of basTBFORExtendido, whose length caps it keeps. Its
''' complement (DadosComplementares) starts empty unless the XML it is built from carries one.
''' </summary>
Public Class basTBFOR
    Inherits basTBFORExtendido

#Region "Construtores"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Copies every field of the extended record, its complement included, through its XML.
    ''' </summary>
    Public Sub New(ByVal p_objTBFORExtendido As basTBFORExtendido)
        MyBase.New(p_objTBFORExtendido.fnToXml)
    End Sub

#End Region

    ''' <summary>
    ''' Deep copy through fnToXml, as basTBFORExtendido.Clone, that stays a basTBFOR.
    ''' </summary>
    Public Shadows Function Clone() As basTBFOR
        Try
            Clone = New basTBFOR(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
