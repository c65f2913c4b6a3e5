' Short-form level over the same absNivel fields, built empty, from Nivel XML, or from a basNivel
' by way of its fnToXml. Every conversion and Clone go through the base XML, so the fields this
' class does not expose still travel with the object and come back out of fnToXml. JSON
' serialization writes only the four exposed properties.
Imports Newtonsoft.Json
''' <summary>
''' Short form of a level. Only CODIGO, TIPO, DSCGRP and TAMGRP are exposed, all read-only to callers, and they
''' use the same JSON names as basNivel.
''' </summary>
Public Class basNivelResumo
    Inherits absNivel


    Public Sub New()

        MyBase.New()

    End Sub
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        MyBase.New(p_xmlEntrada)

    End Sub
    Public Sub New(ByVal p_objNivel As basNivel)

        MyBase.New(p_objNivel.fnToXml())

    End Sub
    Public Function Clone() As basNivelResumo

        Try

            Clone = New basNivelResumo(Me.fnToXml())

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Function fnSerializar() As String

        Try

            fnSerializar = JsonConvert.SerializeObject(Me)

        Catch ex As Exception

            Throw

        End Try

    End Function
    Public Shared Function fnSerializar(p_objNivel As basNivelResumo) As String

        Try

            fnSerializar = JsonConvert.SerializeObject(p_objNivel)

        Catch ex As Exception

            Throw

        End Try

    End Function
    ''' <summary>
    ''' The JsonProperty attribute lets Newtonsoft fill the four properties through their private
    ''' setters; unlike basNivel, no lengths are capped, and the remaining fields keep the base
    ''' defaults.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As basNivelResumo

        Try

            fnDeserializar = JsonConvert.DeserializeObject(Of basNivelResumo)(p_strJson)

        Catch ex As Exception

            Throw

        End Try

    End Function

    <JsonProperty("CODIGO")> _
    Public Property Codigo() As Int32
        Get
            Return intCodigo
        End Get
        Private Set(value As Int32)
            intCodigo = value
        End Set
    End Property

    <JsonProperty("TIPO")> _
    Public Property Tipo() As Int32
        Get
            Return intTipo
        End Get
        Private Set(value As Int32)
            intTipo = value
        End Set
    End Property

    ''' <summary>
    ''' The JSON key DSCGRP is shared with basNivel.Dscgrp, so the two classes exchange this value
    ''' under the same name even though the property names differ.
    ''' </summary>
    <JsonProperty("DSCGRP")> _
    Public Property Descricao() As String
        Get
            Return strDscgrp
        End Get
        Private Set(value As String)
            strDscgrp = value
        End Set
    End Property

    <JsonProperty("TAMGRP")> _
    Public Property Tamanho() As String
        Get
            Return strTamgrp
        End Get
        Private Set(value As String)
            strTamgrp = value
        End Set
    End Property

End Class
