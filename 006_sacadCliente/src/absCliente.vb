' Holds one client record as protected fields and converts it to and from an XML document whose
' root element is Cliente, with one child element per field. A derived class is built either
' empty, with every field zeroed or blanked except the country, or from an XDocument, in which
' case the private reader pulls each child out by name. fnToXml writes the same element names that
' sbMontaPorXml reads, so a document produced by one instance can be passed to the XML constructor
' of another. The Imports line brings fnToDbl into scope unqualified for the numeric fields.
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' MustInherit, so only derived classes are created. All fields are Protected and no properties
''' wrap them, so subclasses read and write the state directly, and every change shows up in the
''' next fnToXml call.
''' </summary>
Public MustInherit Class absCliente

  ''' <summary>
  ''' Fields prefixed int or dbl are read from XML through fnToDbl. All the others, including
  ''' date-like ones such as strDtnasc and strDtcanc, keep the element text exactly as it was read.
  ''' </summary>
  Protected intEmpresa As Integer
  Protected intCodcliente As Integer
  Protected intCodrepcom As Integer
  Protected intCodvend As Integer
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
  Protected strCtacontab As String
  Protected strClassabc As String
  Protected strSexo As String
  Protected strDtnasc As String
  Protected strProfissao As String
  Protected intEscola As Integer
  Protected strSitcli As String
  Protected strDtcanc As String
  Protected strNacional As String
  Protected strNatural As String
  Protected intEstcivil As Integer
  Protected strObs As String
  Protected dblLimcred As Double
  Protected intFormapgto As Integer
  Protected dblPercdesc As Double
  Protected intPlanopgto As Integer
  Protected intSttr As Integer
  Protected strDtatcli As String
  Protected strAutorizald As String
  Protected intClientefinal As Integer
  Protected intRegreticms As Integer
  Protected strAfinidade As String
  Protected intLocalzona As Integer
  Protected intDiavisita As Integer
  Protected strReferencia As String
  Protected intSitcred As Integer
  Protected strFidelidade As String
  Protected intFranquia As Integer
  Protected intCodcidade As Integer
  Protected strInscestind As String
  Protected strSimples As String
  Protected strInscredcom As String
  Protected strInscredind As String
  Protected strNumero As String
  Protected strComplemento As String
  Protected strStrdatavencimentocredito As String
  Protected strSTATUSCALCES As String
  Protected strSTATUSVertis As String
  Protected strTipoInscricao As String
  Protected strDtemDoc As String
  Protected intId_Zona As Integer
  Protected strTendencia As String
  Protected strDiasdesdeultimavenda As String
  Protected strRetemImposto As String
  ''' <summary>
  ''' Despite its prefix this is a String. It is read from and written to the DATAINCLUSAO element
  ''' as plain text, with no date parsing.
  ''' </summary>
  Protected dtDataInclusao As String

  ''' <summary>
  ''' Gives every field a non-null value: 0 for the numbers and an empty string for the text. A
  ''' fresh object therefore serializes with content for every member.
  ''' </summary>
  Public Sub New()
    Try
      intEmpresa = 0
      intCodcliente = 0
      intCodrepcom = 0
      intCodvend = 0
      strFisjurid = ""
      strRazsocial = ""
      strNomefant = ""
      strEndereco = ""
      strBairro = ""
      strCidade = ""
      strUf = ""
      ' Country is the only field with a non-empty default. The XML constructor does not apply it,
      ' so a document that lacks Pais leaves strPais as Nothing.
      strPais = "Brasil"
      strCep = ""
      strCxapostal = ""
      ' Phone data comes as four parallel groups of Tipo, Ddi, Ddd, Telefone and Ramal. They are
      ' cleared, written and read in the same slot order, 1 to 4.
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
      strCtacontab = ""
      strClassabc = ""
      strSexo = ""
      strDtnasc = ""
      strProfissao = ""
      intEscola = 0
      strSitcli = ""
      strDtcanc = ""
      strNacional = ""
      strNatural = ""
      intEstcivil = 0
      strObs = ""
      dblLimcred = 0.0
      intFormapgto = 0
      dblPercdesc = 0.0
      intPlanopgto = 0
      intSttr = 0
      strDtatcli = ""
      strAutorizald = ""
      intClientefinal = 0
      intRegreticms = 0
      strAfinidade = ""
      intLocalzona = 0
      intDiavisita = 0
      strReferencia = ""
      intSitcred = 0
      strFidelidade = ""
      intFranquia = 0
      intCodcidade = 0
      strInscestind = ""
      strSimples = ""
      strInscredcom = ""
      strInscredind = ""
      strNumero = ""
      strComplemento = ""
      strStrdatavencimentocredito = ""
      strSTATUSCALCES = ""
      strSTATUSVertis = ""
      strTipoInscricao = ""
      strDtemDoc = ""
      intId_Zona = 0
      strTendencia = ""
      strDiasdesdeultimavenda = ""
      strRetemImposto = ""
      dtDataInclusao = ""
    Catch ex As System.Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Fields start at their type defaults (0 or Nothing), not at the values the parameterless
  ''' constructor assigns. They are then filled from the document. String fields whose element is
  ''' absent stay Nothing, and numeric fields get whatever fnToDbl returns for a missing value.
  ''' </summary>
  Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)
    Try
      sbMontaPorXml(p_xmlEntrada)
    Catch ex As System.Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Builds a new document on every call, so edits to the returned XDocument never flow back into
  ''' the fields. Children are appended in declaration order under one Cliente root. The reader
  ''' finds them by name, so the order is not needed for a round trip.
  ''' </summary>
  Public Function fnToXml() As XDocument
    ' One-slot array passed to the XDocument constructor as its content list. This makes the
    ' Cliente element the root of the document.
    Dim arr(0) As Object
    Try

      '---------------------------------------------
      'MONTAGEM DA ESTRUTURA DO XML DE SAIDA/DEVOLUÇÃO
      '---------------------------------------------
      arr(0) = New XElement("Cliente", "")
      ' Assigning to the function name sets the return value here. Each later line looks the root
      ' up again with Element("Cliente") and appends one child to it.
      fnToXml = New XDocument(arr)


      ' Integer and Double fields become element text through LINQ to XML's own conversion. For
      ' example, intEmpresa 3 is written as 3.
      fnToXml.Element("Cliente").Add(New XElement("Empresa", intEmpresa))
      fnToXml.Element("Cliente").Add(New XElement("Codcliente", intCodcliente))
      fnToXml.Element("Cliente").Add(New XElement("Codrepcom", intCodrepcom))
      fnToXml.Element("Cliente").Add(New XElement("Codvend", intCodvend))
      ' A string field that is Nothing, which can happen after loading from an incomplete
      ' document, produces an empty element. Read back through sbMontaPorXml, that element yields
      ' an empty string, so a round trip turns Nothing into "".
      fnToXml.Element("Cliente").Add(New XElement("Fisjurid", strFisjurid))
      fnToXml.Element("Cliente").Add(New XElement("Razsocial", strRazsocial))
      fnToXml.Element("Cliente").Add(New XElement("Nomefant", strNomefant))
      fnToXml.Element("Cliente").Add(New XElement("Endereco", strEndereco))
      fnToXml.Element("Cliente").Add(New XElement("Bairro", strBairro))
      fnToXml.Element("Cliente").Add(New XElement("Cidade", strCidade))
      fnToXml.Element("Cliente").Add(New XElement("Uf", strUf))
      fnToXml.Element("Cliente").Add(New XElement("Pais", strPais))
      fnToXml.Element("Cliente").Add(New XElement("Cep", strCep))
      fnToXml.Element("Cliente").Add(New XElement("Cxapostal", strCxapostal))
      fnToXml.Element("Cliente").Add(New XElement("Tipo1", strTipo1))
      fnToXml.Element("Cliente").Add(New XElement("Ddi1", strDdi1))
      fnToXml.Element("Cliente").Add(New XElement("Ddd1", strDdd1))
      fnToXml.Element("Cliente").Add(New XElement("Telefone1", strTelefone1))
      fnToXml.Element("Cliente").Add(New XElement("Ramal1", strRamal1))
      fnToXml.Element("Cliente").Add(New XElement("Tipo2", strTipo2))
      fnToXml.Element("Cliente").Add(New XElement("Ddi2", strDdi2))
      fnToXml.Element("Cliente").Add(New XElement("Ddd2", strDdd2))
      fnToXml.Element("Cliente").Add(New XElement("Telefone2", strTelefone2))
      fnToXml.Element("Cliente").Add(New XElement("Ramal2", strRamal2))
      fnToXml.Element("Cliente").Add(New XElement("Tipo3", strTipo3))
      fnToXml.Element("Cliente").Add(New XElement("Ddi3", strDdi3))
      fnToXml.Element("Cliente").Add(New XElement("Ddd3", strDdd3))
      fnToXml.Element("Cliente").Add(New XElement("Telefone3", strTelefone3))
      fnToXml.Element("Cliente").Add(New XElement("Ramal3", strRamal3))
      fnToXml.Element("Cliente").Add(New XElement("Tipo4", strTipo4))
      fnToXml.Element("Cliente").Add(New XElement("Ddi4", strDdi4))
      fnToXml.Element("Cliente").Add(New XElement("Ddd4", strDdd4))
      fnToXml.Element("Cliente").Add(New XElement("Telefone4", strTelefone4))
      fnToXml.Element("Cliente").Add(New XElement("Ramal4", strRamal4))
      fnToXml.Element("Cliente").Add(New XElement("Atividade", strAtividade))
      fnToXml.Element("Cliente").Add(New XElement("Cgccpf", strCgccpf))
      fnToXml.Element("Cliente").Add(New XElement("Inscestad", strInscestad))
      fnToXml.Element("Cliente").Add(New XElement("Inscmun", strInscmun))
      fnToXml.Element("Cliente").Add(New XElement("Ctacontab", strCtacontab))
      fnToXml.Element("Cliente").Add(New XElement("Classabc", strClassabc))
      fnToXml.Element("Cliente").Add(New XElement("Sexo", strSexo))
      fnToXml.Element("Cliente").Add(New XElement("Dtnasc", strDtnasc))
      fnToXml.Element("Cliente").Add(New XElement("Profissao", strProfissao))
      fnToXml.Element("Cliente").Add(New XElement("Escola", intEscola))
      fnToXml.Element("Cliente").Add(New XElement("Sitcli", strSitcli))
      fnToXml.Element("Cliente").Add(New XElement("Dtcanc", strDtcanc))
      fnToXml.Element("Cliente").Add(New XElement("Nacional", strNacional))
      fnToXml.Element("Cliente").Add(New XElement("Natural", strNatural))
      fnToXml.Element("Cliente").Add(New XElement("Estcivil", intEstcivil))
      fnToXml.Element("Cliente").Add(New XElement("Obs", strObs))
      ' LINQ to XML formats Double content culture-independently, so dblLimcred 1500.5 is written
      ' as 1500.5 with a period whatever the thread culture.
      fnToXml.Element("Cliente").Add(New XElement("Limcred", dblLimcred))
      fnToXml.Element("Cliente").Add(New XElement("Formapgto", intFormapgto))
      fnToXml.Element("Cliente").Add(New XElement("Percdesc", dblPercdesc))
      fnToXml.Element("Cliente").Add(New XElement("Planopgto", intPlanopgto))
      fnToXml.Element("Cliente").Add(New XElement("Sttr", intSttr))
      fnToXml.Element("Cliente").Add(New XElement("Dtatcli", strDtatcli))
      fnToXml.Element("Cliente").Add(New XElement("Autorizald", strAutorizald))
      fnToXml.Element("Cliente").Add(New XElement("Clientefinal", intClientefinal))
      fnToXml.Element("Cliente").Add(New XElement("Regreticms", intRegreticms))
      fnToXml.Element("Cliente").Add(New XElement("Afinidade", strAfinidade))
      fnToXml.Element("Cliente").Add(New XElement("Localzona", intLocalzona))
      fnToXml.Element("Cliente").Add(New XElement("Diavisita", intDiavisita))
      fnToXml.Element("Cliente").Add(New XElement("Referencia", strReferencia))
      fnToXml.Element("Cliente").Add(New XElement("Sitcred", intSitcred))
      fnToXml.Element("Cliente").Add(New XElement("Fidelidade", strFidelidade))
      fnToXml.Element("Cliente").Add(New XElement("Franquia", intFranquia))
      fnToXml.Element("Cliente").Add(New XElement("Codcidade", intCodcidade))
      fnToXml.Element("Cliente").Add(New XElement("Inscestind", strInscestind))
      fnToXml.Element("Cliente").Add(New XElement("Simples", strSimples))
      fnToXml.Element("Cliente").Add(New XElement("Inscredcom", strInscredcom))
      fnToXml.Element("Cliente").Add(New XElement("Inscredind", strInscredind))
      fnToXml.Element("Cliente").Add(New XElement("Numero", strNumero))
      fnToXml.Element("Cliente").Add(New XElement("Complemento", strComplemento))
      fnToXml.Element("Cliente").Add(New XElement("Strdatavencimentocredito", strStrdatavencimentocredito))
      fnToXml.Element("Cliente").Add(New XElement("STATUSCALCES", strSTATUSCALCES))
      fnToXml.Element("Cliente").Add(New XElement("STATUSVertis", strSTATUSVertis))
      fnToXml.Element("Cliente").Add(New XElement("TipoInscricao", strTipoInscricao))
      ' The upper-case element name must match the DTEMDOC name read in sbMontaPorXml, because XML
      ' names are case-sensitive. A mismatch would make the value vanish on a round trip.
      fnToXml.Element("Cliente").Add(New XElement("DTEMDOC", strDtemDoc))
      fnToXml.Element("Cliente").Add(New XElement("Id_Zona", intId_Zona))
      fnToXml.Element("Cliente").Add(New XElement("Tendencia", strTendencia))
      fnToXml.Element("Cliente").Add(New XElement("Diasdesdeultimavenda", strDiasdesdeultimavenda))
      fnToXml.Element("Cliente").Add(New XElement("RetemImposto", strRetemImposto))
      ' Paired with the DATAINCLUSAO read at the end of sbMontaPorXml. The value is written as the
      ' stored string, not as a formatted date.
      fnToXml.Element("Cliente").Add(New XElement("DATAINCLUSAO", dtDataInclusao))

    Catch ex As System.Exception
      ' Rethrows whatever failed while the document was being built, so the caller never receives
      ' a partial document.
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Reads each field from the child of the root Cliente element that has the matching name. If the
  ''' root has another name, every lookup returns Nothing. When an element appears more than once,
  ''' .Value takes the first one.
  ''' </summary>
  Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
    Try
      ' Whatever fnToDbl returns is converted to the Integer field type on assignment. The same
      ' holds for every int-prefixed field in this method.
      intEmpresa = fnToDbl(p_xmlEntrada.<Cliente>.<Empresa>.Value)
      intCodcliente = fnToDbl(p_xmlEntrada.<Cliente>.<Codcliente>.Value)
      intCodrepcom = fnToDbl(p_xmlEntrada.<Cliente>.<Codrepcom>.Value)
      intCodvend = fnToDbl(p_xmlEntrada.<Cliente>.<Codvend>.Value)
      ' String fields take the element text unchanged, with no trimming or validation. A missing
      ' element yields Nothing, and an element that is present but empty yields "".
      strFisjurid = p_xmlEntrada.<Cliente>.<Fisjurid>.Value
      strRazsocial = p_xmlEntrada.<Cliente>.<Razsocial>.Value
      strNomefant = p_xmlEntrada.<Cliente>.<Nomefant>.Value
      strEndereco = p_xmlEntrada.<Cliente>.<Endereco>.Value
      strBairro = p_xmlEntrada.<Cliente>.<Bairro>.Value
      strCidade = p_xmlEntrada.<Cliente>.<Cidade>.Value
      strUf = p_xmlEntrada.<Cliente>.<Uf>.Value
      ' No default country is substituted here, unlike the parameterless constructor, which sets
      ' "Brasil".
      strPais = p_xmlEntrada.<Cliente>.<Pais>.Value
      strCep = p_xmlEntrada.<Cliente>.<Cep>.Value
      strCxapostal = p_xmlEntrada.<Cliente>.<Cxapostal>.Value
      strTipo1 = p_xmlEntrada.<Cliente>.<Tipo1>.Value
      strDdi1 = p_xmlEntrada.<Cliente>.<Ddi1>.Value
      strDdd1 = p_xmlEntrada.<Cliente>.<Ddd1>.Value
      strTelefone1 = p_xmlEntrada.<Cliente>.<Telefone1>.Value
      strRamal1 = p_xmlEntrada.<Cliente>.<Ramal1>.Value
      strTipo2 = p_xmlEntrada.<Cliente>.<Tipo2>.Value
      strDdi2 = p_xmlEntrada.<Cliente>.<Ddi2>.Value
      strDdd2 = p_xmlEntrada.<Cliente>.<Ddd2>.Value
      strTelefone2 = p_xmlEntrada.<Cliente>.<Telefone2>.Value
      strRamal2 = p_xmlEntrada.<Cliente>.<Ramal2>.Value
      strTipo3 = p_xmlEntrada.<Cliente>.<Tipo3>.Value
      strDdi3 = p_xmlEntrada.<Cliente>.<Ddi3>.Value
      strDdd3 = p_xmlEntrada.<Cliente>.<Ddd3>.Value
      strTelefone3 = p_xmlEntrada.<Cliente>.<Telefone3>.Value
      strRamal3 = p_xmlEntrada.<Cliente>.<Ramal3>.Value
      strTipo4 = p_xmlEntrada.<Cliente>.<Tipo4>.Value
      strDdi4 = p_xmlEntrada.<Cliente>.<Ddi4>.Value
      strDdd4 = p_xmlEntrada.<Cliente>.<Ddd4>.Value
      strTelefone4 = p_xmlEntrada.<Cliente>.<Telefone4>.Value
      strRamal4 = p_xmlEntrada.<Cliente>.<Ramal4>.Value
      strAtividade = p_xmlEntrada.<Cliente>.<Atividade>.Value
      strCgccpf = p_xmlEntrada.<Cliente>.<Cgccpf>.Value
      strInscestad = p_xmlEntrada.<Cliente>.<Inscestad>.Value
      strInscmun = p_xmlEntrada.<Cliente>.<Inscmun>.Value
      strCtacontab = p_xmlEntrada.<Cliente>.<Ctacontab>.Value
      strClassabc = p_xmlEntrada.<Cliente>.<Classabc>.Value
      strSexo = p_xmlEntrada.<Cliente>.<Sexo>.Value
      strDtnasc = p_xmlEntrada.<Cliente>.<Dtnasc>.Value
      strProfissao = p_xmlEntrada.<Cliente>.<Profissao>.Value
      intEscola = fnToDbl(p_xmlEntrada.<Cliente>.<Escola>.Value)
      strSitcli = p_xmlEntrada.<Cliente>.<Sitcli>.Value
      strDtcanc = p_xmlEntrada.<Cliente>.<Dtcanc>.Value
      strNacional = p_xmlEntrada.<Cliente>.<Nacional>.Value
      strNatural = p_xmlEntrada.<Cliente>.<Natural>.Value
      intEstcivil = fnToDbl(p_xmlEntrada.<Cliente>.<Estcivil>.Value)
      strObs = p_xmlEntrada.<Cliente>.<Obs>.Value
      ' Limcred, and Percdesc below, are stored in Double fields, so a fractional value such as
      ' 12.5 is not forced into an integer the way the int-prefixed fields are.
      dblLimcred = fnToDbl(p_xmlEntrada.<Cliente>.<Limcred>.Value)
      intFormapgto = fnToDbl(p_xmlEntrada.<Cliente>.<Formapgto>.Value)
      dblPercdesc = fnToDbl(p_xmlEntrada.<Cliente>.<Percdesc>.Value)
      intPlanopgto = fnToDbl(p_xmlEntrada.<Cliente>.<Planopgto>.Value)
      intSttr = fnToDbl(p_xmlEntrada.<Cliente>.<Sttr>.Value)
      strDtatcli = p_xmlEntrada.<Cliente>.<Dtatcli>.Value
      strAutorizald = p_xmlEntrada.<Cliente>.<Autorizald>.Value
      intClientefinal = fnToDbl(p_xmlEntrada.<Cliente>.<Clientefinal>.Value)
      intRegreticms = fnToDbl(p_xmlEntrada.<Cliente>.<Regreticms>.Value)
      strAfinidade = p_xmlEntrada.<Cliente>.<Afinidade>.Value
      intLocalzona = fnToDbl(p_xmlEntrada.<Cliente>.<Localzona>.Value)
      intDiavisita = fnToDbl(p_xmlEntrada.<Cliente>.<Diavisita>.Value)
      strReferencia = p_xmlEntrada.<Cliente>.<Referencia>.Value
      intSitcred = fnToDbl(p_xmlEntrada.<Cliente>.<Sitcred>.Value)
      strFidelidade = p_xmlEntrada.<Cliente>.<Fidelidade>.Value
      intFranquia = fnToDbl(p_xmlEntrada.<Cliente>.<Franquia>.Value)
      intCodcidade = fnToDbl(p_xmlEntrada.<Cliente>.<Codcidade>.Value)
      strInscestind = p_xmlEntrada.<Cliente>.<Inscestind>.Value
      strSimples = p_xmlEntrada.<Cliente>.<Simples>.Value
      strInscredcom = p_xmlEntrada.<Cliente>.<Inscredcom>.Value
      strInscredind = p_xmlEntrada.<Cliente>.<Inscredind>.Value
      strNumero = p_xmlEntrada.<Cliente>.<Numero>.Value
      strComplemento = p_xmlEntrada.<Cliente>.<Complemento>.Value
      ' The element name repeats the Str prefix of the field. Both the reader and fnToXml use
      ' Strdatavencimentocredito, so the pair stays consistent.
      strStrdatavencimentocredito = p_xmlEntrada.<Cliente>.<Strdatavencimentocredito>.Value
      strSTATUSCALCES = p_xmlEntrada.<Cliente>.<STATUSCALCES>.Value
      strSTATUSVertis = p_xmlEntrada.<Cliente>.<STATUSVertis>.Value
      strTipoInscricao = p_xmlEntrada.<Cliente>.<TipoInscricao>.Value
      strDtemDoc = p_xmlEntrada.<Cliente>.<DTEMDOC>.Value
      ' Id_Zona is the only guarded field. A document without the element leaves it at 0 without
      ' calling fnToDbl. An element that is present but empty has Value "" rather than Nothing, so
      ' it still passes through fnToDbl.
      intId_Zona = 0
      If p_xmlEntrada.<Cliente>.<Id_Zona>.Value IsNot Nothing Then
        intId_Zona = fnToDbl(p_xmlEntrada.<Cliente>.<Id_Zona>.Value)
      End If
      strTendencia = p_xmlEntrada.<Cliente>.<Tendencia>.Value
      strDiasdesdeultimavenda = p_xmlEntrada.<Cliente>.<Diasdesdeultimavenda>.Value
      strRetemImposto = p_xmlEntrada.<Cliente>.<RetemImposto>.Value
      ' Kept as the raw element text, so any date format the sender used is preserved as-is.
      dtDataInclusao = p_xmlEntrada.<Cliente>.<DATAINCLUSAO>.Value

    Catch ex As System.Exception
      ' Passes the failure of any single field read to the caller. Fields assigned before the
      ' failing line keep their new values on this instance.
      Throw ex
    End Try
  End Sub

End Class ' absCliente
