' Extends clsDuplicata with read-write Agencia, Conta and Banco properties over the inherited
' strAgencia, strCodConta and strBanco fields. The constructors that take an XDocument or another
' clsDuplicata fill the object by passing XML to sbMontaPorXml, and Clone does the same. The JSON
' helpers hand the whole object to Json.NET.
Imports Newtonsoft.Json

Public Class clsDuplicataCorporate

    Inherits clsDuplicata


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Only what the source's fnToXml writes and sbMontaPorXml reads is carried over into the new
    ''' object.
    ''' </summary>
    Public Sub New(p_objDuplicata As clsDuplicata)
        Try
            sbMontaPorXml(p_objDuplicata.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As clsDuplicataCorporate
        Try
            Return New clsDuplicataCorporate(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objclsDuplicata As clsDuplicataCorporate) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsDuplicata)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Json.NET fills the object through its public setters, so Agencia, Conta and Banco are
    ''' restored from JSON keys named like the properties.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As clsDuplicataCorporate
        Try
            Return JsonConvert.DeserializeObject(Of clsDuplicataCorporate)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Property Agencia As String
        Get
            Return strAgencia
        End Get
        Set(value As String)
            strAgencia = value
        End Set
    End Property

    Public Property Conta As String
        Get
            Return strCodConta
        End Get
        Set(value As String)
            strCodConta = value
        End Set
    End Property

    Public Property Banco As String
        Get
            Return strBanco
        End Get
        Set(value As String)
            strBanco = value
        End Set
    End Property

End Class
