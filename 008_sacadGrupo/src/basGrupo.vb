' Holds one group record in protected fields and offers three views of it: a full editable view, a
' read-only summary, and an extended view that carries a tree of subgroups. Every constructor that
' takes another view, and every Clone, goes through XML. It calls fnToXml on the source and passes
' the resulting XDocument to sbMontaPorXml, which reads each field back by element name. The
' extended view adds recursive depth-first searches over its subgroup tree: by description, by
' code, and for collecting nodes whose Tpnivel is "A".
Imports Newtonsoft.Json
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Base for all three views; its fields are the single state that fnToXml writes and sbMontaPorXml
''' reads, so a new field must be added to both or it is lost in every conversion and clone.
''' </summary>
Public MustInherit Class absGrupo
	Protected intEmpresa As Int32
	Protected intTipo As Int32
	Protected strCodigo As String
	Protected strDscgrp As String
	Protected strNivel As String
	Protected strFoto As String
	Protected strMensagem As String
	Protected strTpnivel As String
	Protected intSttr As Int32
	Protected strDtinc As String
	Protected strHrinc As String
	Protected strDtatu As String
	Protected strHratu As String
	Protected intMpdobem As Int32
	Protected intContaCliente As Int32
	Protected strStatuscalces As String
	Protected strStatusvertis As String
	Protected strEtapas As String
	''' <summary>
	''' Assigning Nothing to an Int32 field stores 0, so a default instance has every number at 0
	''' and every text at an empty string.
	''' </summary>
	Public Sub New()
		Try
			Me.intEmpresa = Nothing
			Me.intTipo = Nothing
			Me.strCodigo = ""
			Me.strDscgrp = ""
			Me.strNivel = ""
			Me.strFoto = ""
			Me.strMensagem = ""
			Me.strTpnivel = ""
			Me.intSttr = Nothing
			Me.strDtinc = ""
			Me.strHrinc = ""
			Me.strDtatu = ""
			Me.strHratu = ""
			Me.intMpdobem = Nothing
			Me.strStatuscalces = ""
			Me.strStatusvertis = ""
			Me.intContaCliente = Nothing
			Me.strEtapas = ""
		Catch e As Exception
			Throw e
		End Try
	End Sub

	''' <summary>
	''' Fields come only from the XML; values read here skip the length caps that the property
	''' setters apply, so a 20-character Codigo in the input is kept whole.
	''' </summary>
	Public Sub New(ByVal p_xmlEntrada As XDocument)
		Try
			sbMontaPorXml(p_xmlEntrada)
		Catch e As Exception
			Throw e
		End Try
	End Sub


	''' <summary>
	''' Builds a document whose single root Grupo holds one child per field, in the order written
	''' below. Each step fetches the same root again with Elements("Grupo").First, so every child
	''' lands under that one element. Numbers are written as their text, for example Empresa 3
	''' becomes &lt;Empresa&gt;3&lt;/Empresa&gt;. Subgroups of the extended view are not written.
	''' </summary>
	Public Function fnToXml() As XDocument
		Try
			Dim root() As Object = _
				{ _
					New XElement("Grupo", _
						"" _
					) _
				}
			Dim objXml As New XDocument(root)
			Dim objXmlGrupo As XElement = objXml.Elements("Grupo").First
			Dim objXmlEmpresa As New XElement("Empresa", Me.intEmpresa)
			objXmlGrupo.Add(objXmlEmpresa)
			Dim objXmlTipo As XElement = objXml.Elements("Grupo").First
			Dim objXmlTipoConteudo As New XElement("Tipo", Me.intTipo)
			objXmlTipo.Add(objXmlTipoConteudo)
			Dim objXmlCodigo As XElement = objXml.Elements("Grupo").First
			Dim objXmlCodigoConteudo As New XElement("Codigo", Me.strCodigo)
			objXmlCodigo.Add(objXmlCodigoConteudo)
			Dim objXmlDscgrp As XElement = objXml.Elements("Grupo").First
			Dim objXmlDscgrpConteudo As New XElement("Dscgrp", Me.strDscgrp)
			objXmlDscgrp.Add(objXmlDscgrpConteudo)
			Dim objXmlNivel As XElement = objXml.Elements("Grupo").First
			Dim objXmlNivelConteudo As New XElement("Nivel", Me.strNivel)
			objXmlNivel.Add(objXmlNivelConteudo)
			Dim objXmlFoto As XElement = objXml.Elements("Grupo").First
			Dim objXmlFotoConteudo As New XElement("Foto", Me.strFoto)
			objXmlFoto.Add(objXmlFotoConteudo)
			Dim objXmlMensagem As XElement = objXml.Elements("Grupo").First
			Dim objXmlMensagemConteudo As New XElement("Mensagem", Me.strMensagem)
			objXmlMensagem.Add(objXmlMensagemConteudo)
			Dim objXmlTpnivel As XElement = objXml.Elements("Grupo").First
			Dim objXmlTpnivelConteudo As New XElement("Tpnivel", Me.strTpnivel)
			objXmlTpnivel.Add(objXmlTpnivelConteudo)
			Dim objXmlSttr As XElement = objXml.Elements("Grupo").First
			Dim objXmlSttrConteudo As New XElement("Sttr", Me.intSttr)
			objXmlSttr.Add(objXmlSttrConteudo)
			Dim objXmlDtinc As XElement = objXml.Elements("Grupo").First
			Dim objXmlDtincConteudo As New XElement("Dtinc", Me.strDtinc)
			objXmlDtinc.Add(objXmlDtincConteudo)
			Dim objXmlHrinc As XElement = objXml.Elements("Grupo").First
			Dim objXmlHrincConteudo As New XElement("Hrinc", Me.strHrinc)
			objXmlHrinc.Add(objXmlHrincConteudo)
			Dim objXmlDtatu As XElement = objXml.Elements("Grupo").First
			Dim objXmlDtatuConteudo As New XElement("Dtatu", Me.strDtatu)
			objXmlDtatu.Add(objXmlDtatuConteudo)
			Dim objXmlHratu As XElement = objXml.Elements("Grupo").First
			Dim objXmlHratuConteudo As New XElement("Hratu", Me.strHratu)
			objXmlHratu.Add(objXmlHratuConteudo)
			Dim objXmlMpdobem As XElement = objXml.Elements("Grupo").First
			Dim objXmlMpdobemConteudo As New XElement("Mpdobem", Me.intMpdobem)
			objXmlMpdobem.Add(objXmlMpdobemConteudo)
			Dim objXmlStatuscalces As XElement = objXml.Elements("Grupo").First
			Dim objXmlStatuscalcesConteudo As New XElement("Statuscalces", Me.strStatuscalces)
			objXmlStatuscalces.Add(objXmlStatuscalcesConteudo)
			Dim objXmlStatusvertis As XElement = objXml.Elements("Grupo").First
			Dim objXmlStatusvertisConteudo As New XElement("Statusvertis", Me.strStatusvertis)
			objXmlStatusvertis.Add(objXmlStatusvertisConteudo)
			Dim objXmlContaCliente As XElement = objXml.Elements("Grupo").First
			Dim objXmlContaClienteConteudo As New XElement("ContaCliente", Me.intContaCliente)
			objXmlContaCliente.Add(objXmlContaClienteConteudo)
			Dim objXmlEtapas As XElement = objXml.Elements("Grupo").First
			Dim objXmlEtapasConteudo As New XElement("Etapas", Me.strEtapas)
			objXmlEtapas.Add(objXmlEtapasConteudo)
			Return objXml
		Catch e As Exception
			Throw e
		End Try
	End Function

	''' <summary>
	''' Reading is by element name, so child order in the input does not matter. For a missing text
	''' element the Value axis property returns Nothing, and that Nothing is stored as is. When
	''' fnToXml later writes that Nothing, it produces an empty element, which reads back as an
	''' empty string.
	''' </summary>
	Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
		Try
			Me.intEmpresa = CInt(fnToDbl(p_xmlEntrada.<Grupo>.<Empresa>.Value))
			Me.intTipo = CInt(fnToDbl(p_xmlEntrada.<Grupo>.<Tipo>.Value))
			Me.strCodigo = p_xmlEntrada.<Grupo>.<Codigo>.Value
			Me.strDscgrp = p_xmlEntrada.<Grupo>.<Dscgrp>.Value
			Me.strNivel = p_xmlEntrada.<Grupo>.<Nivel>.Value
			Me.strFoto = p_xmlEntrada.<Grupo>.<Foto>.Value
			Me.strMensagem = p_xmlEntrada.<Grupo>.<Mensagem>.Value
			Me.strTpnivel = p_xmlEntrada.<Grupo>.<Tpnivel>.Value
			Me.intSttr = CInt(fnToDbl(p_xmlEntrada.<Grupo>.<Sttr>.Value))
			Me.strDtinc = p_xmlEntrada.<Grupo>.<Dtinc>.Value
			Me.strHrinc = p_xmlEntrada.<Grupo>.<Hrinc>.Value
			Me.strDtatu = p_xmlEntrada.<Grupo>.<Dtatu>.Value
			Me.strHratu = p_xmlEntrada.<Grupo>.<Hratu>.Value
			Me.intMpdobem = CInt(fnToDbl(p_xmlEntrada.<Grupo>.<Mpdobem>.Value))
			' A missing ContaCliente element gives 0 without calling fnToDbl, so input built
			' before this field existed still loads.
			If p_xmlEntrada.<Grupo>.<ContaCliente>.Value IsNot Nothing Then
				Me.intContaCliente = CInt(fnToDbl(p_xmlEntrada.<Grupo>.<ContaCliente>.Value))
			Else
				Me.intContaCliente = 0
			End If
			Me.strStatuscalces = p_xmlEntrada.<Grupo>.<Statuscalces>.Value
			Me.strStatusvertis = p_xmlEntrada.<Grupo>.<Statusvertis>.Value
			Me.strEtapas = p_xmlEntrada.<Grupo>.<Etapas>.Value
		Catch e As Exception
			Throw e
		End Try
	End Sub
End Class

''' <summary>
''' Full editable view. Its setters cut text to fixed maximum lengths, and its JsonProperty names
''' set the upper-case keys used by Newtonsoft serialization.
''' </summary>
Public Class basGrupo
	Inherits absGrupo

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)
	End Sub

	''' <summary>
	''' Copies every field the summary carries, not only the three it exposes, because the whole
	''' record travels through fnToXml.
	''' </summary>
	Public Sub New(ByVal p_objGrupoResumo As basGrupoResumo)
		MyBase.New(p_objGrupoResumo.fnToXml)
	End Sub

	''' <summary>
	''' Takes only the extended group's own fields; its subgroups are dropped because fnToXml does
	''' not write them.
	''' </summary>
	Public Sub New(ByVal p_objGrupoExtendido As basGrupoExtendido)
		MyBase.New(p_objGrupoExtendido.fnToXml)
	End Sub

	''' <summary>
	''' The copy is built by a round trip through XML, so it shares no field storage with this
	''' instance.
	''' </summary>
	Public Function Clone() As basGrupo
		Try
			Return New basGrupo(Me.fnToXml)
		Catch e As Exception
			Throw e
		End Try
	End Function

	<JsonProperty("EMPRESA")>
	Public Property Empresa() As Int32
		Get
			Return Me.intEmpresa
		End Get
		Set(value As Int32)
			Me.intEmpresa = value
		End Set
	End Property
	<JsonProperty("TIPO")>
	Public Property Tipo() As Int32
		Get
			Return Me.intTipo
		End Get
		Set(value As Int32)
			Me.intTipo = value
		End Set
	End Property
	<JsonProperty("CODIGO")>
	Public Property Codigo() As String
		Get
			Return Me.strCodigo
		End Get
		Set(value As String)
			' A Nothing value throws here because Length is read before the check, so callers must
			' pass a string. A 14-character value such as "ABCDEFGHIJKLMN" is stored as its first
			' 12 characters, "ABCDEFGHIJKL".
			If value.Length > 12 Then
				Me.strCodigo = value.Substring(0, 12)
			Else
				Me.strCodigo = value
			End If
		End Set
	End Property
	<JsonProperty("DSCGRP")>
	Public Property Dscgrp() As String
		Get
			Return Me.strDscgrp
		End Get
		Set(value As String)
			If value.Length > 40 Then
				Me.strDscgrp = value.Substring(0, 40)
			Else
				Me.strDscgrp = value
			End If
		End Set
	End Property
	<JsonProperty("NIVEL")>
	Public Property Nivel() As String
		Get
			Return Me.strNivel
		End Get
		Set(value As String)
			' Keeps only the first character, so "AB" becomes "A".
			If value.Length > 1 Then
				Me.strNivel = value.Substring(0, 1)
			Else
				Me.strNivel = value
			End If
		End Set
	End Property
	<JsonProperty("FOTO")>
	Public Property Foto() As String
		Get
			Return Me.strFoto
		End Get
		Set(value As String)
			If value.Length > 25 Then
				Me.strFoto = value.Substring(0, 25)
			Else
				Me.strFoto = value
			End If
		End Set
	End Property
	<JsonProperty("MENSAGEM")>
	Public Property Mensagem() As String
		Get
			Return Me.strMensagem
		End Get
		Set(value As String)
			If value.Length > 64 Then
				Me.strMensagem = value.Substring(0, 64)
			Else
				Me.strMensagem = value
			End If
		End Set
	End Property
	<JsonProperty("TPNIVEL")>
	Public Property Tpnivel() As String
		Get
			Return Me.strTpnivel
		End Get
		Set(value As String)
			' Only the first character is kept. This matters because fnBuscaDescricao and
			' fnRetornaTodos compare this field with "S" and "A" exactly and case-sensitively.
			If value.Length > 1 Then
				Me.strTpnivel = value.Substring(0, 1)
			Else
				Me.strTpnivel = value
			End If
		End Set
	End Property
	<JsonProperty("STTR")>
	Public Property Sttr() As Int32
		Get
			Return Me.intSttr
		End Get
		Set(value As Int32)
			Me.intSttr = value
		End Set
	End Property
	<JsonProperty("DTINC")>
	Public Property Dtinc() As String
		Get
			Return Me.strDtinc
		End Get
		Set(value As String)
			If value.Length > 8 Then
				Me.strDtinc = value.Substring(0, 8)
			Else
				Me.strDtinc = value
			End If
		End Set
	End Property
	<JsonProperty("HRINC")>
	Public Property Hrinc() As String
		Get
			Return Me.strHrinc
		End Get
		Set(value As String)
			If value.Length > 6 Then
				Me.strHrinc = value.Substring(0, 6)
			Else
				Me.strHrinc = value
			End If
		End Set
	End Property
	<JsonProperty("DTATU")>
	Public Property Dtatu() As String
		Get
			Return Me.strDtatu
		End Get
		Set(value As String)
			If value.Length > 8 Then
				Me.strDtatu = value.Substring(0, 8)
			Else
				Me.strDtatu = value
			End If
		End Set
	End Property
	''' <summary>
	''' From here on, properties other than Etapas carry no JsonProperty, so Newtonsoft serializes
	''' them under their own property names.
	''' </summary>
	Public Property Hratu() As String
		Get
			Return Me.strHratu
		End Get
		Set(value As String)
			If value.Length > 6 Then
				Me.strHratu = value.Substring(0, 6)
			Else
				Me.strHratu = value
			End If
		End Set
	End Property
	Public Property Mpdobem() As Int32
		Get
			Return Me.intMpdobem
		End Get
		Set(value As Int32)
			Me.intMpdobem = value
		End Set
	End Property
	Public Property ContaCliente() As Int32
		Get
			Return Me.intContaCliente
		End Get
		Set(value As Int32)
			Me.intContaCliente = value
		End Set
	End Property
	Public Property Statuscalces() As String
		Get
			Return Me.strStatuscalces
		End Get
		Set(value As String)
			If value.Length > 10 Then
				Me.strStatuscalces = value.Substring(0, 10)
			Else
				Me.strStatuscalces = value
			End If
		End Set
	End Property
	Public Property Statusvertis() As String
		Get
			Return Me.strStatusvertis
		End Get
		Set(value As String)
			If value.Length > 10 Then
				Me.strStatusvertis = value.Substring(0, 10)
			Else
				Me.strStatusvertis = value
			End If
		End Set
	End Property

	''' <summary>
	''' Unlike the other text setters, this one stores the value without any length limit.
	''' </summary>
	<JsonProperty("Etapas")>
	Public Property Etapas() As String
		Get
			Return Me.strEtapas
		End Get
		Set(value As String)
			Me.strEtapas = value
		End Set
	End Property
End Class

''' <summary>
''' Read-only summary that exposes only code, description and type. It still holds all base fields,
''' so converting it back to a full or extended group loses nothing.
''' </summary>
Public Class basGrupoResumo
	Inherits absGrupo

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)
	End Sub

	Public Sub New(ByVal p_objGrupo As basGrupo)
		MyBase.New(p_objGrupo.fnToXml)
	End Sub

	Public Sub New(ByVal p_objGrupoExtendido As basGrupoExtendido)
		MyBase.New(p_objGrupoExtendido.fnToXml)
	End Sub

	Public Function Clone() As basGrupoResumo
		Try
			Return New basGrupoResumo(Me.fnToXml)
		Catch e As Exception
			Throw e
		End Try
	End Function

	Public ReadOnly Property Codigo() As String
		Get
			Return Me.strCodigo
		End Get
	End Property
	Public ReadOnly Property Dscgrp() As String
		Get
			Return Me.strDscgrp
		End Get
	End Property
	''' <summary>
	''' Returned as text, for example a Tipo of 7 gives "7".
	''' </summary>
	Public ReadOnly Property Tipo() As String
		Get
			Return CStr(Me.intTipo)
		End Get
	End Property
End Class

''' <summary>
''' Tree node. Its own fields come from absGrupo, and its children are held in objSubGrupos. The
''' searches below assume that list is never Nothing.
''' </summary>
Public Class basGrupoExtendido
	Inherits absGrupo
	Private objSubGrupos As List(Of basGrupoExtendido)
	''' <summary>
	''' The implicit MyBase.New() runs before this body, so the fields are defaulted before the list
	''' is created.
	''' </summary>
	Public Sub New()
		Try
			Me.objSubGrupos = New List(Of basGrupoExtendido)
		Catch e As Exception
			Throw e
		End Try
	End Sub

	Public Sub New(ByVal p_objGrupo As basGrupo)
		MyBase.New(p_objGrupo.fnToXml)
		Try
			Me.objSubGrupos = New List(Of basGrupoExtendido)
		Catch e As Exception
			Throw e
		End Try
	End Sub

	Public Sub New(ByVal p_xmlEntrada As XDocument)
		MyBase.New(p_xmlEntrada)
		Try
			Me.objSubGrupos = New List(Of basGrupoExtendido)
		Catch e As Exception
			Throw e
		End Try
	End Sub

	Public Sub New(ByVal p_objGrupoResumo As basGrupoResumo)
		MyBase.New(p_objGrupoResumo.fnToXml)
		Try
			Me.objSubGrupos = New List(Of basGrupoExtendido)
		Catch e As Exception
			Throw e
		End Try
	End Sub

	''' <summary>
	''' Copies only the source node's own fields and starts with an empty child list. Use Clone to
	''' copy the whole subtree.
	''' </summary>
	Public Sub New(ByVal p_objGrupoExtendido As basGrupoExtendido)
		MyBase.New(p_objGrupoExtendido.fnToXml)
		Try
			Me.objSubGrupos = New List(Of basGrupoExtendido)
		Catch e As Exception
			Throw e
		End Try
	End Sub

	''' <summary>
	''' Deep copy. Each child is cloned recursively and added through SubGrupos, so the new tree
	''' shares no node objects with this one.
	''' </summary>
	Public Function Clone() As basGrupoExtendido
		Try
			Dim objRet As New basGrupoExtendido(Me.fnToXml)
			For Each objGrupoExtendido In Me.objSubGrupos
				objRet.SubGrupos.Add(objGrupoExtendido.Clone)
			Next
			Return objRet
		Catch e As Exception
			Throw e
		End Try
	End Function

	''' <summary>
	''' Matches by case-insensitive substring on the trimmed description. When a node matches, its
	''' descendants are not searched again on their own. A matching "S" node contributes every "A"
	''' node beneath it, while any other matching node contributes just itself. An empty search text
	''' matches the first node visited. Example: searching "paraf" reaches a node "PARAFUSOS" with
	''' Tpnivel "S", which returns its "A" leaves. A Nothing argument throws.
	''' </summary>
	Public Function fnBuscaDescricao(ByVal p_strDescricao As String) As List(Of basGrupoExtendido)
		Try
			Dim objLista As New List(Of basGrupoExtendido)
			If Me.strDscgrp.Trim.ToUpper.Contains(p_strDescricao.Trim.ToUpper) Then
				' fnRetornaTodos on an "S" node skips the node itself and walks its children,
				' because only "A" nodes are collected.
				If Me.strTpnivel = "S" Then
					objLista.AddRange(Me.fnRetornaTodos)
				Else
					objLista.Add(Me)
				End If
			Else
				For Each objGrupoExtendido In Me.objSubGrupos
					objLista.AddRange(objGrupoExtendido.fnBuscaDescricao(p_strDescricao))
				Next
			End If
			Return objLista
		Catch e As Exception
			Throw e
		End Try
	End Function

	''' <summary>
	''' Pre-order depth-first search that returns the first node whose trimmed code equals the
	''' argument, ignoring case; " ab01 " matches "AB01". Returns Nothing when no node in the
	''' subtree matches.
	''' </summary>
	Public Function fnBuscaCodigo(ByVal p_strCodigo As String) As basGrupoExtendido
		Try
			Dim objRet As basGrupoExtendido = Nothing
			If Me.strCodigo.Trim.ToUpper = p_strCodigo.Trim.ToUpper Then
				objRet = Me
			Else
				For Each objGrupoExtendido In Me.objSubGrupos
					objRet = objGrupoExtendido.fnBuscaCodigo(p_strCodigo)
					' Stops at the first subtree that finds a match, so the later siblings are not
					' visited.
					If objRet IsNot Nothing Then
						Exit For
					End If
				Next
			End If
			Return objRet
		Catch e As Exception
			Throw e
		End Try
	End Function

	''' <summary>
	''' Collects "A" nodes in depth-first order. The children of an "A" node are not visited. A node
	''' of any other Tpnivel, including an empty one, adds only what its children add, so such a
	''' node without children adds nothing.
	''' </summary>
	Public Function fnRetornaTodos() As List(Of basGrupoExtendido)
		Try
			Dim objLista As New List(Of basGrupoExtendido)
			If Me.strTpnivel = "A" Then
				objLista.Add(Me)
			Else
				For Each objGrupoExtendido In Me.objSubGrupos
					objLista.AddRange(objGrupoExtendido.fnRetornaTodos)
				Next
			End If
			Return objLista
		Catch e As Exception
			Throw e
		End Try
	End Function

	''' <summary>
	''' These properties apply the same length caps as in basGrupo but carry no JsonProperty names.
	''' This view has no Etapas property, although the field still round-trips through XML.
	''' </summary>
	Public Overloads Property Empresa() As Int32
		Get
			Return Me.intEmpresa
		End Get
		Set(value As Int32)
			Me.intEmpresa = value
		End Set
	End Property
	Public Overloads Property Tipo() As Int32
		Get
			Return Me.intTipo
		End Get
		Set(value As Int32)
			Me.intTipo = value
		End Set
	End Property
	Public Overloads Property Codigo() As String
		Get
			Return Me.strCodigo
		End Get
		Set(value As String)
			If value.Length > 12 Then
				Me.strCodigo = value.Substring(0, 12)
			Else
				Me.strCodigo = value
			End If
		End Set
	End Property
	Public Overloads Property Dscgrp() As String
		Get
			Return Me.strDscgrp
		End Get
		Set(value As String)
			If value.Length > 40 Then
				Me.strDscgrp = value.Substring(0, 40)
			Else
				Me.strDscgrp = value
			End If
		End Set
	End Property
	Public Overloads Property Nivel() As String
		Get
			Return Me.strNivel
		End Get
		Set(value As String)
			If value.Length > 1 Then
				Me.strNivel = value.Substring(0, 1)
			Else
				Me.strNivel = value
			End If
		End Set
	End Property
	Public Overloads Property Foto() As String
		Get
			Return Me.strFoto
		End Get
		Set(value As String)
			If value.Length > 25 Then
				Me.strFoto = value.Substring(0, 25)
			Else
				Me.strFoto = value
			End If
		End Set
	End Property
	Public Overloads Property Mensagem() As String
		Get
			Return Me.strMensagem
		End Get
		Set(value As String)
			If value.Length > 64 Then
				Me.strMensagem = value.Substring(0, 64)
			Else
				Me.strMensagem = value
			End If
		End Set
	End Property
	Public Overloads Property Tpnivel() As String
		Get
			Return Me.strTpnivel
		End Get
		Set(value As String)
			If value.Length > 1 Then
				Me.strTpnivel = value.Substring(0, 1)
			Else
				Me.strTpnivel = value
			End If
		End Set
	End Property
	Public Overloads Property Sttr() As Int32
		Get
			Return Me.intSttr
		End Get
		Set(value As Int32)
			Me.intSttr = value
		End Set
	End Property
	Public Overloads Property Dtinc() As String
		Get
			Return Me.strDtinc
		End Get
		Set(value As String)
			If value.Length > 8 Then
				Me.strDtinc = value.Substring(0, 8)
			Else
				Me.strDtinc = value
			End If
		End Set
	End Property
	Public Overloads Property Hrinc() As String
		Get
			Return Me.strHrinc
		End Get
		Set(value As String)
			If value.Length > 6 Then
				Me.strHrinc = value.Substring(0, 6)
			Else
				Me.strHrinc = value
			End If
		End Set
	End Property
	Public Overloads Property Dtatu() As String
		Get
			Return Me.strDtatu
		End Get
		Set(value As String)
			If value.Length > 8 Then
				Me.strDtatu = value.Substring(0, 8)
			Else
				Me.strDtatu = value
			End If
		End Set
	End Property
	Public Overloads Property Hratu() As String
		Get
			Return Me.strHratu
		End Get
		Set(value As String)
			If value.Length > 6 Then
				Me.strHratu = value.Substring(0, 6)
			Else
				Me.strHratu = value
			End If
		End Set
	End Property
	Public Overloads Property Mpdobem() As Int32
		Get
			Return Me.intMpdobem
		End Get
		Set(value As Int32)
			Me.intMpdobem = value
		End Set
	End Property
	Public Overloads Property ContaCliente() As Int32
		Get
			Return Me.intContaCliente
		End Get
		Set(value As Int32)
			Me.intContaCliente = value
		End Set
	End Property
	Public Overloads Property Statuscalces() As String
		Get
			Return Me.strStatuscalces
		End Get
		Set(value As String)
			If value.Length > 10 Then
				Me.strStatuscalces = value.Substring(0, 10)
			Else
				Me.strStatuscalces = value
			End If
		End Set
	End Property
	Public Overloads Property Statusvertis() As String
		Get
			Return Me.strStatusvertis
		End Get
		Set(value As String)
			If value.Length > 10 Then
				Me.strStatusvertis = value.Substring(0, 10)
			Else
				Me.strStatusvertis = value
			End If
		End Set
	End Property
	''' <summary>
	''' The getter returns the live list, so callers who add to it change this tree directly. The
	''' setter stores the caller's list itself rather than a copy. Setting Nothing makes Clone and
	''' the searches throw when they walk this node.
	''' </summary>
	Public Overloads Property SubGrupos() As List(Of basGrupoExtendido)
		Get
			Return Me.objSubGrupos
		End Get
		Set(value As List(Of basGrupoExtendido))
			Me.objSubGrupos = value
		End Set
	End Property
End Class
