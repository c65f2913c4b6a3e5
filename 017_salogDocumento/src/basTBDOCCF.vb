' Concrete form of absTBDOCCF that exposes each protected field as a public property and adds ways
' to build an instance from another object. Integer and Double properties store whatever they are
' given, while each String property cuts its value to a fixed maximum length before storing it.
' The Resumo constructor and Clone both go through the base XML path: the source is serialized
' with fnToXml and read back by the base constructor, so the setters' truncation is not applied on
' that path.
Imports System.Xml
Imports sa_glo_FuncoesGlobais.Globais

Public Class basTBDOCCF
    Inherits absTBDOCCF

#Region "Construtor"
	''' <summary>
	''' Construtor Padrão
	''' </summary>
	Public Sub New()
        MyBase.New()
	End Sub

	''' <summary>
	''' Construtor para Criar Objeto a Partir de um XML
	''' </summary>
	Public Sub New(ByVal p_xmlEntrada as XDocument)
		MyBase.New(p_xmlEntrada)
	End Sub
	
	''' <summary>
	''' Construtor para Criar Objeto a Partir de um XML
	''' </summary>
	Public Sub New(ByVal p_objTBDOCCFResumo As basTBDOCCFResumo)
		' Copies a basTBDOCCFResumo by serializing it with its fnToXml and reading that document
		' through the base XML constructor. Only children whose names match the elements
		' sbMontaPorXml reads are carried over, and the argument must not be Nothing.
		MyBase.New(p_objTBDOCCFResumo.fnToXml())
	End Sub

	''' <summary>
	''' Retorna uma cópia desta classe.
	''' </summary>
	Public Function Clone() As basTBDOCCF
		Try
			' The round trip through fnToXml and the XML constructor gives an object with its own
			' fields, so later changes to the copy leave this one unchanged.
			Return New basTBDOCCF(fnToXml())
		Catch ex As Exception
			Throw ex
		End Try
	End Function
#End Region

#Region "Properties"

	Public Property Empresa() As Integer
		Get
			Return intEmpresa
		End Get
		Set(ByVal value As Integer)
			intEmpresa = value
		End Set
    End Property
	
	Public Property Numpdv() As Integer
		Get
			Return intNumpdv
		End Get
		Set(ByVal value As Integer)
			intNumpdv = value
		End Set
    End Property
	
	''' <summary>
	''' Keeps at most 8 characters, so "ABCDEFGHIJ" is stored as "ABCDEFGH" and shorter values are
	''' stored unchanged. value.length() is called before any check, so assigning Nothing raises
	''' NullReferenceException. The same holds for every String property below.
	''' </summary>
	Public Property Dataabert() As String
		Get
			Return strDataabert
		End Get
		Set(ByVal value As String)
			If	value.length()	>	8	Then
				strDataabert =	value.Substring(0,	8)
			Else
				strDataabert =	value
			End If
		End Set
    End Property
	
	Public Property Numcupom() As Integer
		Get
			Return intNumcupom
		End Get
		Set(ByVal value As Integer)
			intNumcupom = value
		End Set
    End Property
	
	Public Property Numparcela() As Integer
		Get
			Return intNumparcela
		End Get
		Set(ByVal value As Integer)
			intNumparcela = value
		End Set
    End Property
	
	Public Property Sitparcela() As Integer
		Get
			Return intSitparcela
		End Get
		Set(ByVal value As Integer)
			intSitparcela = value
		End Set
    End Property
	
	Public Property Codtrans() As Integer
		Get
			Return intCodtrans
		End Get
		Set(ByVal value As Integer)
			intCodtrans = value
		End Set
    End Property
	
	''' <summary>
	''' The limit here is 2 characters, so "ABC" is stored as "AB".
	''' </summary>
	Public Property Tppagrec() As String
		Get
			Return strTppagrec
		End Get
		Set(ByVal value As String)
			If	value.length()	>	2	Then
				strTppagrec =	value.Substring(0,	2)
			Else
				strTppagrec =	value
			End If
		End Set
    End Property
	
	Public Property Ncupomimp() As Integer
		Get
			Return intNcupomimp
		End Get
		Set(ByVal value As Integer)
			intNcupomimp = value
		End Set
    End Property
	
	Public Property Tpdup() As Integer
		Get
			Return intTpdup
		End Get
		Set(ByVal value As Integer)
			intTpdup = value
		End Set
    End Property
	
	''' <summary>
	''' The limit here is 20 characters.
	''' </summary>
	Public Property Tpcodigo() As String
		Get
			Return strTpcodigo
		End Get
		Set(ByVal value As String)
			If	value.length()	>	20	Then
				strTpcodigo =	value.Substring(0,	20)
			Else
				strTpcodigo =	value
			End If
		End Set
    End Property
	
	Public Property Codigo() As Integer
		Get
			Return intCodigo
		End Get
		Set(ByVal value As Integer)
			intCodigo = value
		End Set
    End Property
	
	''' <summary>
	''' The limit here is 30 characters, so a 35-character value keeps its first 30.
	''' </summary>
	Public Property Numdup() As String
		Get
			Return strNumdup
		End Get
		Set(ByVal value As String)
			If	value.length()	>	30	Then
				strNumdup =	value.Substring(0,	30)
			Else
				strNumdup =	value
			End If
		End Set
    End Property
	
	''' <summary>
	''' Dtemiss, Dtinc and Dtatu keep 8 characters, like Dataabert.
	''' </summary>
	Public Property Dtemiss() As String
		Get
			Return strDtemiss
		End Get
		Set(ByVal value As String)
			If	value.length()	>	8	Then
				strDtemiss =	value.Substring(0,	8)
			Else
				strDtemiss =	value
			End If
		End Set
    End Property
	
	''' <summary>
	''' Valor is stored as given, with no rounding or range check, as are all Integer properties.
	''' </summary>
	Public Property Valor() As Double
		Get
			Return dblValor
		End Get
		Set(ByVal value As Double)
			dblValor = value
		End Set
    End Property
	
	Public Property Seq() As Integer
		Get
			Return intSeq
		End Get
		Set(ByVal value As Integer)
			intSeq = value
		End Set
    End Property
	
	Public Property Status() As Integer
		Get
			Return intStatus
		End Get
		Set(ByVal value As Integer)
			intStatus = value
		End Set
    End Property
	
	Public Property Statuscnv() As Integer
		Get
			Return intStatuscnv
		End Get
		Set(ByVal value As Integer)
			intStatuscnv = value
		End Set
    End Property
	
	Public Property Statusdoc() As Integer
		Get
			Return intStatusdoc
		End Get
		Set(ByVal value As Integer)
			intStatusdoc = value
		End Set
    End Property
	
	Public Property Dtinc() As String
		Get
			Return strDtinc
		End Get
		Set(ByVal value As String)
			If	value.length()	>	8	Then
				strDtinc =	value.Substring(0,	8)
			Else
				strDtinc =	value
			End If
		End Set
    End Property
	
	''' <summary>
	''' Hrinc and Hratu keep 6 characters, so "1234567" set here is stored as "123456".
	''' </summary>
	Public Property Hrinc() As String
		Get
			Return strHrinc
		End Get
		Set(ByVal value As String)
			If	value.length()	>	6	Then
				strHrinc =	value.Substring(0,	6)
			Else
				strHrinc =	value
			End If
		End Set
    End Property
	
	Public Property Dtatu() As String
		Get
			Return strDtatu
		End Get
		Set(ByVal value As String)
			If	value.length()	>	8	Then
				strDtatu =	value.Substring(0,	8)
			Else
				strDtatu =	value
			End If
		End Set
    End Property
	
	Public Property Hratu() As String
		Get
			Return strHratu
		End Get
		Set(ByVal value As String)
			If	value.length()	>	6	Then
				strHratu =	value.Substring(0,	6)
			Else
				strHratu =	value
			End If
		End Set
    End Property
	
	Public Property Statussel() As Integer
		Get
			Return intStatussel
		End Get
		Set(ByVal value As Integer)
			intStatussel = value
		End Set
    End Property
	
	Public Property Idtitulosub() As Integer
		Get
			Return intIdtitulosub
		End Get
		Set(ByVal value As Integer)
			intIdtitulosub = value
		End Set
    End Property
	
	Public Property Seqtrans() As Integer
		Get
			Return intSeqtrans
		End Get
		Set(ByVal value As Integer)
			intSeqtrans = value
		End Set
    End Property
	
	Public Property Idtitulo() As Integer
		Get
			Return intIdtitulo
		End Get
		Set(ByVal value As Integer)
			intIdtitulo = value
		End Set
    End Property    
	
#End Region

End Class
