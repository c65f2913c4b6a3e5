''' <summary>
''' Exposes only code and description, but keeps Empresa and both flags so they survive a conversion
''' back to basUnidade.
''' </summary>
Public Class basUnidadeResumo
	Inherits absUnidade	

    '##INICIO CONSTRUTOR GERADO AUTOMATICAMENTE SCRIPT	
    Public Sub New()
        MyBase.New()
    End Sub
    '##FIM CONSTRUTOR GERADO AUTOMATICAMENTE SCRIPT	

    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(p_objUnidade As basUnidade)
        MyBase.New(p_objUnidade.fnToXml())
    End Sub

    Public Function Clone() As basUnidadeResumo
        Try
            Return New basUnidadeResumo(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

	'##INICIO PROPIEDADES GERADAS AUTOMATICAMENTE SCRIPT	
    Public ReadOnly Property Codigo() As String
        Get
            Return strCodigo
        End Get
    End Property

    ''' <summary>
    ''' Reads the same field that basUnidade exposes as Dscund.
    ''' </summary>
    Public ReadOnly Property Descricao() As String
        Get
            Return strDscund
        End Get
    End Property
	'##FIM PROPIEDADES GERADAS AUTOMATICAMENTE SCRIPT	
End Class
