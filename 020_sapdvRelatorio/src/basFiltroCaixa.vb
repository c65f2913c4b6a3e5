' Holds the range filters used when printing the cash report. Company, shift, date and PDV start
' and end values are kept as text, and three flags cover NFC-e, NF-e and contingency. The object
' moves between layers either as a FiltroCaixa XML document (fnToXml and the XML constructor) or
' as JSON through the public properties and their upper-case names. Clone round-trips through XML,
' so the copy has trimmed dates and flags reparsed from their text.
Imports Newtonsoft.Json

''' <summary>
''' Filtros que serão usados na impressao do caixa  
''' </summary>
Public Class basFiltroCaixa
    ''' <summary>
    ''' Every range bound is a String. No member here checks that the start precedes the end or that
    ''' the text parses as a number.
    ''' </summary>
    Dim intEmpresaInicial As String
    Dim intEmpresaFinal As String
    Dim intTurnoInicial As String
    Dim intTurnoFinal As String
    Dim strDataInicial As String
    Dim strDataFinal As String
    Dim intPdvInicial As String
    Dim intPdvFinal As String
    Dim blnNFCE As Boolean
    Dim blnNFE As Boolean
    Dim blnContigencia As Boolean
    '
    Public Sub New()
        Try
            '
            intEmpresaInicial = ""
            intEmpresaFinal = ""
            intTurnoInicial = ""
            intTurnoFinal = ""
            strDataInicial = ""
            strDataFinal = ""
            intPdvInicial = ""
            intPdvFinal = ""
            blnContigencia = False
            ' A new filter selects NFC-e by default; NF-e and contingency stay off until they are
            ' set.
            blnNFCE = True
            blnNFE = False
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Sub New(p_xmlentrada As XDocument)
        Try
            '
            sbMontaPorXml(p_xmlentrada)
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '
    Public Function fnToXml() As XDocument


        Try
            '
            Dim xmlRetorno = New XDocument(New XElement("FiltroCaixa", ""))
            '        

            xmlRetorno.Elements("FiltroCaixa").First.Add(
             New XElement("EmpresaInicial", intEmpresaInicial)
            )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
             New XElement("EmpresaFinal", intEmpresaFinal)
            )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
             New XElement("TurnoInicial", intTurnoInicial)
            )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
             New XElement("TurnoFinal", intTurnoFinal)
            )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
             New XElement("DataInicial", strDataInicial.Trim)
            )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
             New XElement("DataFinal", strDataFinal.Trim)
            )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
             New XElement("PdvInicial", intPdvInicial)
            )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
             New XElement("PdvFinal", intPdvFinal)
            )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
                New XElement("NFCE", blnNFCE)
               )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
             New XElement("NFE", blnNFE)
            )
            '
            xmlRetorno.Elements("FiltroCaixa").First.Add(
              New XElement("Contigencia", blnContigencia)
             )

            '
            Return xmlRetorno
            '
        Catch ex As Exception
            Throw ex
            '
        End Try

    End Function
    '
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            '
            intEmpresaInicial = p_xmlEntrada.Elements("FiltroCaixa").Elements("EmpresaInicial").Value
            intEmpresaFinal = p_xmlEntrada.Elements("FiltroCaixa").Elements("EmpresaFinal").Value
            intTurnoInicial = p_xmlEntrada.Elements("FiltroCaixa").Elements("TurnoInicial").Value
            intTurnoFinal = p_xmlEntrada.Elements("FiltroCaixa").Elements("TurnoFinal").Value
            strDataInicial = p_xmlEntrada.Elements("FiltroCaixa").Elements("DataInicial").Value
            strDataFinal = p_xmlEntrada.Elements("FiltroCaixa").Elements("DataFinal").Value
            intPdvInicial = p_xmlEntrada.Elements("FiltroCaixa").Elements("PdvInicial").Value
            intPdvFinal = p_xmlEntrada.Elements("FiltroCaixa").Elements("PdvFinal").Value
            ' Case and surrounding spaces are ignored: " True " gives True, while "1" or "yes"
            ' gives False. If the element is absent, Value is Nothing and Trim throws, so all
            ' three flag elements must be present.
            blnNFCE = If(p_xmlEntrada.Elements("FiltroCaixa").Elements("NFCE").Value.Trim.ToUpper = "TRUE", True, False)
            blnNFE = If(p_xmlEntrada.Elements("FiltroCaixa").Elements("NFE").Value.Trim.ToUpper = "TRUE", True, False)
            blnContigencia = If(p_xmlEntrada.Elements("FiltroCaixa").Elements("Contigencia").Value.Trim.ToUpper = "TRUE", True, False)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clona o objeto
    ''' </summary>
    Public Function Clone() As basFiltroCaixa
        Try
            '
            Return New basFiltroCaixa(fnToXml)
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    Public Function fnSerializar() As String
        Try
            '
            Return JsonConvert.SerializeObject(Me)
            '
        Catch ex As Exception
            Throw
        End Try
    End Function
    '
    Public Shared Function fnSerializar(p_objbasFiltroCaixa As basFiltroCaixa) As String
        Try
            '
            Return JsonConvert.SerializeObject(p_objbasFiltroCaixa)
            '
        Catch ex As Exception
            Throw
        End Try
    End Function
    '
    Public Shared Function fnDeserializar(p_strJson As String) As basFiltroCaixa
        Try
            '
            Return JsonConvert.DeserializeObject(Of basFiltroCaixa)(p_strJson)
            '
        Catch ex As Exception
            Throw
        End Try
    End Function
    <JsonProperty("EMPRESAINICIAL")>
    Public Property EmpresaInicial As String
        Get
            Return intEmpresaInicial
        End Get
        Set(value As String)
            intEmpresaInicial = value
        End Set
    End Property
    <JsonProperty("EMPRESAFINAL")>
    Public Property EmpresaFinal As String
        Get
            Return intEmpresaFinal
        End Get
        Set(value As String)
            intEmpresaFinal = value
        End Set
    End Property
    <JsonProperty("TURNOINICIAL")>
    Public Property TurnoInicial As String
        Get
            Return intTurnoInicial
        End Get
        Set(value As String)
            intTurnoInicial = value
        End Set
    End Property
    <JsonProperty("TURNOFINAL")>
    Public Property TurnoFinal As String
        Get
            Return intTurnoFinal
        End Get
        Set(value As String)
            intTurnoFinal = value
        End Set
    End Property
    ''' <summary>
    ''' fnToXml trims this value, so it must not be set to Nothing before XML output or Clone; the
    ''' same holds for DataFinal.
    ''' </summary>
    <JsonProperty("DATAINICIAL")>
    Public Property DataInicial As String
        Get
            Return strDataInicial
        End Get
        Set(value As String)
            strDataInicial = value
        End Set
    End Property
    <JsonProperty("DATAFINAL")>
    Public Property DataFinal As String
        Get
            Return strDataFinal
        End Get
        Set(value As String)
            strDataFinal = value
        End Set
    End Property
    <JsonProperty("PDVINICIAL")>
    Public Property PdvInicial As String
        Get
            Return intPdvInicial
        End Get
        Set(value As String)
            intPdvInicial = value
        End Set
    End Property
    <JsonProperty("PDVFINAL")>
    Public Property PdvFinal As String
        Get
            Return intPdvFinal
        End Get
        Set(value As String)
            intPdvFinal = value
        End Set
    End Property
    <JsonProperty("CONTIGENCIA")>
    Public Property Contigencia As Boolean
        Get
            Return blnContigencia
        End Get
        Set(value As Boolean)
            blnContigencia = value
        End Set
    End Property
    <JsonProperty("NFE")>
    Public Property NFE As Boolean
        Get
            Return blnNFE
        End Get
        Set(value As Boolean)
            blnNFE = value
        End Set
    End Property
    <JsonProperty("NFCE")>
    Public Property NFCE As Boolean
        Get
            Return blnNFCE
        End Get
        Set(value As Boolean)
            blnNFCE = value
        End Set
    End Property


End Class
