''' <summary>
''' Keeps one TBFOR record, made of the fields inherited from absTBFOR, together with a
''' sa_cad_Complemento.basComplemento object of extra data, and converts the record to and from a
''' TBFOR XML document. fnToXml writes each field as a child element and nests the complement's XML
''' under DadosComplementares. The XDocument constructor reads that same layout back through
''' sbCarregaPorXml, and Clone chains the two. The constructors that take a basTBFOR or a
''' basFornecedorResumido get their field values from the base class's XML constructor and start
''' with a new, empty complement. The properties write straight to the inherited fields and cut most
''' strings to a fixed length, but loading from XML bypasses them, so loaded values are never
''' shortened.
''' </summary>
Public Class basTBFORExtendido
    Inherits absTBFOR

    ''' <summary>
    ''' The complement object that fnToXml nests under DadosComplementares. It can be Nothing after
    ''' the DadosComplementares setter is given Nothing; in that case fnToXml writes an empty
    ''' DadosComplementares element.
    ''' </summary>
    Dim objComplemento As sa_cad_Complemento.basComplemento

    ''' <summary>
    ''' Starts with a new, empty complement and leaves the inherited fields at whatever the base
    ''' parameterless constructor gives them.
    ''' </summary>
    Public Sub New()
        Try
            objComplemento = New sa_cad_Complemento.basComplemento
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills every field and the complement from a document shaped like fnToXml's output. The base
    ''' parameterless constructor runs first, and sbCarregaPorXml then overwrites the inherited
    ''' fields directly, without going through the truncating setters.
    ''' </summary>
    Public Sub New(p_xmlentrada As XDocument)
        Try
            sbCarregaPorXml(p_xmlentrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Copies a basTBFOR by serializing it and passing that XML to the base class's XML
    ''' constructor. The complement is always a new empty instance and is never read from the source
    ''' object.
    ''' </summary>
    Public Sub New(p_objTBFOR As basTBFOR)
        MyBase.New(p_objTBFOR.fnToXml)
        Try
            objComplemento = New sa_cad_Complemento.basComplemento
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Works like the basTBFOR constructor, but starts from a basFornecedorResumido's XML. The base
    ''' constructor decides which fields it fills, and the complement again starts empty.
    ''' </summary>
    Public Sub New(p_objFornecedorResumido As basFornecedorResumido)
        MyBase.New(p_objFornecedorResumido.fnToXml)
        Try
            objComplemento = New sa_cad_Complemento.basComplemento
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Builds a TBFOR document from the current field values in a fixed element order. This is the
    ''' same layout that sbCarregaPorXml and Clone read back, so a field added here also needs a
    ''' matching read in sbCarregaPorXml.
    ''' </summary>
    Public Overrides Function fnToXml() As XDocument
        Try

            ' Embedded integers and strings become element text. A field that is Nothing gives an
            ' empty element, so Empresa and Codforn are always present, and the other elements
            ' appear even when their fields are unset. DadosComplementares starts empty and is
            ' filled after the document is created.
            Dim xml = <TBFOR>
                              <Empresa><%= intEmpresa %></Empresa>
                              <Codforn><%= intCodforn %></Codforn>
                              <Fisjurid><%= strFisjurid %></Fisjurid>
                              <Razsocial><%= strRazsocial %></Razsocial>
                              <Nomefant><%= strNomefant %></Nomefant>
                              <Endereco><%= strEndereco %></Endereco>
                              <Bairro><%= strBairro %></Bairro>
                              <Cidade><%= strCidade %></Cidade>
                              <Uf><%= strUf %></Uf>
                              <Pais><%= strPais %></Pais>
                              <Cep><%= strCep %></Cep>
                              <Cxapostal><%= strCxapostal %></Cxapostal>
                              <Tipo1><%= strTipo1 %></Tipo1>
                              <Ddi1><%= strDdi1 %></Ddi1>
                              <Ddd1><%= strDdd1 %></Ddd1>
                              <Telefone1><%= strTelefone1 %></Telefone1>
                              <Ramal1><%= strRamal1 %></Ramal1>
                              <Tipo2><%= strTipo2 %></Tipo2>
                              <Ddi2><%= strDdi2 %></Ddi2>
                              <Ddd2><%= strDdd2 %></Ddd2>
                              <Telefone2><%= strTelefone2 %></Telefone2>
                              <Ramal2><%= strRamal2 %></Ramal2>
                              <Tipo3><%= strTipo3 %></Tipo3>
                              <Ddi3><%= strDdi3 %></Ddi3>
                              <Ddd3><%= strDdd3 %></Ddd3>
                              <Telefone3><%= strTelefone3 %></Telefone3>
                              <Ramal3><%= strRamal3 %></Ramal3>
                              <Tipo4><%= strTipo4 %></Tipo4>
                              <Ddi4><%= strDdi4 %></Ddi4>
                              <Ddd4><%= strDdd4 %></Ddd4>
                              <Telefone4><%= strTelefone4 %></Telefone4>
                              <Ramal4><%= strRamal4 %></Ramal4>
                              <Atividade><%= strAtividade %></Atividade>
                              <Cgccpf><%= strCgccpf %></Cgccpf>
                              <Inscestad><%= strInscestad %></Inscestad>
                              <Inscmun><%= strInscmun %></Inscmun>
                              <Codcompr><%= intCodcompr %></Codcompr>
                              <Nomecompr><%= strNomecompr %></Nomecompr>
                              <Ctacontab><%= strCtacontab %></Ctacontab>
                              <Classabc><%= strClassabc %></Classabc>
                              <Tipodoc><%= strTipodoc %></Tipodoc>
                              <Codbco><%= strCodbco %></Codbco>
                              <Codage><%= strCodage %></Codage>
                              <Codcta><%= strCodcta %></Codcta>
                              <Obs><%= strObs %></Obs>
                              <Flagipi><%= intFlagipi %></Flagipi>
                              <Sttr><%= intSttr %></Sttr>
                              <Limcred><%= douLimcred %></Limcred>
                              <Autorizald><%= strAutorizald %></Autorizald>
                              <Codcidade><%= intCodcidade %></Codcidade>
                              <Inscestind><%= strInscestind %></Inscestind>
                              <Simples><%= strSimples %></Simples>
                              <Inscredcom><%= strInscredcom %></Inscredcom>
                              <Inscredind><%= strInscredind %></Inscredind>
                              <Numero><%= strNumero %></Numero>
                              <Complemento><%= strComplemento %></Complemento>
                              <TipoInscricao><%= strTipoInscricao %></TipoInscricao>
                              <DadosComplementares></DadosComplementares>
                          </TBFOR>

            ' The element is wrapped in a document so that the lookup below can start from the
            ' TBFOR root, in the same way the loader does.
            Dim objRetorno As New XDocument(xml)

            ' Two paths: the complement's XML is copied in, or the element is left with empty
            ' content.
            If objComplemento IsNot Nothing Then
                ' objComplemento.fnToXml.Elements yields that document's root element, so the
                ' complement's whole root element, and not only its children, ends up inside
                ' DadosComplementares. sbCarregaPorXml relies on this: it takes the child elements
                ' of DadosComplementares and makes a new document from them.
                objRetorno.Elements("TBFOR").Elements("DadosComplementares").First.Add(objComplemento.fnToXml.Elements)
            Else
                ' Adding an empty string adds no child element, so a reload finds no complement
                ' root and goes through the fallback in sbCarregaPorXml.
                objRetorno.Elements("TBFOR").Elements("DadosComplementares").First.Add("")
            End If

            Return objRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads each TBFOR child by name and assigns it to the inherited field. The VB axis .Value
    ''' returns the text of the first matching element, or Nothing when the element is missing. Any
    ''' conversion failure leaves the fields already assigned in place and throws out of the
    ''' constructor.
    ''' </summary>
    Private Sub sbCarregaPorXml(p_xmlentrada As XDocument)
        Try

            ' Empresa and Codforn have to be read before the complement, because the complement
            ' fallback at the end copies them. If these lines moved below that block, the fallback
            ' would get the old values.
            intEmpresa = CInt(p_xmlentrada.Elements("TBFOR").Elements("Empresa").Value)
            intCodforn = CInt(p_xmlentrada.Elements("TBFOR").Elements("Codforn").Value)
            ' String fields take the element text exactly as given, with no length limit, unlike
            ' the property setters. For example, a 70-character Razsocial loads whole, but setting
            ' it through Razsocial keeps 60 characters.
            strFisjurid = p_xmlentrada.Elements("TBFOR").Elements("Fisjurid").Value
            strRazsocial = p_xmlentrada.Elements("TBFOR").Elements("Razsocial").Value
            strNomefant = p_xmlentrada.Elements("TBFOR").Elements("Nomefant").Value
            strEndereco = p_xmlentrada.Elements("TBFOR").Elements("Endereco").Value
            strBairro = p_xmlentrada.Elements("TBFOR").Elements("Bairro").Value
            strCidade = p_xmlentrada.Elements("TBFOR").Elements("Cidade").Value
            strUf = p_xmlentrada.Elements("TBFOR").Elements("Uf").Value
            strPais = p_xmlentrada.Elements("TBFOR").Elements("Pais").Value
            strCep = p_xmlentrada.Elements("TBFOR").Elements("Cep").Value
            strCxapostal = p_xmlentrada.Elements("TBFOR").Elements("Cxapostal").Value
            strTipo1 = p_xmlentrada.Elements("TBFOR").Elements("Tipo1").Value
            strDdi1 = p_xmlentrada.Elements("TBFOR").Elements("Ddi1").Value
            strDdd1 = p_xmlentrada.Elements("TBFOR").Elements("Ddd1").Value
            strTelefone1 = p_xmlentrada.Elements("TBFOR").Elements("Telefone1").Value
            strRamal1 = p_xmlentrada.Elements("TBFOR").Elements("Ramal1").Value
            strTipo2 = p_xmlentrada.Elements("TBFOR").Elements("Tipo2").Value
            strDdi2 = p_xmlentrada.Elements("TBFOR").Elements("Ddi2").Value
            strDdd2 = p_xmlentrada.Elements("TBFOR").Elements("Ddd2").Value
            strTelefone2 = p_xmlentrada.Elements("TBFOR").Elements("Telefone2").Value
            strRamal2 = p_xmlentrada.Elements("TBFOR").Elements("Ramal2").Value
            strTipo3 = p_xmlentrada.Elements("TBFOR").Elements("Tipo3").Value
            strDdi3 = p_xmlentrada.Elements("TBFOR").Elements("Ddi3").Value
            strDdd3 = p_xmlentrada.Elements("TBFOR").Elements("Ddd3").Value
            strTelefone3 = p_xmlentrada.Elements("TBFOR").Elements("Telefone3").Value
            strRamal3 = p_xmlentrada.Elements("TBFOR").Elements("Ramal3").Value
            strTipo4 = p_xmlentrada.Elements("TBFOR").Elements("Tipo4").Value
            strDdi4 = p_xmlentrada.Elements("TBFOR").Elements("Ddi4").Value
            strDdd4 = p_xmlentrada.Elements("TBFOR").Elements("Ddd4").Value
            strTelefone4 = p_xmlentrada.Elements("TBFOR").Elements("Telefone4").Value
            strRamal4 = p_xmlentrada.Elements("TBFOR").Elements("Ramal4").Value
            strAtividade = p_xmlentrada.Elements("TBFOR").Elements("Atividade").Value
            strCgccpf = p_xmlentrada.Elements("TBFOR").Elements("Cgccpf").Value
            strInscestad = p_xmlentrada.Elements("TBFOR").Elements("Inscestad").Value
            strInscmun = p_xmlentrada.Elements("TBFOR").Elements("Inscmun").Value
            ' CInt is applied to the element text, so the element must hold text that converts to
            ' an integer. If the conversion throws, the rest of the load is abandoned.
            intCodcompr = CInt(p_xmlentrada.Elements("TBFOR").Elements("Codcompr").Value)
            strNomecompr = p_xmlentrada.Elements("TBFOR").Elements("Nomecompr").Value
            strCtacontab = p_xmlentrada.Elements("TBFOR").Elements("Ctacontab").Value
            strClassabc = p_xmlentrada.Elements("TBFOR").Elements("Classabc").Value
            strTipodoc = p_xmlentrada.Elements("TBFOR").Elements("Tipodoc").Value
            strCodbco = p_xmlentrada.Elements("TBFOR").Elements("Codbco").Value
            strCodage = p_xmlentrada.Elements("TBFOR").Elements("Codage").Value
            strCodcta = p_xmlentrada.Elements("TBFOR").Elements("Codcta").Value
            strObs = p_xmlentrada.Elements("TBFOR").Elements("Obs").Value
            ' Flagipi and Sttr are converted with CInt in the same way as Codcompr. A non-numeric
            ' text such as "S" makes the whole load fail.
            intFlagipi = CInt(p_xmlentrada.Elements("TBFOR").Elements("Flagipi").Value)
            intSttr = CInt(p_xmlentrada.Elements("TBFOR").Elements("Sttr").Value)
            ' The text is parsed with the invariant XML number format that fnToXml writes. Text
            ' that does not parse throws, and the whole load fails.
            douLimcred = System.Xml.XmlConvert.ToDouble(If(p_xmlentrada.Elements("TBFOR").Elements("Limcred").Value, "0"))
            strAutorizald = p_xmlentrada.Elements("TBFOR").Elements("Autorizald").Value
            ' Codcidade is read with the same CInt rule as the other integer fields, so an empty
            ' or non-numeric text makes the load fail.
            intCodcidade = CInt(p_xmlentrada.Elements("TBFOR").Elements("Codcidade").Value)
            strInscestind = p_xmlentrada.Elements("TBFOR").Elements("Inscestind").Value
            strSimples = p_xmlentrada.Elements("TBFOR").Elements("Simples").Value
            strInscredcom = p_xmlentrada.Elements("TBFOR").Elements("Inscredcom").Value
            strInscredind = p_xmlentrada.Elements("TBFOR").Elements("Inscredind").Value
            strNumero = p_xmlentrada.Elements("TBFOR").Elements("Numero").Value
            strComplemento = p_xmlentrada.Elements("TBFOR").Elements("Complemento").Value
            ' TipoInscricao is the last plain field, and the XML has no length limit for it. Its
            ' property setter has none either.
            strTipoInscricao = p_xmlentrada.Elements("TBFOR").Elements("TipoInscricao").Value


            ' The inner Try keeps a bad or missing DadosComplementares block from failing the
            ' whole load. Only the complement falls back; the fields read above are kept.
            Try
                ' A new XDocument accepts one root element. If DadosComplementares holds more than
                ' one child element, the XDocument constructor throws. Any failure inside the
                ' basComplemento constructor also leads to the fallback.
                objComplemento = New sa_cad_Complemento.basComplemento(New XDocument(p_xmlentrada.Elements("TBFOR").Elements("DadosComplementares").Elements))

            Catch ex As Exception
                ' The fallback is an empty complement tied to this record by Empresa and Codigo.
                ' For example, a record with Empresa 1 and Codforn 250 gets a complement with
                ' Empresa 1 and Codigo 250.
                objComplemento = New sa_cad_Complemento.basComplemento
                objComplemento.Empresa = intEmpresa
                objComplemento.Codigo = intCodforn
            End Try


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the record by a full round trip: fnToXml, then the XML constructor. The copy gets its
    ''' own complement, rebuilt from the serialized complement XML. The values pass through XML text
    ''' conversion, and the integer fields must survive CInt on the way back.
    ''' </summary>
    Public Function Clone() As basTBFORExtendido
        Try
            ' Because the copy is loaded through sbCarregaPorXml, it is made without the setters'
            ' truncation. Over-long strings in the source therefore stay over-long in the copy.
            Clone = New basTBFORExtendido(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Sobrecargas de Propriedades - Campos com tamanho restrito"

    ''' <summary>
    ''' Integer properties (Empresa, Codforn, Codcompr, Flagipi, Sttr, Codcidade) pass the value
    ''' through without any range check.
    ''' </summary>
    Public Property Empresa As Integer
        Set(value As Integer)
            intEmpresa = value
        End Set
        Get
            Return intEmpresa
        End Get
    End Property

    Public Property Codforn As Integer
        Set(value As Integer)
            intCodforn = value
        End Set
        Get
            Return intCodforn
        End Get
    End Property

    ''' <summary>
    ''' Every string setter in this region reads value.Length, so the value must not be Nothing or
    ''' it throws. A longer string is cut to its leading characters; here one character, so "FJ" is
    ''' stored as "F".
    ''' </summary>
    Public Property Fisjurid As String
        Set(value As String)

            If value.Length > 1 Then
                strFisjurid = value.Substring(0, 1)
            Else
                strFisjurid = value
            End If

        End Set
        Get
            Return strFisjurid
        End Get
    End Property

    ''' <summary>
    ''' The limit here is 60 characters: a 75-character value keeps its first 60, and a 60-character
    ''' value is stored as given.
    ''' </summary>
    Public Property Razsocial As String
        Set(value As String)

            If value.Length > 60 Then
                strRazsocial = value.Substring(0, 60)
            Else
                strRazsocial = value
            End If

        End Set
        Get
            Return strRazsocial
        End Get
    End Property

    Public Property Nomefant As String
        Set(value As String)

            If value.Length > 60 Then
                strNomefant = value.Substring(0, 60)
            Else
                strNomefant = value
            End If

        End Set
        Get
            Return strNomefant
        End Get
    End Property

    ''' <summary>
    ''' Endereco allows 64 characters. Any characters past the 64th are lost, with no error.
    ''' </summary>
    Public Property Endereco As String
        Set(value As String)

            If value.Length > 64 Then
                strEndereco = value.Substring(0, 64)
            Else
                strEndereco = value
            End If

        End Set
        Get
            Return strEndereco
        End Get
    End Property

    Public Property Bairro As String
        Set(value As String)


            If value.Length > 20 Then
                strBairro = value.Substring(0, 20)
            Else
                strBairro = value
            End If


        End Set
        Get
            Return strBairro
        End Get
    End Property

    Public Property Cidade As String
        Set(value As String)

            If value.Length > 40 Then
                strCidade = value.Substring(0, 40)
            Else
                strCidade = value
            End If

        End Set
        Get
            Return strCidade
        End Get
    End Property

    ''' <summary>
    ''' Uf keeps two characters, so "SPX" is stored as "SP".
    ''' </summary>
    Public Property Uf As String
        Set(value As String)

            If value.Length > 2 Then
                strUf = value.Substring(0, 2)
            Else
                strUf = value
            End If

        End Set
        Get
            Return strUf
        End Get
    End Property

    Public Property Pais As String
        Set(value As String)


            If value.Length > 15 Then
                strPais = value.Substring(0, 15)
            Else
                strPais = value
            End If

        End Set
        Get
            Return strPais
        End Get
    End Property

    ''' <summary>
    ''' Cep keeps at most eight characters. Any formatting characters count toward that limit.
    ''' </summary>
    Public Property Cep As String
        Set(value As String)

            If value.Length > 8 Then
                strCep = value.Substring(0, 8)
            Else
                strCep = value
            End If

        End Set
        Get
            Return strCep
        End Get
    End Property

    Public Property Cxapostal As String
        Set(value As String)

            If value.Length > 5 Then
                strCxapostal = value.Substring(0, 5)
            Else
                strCxapostal = value
            End If

        End Set
        Get
            Return strCxapostal
        End Get
    End Property

    Public Property Tipo1 As String
        Set(value As String)

            If value.Length > 1 Then
                strTipo1 = value.Substring(0, 1)
            Else
                strTipo1 = value
            End If

        End Set
        Get
            Return strTipo1
        End Get
    End Property

    Public Property Ddi1 As String
        Set(value As String)

            If value.Length > 5 Then
                strDdi1 = value.Substring(0, 5)
            Else
                strDdi1 = value
            End If

        End Set
        Get
            Return strDdi1
        End Get
    End Property

    Public Property Ddd1 As String
        Set(value As String)

            If value.Length > 4 Then
                strDdd1 = value.Substring(0, 4)
            Else
                strDdd1 = value
            End If

        End Set
        Get
            Return strDdd1
        End Get
    End Property

    ''' <summary>
    ''' The test is Length greater than 8, but the cut keeps nine characters. A 12-character value
    ''' stores its first 9, and a 9-character value passes whole, so the effective limit for
    ''' Telefone1 is nine.
    ''' </summary>
    Public Property Telefone1 As String
        Set(value As String)

            If value.Length > 8 Then
                strTelefone1 = value.Substring(0, 9)
            Else
                strTelefone1 = value
            End If

        End Set
        Get
            Return strTelefone1
        End Get
    End Property

    Public Property Ramal1 As String
        Set(value As String)

            If value.Length > 4 Then
                strRamal1 = value.Substring(0, 4)
            Else
                strRamal1 = value
            End If

        End Set
        Get
            Return strRamal1
        End Get
    End Property

    Public Property Tipo2 As String
        Set(value As String)

            If value.Length > 1 Then
                strTipo2 = value.Substring(0, 1)
            Else
                strTipo2 = value
            End If

        End Set
        Get
            Return strTipo2
        End Get
    End Property

    Public Property Ddi2 As String
        Set(value As String)

            If value.Length > 5 Then
                strDdi2 = value.Substring(0, 5)
            Else
                strDdi2 = value
            End If

        End Set
        Get
            Return strDdi2
        End Get
    End Property

    Public Property Ddd2 As String
        Set(value As String)

            If value.Length > 4 Then
                strDdd2 = value.Substring(0, 4)
            Else
                strDdd2 = value
            End If

        End Set
        Get
            Return strDdd2
        End Get
    End Property

    ''' <summary>
    ''' Telefone2 follows the same rule as Telefone1: the comparison is with 8, but nine characters
    ''' are kept.
    ''' </summary>
    Public Property Telefone2 As String
        Set(value As String)

            If value.Length > 8 Then
                strTelefone2 = value.Substring(0, 9)
            Else
                strTelefone2 = value
            End If

        End Set
        Get
            Return strTelefone2
        End Get
    End Property

    Public Property Ramal2 As String
        Set(value As String)

            If value.Length > 4 Then
                strRamal2 = value.Substring(0, 4)
            Else
                strRamal2 = value
            End If

        End Set
        Get
            Return strRamal2
        End Get
    End Property

    Public Property Tipo3 As String
        Set(value As String)

            If value.Length > 1 Then
                strTipo3 = value.Substring(0, 1)
            Else
                strTipo3 = value
            End If

        End Set
        Get
            Return strTipo3
        End Get
    End Property

    Public Property Ddi3 As String
        Set(value As String)

            If value.Length > 5 Then
                strDdi3 = value.Substring(0, 5)
            Else
                strDdi3 = value
            End If

        End Set
        Get
            Return strDdi3
        End Get
    End Property

    Public Property Ddd3 As String
        Set(value As String)

            If value.Length > 4 Then
                strDdd3 = value.Substring(0, 4)
            Else
                strDdd3 = value
            End If

        End Set
        Get
            Return strDdd3
        End Get
    End Property

    ''' <summary>
    ''' Telefone3 uses the same nine-character rule. A 10-character value loses only its last
    ''' character.
    ''' </summary>
    Public Property Telefone3 As String
        Set(value As String)

            If value.Length > 8 Then
                strTelefone3 = value.Substring(0, 9)
            Else
                strTelefone3 = value
            End If

        End Set
        Get
            Return strTelefone3
        End Get
    End Property

    Public Property Ramal3 As String
        Set(value As String)

            If value.Length > 4 Then
                strRamal3 = value.Substring(0, 4)
            Else
                strRamal3 = value
            End If

        End Set
        Get
            Return strRamal3
        End Get
    End Property

    Public Property Tipo4 As String
        Set(value As String)

            If value.Length > 1 Then
                strTipo4 = value.Substring(0, 1)
            Else
                strTipo4 = value
            End If

        End Set
        Get
            Return strTipo4
        End Get
    End Property

    Public Property Ddi4 As String
        Set(value As String)

            If value.Length > 5 Then
                strDdi4 = value.Substring(0, 5)
            Else
                strDdi4 = value
            End If

        End Set
        Get
            Return strDdi4
        End Get
    End Property

    Public Property Ddd4 As String
        Set(value As String)

            If value.Length > 4 Then
                strDdd4 = value.Substring(0, 4)
            Else
                strDdd4 = value
            End If


        End Set
        Get
            Return strDdd4
        End Get
    End Property

    ''' <summary>
    ''' Telefone4 uses the same nine-character rule as the other three phone fields.
    ''' </summary>
    Public Property Telefone4 As String
        Set(value As String)

            If value.Length > 8 Then
                strTelefone4 = value.Substring(0, 9)
            Else
                strTelefone4 = value
            End If

        End Set
        Get
            Return strTelefone4
        End Get
    End Property

    Public Property Ramal4 As String
        Set(value As String)

            If value.Length > 4 Then
                strRamal4 = value.Substring(0, 4)
            Else
                strRamal4 = value
            End If

        End Set
        Get
            Return strRamal4
        End Get
    End Property

    Public Property Atividade As String
        Set(value As String)

            If value.Length > 4 Then
                strAtividade = value.Substring(0, 4)
            Else
                strAtividade = value
            End If

        End Set
        Get
            Return strAtividade
        End Get
    End Property

    ''' <summary>
    ''' Cgccpf keeps up to 14 characters. A value longer than that is cut silently, so the caller
    ''' sees no error.
    ''' </summary>
    Public Property Cgccpf As String
        Set(value As String)

            If value.Length > 14 Then
                strCgccpf = value.Substring(0, 14)
            Else
                strCgccpf = value
            End If

        End Set
        Get
            Return strCgccpf
        End Get
    End Property

    Public Property Inscestad As String
        Set(value As String)

            If value.Length > 18 Then
                strInscestad = value.Substring(0, 18)
            Else
                strInscestad = value
            End If

        End Set
        Get
            Return strInscestad
        End Get
    End Property

    Public Property Inscmun As String
        Set(value As String)

            If value.Length > 18 Then
                strInscmun = value.Substring(0, 18)
            Else
                strInscmun = value
            End If

        End Set
        Get
            Return strInscmun
        End Get
    End Property

    Public Property Codcompr As Integer
        Set(value As Integer)
            intCodcompr = value
        End Set
        Get
            Return intCodcompr
        End Get
    End Property

    Public Property Nomecompr As String
        Set(value As String)

            If value.Length > 35 Then
                strNomecompr = value.Substring(0, 35)
            Else
                strNomecompr = value
            End If

        End Set
        Get
            Return strNomecompr
        End Get
    End Property

    Public Property Ctacontab As String
        Set(value As String)

            If value.Length > 20 Then
                strCtacontab = value.Substring(0, 20)
            Else
                strCtacontab = value
            End If

        End Set
        Get
            Return strCtacontab
        End Get
    End Property

    Public Property Classabc As String
        Set(value As String)

            If value.Length > 1 Then
                strClassabc = value.Substring(0, 1)
            Else
                strClassabc = value
            End If

        End Set
        Get
            Return strClassabc
        End Get
    End Property

    Public Property Tipodoc As String
        Set(value As String)

            If value.Length > 1 Then
                strTipodoc = value.Substring(0, 1)
            Else
                strTipodoc = value
            End If

        End Set
        Get
            Return strTipodoc
        End Get
    End Property

    Public Property Codbco As String
        Set(value As String)

            If value.Length > 3 Then
                strCodbco = value.Substring(0, 3)
            Else
                strCodbco = value
            End If

        End Set
        Get
            Return strCodbco
        End Get
    End Property

    Public Property Codage As String
        Set(value As String)

            If value.Length > 5 Then
                strCodage = value.Substring(0, 5)
            Else
                strCodage = value
            End If

        End Set
        Get
            Return strCodage
        End Get
    End Property

    Public Property Codcta As String
        Set(value As String)

            If value.Length > 12 Then
                strCodcta = value.Substring(0, 12)
            Else
                strCodcta = value
            End If

        End Set
        Get
            Return strCodcta
        End Get
    End Property

    ''' <summary>
    ''' Obs has the largest limit, 150 characters. Text beyond that is dropped without notice.
    ''' </summary>
    Public Property Obs As String
        Set(value As String)


            If value.Length > 150 Then
                strObs = value.Substring(0, 150)
            Else
                strObs = value
            End If

        End Set
        Get
            Return strObs
        End Get
    End Property

    Public Property Flagipi As Integer
        Set(value As Integer)
            intFlagipi = value
        End Set
        Get
            Return intFlagipi
        End Get
    End Property

    Public Property Sttr As Integer
        Set(value As Integer)
            intSttr = value
        End Set
        Get
            Return intSttr
        End Get
    End Property

    ''' <summary>
    ''' Limcred stores any Double with no range check. fnToXml later writes it in the XML number
    ''' format that the loader parses back.
    ''' </summary>
    Public Property Limcred As Double
        Set(value As Double)
            douLimcred = value
        End Set
        Get
            Return douLimcred
        End Get
    End Property

    Public Property Autorizald As String
        Set(value As String)

            If value.Length > 20 Then
                strAutorizald = value.Substring(0, 20)
            Else
                strAutorizald = value
            End If

        End Set
        Get
            Return strAutorizald
        End Get
    End Property

    Public Property Codcidade As Integer
        Set(value As Integer)
            intCodcidade = value
        End Set
        Get
            Return intCodcidade
        End Get
    End Property

    Public Property Inscestind As String
        Set(value As String)

            If value.Length > 18 Then
                strInscestind = value.Substring(0, 18)
            Else
                strInscestind = value
            End If

        End Set
        Get
            Return strInscestind
        End Get
    End Property

    Public Property Simples As String
        Set(value As String)

            If value.Length > 1 Then
                strSimples = value.Substring(0, 1)
            Else
                strSimples = value
            End If

        End Set
        Get
            Return strSimples
        End Get
    End Property

    Public Property Inscredcom As String
        Set(value As String)

            If value.Length > 18 Then
                strInscredcom = value.Substring(0, 18)
            Else
                strInscredcom = value
            End If

        End Set
        Get
            Return strInscredcom
        End Get
    End Property

    Public Property Inscredind As String
        Set(value As String)

            If value.Length > 18 Then
                strInscredind = value.Substring(0, 18)
            Else
                strInscredind = value
            End If


        End Set
        Get
            Return strInscredind
        End Get
    End Property

    Public Property Numero As String
        Set(value As String)

            If value.Length > 30 Then
                strNumero = value.Substring(0, 30)
            Else
                strNumero = value
            End If

        End Set
        Get
            Return strNumero
        End Get
    End Property

    Public Property Complemento As String
        Set(value As String)

            If value.Length > 40 Then
                strComplemento = value.Substring(0, 40)
            Else
                strComplemento = value
            End If

        End Set
        Get
            Return strComplemento
        End Get
    End Property

    ''' <summary>
    ''' Assigning Nothing here is allowed. The next fnToXml then writes an empty DadosComplementares
    ''' element, and a reload of that XML makes a fallback complement keyed by Empresa and Codforn.
    ''' The object is stored as given, so later changes to it show up in this record's XML.
    ''' </summary>
    Public Property DadosComplementares As sa_cad_Complemento.basComplemento
        Set(value As sa_cad_Complemento.basComplemento)
            objComplemento = value
        End Set
        Get
            Return objComplemento
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other string properties, this setter has no length limit. It also has no Length
    ''' call, so it accepts Nothing, and fnToXml then writes an empty TipoInscricao element.
    ''' </summary>
    Public Property TipoInscricao As String
        Set(value As String)

            strTipoInscricao = value

        End Set
        Get
            Return strTipoInscricao
        End Get
    End Property

#End Region

End Class
