''' <summary>
''' Read-only view over group fields held by the absGrupo base. It can be built empty, from XML, or
''' from a basGrupo or basGrupoExtendido, each copied through that object's fnToXml into the base
''' XML constructor. Clone sends this object's XML into a new basFiltrosGrupo. TipoNivel trims and
''' upper-cases the level type: "a" or " A " gives ANALÍTICO, and any other text, including an empty
''' one, gives SINTÉTICO. ContaCliente maps 0, 1 and 2 to NÃO, PRODUTO and ADICIONAL, and any other
''' number to an empty string. Bonificacao returns intSttr.
''' </summary>
Public Class basFiltrosGrupoResumo
    Inherits sa_cad_Grupo.absGrupo


    Public Sub New()

        MyBase.New()

    End Sub
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        MyBase.New(p_xmlEntrada)

    End Sub
    Public Sub New(ByVal p_objGrupo As basGrupo)

        MyBase.New(p_objGrupo.fnToXml())

    End Sub
    Public Sub New(ByVal p_objGrupoExtendido As basGrupoExtendido)

        MyBase.New(p_objGrupoExtendido.fnToXml())

    End Sub
    Public Function Clone() As basFiltrosGrupo

        Try

            Clone = New basFiltrosGrupo(Me.fnToXml())

        Catch ex As Exception

            Throw ex

        End Try

    End Function
    Public ReadOnly Property Codigo() As String
        Get
            Return strCodigo
        End Get
    End Property
    Public ReadOnly Property Tipo() As Int32
        Get
            Return intTipo
        End Get
    End Property
    Public ReadOnly Property Nome() As String
        Get
            Return strDscgrp
        End Get
    End Property
    Public ReadOnly Property Nivel() As String
        Get
            Return strNivel
        End Get
    End Property
    Public ReadOnly Property Foto() As String
        Get
            Return strFoto
        End Get
    End Property
    Public ReadOnly Property Mensagem() As String
        Get
            Return strMensagem
        End Get
    End Property
    Public ReadOnly Property TipoNivel() As String
        Get
            Dim strTipoNivel As String = ""
            If (strTpnivel.ToUpper().Trim() = "A") Then
                strTipoNivel = "ANALÍTICO"
            Else
                strTipoNivel = "SINTÉTICO"

            End If
            Return strTipoNivel
        End Get
    End Property

    Public ReadOnly Property ContaCliente() As String
        Get
            Dim strContaCliente As String = ""
            If (intContaCliente = 0) Then
                strContaCliente = "NÃO"
            ElseIf (intContaCliente = 1) Then
                strContaCliente = "PRODUTO"
            ElseIf (intContaCliente = 2) Then
                strContaCliente = "ADICIONAL"
            End If

            Return strContaCliente
        End Get
    End Property
    Public ReadOnly Property Bonificacao() As Int32
        Get
            Return intSttr
        End Get
    End Property
    Public ReadOnly Property Mpdobem() As Int32
        Get
            Return intMpdobem
        End Get
    End Property
End Class
