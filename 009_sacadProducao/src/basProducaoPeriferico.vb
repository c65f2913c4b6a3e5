' Full and summary forms of a production peripheral record build on absProducaoPeriferico:
' basProducaoPeriferico offers setters that cap string lengths, and basProducaoPerifericoResumo
' offers getters only. Each converts to the other by passing its fnToXml output to the other's XML
' constructor, and Clone rebuilds from its own XML the same way. Both can also be made from an
' undistributed record plus an item id. That path fills Iditem from the argument and leaves Serie
' empty and Idperiferico 0.
Imports System.Xml.Linq

Public Class basProducaoPeriferico
	Inherits absProducaoPeriferico

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)
	End Sub

	Public Sub New(p_objProducaoPerifericoResumo As basProducaoPerifericoResumo)
		MyBase.New(p_objProducaoPerifericoResumo.fnToXml())
	End Sub

	Public Sub New(p_objNaoDistribuido As basProducaoNaoDistribuidos, p_intIdItem As Integer)
		MyBase.New(p_objNaoDistribuido, p_intIdItem)
	End Sub

	''' <summary>
	''' Deep copy through fnToXml and the XML constructor, so later changes to either object do not
	''' affect the other.
	''' </summary>
	Public Function Clone() As basProducaoPeriferico
		Try
			Clone = New basProducaoPeriferico(Me.fnToXml)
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

	Public Property Iditem As Integer
		Set(value As Integer)
			Me.intIditem =  value
		End Set
		Get
			Return Me.intIditem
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
			' Keeps the first 30 characters of longer values; shorter ones are stored as given.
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

	Public Property Serie As String
		Set(value As String)
			' A series over 50 characters is cut to 50, e.g. a 60-character series keeps
			' characters 1 to 50. A Nothing value throws when Length is read.
			If (value.Length > 50) Then
				Me.strSerie = value.Substring(0, 50)
			Else
				Me.strSerie = value
			End If
		End Set
		Get
			Return Me.strSerie
		End Get
	End Property

	Public Property Serializa As String
		Set(value As String)
			' Capped at 3 characters, so "SIMX" would be stored as "SIM".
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
''' Every property here is read-only, so only the constructors can set its values.
''' </summary>
Public Class basProducaoPerifericoResumo
	Inherits absProducaoPeriferico
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)
	End Sub

	Public Sub New(p_objProducaoPeriferico As basProducaoPeriferico)
		MyBase.New(p_objProducaoPeriferico.fnToXml())
	End Sub

	''' <summary>
	''' Goes straight to the base conversion rather than through XML, because the source is the
	''' other record kind.
	''' </summary>
	Public Sub New(p_objNaoDistribuido As basProducaoNaoDistribuidos, p_intIdItem As Integer)
		MyBase.New(p_objNaoDistribuido, p_intIdItem)
	End Sub

	Public Function Clone() As basProducaoPerifericoResumo
		Try
			Clone = New basProducaoPerifericoResumo(Me.fnToXml)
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

	Public ReadOnly Property Iditem() As Integer
		Get
			 Return Me.intIditem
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

	Public ReadOnly Property Serie() As String
		Get
			 Return Me.strSerie
		End Get
	End Property

	Public ReadOnly Property Serializa() As String
		Get
			 Return Me.strSerializa
		End Get
	End Property


End Class
