' Holds one NFC-e item as a set of protected fields and converts it to and from a flat XML
' document whose root NFCEITEM has one child element per field. The abstract base owns the fields,
' the XML writer fnToXml and the private reader sbMontaPorXml. The concrete basNFCEITEM adds
' public properties whose string setters cut input to fixed maximum lengths, and it builds copies
' by writing itself to XML and reading that XML back. Because the constructors, Clone and the
' conversion from basNFCEITEMResumo all pass through this XML form, a field survives them only if
' both the writer and the reader list it.
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' The fields are protected so basNFCEITEM can expose them. The base never checks lengths or
''' ranges, so the length limits exist only in the derived setters, and code that writes these
''' fields directly bypasses them.
''' </summary>
Public MustInherit Class absNFCEITEM

    Protected intEmpresa As Integer 'cod empresa
    Protected intId_nfce As Integer 'nfce
    Protected intNumeropdv As Integer 'numeropdv
    Protected intSequencia As Integer 'seq item
    Protected strStatus As String 'status do item
    Protected strCFOP As String 'nº cfop
    Protected strCodequiv As String 'codigo equivalente
    Protected strCodmat As String 'codigo material
    Protected strDescricao As String 'descricao do item
    Protected strUnidade As String 'unidade do item
    Protected dblQtdunidade As Double 'qtd no item
    Protected dblQuantidade As Double 'qtd item na nota
    Protected dblValorunitario As Double 'vlr unitário
    Protected dblValortotal As Double 'vlr total item quantidade x unitário
    Protected dblValoracrescimos As Double 'vlr acréscimos
    Protected dblValordesconto As Double 'vlr desconto
    Protected dblValorfinal As Double 'vlr final item
    Protected intTipopreco As Integer 'dado do posto
    Protected intCodigoabastecimento As Integer 'dado do posto
    Protected intCodigobico As Integer 'dado do posto
    Protected intTipoconvenio As Integer 'dado tipoconvenio
    Protected dblValorreceberconvenio As Double 'dado vlr receber convenio
    Protected dblValorereembolsoconvenio As Double 'dado vlr reembolso
    Protected strCnpjconvenio As String 'dado cnpjconvenio
    Protected intTipoautorizacao As Integer 'dado tipo autorizacao
    Protected strOperadoraprepago As String 'dado operadoraprepago
    Protected strNsuprepago As String 'nsu
    Protected strFoneprepago As String 'utilizado no fone
    Protected blnValAtacadoAplicado As Boolean 'Se está aplicado validação de venda no atacado
    ''' <summary>
    ''' Sets every serialized field to zero or an empty string, so a freshly built item writes zeros
    ''' and empty elements from fnToXml. blnValAtacadoAplicado is not set here and keeps the Boolean
    ''' default, False.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intId_nfce = 0
            intNumeropdv = 0
            intSequencia = 0
            strStatus = ""
            strCFOP = ""
            strCodequiv = ""
            strCodmat = ""
            strDescricao = ""
            strUnidade = ""
            dblQtdunidade = 0.0
            dblQuantidade = 0.0
            dblValorunitario = 0.0
            dblValortotal = 0.0
            dblValoracrescimos = 0.0
            dblValordesconto = 0.0
            dblValorfinal = 0.0
            intTipopreco = 0
            intCodigoabastecimento = 0
            intCodigobico = 0
            intTipoconvenio = 0
            dblValorreceberconvenio = 0.0
            dblValorereembolsoconvenio = 0.0
            strCnpjconvenio = ""
            intTipoautorizacao = 0
            strOperadoraprepago = ""
            strNsuprepago = ""
            strFoneprepago = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Fills the fields from a document shaped like the output of fnToXml. The Try only rethrows,
    ''' so any exception from reading or converting reaches the caller, and no partly filled object
    ''' is handed back.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument) 'xml
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Writes the elements in the same order as the field declarations. The reader does not depend
    ''' on this order because sbMontaPorXml looks up each element by name. blnValAtacadoAplicado is
    ''' not written, so it never appears in this XML.
    ''' </summary>
    Public Function fnToXml() As XDocument 'tabelas para coloca sempre referencia primeira 
        Try
            ' Passing "" as content creates an empty NFCEITEM root, and each following line
            ' appends one child to it. Elements("NFCEITEM").First finds that same root again on
            ' every line.
            Dim p_xmlDadosGerais As XDocument = New XDocument(New XElement("NFCEITEM", ""))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Empresa", intEmpresa))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Id_nfce", intId_nfce))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Numeropdv", intNumeropdv))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Sequencia", intSequencia))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Status", strStatus))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("CFOP", strCFOP))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Codequiv", strCodequiv))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Codmat", strCodmat))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Descricao", strDescricao))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Unidade", strUnidade))
            ' XElement formats Double and Integer content in invariant culture, so 1.5 is written
            ' as "1.5" whatever the machine's locale is.
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Qtdunidade", dblQtdunidade))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Quantidade", dblQuantidade))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Valorunitario", dblValorunitario))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Valortotal", dblValortotal))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Valoracrescimos", dblValoracrescimos))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Valordesconto", dblValordesconto))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Valorfinal", dblValorfinal))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Tipopreco", intTipopreco))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Codigoabastecimento", intCodigoabastecimento))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Codigobico", intCodigobico))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Tipoconvenio", intTipoconvenio))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Valorreceberconvenio", dblValorreceberconvenio))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Valorereembolsoconvenio", dblValorereembolsoconvenio))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Cnpjconvenio", strCnpjconvenio))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Tipoautorizacao", intTipoautorizacao))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Operadoraprepago", strOperadoraprepago))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Nsuprepago", strNsuprepago))
            Call p_xmlDadosGerais.Elements("NFCEITEM").First.Add(New XElement("Foneprepago", strFoneprepago))
            Return p_xmlDadosGerais
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reads each element by name under the NFCEITEM root, so element order does not matter. The
    ''' values go straight into the fields without the truncation that the basNFCEITEM setters
    ''' apply, so an overlong string in the XML is kept in full.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Numeric elements pass through fnToDbl and, for Integer fields, then through CInt,
            ' which rounds to the nearest whole number with ties to even. For example, a text that
            ' converts to 2.5 becomes 2 and one that converts to 3.5 becomes 4. A result outside
            ' the Integer range makes CInt throw OverflowException.
            intEmpresa = CInt(fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Empresa").Value))
            intId_nfce = CInt(fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Id_nfce").Value))
            intNumeropdv = CInt(fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Numeropdv").Value))
            intSequencia = CInt(fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Sequencia").Value))
            ' The Value of an element sequence is the value of its first element, or Nothing when
            ' no element matches. So a missing string element leaves the field Nothing rather than
            ' "", and a later call to a setter with that value would fail at the Length check.
            strStatus = p_xmlEntrada.Elements("NFCEITEM").Elements("Status").Value
            strCFOP = p_xmlEntrada.Elements("NFCEITEM").Elements("CFOP").Value
            strCodequiv = p_xmlEntrada.Elements("NFCEITEM").Elements("Codequiv").Value
            strCodmat = p_xmlEntrada.Elements("NFCEITEM").Elements("Codmat").Value
            strDescricao = p_xmlEntrada.Elements("NFCEITEM").Elements("Descricao").Value
            strUnidade = p_xmlEntrada.Elements("NFCEITEM").Elements("Unidade").Value
            dblQtdunidade = fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Qtdunidade").Value)
            dblQuantidade = fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Quantidade").Value)
            dblValorunitario = fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Valorunitario").Value)
            dblValortotal = fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Valortotal").Value)
            dblValoracrescimos = fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Valoracrescimos").Value)
            dblValordesconto = fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Valordesconto").Value)
            dblValorfinal = fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Valorfinal").Value)
            intTipopreco = CInt(fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Tipopreco").Value))
            intCodigoabastecimento = CInt(fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Codigoabastecimento").Value))
            intCodigobico = CInt(fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Codigobico").Value))
            intTipoconvenio = CInt(fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Tipoconvenio").Value))
            dblValorreceberconvenio = fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Valorreceberconvenio").Value)
            dblValorereembolsoconvenio = fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Valorereembolsoconvenio").Value)
            strCnpjconvenio = p_xmlEntrada.Elements("NFCEITEM").Elements("Cnpjconvenio").Value
            intTipoautorizacao = CInt(fnToDbl(p_xmlEntrada.Elements("NFCEITEM").Elements("Tipoautorizacao").Value))
            strOperadoraprepago = p_xmlEntrada.Elements("NFCEITEM").Elements("Operadoraprepago").Value
            strNsuprepago = p_xmlEntrada.Elements("NFCEITEM").Elements("Nsuprepago").Value
            strFoneprepago = p_xmlEntrada.Elements("NFCEITEM").Elements("Foneprepago").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class

''' <summary>
''' The concrete item class. It adds constructors that delegate to the base, Clone, and public
''' properties over the base fields. The string properties enforce maximum lengths on assignment.
''' </summary>
Public Class basNFCEITEM
    Inherits absNFCEITEM

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal p_xmlEntrada As XDocument) 'xml
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Converts a summary object by serializing it with its own fnToXml and reading that document
    ''' through the base XML constructor. Only elements whose names sbMontaPorXml looks up carry
    ''' over, and any field it finds no element for is filled from Nothing.
    ''' </summary>
    Public Sub New(ByVal p_objNFCEITEMResumo As basNFCEITEMResumo) 'resumido
        MyBase.New(p_objNFCEITEMResumo.fnToXml())
    End Sub
    ''' <summary>
    ''' Makes an independent copy by writing this item with fnToXml and building a new item from
    ''' that document. ValAtacadoAplicado is not part of the XML, so the copy always starts with it
    ''' False, whatever the source holds.
    ''' </summary>
    Public Function Clone() As basNFCEITEM
        Try
            Return New basNFCEITEM(fnToXml)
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
    Public Property Id_nfce() As Integer
        Get
            Return intId_nfce
        End Get
        Set(ByVal value As Integer)
            intId_nfce = value
        End Set
    End Property
    Public Property Numeropdv() As Integer
        Get
            Return intNumeropdv
        End Get
        Set(ByVal value As Integer)
            intNumeropdv = value
        End Set
    End Property
    Public Property Sequencia() As Integer
        Get
            Return intSequencia
        End Get
        Set(ByVal value As Integer)
            intSequencia = value
        End Set
    End Property
    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal value As String)
            ' The string setters keep at most a fixed number of characters, here 4, so "ABCDEF" is
            ' stored as "ABCD" and shorter values are stored unchanged. Passing Nothing throws
            ' NullReferenceException at the Length check. The same pattern repeats in every other
            ' string property, each with its own limit.
            If value.Length > 4 Then value = value.Substring(0, 4)
            strStatus = value
        End Set
    End Property
    Public Property CFOP() As String
        Get
            Return strCFOP
        End Get
        Set(ByVal value As String)
            ' For example, a CFOP entered as "51020" is cut to "5102". The value is cut without
            ' any error, so the caller is not told that a character was dropped.
            If value.Length > 4 Then value = value.Substring(0, 4)
            strCFOP = value
        End Set
    End Property
    Public Property Codequiv() As String
        Get
            Return strCodequiv
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then value = value.Substring(0, 20)
            strCodequiv = value
        End Set
    End Property
    Public Property Codmat() As String
        Get
            Return strCodmat
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then value = value.Substring(0, 20)
            strCodmat = value
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Return strDescricao
        End Get
        Set(ByVal value As String)
            ' A description keeps up to 700 characters, so a 701-character text loses only its
            ' last character.
            If value.Length > 700 Then value = value.Substring(0, 700)
            strDescricao = value
        End Set
    End Property
    Public Property Unidade() As String
        Get
            Return strUnidade
        End Get
        Set(ByVal value As String)
            ' Only two characters are kept, so "UND" is stored as "UN" and "KG" is stored
            ' unchanged.
            If value.Length > 2 Then value = value.Substring(0, 2)
            strUnidade = value
        End Set
    End Property
    Public Property Qtdunidade() As Double
        Get
            Return dblQtdunidade
        End Get
        Set(ByVal value As Double)
            dblQtdunidade = value
        End Set
    End Property
    Public Property Quantidade() As Double
        Get
            Return dblQuantidade
        End Get
        Set(ByVal value As Double)
            dblQuantidade = value
        End Set
    End Property
    Public Property Valorunitario() As Double
        Get
            Return dblValorunitario
        End Get
        Set(ByVal value As Double)
            dblValorunitario = value
        End Set
    End Property
    ''' <summary>
    ''' The numeric setters store any value, including negatives. Nothing here keeps Valortotal
    ''' equal to Quantidade times Valorunitario, so a caller that changes either one must update
    ''' Valortotal itself. For example, Quantidade 3 and Valorunitario 2.5 call for Valortotal 7.5.
    ''' </summary>
    Public Property Valortotal() As Double
        Get
            Return dblValortotal
        End Get
        Set(ByVal value As Double)
            dblValortotal = value
        End Set
    End Property
    Public Property Valoracrescimos() As Double
        Get
            Return dblValoracrescimos
        End Get
        Set(ByVal value As Double)
            dblValoracrescimos = value
        End Set
    End Property
    Public Property Valordesconto() As Double
        Get
            Return dblValordesconto
        End Get
        Set(ByVal value As Double)
            dblValordesconto = value
        End Set
    End Property
    ''' <summary>
    ''' Valorfinal is stored exactly as given. No setter recomputes it from Valortotal,
    ''' Valoracrescimos and Valordesconto, so those amounts must be kept consistent by the caller.
    ''' </summary>
    Public Property Valorfinal() As Double
        Get
            Return dblValorfinal
        End Get
        Set(ByVal value As Double)
            dblValorfinal = value
        End Set
    End Property
    Public Property Tipopreco() As Integer
        Get
            Return intTipopreco
        End Get
        Set(ByVal value As Integer)
            intTipopreco = value
        End Set
    End Property
    Public Property Codigoabastecimento() As Integer
        Get
            Return intCodigoabastecimento
        End Get
        Set(ByVal value As Integer)
            intCodigoabastecimento = value
        End Set
    End Property
    Public Property Codigobico() As Integer
        Get
            Return intCodigobico
        End Get
        Set(ByVal value As Integer)
            intCodigobico = value
        End Set
    End Property
    Public Property Tipoconvenio() As Integer
        Get
            Return intTipoconvenio
        End Get
        Set(ByVal value As Integer)
            intTipoconvenio = value
        End Set
    End Property
    Public Property Valorreceberconvenio() As Double
        Get
            Return dblValorreceberconvenio
        End Get
        Set(ByVal value As Double)
            dblValorreceberconvenio = value
        End Set
    End Property
    Public Property Valorereembolsoconvenio() As Double
        Get
            Return dblValorereembolsoconvenio
        End Get
        Set(ByVal value As Double)
            dblValorereembolsoconvenio = value
        End Set
    End Property
    Public Property Cnpjconvenio() As String
        Get
            Return strCnpjconvenio
        End Get
        Set(ByVal value As String)
            ' Fourteen characters are kept. Any punctuation in the text counts toward that limit
            ' and can push digits off the end.
            If value.Length > 14 Then value = value.Substring(0, 14)
            strCnpjconvenio = value
        End Set
    End Property
    Public Property Tipoautorizacao() As Integer
        Get
            Return intTipoautorizacao
        End Get
        Set(ByVal value As Integer)
            intTipoautorizacao = value
        End Set
    End Property
    Public Property Operadoraprepago() As String
        Get
            Return strOperadoraprepago
        End Get
        Set(ByVal value As String)
            ' Fifty characters are kept, and a longer name loses its tail without any error.
            If value.Length > 50 Then value = value.Substring(0, 50)
            strOperadoraprepago = value
        End Set
    End Property
    Public Property Nsuprepago() As String
        Get
            Return strNsuprepago
        End Get
        Set(ByVal value As String)
            ' Twenty characters are kept, the same limit as Codequiv and Codmat.
            If value.Length > 20 Then value = value.Substring(0, 20)
            strNsuprepago = value
        End Set
    End Property
    Public Property Foneprepago() As String
        Get
            Return strFoneprepago
        End Get
        Set(ByVal value As String)
            ' Fifteen characters are kept. Separators count toward the limit just as digits do.
            If value.Length > 15 Then value = value.Substring(0, 15)
            strFoneprepago = value
        End Set
    End Property
    ''' <summary>
    ''' Usado para marcar se pega ou ñ validação de preço do atacado.
    ''' Faz com que não percorra mais que uma vez.
    ''' </summary>
    Public Property ValAtacadoAplicado() As Boolean
        Get
            ' The flag exists only in memory: fnToXml does not write it and sbMontaPorXml does not
            ' read it. It is therefore reset to False by Clone, by the XML constructor and by the
            ' constructor that takes basNFCEITEMResumo.
            Return blnValAtacadoAplicado
        End Get
        Set(ByVal value As Boolean)
            blnValAtacadoAplicado = value
        End Set
    End Property
End Class
