' Holds one client badge record in protected fields that derived classes fill, and converts that
' record to and from an XML document with a Cliente_Badge root and one child element per field.
' The parameterless constructor sets every field to zero or to empty text. The XDocument
' constructor fills the fields through sbMontaPorXml instead. fnToXml writes child elements with
' the same names that sbMontaPorXml reads, so its output can be fed back into the XML constructor.
' The shared Definicoes list holds a name for each field, in the same order as the fields.
Imports System.Xml
Imports System.Xml.XPath
Imports sa_glo_FuncoesGlobais.Globais
Imports System
Imports BancoDados
Imports sa_cad_CadastroGeral
Imports System.Collections.Generic
''' <summary>
''' MustInherit means this class cannot be created directly. A derived class is instantiated, and
''' its constructor chains to one of the two constructors here.
''' </summary>
Public MustInherit Class absCliente_Badge
   ''' <summary>
   ''' Each field below maps to one child element of Cliente_Badge. int and dbl fields are numeric,
   ''' and str fields are plain text. Date-like values such as strDtatcli and strUltimavenda are
   ''' kept as strings, so they pass through both XML directions without any date parsing.
   ''' </summary>
   Protected intEmpresa As Integer
  Protected intCodcliente As Integer
  Protected intCodvend As Integer
  Protected strRazsocial As String
  Protected strNomefant As String
  Protected strEndereco As String
  Protected strNumero As String
  Protected strComplemento As String
  Protected strBairro As String
  Protected strCidade As String
  Protected strUf As String
  Protected strPais As String
  Protected strCep As String
  Protected strEnderecocompleto As String
  Protected strAtividade As String
  Protected strCgccpf As String
  Protected strInscestad As String
  Protected strInscmun As String
  Protected strClassabc As String
  Protected strSexo As String
  Protected strObs As String
  Protected dblLimcred As Double
  Protected intFormapgto As Integer
  Protected dblPercdesc As Double
  Protected strDtatcli As String
  Protected intClientefinal As Integer
  Protected intDiavisita As Integer
  Protected strReferencia As String
  Protected intSitcred As Integer
  Protected intSitCli As Integer
  Protected intCodcidade As Integer
  Protected intId_zona As Integer
  Protected dblMediavalor As Double
  Protected strTendencia As String
  Protected strUltimavenda As String
  Protected intDiasdesdeultimavenda As Integer
  Protected intClass_tempo As Integer
  Protected strProximavisita As String
  Protected intDiasproximavisita As Integer
  Protected strUltimavisita As String

   'define qual o tipo de select esta sendo feito
   Private Shared strDefinicoes As List(Of String) = (New String(){
      "EMPRESA",
      "CODCLIENTE",
      "CODVEND",
      "RAZSOCIAL",
      "NOMEFANT",
      "ENDERECO",
      "Numero",
      "Complemento",
      "BAIRRO",
      "CIDADE",
      "UF",
      "PAIS",
      "CEP",
      "EnderecoCompleto",
      "ATIVIDADE",
      "CGCCPF",
      "INSCESTAD",
      "INSCMUN",
      "CLASSABC",
      "SEXO",
      "OBS",
      "LIMCRED",
      "FORMAPGTO",
      "PERCDESC",
      "DTATCLI",
      "ClienteFinal",
      "DIAVISITA",
      "REFERENCIA",
      "SitCred",
      "SitCli",
      "CodCidade",
      "Id_Zona",
      "MediaValor",
      "Tendencia",
      "UltimaVenda",
      "DiasDesdeUltimaVenda",
      "Class_Tempo",
      "ProximaVisita",
      "DiasProximaVisita",
      "UltimaVisita"}).ToList()

   'inicializa a classe para ser usada
   Public Sub New()
      Try

        ' String fields start as empty text rather than Nothing. A fresh instance therefore
        ' serializes to "0" for numbers and empty elements for text.
        intEmpresa = 0
        intCodcliente = 0
        intCodvend = 0
        strRazsocial = ""
        strNomefant = ""
        strEndereco = ""
        strNumero = ""
        strComplemento = ""
        strBairro = ""
        strCidade = ""
        strUf = ""
        strPais = ""
        strCep = ""
        strEnderecocompleto = ""
        strAtividade = ""
        strCgccpf = ""
        strInscestad = ""
        strInscmun = ""
        strClassabc = ""
        strSexo = ""
        strObs = ""
        dblLimcred = 0
        intFormapgto = 0
        dblPercdesc = 0
        strDtatcli = ""
        intClientefinal = 0
        intDiavisita = 0
        strReferencia = ""
        intSitcred = 0
        intSitCli = 0
        intCodcidade = 0
        intId_zona = 0
        dblMediavalor = 0
        strTendencia = ""
        strUltimavenda = ""
        intDiasdesdeultimavenda = 0
        intClass_tempo = 0
        strProximavisita = ""
        intDiasproximavisita = 0
        strUltimavisita = ""
      
      Catch ex As Exception
         Throw ex
      End Try
   End Sub

   'traz a classe já com dados carregados do XML
   Public Sub New(p_xmlEntrada As XDocument)
      Try
         ' Reads from whatever root the document has. If the root is not named Cliente_Badge,
         ' every lookup finds no element and every field gets Nothing.
         sbMontaPorXml(p_xmlEntrada)
      Catch ex As Exception
         Throw ex
      End Try
   End Sub

   'monta um XML com os dados da classe
   Public Function fnToXml As XDocument
      Try
         ' The root is created with empty content. The Add calls below then append the children in
         ' the order written, which is also the order they appear in the output.
         fnToXml = New XDocument(
            New XElement(
            "Cliente_Badge", ""))

        ' Elements("Cliente_Badge").First returns the root created just above. The With block
        ' makes each .Add attach a child to that root.
        With fnToXml.Elements("Cliente_Badge").First
          ' Element names here must match the names read in sbMontaPorXml character for character,
          ' including the capital C in "SitCli". A renamed element would be read back as missing.
          .Add(New XElement("Empresa", intEmpresa))
          .Add(New XElement("Codcliente", intCodcliente))
          .Add(New XElement("Codvend", intCodvend))
          .Add(New XElement("Razsocial", strRazsocial))
          .Add(New XElement("Nomefant", strNomefant))
          .Add(New XElement("Endereco", strEndereco))
          .Add(New XElement("Numero", strNumero))
          .Add(New XElement("Complemento", strComplemento))
          .Add(New XElement("Bairro", strBairro))
          .Add(New XElement("Cidade", strCidade))
          .Add(New XElement("Uf", strUf))
          .Add(New XElement("Pais", strPais))
          .Add(New XElement("Cep", strCep))
          .Add(New XElement("Enderecocompleto", strEnderecocompleto))
          .Add(New XElement("Atividade", strAtividade))
          .Add(New XElement("Cgccpf", strCgccpf))
          .Add(New XElement("Inscestad", strInscestad))
          .Add(New XElement("Inscmun", strInscmun))
          .Add(New XElement("Classabc", strClassabc))
          .Add(New XElement("Sexo", strSexo))
          .Add(New XElement("Obs", strObs))
          ' XElement formats a Double using XML rules rather than the current culture. For
          ' example, 1500.5 is written as "1500.5" and never as "1500,5".
          .Add(New XElement("Limcred", dblLimcred))
          .Add(New XElement("Formapgto", intFormapgto))
          .Add(New XElement("Percdesc", dblPercdesc))
          .Add(New XElement("Dtatcli", strDtatcli))
          .Add(New XElement("Clientefinal", intClientefinal))
          .Add(New XElement("Diavisita", intDiavisita))
          .Add(New XElement("Referencia", strReferencia))
          .Add(New XElement("Sitcred", intSitcred))
          .Add(New XElement("SitCli", intSitCli))
          .Add(New XElement("Codcidade", intCodcidade))
          .Add(New XElement("Id_zona", intId_zona))
          .Add(New XElement("Mediavalor", dblMediavalor))
          .Add(New XElement("Tendencia", strTendencia))
          .Add(New XElement("Ultimavenda", strUltimavenda))
          .Add(New XElement("Diasdesdeultimavenda", intDiasdesdeultimavenda))
          .Add(New XElement("Class_tempo", intClass_tempo))
          .Add(New XElement("Proximavisita", strProximavisita))
          .Add(New XElement("Diasproximavisita", intDiasproximavisita))
          .Add(New XElement("Ultimavisita", strUltimavisita))
          
         End With
      Catch ex As Exception
         Throw ex
      End Try
   End Function

   'carrega a classe com o conteudo do XML
   Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
      Try
        ' Integer fields pass through fnToDbl and then CInt. CInt rounds half to even, so a value
        ' of 2.5 becomes 2 and 3.5 becomes 4. A value outside the Integer range makes CInt throw
        ' OverflowException, and the catch below passes that exception on.
        intEmpresa = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Empresa").Value))
        intCodcliente = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Codcliente").Value))
        intCodvend = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Codvend").Value))
        ' The VB Value property on an element sequence returns the text of the first matching
        ' element. If there is no match it returns Nothing, so a missing element leaves a string
        ' field as Nothing instead of "".
        strRazsocial = p_xmlEntrada.Elements("Cliente_Badge").Elements("Razsocial").Value
        strNomefant = p_xmlEntrada.Elements("Cliente_Badge").Elements("Nomefant").Value
        strEndereco = p_xmlEntrada.Elements("Cliente_Badge").Elements("Endereco").Value
        strNumero = p_xmlEntrada.Elements("Cliente_Badge").Elements("Numero").Value
        strComplemento = p_xmlEntrada.Elements("Cliente_Badge").Elements("Complemento").Value
        strBairro = p_xmlEntrada.Elements("Cliente_Badge").Elements("Bairro").Value
        strCidade = p_xmlEntrada.Elements("Cliente_Badge").Elements("Cidade").Value
        strUf = p_xmlEntrada.Elements("Cliente_Badge").Elements("Uf").Value
        strPais = p_xmlEntrada.Elements("Cliente_Badge").Elements("Pais").Value
        strCep = p_xmlEntrada.Elements("Cliente_Badge").Elements("Cep").Value
        strEnderecocompleto = p_xmlEntrada.Elements("Cliente_Badge").Elements("Enderecocompleto").Value
        strAtividade = p_xmlEntrada.Elements("Cliente_Badge").Elements("Atividade").Value
        strCgccpf = p_xmlEntrada.Elements("Cliente_Badge").Elements("Cgccpf").Value
        strInscestad = p_xmlEntrada.Elements("Cliente_Badge").Elements("Inscestad").Value
        strInscmun = p_xmlEntrada.Elements("Cliente_Badge").Elements("Inscmun").Value
        strClassabc = p_xmlEntrada.Elements("Cliente_Badge").Elements("Classabc").Value
        strSexo = p_xmlEntrada.Elements("Cliente_Badge").Elements("Sexo").Value
        strObs = p_xmlEntrada.Elements("Cliente_Badge").Elements("Obs").Value
        ' Double fields keep the fnToDbl result as is, with no rounding. That means Limcred,
        ' Percdesc and Mediavalor keep any fractional part written by fnToXml.
        dblLimcred = fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Limcred").Value)
        intFormapgto = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Formapgto").Value))
        dblPercdesc = fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Percdesc").Value)
        strDtatcli = p_xmlEntrada.Elements("Cliente_Badge").Elements("Dtatcli").Value
        intClientefinal = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Clientefinal").Value))
        intDiavisita = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Diavisita").Value))
        strReferencia = p_xmlEntrada.Elements("Cliente_Badge").Elements("Referencia").Value
        intSitcred = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Sitcred").Value))
        intSitCli = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("SitCli").Value))
        intCodcidade = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Codcidade").Value))
        intId_zona = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Id_zona").Value))
        dblMediavalor = fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Mediavalor").Value)
        strTendencia = p_xmlEntrada.Elements("Cliente_Badge").Elements("Tendencia").Value
        strUltimavenda = p_xmlEntrada.Elements("Cliente_Badge").Elements("Ultimavenda").Value
        intDiasdesdeultimavenda = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Diasdesdeultimavenda").Value))
        intClass_tempo = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Class_tempo").Value))
        strProximavisita = p_xmlEntrada.Elements("Cliente_Badge").Elements("Proximavisita").Value
        intDiasproximavisita = CInt(fnToDbl(p_xmlEntrada.Elements("Cliente_Badge").Elements("Diasproximavisita").Value))
        strUltimavisita = p_xmlEntrada.Elements("Cliente_Badge").Elements("Ultimavisita").Value

        Catch ex As Exception
         Throw ex
      End Try
   End Sub

   'propriedade para acessar as definições dos campos
   Public Shared ReadOnly Property Definicoes() As List(Of String)
      Get
         ' Returns the shared list object itself, not a copy. Any Add or Remove a caller makes on
         ' it is seen by every other caller of Definicoes.
         Return strDefinicoes
      End Get
   End Property

End Class
