' Concrete level record built on absNivel, adding public properties that carry upper-case JSON
' names for Newtonsoft.Json and cap string lengths in their setters. Objects are created empty,
' from the Nivel XML read by the base class, or from a basNivelResumo copied through its fnToXml.
' JSON serialization and deserialization go through these properties, while XML reads and writes
' the base fields directly, so only JSON input passes through the length caps.
Imports Newtonsoft.Json

Public Class basNivel
    Inherits absNivel


    Public Sub New()

        MyBase.New()

    End Sub
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        MyBase.New(p_xmlEntrada)

    End Sub
    ''' <summary>
    ''' Copies every absNivel field through XML, including the ones basNivelResumo does not expose,
    ''' so nothing is lost when converting back from the short form.
    ''' </summary>
    Public Sub New(ByVal p_objNivelResumo As basNivelResumo)

        MyBase.New(p_objNivelResumo.fnToXml())

    End Sub
    ''' <summary>
    ''' Returns an independent copy through an XML round trip; the fields are read back directly, so
    ''' the setter length caps are not reapplied.
    ''' </summary>
    Public Function Clone() As basNivel

        Try

            Clone = New basNivel(Me.fnToXml())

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
    Public Shared Function fnSerializar(p_objNivel As basNivel) As String

        Try

            fnSerializar = JsonConvert.SerializeObject(p_objNivel)

        Catch ex As Exception

            Throw

        End Try

    End Function
    ''' <summary>
    ''' Newtonsoft creates the object with the parameterless constructor and then calls the setters,
    ''' so overlong strings are cut and absent keys keep the base defaults of 0 and an empty string.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As basNivel

        Try

            fnDeserializar = JsonConvert.DeserializeObject(Of basNivel)(p_strJson)

        Catch ex As Exception

            Throw

        End Try

    End Function

    ''' <summary>
    ''' The integer properties store any value, negatives included, with no range check.
    ''' </summary>
    <JsonProperty("EMPRESA")> _
    Public Property Empresa() As Int32
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Int32)

            intEmpresa = value

        End Set
    End Property

    <JsonProperty("TIPO")> _
    Public Property Tipo() As Int32
        Get
            Return intTipo
        End Get
        Set(ByVal value As Int32)

            intTipo = value

        End Set
    End Property

    <JsonProperty("CODIGO")> _
    Public Property Codigo() As Int32
        Get
            Return intCodigo
        End Get
        Set(ByVal value As Int32)

            intCodigo = value

        End Set
    End Property

    <JsonProperty("DSCGRP")> _
    Public Property Dscgrp() As String
        Get
            Return strDscgrp
        End Get
        Set(ByVal value As String)

            ' Keeps at most 15 characters: a 20-character description is cut to its first 15,
            ' while Nothing or a shorter value is stored as it is.
            If value IsNot Nothing AndAlso value.Length > 15 Then
                strDscgrp = value.Substring(0, 15)
            Else
                strDscgrp = value
            End If

        End Set
    End Property

    <JsonProperty("TAMGRP")> _
    Public Property Tamgrp() As String
        Get
            Return strTamgrp
        End Get
        Set(ByVal value As String)

            ' Only the first character is kept, so "AB" becomes "A".
            If value IsNot Nothing AndAlso value.Length > 1 Then
                strTamgrp = value.Substring(0, 1)
            Else
                strTamgrp = value
            End If

        End Set
    End Property

    <JsonProperty("DTINC")> _
    Public Property Dtinc() As String
        Get
            Return strDtinc
        End Get
        Set(ByVal value As String)

            ' Dtinc and Dtatu keep at most 8 characters, and Hrinc and Hratu at most 6; a
            ' 10-character value given here keeps its first 8.
            If value IsNot Nothing AndAlso value.Length > 8 Then
                strDtinc = value.Substring(0, 8)
            Else
                strDtinc = value
            End If

        End Set
    End Property

    <JsonProperty("HRINC")> _
    Public Property Hrinc() As String
        Get
            Return strHrinc
        End Get
        Set(ByVal value As String)

            ' At most 6 characters are kept, so a 7-character value loses its last character.
            If value IsNot Nothing AndAlso value.Length > 6 Then
                strHrinc = value.Substring(0, 6)
            Else
                strHrinc = value
            End If

        End Set
    End Property

    <JsonProperty("DTATU")> _
    Public Property Dtatu() As String
        Get
            Return strDtatu
        End Get
        Set(ByVal value As String)

            If value IsNot Nothing AndAlso value.Length > 8 Then
                strDtatu = value.Substring(0, 8)
            Else
                strDtatu = value
            End If

        End Set
    End Property

    <JsonProperty("HRATU")> _
    Public Property Hratu() As String
        Get
            Return strHratu
        End Get
        Set(ByVal value As String)

            If value IsNot Nothing AndAlso value.Length > 6 Then
                strHratu = value.Substring(0, 6)
            Else
                strHratu = value
            End If

        End Set
    End Property

    <JsonProperty("STATUSCALCES")> _
    Public Property Statuscalces() As String
        Get
            Return strStatuscalces
        End Get
        Set(ByVal value As String)

            ' Both status fields keep at most 10 characters, so a 12-character status is cut to
            ' 10.
            If value IsNot Nothing AndAlso value.Length > 10 Then
                strStatuscalces = value.Substring(0, 10)
            Else
                strStatuscalces = value
            End If

        End Set
    End Property

    <JsonProperty("STATUSVERTIS")> _
    Public Property Statusvertis() As String
        Get
            Return strStatusvertis
        End Get
        Set(ByVal value As String)

            If value IsNot Nothing AndAlso value.Length > 10 Then
                strStatusvertis = value.Substring(0, 10)
            Else
                strStatusvertis = value
            End If

        End Set
    End Property


End Class
