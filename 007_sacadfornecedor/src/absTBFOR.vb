''' <summary>
''' Holds one flat record as protected fields and converts it to and from an XML document whose root
''' element is TBFOR, with one child element per field. The parameterless constructor sets every
''' field to zero or an empty string, except strFisjurid, which starts as "J". The XDocument
''' constructor fills every field from such a document through sbCarregaPorXml, and fnToXml builds
''' the same shape back. The element names in those two methods must stay identical for a record to
''' survive a round trip. Being MustInherit, it is only created through a derived class, which can
''' reach the fields directly and replace fnToXml.
''' </summary>
Public MustInherit Class absTBFOR

    ''' <summary>
    ''' Each field maps to the XML element with the same name minus its type prefix. A new field
    ''' must be added to the default constructor, fnToXml and sbCarregaPorXml; otherwise it is left
    ''' unset, dropped when serialized, or never loaded.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intCodforn As Integer
    Protected strFisjurid As String
    Protected strRazsocial As String
    Protected strNomefant As String
    Protected strEndereco As String
    Protected strBairro As String
    Protected strCidade As String
    Protected strUf As String
    Protected strPais As String
    Protected strCep As String
    Protected strCxapostal As String
    Protected strTipo1 As String
    Protected strDdi1 As String
    Protected strDdd1 As String
    Protected strTelefone1 As String
    Protected strRamal1 As String
    Protected strTipo2 As String
    Protected strDdi2 As String
    Protected strDdd2 As String
    Protected strTelefone2 As String
    Protected strRamal2 As String
    Protected strTipo3 As String
    Protected strDdi3 As String
    Protected strDdd3 As String
    Protected strTelefone3 As String
    Protected strRamal3 As String
    Protected strTipo4 As String
    Protected strDdi4 As String
    Protected strDdd4 As String
    Protected strTelefone4 As String
    Protected strRamal4 As String
    Protected strAtividade As String
    Protected strCgccpf As String
    Protected strInscestad As String
    Protected strInscmun As String
    Protected intCodcompr As Integer
    Protected strNomecompr As String
    Protected strCtacontab As String
    Protected strClassabc As String
    Protected strTipodoc As String
    Protected strCodbco As String
    Protected strCodage As String
    Protected strCodcta As String
    Protected strObs As String
    Protected intFlagipi As Integer
    Protected intSttr As Integer
    Protected douLimcred As Double
    Protected strAutorizald As String
    Protected intCodcidade As Integer
    Protected strInscestind As String
    Protected strSimples As String
    Protected strInscredcom As String
    Protected strInscredind As String
    Protected strNumero As String
    Protected strComplemento As String
    Protected strTipoInscricao As String

    ''' <summary>
    ''' Gives every string field "" rather than Nothing, so derived code can call string members on
    ''' a fresh object without a null check.
    ''' </summary>
    Public Sub New()

        Try

            intEmpresa = 0
            intCodforn = 0
            ' This is the only non-empty default: a new record keeps Fisjurid "J" until a derived
            ' class or an XML load overwrites it.
            strFisjurid = "J"
            strRazsocial = ""
            strNomefant = ""
            strEndereco = ""
            strBairro = ""
            strCidade = ""
            strUf = ""
            strPais = ""
            strCep = ""
            strCxapostal = ""
            strTipo1 = ""
            strDdi1 = ""
            strDdd1 = ""
            strTelefone1 = ""
            strRamal1 = ""
            strTipo2 = ""
            strDdi2 = ""
            strDdd2 = ""
            strTelefone2 = ""
            strRamal2 = ""
            strTipo3 = ""
            strDdi3 = ""
            strDdd3 = ""
            strTelefone3 = ""
            strRamal3 = ""
            strTipo4 = ""
            strDdi4 = ""
            strDdd4 = ""
            strTelefone4 = ""
            strRamal4 = ""
            strAtividade = ""
            strCgccpf = ""
            strInscestad = ""
            strInscmun = ""
            intCodcompr = 0
            strNomecompr = ""
            strCtacontab = ""
            strClassabc = ""
            strTipodoc = ""
            strCodbco = ""
            strCodage = ""
            strCodcta = ""
            strObs = ""
            intFlagipi = 0
            intSttr = 0
            douLimcred = 0
            strAutorizald = ""
            intCodcidade = 0
            strInscestind = ""
            strSimples = ""
            strInscredcom = ""
            strInscredind = ""
            strNumero = ""
            strComplemento = ""
            strTipoInscricao = ""

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Does not run the parameterless defaults first, so every field comes from the document and an
    ''' absent string element leaves its field as Nothing rather than "". Any conversion error
    ''' raised in sbCarregaPorXml propagates out of the constructor, so the caller never receives a
    ''' partly loaded object.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try
            
            sbCarregaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Each field becomes the text of its element. LINQ to XML writes numbers in invariant form, so
    ''' 1500.5 is written as 1500.5 whatever the current culture. A string field holding Nothing or
    ''' "" yields an empty element, which sbCarregaPorXml reads back as "", so Nothing does not
    ''' survive a round trip.
    ''' </summary>
    Public Overridable Function fnToXml() As System.Xml.Linq.XDocument

        Try

            ' XDocument's constructor takes a parameter array of content, so the literal goes into
            ' a one-element array and becomes the document's single root element.
            Dim objXML(0) As Object
            Dim i As Integer = 0

            ' Elements are written in this order, but sbCarregaPorXml looks them up by name, so
            ' reordering does not affect loading. Renaming an element here without renaming it
            ' there makes that field load as 0 or Nothing.
            objXML(i) =
                <TBFOR>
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
                </TBFOR>

            ' A new document is built on every call, so later changes to the fields do not alter a
            ' document already returned.
            Return New System.Xml.Linq.XDocument(objXML)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Reads each field from the identically named child of the TBFOR root using VB XML axis
    ''' properties, which are case-sensitive. If an element appears more than once, .Value returns
    ''' the first match's text. If the root is not named TBFOR, every lookup finds nothing.
    ''' </summary>
    Private Sub sbCarregaPorXml(ByVal p_xmlentrada As System.Xml.Linq.XDocument)

        Try

            ' CInt turns the Nothing from an absent element into 0, but an element that is present
            ' and empty, or holds non-numeric text, throws InvalidCastException. For example,
            ' <Empresa>12</Empresa> gives 12, while <Empresa/> throws; every other Integer field
            ' follows the same rule.
            intEmpresa = CInt(p_xmlentrada.<TBFOR>.<Empresa>.Value)
            intCodforn = CInt(p_xmlentrada.<TBFOR>.<Codforn>.Value)
            ' String fields take the element text exactly as stored, with no trimming, length
            ' check or validation, so a value like "F" or "" is accepted here unchanged.
            strFisjurid = p_xmlentrada.<TBFOR>.<Fisjurid>.Value
            strRazsocial = p_xmlentrada.<TBFOR>.<Razsocial>.Value
            strNomefant = p_xmlentrada.<TBFOR>.<Nomefant>.Value
            strEndereco = p_xmlentrada.<TBFOR>.<Endereco>.Value
            strBairro = p_xmlentrada.<TBFOR>.<Bairro>.Value
            strCidade = p_xmlentrada.<TBFOR>.<Cidade>.Value
            strUf = p_xmlentrada.<TBFOR>.<Uf>.Value
            strPais = p_xmlentrada.<TBFOR>.<Pais>.Value
            strCep = p_xmlentrada.<TBFOR>.<Cep>.Value
            strCxapostal = p_xmlentrada.<TBFOR>.<Cxapostal>.Value
            strTipo1 = p_xmlentrada.<TBFOR>.<Tipo1>.Value
            strDdi1 = p_xmlentrada.<TBFOR>.<Ddi1>.Value
            strDdd1 = p_xmlentrada.<TBFOR>.<Ddd1>.Value
            strTelefone1 = p_xmlentrada.<TBFOR>.<Telefone1>.Value
            strRamal1 = p_xmlentrada.<TBFOR>.<Ramal1>.Value
            strTipo2 = p_xmlentrada.<TBFOR>.<Tipo2>.Value
            strDdi2 = p_xmlentrada.<TBFOR>.<Ddi2>.Value
            strDdd2 = p_xmlentrada.<TBFOR>.<Ddd2>.Value
            strTelefone2 = p_xmlentrada.<TBFOR>.<Telefone2>.Value
            strRamal2 = p_xmlentrada.<TBFOR>.<Ramal2>.Value
            strTipo3 = p_xmlentrada.<TBFOR>.<Tipo3>.Value
            strDdi3 = p_xmlentrada.<TBFOR>.<Ddi3>.Value
            strDdd3 = p_xmlentrada.<TBFOR>.<Ddd3>.Value
            strTelefone3 = p_xmlentrada.<TBFOR>.<Telefone3>.Value
            strRamal3 = p_xmlentrada.<TBFOR>.<Ramal3>.Value
            strTipo4 = p_xmlentrada.<TBFOR>.<Tipo4>.Value
            strDdi4 = p_xmlentrada.<TBFOR>.<Ddi4>.Value
            strDdd4 = p_xmlentrada.<TBFOR>.<Ddd4>.Value
            strTelefone4 = p_xmlentrada.<TBFOR>.<Telefone4>.Value
            strRamal4 = p_xmlentrada.<TBFOR>.<Ramal4>.Value
            strAtividade = p_xmlentrada.<TBFOR>.<Atividade>.Value
            strCgccpf = p_xmlentrada.<TBFOR>.<Cgccpf>.Value
            strInscestad = p_xmlentrada.<TBFOR>.<Inscestad>.Value
            strInscmun = p_xmlentrada.<TBFOR>.<Inscmun>.Value
            intCodcompr = CInt(p_xmlentrada.<TBFOR>.<Codcompr>.Value)
            strNomecompr = p_xmlentrada.<TBFOR>.<Nomecompr>.Value
            strCtacontab = p_xmlentrada.<TBFOR>.<Ctacontab>.Value
            strClassabc = p_xmlentrada.<TBFOR>.<Classabc>.Value
            strTipodoc = p_xmlentrada.<TBFOR>.<Tipodoc>.Value
            strCodbco = p_xmlentrada.<TBFOR>.<Codbco>.Value
            strCodage = p_xmlentrada.<TBFOR>.<Codage>.Value
            strCodcta = p_xmlentrada.<TBFOR>.<Codcta>.Value
            strObs = p_xmlentrada.<TBFOR>.<Obs>.Value
            intFlagipi = CInt(p_xmlentrada.<TBFOR>.<Flagipi>.Value)
            intSttr = CInt(p_xmlentrada.<TBFOR>.<Sttr>.Value)
            ' Limcred is written by LINQ to XML from a Double and read back with XmlConvert. Keep these
            ' two conversions in step when changing its format.
            douLimcred = System.Xml.XmlConvert.ToDouble(If(p_xmlentrada.<TBFOR>.<Limcred>.Value, "0"))
            strAutorizald = p_xmlentrada.<TBFOR>.<Autorizald>.Value
            ' Codcidade follows the Integer rule: an absent element gives 0 and an empty one
            ' throws. Loading stops at the first failing field and the exception goes to the
            ' caller, leaving the remaining fields unread.
            intCodcidade = CInt(p_xmlentrada.<TBFOR>.<Codcidade>.Value)
            strInscestind = p_xmlentrada.<TBFOR>.<Inscestind>.Value
            strSimples = p_xmlentrada.<TBFOR>.<Simples>.Value
            strInscredcom = p_xmlentrada.<TBFOR>.<Inscredcom>.Value
            strInscredind = p_xmlentrada.<TBFOR>.<Inscredind>.Value
            strNumero = p_xmlentrada.<TBFOR>.<Numero>.Value
            strComplemento = p_xmlentrada.<TBFOR>.<Complemento>.Value
            ' TipoInscricao is the last element read. A field added to fnToXml needs a matching
            ' line here, or it is written out but never loaded back.
            strTipoInscricao = p_xmlentrada.<TBFOR>.<TipoInscricao>.Value

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
