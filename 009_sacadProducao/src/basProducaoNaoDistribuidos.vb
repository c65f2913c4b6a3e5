' Two concrete undistributed-production records share the abstract base.
' basProducaoNaoDistribuidos has settable properties that cap string lengths, while
' basProducaoNaoDistribuidosResumo exposes the same values read-only. Conversion between them and
' Clone both serialize the source with fnToXml and rebuild from that XML, so every field,
' Idperiferico included, is carried across. Building from a peripheral record goes through the
' base conversion instead, which resets Idperiferico to 0.
Imports System.Xml.Linq
Public Class basProducaoNaoDistribuidos
	Inherits absProducaoNaoDistribuidos

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)
	End Sub

	Public Sub New(p_objProducaoNaoDistribuidosResumo As basProducaoNaoDistribuidosResumo)
		MyBase.New(p_objProducaoNaoDistribuidosResumo.fnToXml())
	End Sub

	Public Sub New(p_objProducaoPeriferico As basProducaoPeriferico)
		MyBase.New(p_objProducaoPeriferico)
	End Sub

	''' <summary>
	''' Builds an independent copy by serializing to XML and parsing it back through the XML
	''' constructor.
	''' </summary>
	Public Function Clone() As basProducaoNaoDistribuidos
		Try
			Clone = New basProducaoNaoDistribuidos(Me.fnToXml)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Property Empresa As Integer
		Set(value As Integer)
			Me.intEmpresa =  value
		End Set
		Get
			Return Me.intEmpresa
		End Get
	End Property

	Public Property Idlote As Integer
		Set(value As Integer)
			Me.intIdlote =  value
		End Set
		Get
			Return Me.intIdlote
		End Get
	End Property

	Public Property Idperiferico As Integer
		Set(value As Integer)
			Me.intIdperiferico =  value
		End Set
		Get
			Return Me.intIdperiferico
		End Get
	End Property

	Public Property Codmat As String
		Set(value As String)
			' Values longer than 30 characters keep only the first 30, so a 35-character code
			' loses its last 5. A Nothing value throws when Length is read.
			If (value.Length > 30) Then
				Me.strCodmat = value.Substring(0, 30)
			Else
				Me.strCodmat = value
			End If
		End Set
		Get
			Return Me.strCodmat
		End Get
	End Property

	Public Property Descricao As String
		Set(value As String)
			' Same truncation at 700 characters. The XML constructor assigns the field directly,
			' so text read from XML is not capped.
			If (value.Length > 700) Then
				Me.strDescricao = value.Substring(0, 700)
			Else
				Me.strDescricao = value
			End If
		End Set
		Get
			Return Me.strDescricao
		End Get
	End Property

	Public Property Serializa As String
		Set(value As String)
			If (value.Length > 3) Then
				Me.strSerializa = value.Substring(0, 3)
			Else
				Me.strSerializa = value
			End If
		End Set
		Get
			Return Me.strSerializa
		End Get
	End Property


End Class

''' <summary>
''' Read-only view of the same record; its values can be set only through a constructor.
''' </summary>
Public Class basProducaoNaoDistribuidosResumo
	Inherits absProducaoNaoDistribuidos
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)
	End Sub

	Public Sub New(p_objProducaoNaoDistribuidos As basProducaoNaoDistribuidos)
		MyBase.New(p_objProducaoNaoDistribuidos.fnToXml())
	End Sub

	Public Sub New(p_objProducaoPeriferico As basProducaoPeriferico)
		MyBase.New(p_objProducaoPeriferico)
	End Sub

	Public Function Clone() As basProducaoNaoDistribuidosResumo
		Try
			Clone = New basProducaoNaoDistribuidosResumo(Me.fnToXml)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public ReadOnly Property Empresa() As Integer
		Get
			 Return Me.intEmpresa
		End Get
	End Property

	Public ReadOnly Property Idlote() As Integer
		Get
			 Return Me.intIdlote
		End Get
	End Property

	Public ReadOnly Property Idperiferico() As Integer
		Get
			 Return Me.intIdperiferico
		End Get
	End Property

	Public ReadOnly Property Codmat() As String
		Get
			 Return Me.strCodmat
		End Get
	End Property

	Public ReadOnly Property Descricao() As String
		Get
			 Return Me.strDescricao
		End Get
	End Property

	Public ReadOnly Property Serializa() As String
		Get
			 Return Me.strSerializa
		End Get
	End Property


End Class
