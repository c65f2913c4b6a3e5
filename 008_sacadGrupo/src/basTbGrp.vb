''' <summary>
''' Holds one group record of integers and fixed-width text fields. Each string setter cuts its
''' input to a maximum length, so a stored value never exceeds that field's width. Clone builds a
''' new instance through the same property setters, which reapplies the limits to the copied values.
''' The integer properties pass values through unchanged.
''' </summary>
Public Class basTbGrp
    Private intEmpresa As Integer
    Private intTipo As Integer
    Private strCodigo As String
    Private strDscgrp As String
    Private strNivel As String
    Private strFoto As String
    Private strMensagem As String
    Private strTpnivel As String
    Private intSttr As Integer
    Private strDtinc As String
    Private strHrinc As String
    Private strDtatu As String
    Private strHratu As String
    Private intMpdobem As Integer

    Public Function Clone() As basTbGrp
        Try
            ' The object initializer assigns through the setters, and every string setter reads
            ' value.Length. Each string field must therefore have been assigned before Clone is
            ' called, or the copy fails on its Nothing value.
            Return New basTbGrp With {.Empresa = intEmpresa, .Tipo = intTipo, .Codigo = strCodigo, .Dscgrp = strDscgrp, .Nivel = strNivel, .Foto = strFoto, .Mensagem = strMensagem, .Tpnivel = strTpnivel, .Sttr = intSttr, .Dtinc = strDtinc, .Hrinc = strHrinc, .Dtatu = strDtatu, .Hratu = strHratu, .Mpdobem = intMpdobem}
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    Public Property Tipo() As Integer
        Get
            Return intTipo
        End Get
        Set(ByVal value As Integer)
            intTipo = value
        End Set
    End Property

    Public Property Codigo() As String
        Get
            Return strCodigo
        End Get
        Set(ByVal value As String)
            ' Substring(0, 12) keeps the leftmost characters, so a 15-character code keeps its
            ' first 12 and drops the last 3. A code of 12 or fewer characters is stored as given,
            ' including an empty string, and a Nothing value fails on the Length check.
            If value.Length > 12 Then strCodigo = value.Substring(0, 12) Else strCodigo = value
        End Set
    End Property

    Public Property Dscgrp() As String
        Get
            Return strDscgrp
        End Get
        Set(ByVal value As String)
            ' A longer description loses everything after its 40th character without any error
            ' being raised.
            If value.Length > 40 Then strDscgrp = value.Substring(0, 40) Else strDscgrp = value
        End Set
    End Property

    Public Property Nivel() As String
        Get
            Return strNivel
        End Get
        Set(ByVal value As String)
            ' The limit here is one character, so "AB" is stored as "A" and "" stays "".
            If value.Length > 1 Then strNivel = value.Substring(0, 1) Else strNivel = value
        End Set
    End Property

    Public Property Foto() As String
        Get
            Return strFoto
        End Get
        Set(ByVal value As String)
            ' At most 25 characters are kept, with any extra characters dropped from the end.
            If value.Length > 25 Then strFoto = value.Substring(0, 25) Else strFoto = value
        End Set
    End Property

    Public Property Mensagem() As String
        Get
            Return strMensagem
        End Get
        Set(ByVal value As String)
            ' Messages are cut to 64 characters in the same left-keeping way.
            If value.Length > 64 Then strMensagem = value.Substring(0, 64) Else strMensagem = value
        End Set
    End Property

    Public Property Tpnivel() As String
        Get
            Return strTpnivel
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then strTpnivel = value.Substring(0, 1) Else strTpnivel = value
        End Set
    End Property

    Public Property Sttr() As Integer
        Get
            Return intSttr
        End Get
        Set(ByVal value As Integer)
            intSttr = value
        End Set
    End Property

    Public Property Dtinc() As String
        Get
            Return strDtinc
        End Get
        Set(ByVal value As String)
            ' At most 8 characters are kept here. Dtatu uses the same limit, and Hrinc and Hratu
            ' keep at most 6.
            If value.Length > 8 Then strDtinc = value.Substring(0, 8) Else strDtinc = value
        End Set
    End Property

    Public Property Hrinc() As String
        Get
            Return strHrinc
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then strHrinc = value.Substring(0, 6) Else strHrinc = value
        End Set
    End Property

    Public Property Dtatu() As String
        Get
            Return strDtatu
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then strDtatu = value.Substring(0, 8) Else strDtatu = value
        End Set
    End Property

    Public Property Hratu() As String
        Get
            Return strHratu
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then strHratu = value.Substring(0, 6) Else strHratu = value
        End Set
    End Property

    Public Property Mpdobem() As Integer
        Get
            Return intMpdobem
        End Get
        Set(ByVal value As Integer)
            intMpdobem = value
        End Set
    End Property
End Class
