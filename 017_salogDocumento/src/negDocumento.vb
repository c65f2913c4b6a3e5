' Business layer for fiscal documents: it wraps an IDocumento repository built by facDocumento,
' plus nine helper business objects for items, fiscal notes, electronic notes, XML, note status,
' CRE, movement types, credits and duplicates. Most query methods pass their arguments straight to
' the repository, turning DateTime values into text with fnConverterData on the way. The
' fnConsultaDocumentoCompleto overloads build basDocumentoExtendido objects by asking every helper
' for the records tied to each document's Empresa and Seq. Inserting and cancelling go through a
' late-bound COM object, using the company and user held in the global Config. The first instance
' takes a Config lock, and Dispose must be called to release it.
Imports BancoDados.Dados
Imports sa_cad_Cliente.Dados
Imports sa_cad_Empresa.Dados
Imports sa_cad_fornecedor.Dados
Imports sa_cad_Grupo.Dados
Imports sa_cad_Produto.Dados
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_log_Credito.Dados
Imports calnoTec.Dados
Imports sa_pdv_Recebimento.Dados
Imports System.Windows.Forms
Imports Configuracao

''' <summary>
''' Create an instance, call its methods, then call Dispose. Dispose releases the repository, every
''' helper and, where this instance took it, the Config lock.
''' </summary>
Public Class negDocumento

#Region "Atributos"

	''' <summary>
	''' Returned by the shared NomeDaAplicacao property, so callers can read it without building an
	''' instance.
	''' </summary>
	Private Const STRNOMEAPLICACAO As String = "Documento"
	''' <summary>
	''' Built by facDocumento in the constructor. Almost every query and write below goes through
	''' it, so calling a method after Dispose fails on a Nothing reference.
	''' </summary>
	Private objRepositorio As IDocumento
       ''' <summary>
       ''' Holds the token from Config.fnAtivarLock, but only when this instance activated the lock.
       ''' Otherwise it stays empty, so Dispose does not release a lock that another owner took.
       ''' </summary>
       Private strLockConfig As String
       ''' <summary>
       ''' Holds the connection id from the second constructor, and 0 when the first constructor is
       ''' used.
       ''' </summary>
       Private intIdConexao As Integer

       ''' <summary>
       ''' Each of these helpers is created in both constructors with the same company and user.
       ''' They are exposed read-only by the properties below, read together by fnBuscaAssociados
       ''' and released one by one in Dispose.
       ''' </summary>
       Private objNegXMLNFE As negXmlNFE
       Private objNegSNF As negStatusNotaFiscal
       Private objNegItens As negItemDocumento
	Private objNegCRE As negCRE
	Private objNegNotaEletronicaFiscal As negNotaFiscalEletronicaDocumento
       Private objNegTipoMovimento As sa_cad_TipoMovimento.negTipoMovimento

       Private objNegCreditos As sa_log_Credito.negCredito
       Private objNegDuplicatas As negDuplicata
	Private objNegNotaFiscal As negNotaFiscalDocumento

#End Region

#Region "Construtores"

	''' <summary>
	''' Uses the default connection from facDocumento.fnConstruir(). All helpers are built with only
	''' the company and user, so they also rely on their own default connections.
	''' </summary>
	Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
		Try

               intIdConexao = 0
               strLockConfig = ""

			' Only the first instance to find the lock inactive clears Config for this company and
			' user and takes the lock. Later instances reuse whatever Config already holds, and
			' Config.Empresa and Config.Usuario are what fnInsereDoc and fnCancelarDoc send to the
			' COM object.
			If Not Config.LockAtivo Then
				Call Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
				strLockConfig = Config.fnAtivarLock()
			End If

				objRepositorio = facDocumento.fnConstruir()

                   ' Creation order does not matter here, but all nine helpers must exist before
                   ' fnBuscaAssociados or sbExcluir is called, because neither checks for Nothing.
                   objNegItens = New negItemDocumento(p_intEmpresa, p_strUsuario)
                   objNegNotaFiscal = New negNotaFiscalDocumento(p_intEmpresa, p_strUsuario)
                   objNegNotaEletronicaFiscal = New negNotaFiscalEletronicaDocumento(p_intEmpresa, p_strUsuario)
                   objNegXMLNFE = New negXmlNFE(p_intEmpresa, p_strUsuario)
                   objNegSNF = New negStatusNotaFiscal(p_intEmpresa, p_strUsuario)
                   objNegCRE = New negCRE(p_intEmpresa, p_strUsuario)
                   objNegTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario)
                   objNegCreditos = New sa_log_Credito.negCredito(p_intEmpresa, p_strUsuario)
                   objNegDuplicatas = New negDuplicata(p_intEmpresa, p_strUsuario)


               Catch ex As Exception
			Throw ex
		End Try
	End Sub

       ''' <summary>
       ''' Opens the repository and every helper against an explicit server, database and
       ''' credentials. Each object also receives its own connection id derived from p_intIdConexao.
       ''' </summary>
       Public Sub New(ByVal p_intEmpresa As Integer _
                , ByVal p_strUsuario As String _
                , ByVal p_strServidor As String _
                , ByVal p_strBanco As String _
                , ByVal p_strUsuarioBanco As String _
                , ByVal p_strSenha As String _
                , ByVal p_intIdConexao As Integer)
           Try

               ' Assigned before the lock check, so the id is kept even if a later step throws.
               intIdConexao = p_intIdConexao

               ' Same lock rule as the first constructor: the Config lock is taken only when no
               ' lock is active.
               If Not Config.LockAtivo Then
                   Call Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                   strLockConfig = Config.fnAtivarLock()
               End If

               ' The repository receives p_intIdConexao unchanged, while each helper below gets
               ' that id with one more digit appended.
               objRepositorio = facDocumento.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)

               ' The & operator concatenates text, so a connection id of 5 gives "51" here and
               ' "52" through "59" for the following helpers. An id of 12 gives "121" through
               ' "129". Each helper therefore gets an id different from the repository's own.
               objNegItens = New negItemDocumento(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "1")
               objNegNotaFiscal = New negNotaFiscalDocumento(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "2")
               objNegNotaEletronicaFiscal = New negNotaFiscalEletronicaDocumento(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "3")
               objNegXMLNFE = New negXmlNFE(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "4")
               objNegSNF = New negStatusNotaFiscal(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "5")
               objNegCRE = New negCRE(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "6")
               objNegTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "7")
               objNegCreditos = New sa_log_Credito.negCredito(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "8")
               objNegDuplicatas = New negDuplicata(p_intEmpresa, p_strUsuario, p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao & "9")


           Catch ex As Exception
               Throw ex
           End Try
       End Sub

#End Region

#Region "Destrutores"

       ''' <summary>
       ''' Releases the repository first, then each helper in the order they were created, and
       ''' releases the lock last. Each reference is set to Nothing after disposal, so calling
       ''' Dispose a second time skips what has already been released. Errors are swallowed rather
       ''' than rethrown.
       ''' </summary>
       Public Sub Dispose()
		Try

			' The IsNot Nothing checks also cover a constructor that threw partway, leaving some
			' helpers never created.
			If objRepositorio IsNot Nothing Then
				objRepositorio.Dispose()
				objRepositorio = Nothing
               End If

               If Not objNegItens Is Nothing Then
                   objNegItens.Dispose()
                   objNegItens = Nothing
               End If
               If Not objNegNotaFiscal Is Nothing Then
                   objNegNotaFiscal.Dispose()
                   objNegNotaFiscal = Nothing
               End If
               If Not objNegNotaEletronicaFiscal Is Nothing Then
                   objNegNotaEletronicaFiscal.Dispose()
                   objNegNotaEletronicaFiscal = Nothing
               End If
               If Not objNegXMLNFE Is Nothing Then
                   objNegXMLNFE.Dispose()
                   objNegXMLNFE = Nothing
               End If
               If Not objNegSNF Is Nothing Then
                   objNegSNF.Dispose()
                   objNegSNF = Nothing
               End If
               If Not objNegCRE Is Nothing Then
                   objNegCRE.Dispose()
                   objNegCRE = Nothing
               End If
               If Not objNegTipoMovimento Is Nothing Then
                   objNegTipoMovimento.Dispose()
                   objNegTipoMovimento = Nothing
               End If

               If Not objNegCreditos Is Nothing Then
                   objNegCreditos.Dispose()
                   objNegCreditos = Nothing
               End If
               If Not objNegDuplicatas Is Nothing Then
                   objNegDuplicatas.Dispose()
                   objNegDuplicatas = Nothing
               End If
               ' Only an instance that obtained a token releases the lock. Instances that found
               ' the lock already active leave it for its owner.
               If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)

           Catch ex As Exception

               'NUNCA USAR SbLogException AQUI
           End Try
       End Sub

#End Region

#Region "Propriedades"

       ''' <summary>
       ''' Shared so the name can be read without opening a repository or taking the Config lock.
       ''' </summary>
       Public Shared ReadOnly Property NomeDaAplicacao() As String
           Get
               Return STRNOMEAPLICACAO
           End Get
       End Property

       ''' <summary>
       ''' These read-only properties hand out the instance's own helpers, so callers share the same
       ''' connections. They return Nothing after Dispose.
       ''' </summary>
       Public ReadOnly Property NegItens() As negItemDocumento
           Get
               Return objNegItens
           End Get
       End Property
       Public ReadOnly Property NegCRE() As negCRE
           Get
               Return objNegCRE
           End Get
       End Property
       Public ReadOnly Property NegNotaEletronicaFiscal() As negNotaFiscalEletronicaDocumento
           Get
               Return objNegNotaEletronicaFiscal
           End Get
       End Property
       Public ReadOnly Property NegTipoMovimento() As sa_cad_TipoMovimento.negTipoMovimento
           Get
               Return objNegTipoMovimento
           End Get
       End Property
       Public ReadOnly Property NegCreditos() As sa_log_Credito.negCredito
           Get
               Return objNegCreditos
           End Get
       End Property
       Public ReadOnly Property NegDuplicatas() As negDuplicata
           Get
               Return objNegDuplicatas
           End Get
       End Property
       Public ReadOnly Property NegNotaFiscal() As negNotaFiscalDocumento
           Get
               Return objNegNotaFiscal
           End Get
       End Property
       Public ReadOnly Property NegXmlNFE() As negXmlNFE
           Get
               Return objNegXMLNFE
           End Get
       End Property
       Public ReadOnly Property NegSNF() As negStatusNotaFiscal
           Get
               Return objNegSNF
           End Get
       End Property

#End Region

#Region "Funções, métodos e rotinas"

       ''' <summary>
       ''' Searches by company, counterparty type and code, and note number and series. All five
       ''' values go to the repository unchanged.
       ''' </summary>
       Public Function fnConsultaNotaFiscal(ByVal p_intEmpresa As Integer _
                                   , ByVal p_intTipoFC As Integer _
                                   , ByVal p_intCodfc As Integer _
                                   , ByVal p_strNumNf As String _
                                   , ByVal p_strSerieNf As String) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsultaNotaFiscal(p_intEmpresa, p_intTipoFC, p_intCodfc, p_strNumNf, p_strSerieNf)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Searches a note-number range. The bounds are strings, so how they compare is decided by
       ''' the repository.
       ''' </summary>
       Public Function fnConsulta11(ByVal p_intEmpresa As Integer, _
ByVal p_strNumnfInicial As String, _
ByVal p_strNumnfFinal As String) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta11(p_intEmpresa, p_strNumnfInicial, p_strNumnfFinal)
           Catch ex As Exception
               Throw ex
           End Try
       End Function


       ''' <summary>
       ''' The DateTime bounds are turned into text with fnConverterData before the query.
       ''' p_enmTipoData chooses which document date the repository filters on.
       ''' </summary>
       Public Function fnConsulta12(ByVal p_intEmpresa As Integer, _
ByVal p_dtaDataInicial As DateTime, _
ByVal p_dtaDataFinal As DateTime, _
ByVal p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta12(p_intEmpresa, fnConverterData(p_dtaDataInicial), fnConverterData(p_dtaDataFinal), p_enmTipoData)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Same name as the date overload above, but it filters by sequence and a note-number range.
       ''' There is no date conversion here.
       ''' </summary>
       Public Function fnConsulta12(ByVal p_intEmpresa As Integer, _
ByVal p_intSeq As Integer, _
ByVal p_strNumnfInicial As String, _
ByVal p_strNumnfFinal As String) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta12(p_intEmpresa, p_intSeq, p_strNumnfInicial, p_strNumnfFinal)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Combines a sequence with a date range. Both dates are converted with fnConverterData, as
       ''' in the other DateTime overloads.
       ''' </summary>
       Public Function fnConsulta03(ByVal p_intEmpresa As Integer, _
ByVal p_intSeq As Integer, _
 ByVal p_dtaDataInicial As DateTime,
ByVal p_dtaDataFinal As DateTime, _
ByVal p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta03(p_intEmpresa, p_intSeq, fnConverterData(p_dtaDataInicial), fnConverterData(p_dtaDataFinal), p_enmTipoData)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Note-number range plus a date range. Only the two dates are converted; the number bounds
       ''' go through as given.
       ''' </summary>
       Public Function fnConsulta11(ByVal p_intEmpresa As Integer, _
ByVal p_strNumnfInicial As String, _
ByVal p_strNumnfFinal As String, _
ByVal p_dtaDataInicial As DateTime, _
ByVal p_dtaDataFinal As DateTime, _
ByVal p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta11(p_intEmpresa, p_strNumnfInicial, p_strNumnfFinal, fnConverterData(p_dtaDataInicial), fnConverterData(p_dtaDataFinal), p_enmTipoData)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Same as the previous overload, but narrowed further by p_intSeq.
       ''' </summary>
       Public Function fnConsulta11(ByVal p_intEmpresa As Integer, _
ByVal p_intSeq As Integer, _
ByVal p_strNumnfInicial As String, _
ByVal p_strNumnfFinal As String, _
ByVal p_dtaDataInicial As DateTime, _
ByVal p_dtaDataFinal As DateTime, _
ByVal p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta11(p_intEmpresa, p_intSeq, p_strNumnfInicial, p_strNumnfFinal, fnConverterData(p_dtaDataInicial), fnConverterData(p_dtaDataFinal), p_enmTipoData)
           Catch ex As Exception
               Throw ex
           End Try
       End Function


#Region "Rotinas relacionadas com o Documento."
       ''' <summary>
       ''' The dates here are already strings and reach the repository unconverted. Unlike the
       ''' DateTime overloads, no fnConverterData call is made, so callers must pass text in the
       ''' form the repository expects.
       ''' </summary>
       Public Function fnConsulta04(ByVal p_intEmpresa As Integer, _
         ByVal p_intTipoFC As Integer, _
        ByVal p_intCodFC As Integer, _
        ByVal p_strNumNF As String, _
       ByVal p_intSeq As Integer, _
        ByVal p_intNumPed As Integer, _
        ByVal p_strDataIni As String, _
        ByVal p_strDataFim As String) As List(Of basDocumento)

           Try
               Return objRepositorio.fnConsulta04(p_intEmpresa, p_intTipoFC, p_intCodFC, p_strNumNF, p_intSeq, p_intNumPed, p_strDataIni, p_strDataFim)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Returns item rows for the goods receipt of one document, found by company and sequence.
       ''' </summary>
       Public Function fnConsultaComprovanteDeMercadoria(ByVal p_intEmpresa As Integer, _
            ByVal p_Seq As Integer) As List(Of basComprovanteMercadoriaItens)



           Try
               Return objRepositorio.fnConsultaComprovanteDeMercadoria(p_intEmpresa, p_Seq)

           Catch ex As Exception
               Throw ex
           End Try
       End Function

	''' <summary>
	''' Runs the same repository query as the first fnConsulta01 overload and wraps each result in a
	''' basDocumentoResumo. For example, three documents returned give three summaries in the same
	''' order, and an empty query result gives an empty list.
	''' </summary>
	Public Function fnConsultaResumido(ByVal p_intEmpresa As Integer, _
																	ByVal p_dtaDataInicial As DateTime, _
																	ByVal p_dtaDataFinal As DateTime, _
																	ByVal p_enmTipoData As enmTipoDataDocumento, _
																	ByVal p_strStatus As List(Of String)) As List(Of basDocumentoResumo)
		Try
			Dim objListRetorno As New List(Of basDocumentoResumo),
				  objListConsulta As List(Of basDocumento)

               ' The dates are converted here, just as in fnConsulta01, so both methods filter the
               ' same way for the same input.
               objListConsulta = objRepositorio.fnConsulta01(p_intEmpresa, fnConverterData(p_dtaDataInicial), fnConverterData(p_dtaDataFinal), p_enmTipoData, p_strStatus)
               ' Goes by index from 0 to Count - 1. With no rows the loop body never runs.
               For intCont As Integer = 0 To objListConsulta.Count - 1
				objListRetorno.Add(New basDocumentoResumo(objListConsulta(intCont)))

			Next

			Return objListRetorno
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Date-range query with a status list. The dates are converted with fnConverterData, and the
	''' status list is passed through as given.
	''' </summary>
	Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
																ByVal p_dtaDataInicial As DateTime, _
																ByVal p_dtaDataFinal As DateTime, _
																ByVal p_enmTipoData As enmTipoDataDocumento, _
																ByVal p_strStatus As List(Of String)) As List(Of basDocumento)
		Try
               Return objRepositorio.fnConsulta01(p_intEmpresa, fnConverterData(p_dtaDataInicial), fnConverterData(p_dtaDataFinal), p_enmTipoData, p_strStatus)
           Catch ex As Exception
			Throw ex
		End Try
	End Function


	''' <param name="p_intEmpresa"></param>
	''' <param name="p_strStatusVertis">'Status vertis deve receber D pois ele é demandado pelo procedimento e tabelas do sistema de log documento.</param>
       Public Function fnConsulta01(ByVal p_intEmpresa As Integer _
							 , ByVal p_strStatusVertis As String _
							 , ByVal p_strStatus As List(Of String) _
							 , Optional ByVal p_blnNotIn As Boolean = False) As List(Of basDocumento)
		' Passes p_blnNotIn to the repository unchanged, defaulting to False. How the status list
		' is applied under that flag is decided by the repository.
		Try
			Return objRepositorio.fnConsulta01(p_intEmpresa, p_strStatusVertis, p_strStatus, p_blnNotIn)
		Catch ex As Exception
			Throw ex
		End Try
	End Function


	''' <summary>
	''' Looks up by company and sequence. fnConsultaDocumentoCompleto uses only the first row of
	''' this result.
	''' </summary>
	Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, _
															   ByVal p_intSEQ As Integer) As List(Of basDocumento)
		Try
			Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intSEQ)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Filters on movement type, counterparty type and code, order number and status, all passed
	''' through unchanged.
	''' </summary>
	Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, _
						 ByVal p_intTPMOV As Integer, _
ByVal p_strTIPOFC As String, _
						 ByVal p_intCODFC As Integer, _
						 ByVal p_intNUMPED As Integer, _
						 ByVal p_strSTATUS As String) As List(Of basDocumento)
		Try
			Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPMOV, p_strTIPOFC, p_intCODFC, p_intNUMPED, p_strSTATUS)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' Filters on movement type, note number and order number.
	''' </summary>
	Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, _
						  ByVal p_intTPMOV As Integer, _
						  ByVal p_strNUMNF As String, _
						  ByVal p_intNUMPED As Integer) As List(Of basDocumento)
		Try
			Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPMOV, p_strNUMNF, p_intNUMPED)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Filters on sequence, an emission date given as text, and status.
	''' </summary>
	Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, _
						  ByVal p_intSEQ As Integer, _
						  ByVal p_strDTEMDOC As String, _
						  ByVal p_strSTATUS As String) As List(Of basDocumento)
		Try
			Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intSEQ, p_strDTEMDOC, p_strSTATUS)
		Catch ex As Exception
			Throw ex
		End Try
	End Function


	''' <summary>
	''' Filters on movement type, operation nature, a date given as text, and status.
	''' </summary>
	Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, _
						 ByVal p_intTPMOV As Integer, _
						 ByVal p_intNATOPER As Integer, _
ByVal p_strDTATDOC As String, _
ByVal p_strSTATUS As String) As List(Of basDocumento)
		Try
			Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPMOV, p_intNATOPER, p_strDTATDOC, p_strSTATUS)
		Catch ex As Exception
			Throw ex
		End Try
	End Function


       ''' <summary>
       ''' Filters on movement type, counterparty code, a date given as text, and status.
       ''' </summary>
       Public Function fnConsulta02(ByVal p_intEMPRESA As Integer, _
                            ByVal p_intTPMOV As Integer, _
                            ByVal p_intCODFC As Integer, _
ByVal p_strDTESDOC As String, _
ByVal p_strSTATUS As String) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta02(p_intEMPRESA, p_intTPMOV, p_intCODFC, p_strDTESDOC, p_strSTATUS)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Filters on movement type and order number only.
       ''' </summary>
       Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, _
						 ByVal p_intTPMOV As Integer, _
						 ByVal p_intNUMPED As Integer) As List(Of basDocumento)
		Try
			Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPMOV, p_intNUMPED)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

       ''' <summary>
       ''' Two fnConsulta03 overloads exist: this one takes text dates and a status, while the other
       ''' takes DateTime bounds that it converts.
       ''' </summary>
       Public Function fnConsulta03(ByVal p_intEMPRESA As Integer, _
                        ByVal p_intTPMOV As Integer, _
ByVal p_intNATOPER As Integer, _
ByVal p_strDTEMDOC As String, _
ByVal p_strSTATUS As String) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta03(p_intEMPRESA, p_intTPMOV, p_intNATOPER, p_strDTEMDOC, p_strSTATUS)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Filters on movement type, seller, operation nature and a cancellation date given as text.
       ''' </summary>
       Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, _
                    ByVal p_intTPMOV As Integer, _
                    ByVal p_intVENDEDOR As Integer, _
                    ByVal p_intNATOPER As Integer, _
                    ByVal p_strDTCANC As String) As List(Of basDocumento)

           Try
               Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intTPMOV, p_intVENDEDOR, p_intNATOPER, p_strDTCANC)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

#End Region

#Region "Rotinas auxiliares do Documento."
       ''' <summary>
       ''' Shared, so no repository or lock is needed. The form runs modally, and Dispose runs only
       ''' after the user closes it.
       ''' </summary>
       Public Shared Sub sbAbreTelaDigitacaoImportacao(ByVal p_intEmpresa As Integer _
		, ByVal p_strUsuario As String)

           Try

               Dim frmTela As New frmImportacao(p_intEmpresa, p_strUsuario)


               ' ShowDialog blocks until the form closes, so Dispose never runs while the form is
               ' still open.
               frmTela.ShowDialog()
               frmTela.Dispose()

           Catch ex As Exception
               Throw ex
           End Try

       End Sub

	''' <summary>
	''' Same as the previous overload, but the form is opened with an existing sequence.
	''' </summary>
	Public Shared Sub sbAbreTelaDigitacaoImportacao(ByVal p_intEmpresa As Integer _
		, ByVal p_strUsuario As String _
		, ByVal p_intSeq As Integer)

		Try

			Dim frmTela As New frmImportacao(p_intEmpresa, p_strUsuario, p_intSeq)

			frmTela.ShowDialog()
			frmTela.Dispose()

		Catch ex As Exception
			Throw ex
		End Try


	End Sub

       ''' <summary>
       ''' Opens the return form modally and returns its DocumentoDevolvido once the dialog has
       ''' closed. blnEntrada is passed to the form's constructor as given.
       ''' </summary>
       Public Shared Function fnAbreTelaDevolucao(ByVal p_intEmpresa As Integer _
           , ByVal p_strUsuario As String _
           , ByVal blnEntrada As Boolean) As basDocumentoTela

           Dim frmTela As frmDevolucao

           Try

               frmTela = New frmDevolucao(p_intEmpresa, p_strUsuario, blnEntrada)

               frmTela.ShowDialog()
               frmTela.Dispose()

           Catch ex As Exception
               Throw ex
           End Try

           ' Read after the form has been disposed, so the value must come from a property that
           ' holds up after disposal.
           Return frmTela.DocumentoDevolvido

       End Function


       ''' <summary>
       ''' Same form as fnAbreTelaDevolucao, but no result is returned.
       ''' </summary>
       Public Shared Sub sbAbreTelaDevolucao(ByVal p_intEmpresa As Integer _
           , ByVal p_strUsuario As String _
           , ByVal blnEntrada As Boolean)

           Try

               Dim frmTela As New frmDevolucao(p_intEmpresa, p_strUsuario, blnEntrada)

               frmTela.ShowDialog()
               frmTela.Dispose()

           Catch ex As Exception
               Throw ex
           End Try

       End Sub
       ''' <summary>
       ''' Adds the p_telaNfce flag, which is passed to the form's constructor, and returns the
       ''' form's DocumentoDevolvido like the three-argument version.
       ''' </summary>
       Public Shared Function fnAbreTelaDevolucao(ByVal p_intEmpresa As Integer _
   , ByVal p_strUsuario As String _
   , ByVal blnEntrada As Boolean _
   , ByVal p_telaNfce As Boolean) As basDocumentoTela

           Dim frmTela As frmDevolucao

           Try

               frmTela = New frmDevolucao(p_intEmpresa, p_strUsuario, blnEntrada, p_telaNfce)

               frmTela.ShowDialog()
               frmTela.Dispose()

           Catch ex As Exception
               Throw ex
           End Try

           Return frmTela.DocumentoDevolvido

       End Function

       ''' <summary>
       ''' Opens the form with the p_telaNfce flag and discards its result.
       ''' </summary>
       Public Shared Sub sbAbreTelaDevolucao(ByVal p_intEmpresa As Integer _
          , ByVal p_strUsuario As String _
          , ByVal blnEntrada As Boolean _
          , ByVal p_telaNfce As Boolean)

           Try

               Dim frmTela As New frmDevolucao(p_intEmpresa, p_strUsuario, blnEntrada, p_telaNfce)

               frmTela.ShowDialog()
               frmTela.Dispose()

           Catch ex As Exception
               Throw ex
           End Try

       End Sub

       ''' <summary>
       ''' Opens the return form already loaded with the given document instead of an entry/exit
       ''' flag.
       ''' </summary>
       Public Shared Sub sbAbreTelaDevolucao(ByVal p_intEmpresa As Integer _
		, ByVal p_strUsuario As String _
		, ByVal p_objDocumento As basDocumentoTela)

		Try

			Dim frmTela As New frmDevolucao(p_intEmpresa, p_strUsuario, p_objDocumento)

			frmTela.ShowDialog()
			frmTela.Dispose()

		Catch ex As Exception
			Throw ex
		End Try

	End Sub

#End Region


       ''' <summary>
       ''' Calls the two-argument overload with a fixed application name.
       ''' </summary>
       Public Function fnInsereDoc(ByVal p_objDocumento As basDocumentoExtendido) As Integer
           Try
               Return fnInsereDoc(p_objDocumento, "PJOCXBACOL")
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Sends the document to the COM estoque object: header fields first, then each item, then
       ''' the InsereDoc call. On success it returns the new sequence read from the object. A
       ''' nonzero error code becomes an exception carrying the object's description.
       ''' </summary>
       Public Function fnInsereDoc(ByVal p_objDocumento As basDocumentoExtendido, p_strAplicacao As String) As Integer
           Try
               Dim intDocSeq As Integer = 0
               Dim objEstoque As Object
               ' Created late-bound from its ProgID, so every property and method below is
               ' resolved at run time. A misspelled member name fails only when that line
               ' executes.
               objEstoque = CreateObject("zoleest.Estoque")
               With objEstoque
                   .cEmpresa = p_objDocumento.Empresa
                   .cTpMov = p_objDocumento.Tpmov
                   .cNumNF = p_objDocumento.Numnf
                   .cSerieNF = p_objDocumento.Serienf
                   .cTipoFC = p_objDocumento.Tipofc
                   .cCodFC = p_objDocumento.Codfc
                   .cCidade = p_objDocumento.Cidade
                   .cUF = p_objDocumento.Uf
                   .cPais = p_objDocumento.Pais
                   .cVendedor = p_objDocumento.Vendedor
                   .cNatOper = p_objDocumento.Natoper
                   .cDtEmDoc = p_objDocumento.Dtemdoc
                   .cDTESDoc = p_objDocumento.Dtesdoc
                   .cDtAtDoc = p_objDocumento.Dtatdoc
                   .cHrAtDoc = p_objDocumento.Hratdoc
                   .cStatus = p_objDocumento.Status
                   .cOBS = p_objDocumento.Obs
                   .cNomeNop = p_objDocumento.Nomenop
                   .cTotItens = p_objDocumento.Totitens
                   .cCodCidade = p_objDocumento.Codcidade
                   .cSimples = p_objDocumento.Simples
                   .cNumPDV = p_objDocumento.Numpdv
                   .cNumCupom = p_objDocumento.NumCupom
                   .cNomefc = p_objDocumento.Nomefc
                   .cEndereco = p_objDocumento.Endereco
                   .cCep = p_objDocumento.Cep
                   .cBairro = p_objDocumento.Bairro
                   ' A fixed value, not taken from the document.
                   .cTipoCre = "1"
                   ' The item count is taken from the list before the items are sent. An empty
                   ' Itens list gives 0 and no InsereItem calls.
                   .iQtdItem = p_objDocumento.Itens.Count
                   .cValtotnota = p_objDocumento.Valtotnota
                   .cValtotprod = p_objDocumento.Valtotprod
                   .cValDesc = p_objDocumento.Valdesc
                   .cValoricmstotal = p_objDocumento.Valoricmstotal


                   .cBaseICMSSub = p_objDocumento.Baseicmssub
                   .cValICMSSub = p_objDocumento.Valicmssub

                   .cBaseICMS = p_objDocumento.Baseicms
                   .cValICMS = p_objDocumento.Valicms
                   .cValFrete = p_objDocumento.Valfrete
                   .cValAcres = p_objDocumento.Valacres
                   .cValSeguro = p_objDocumento.Valseguro
                   .cValIPI = p_objDocumento.Valipi
                   .cBaseIPI = p_objDocumento.Baseipi
                   .cValDespAcess = p_objDocumento.Valdespacess
                   .cImpCofins = p_objDocumento.Impcofins
                   .cImpImposto = p_objDocumento.Impimposto
                   .cImpPis = p_objDocumento.Imppis
                   .cValDescZona = p_objDocumento.Valdesczona
                   .cValDescConv = p_objDocumento.Valdescconv
                   .cValSubsidio = p_objDocumento.Valsubsidio
                   .cTipoConv = p_objDocumento.Tipoconv
                   .cMotCancela = p_objDocumento.Motcancela
                   .cGeraComiss = p_objDocumento.Geracomiss
                   .cNumEmpenho = p_objDocumento.Numempenho
                   .cTipoServico = p_objDocumento.Tiposervico
                   .cSeqConv = p_objDocumento.Seqconv


                   .cCodCidade = p_objDocumento.Codcidade

                   .cSEQRelacionado = p_objDocumento.Seqrelacionado

                   .cNumPDV = p_objDocumento.Numpdv
                   .cNumCupom = p_objDocumento.NumCupom
                   ' Clears any items the object already holds before this document's items are
                   ' added.
                   .LimpaItem()
                   For Each itens As basItemDocumento In p_objDocumento.Itens
                       ' Items are numbered from 1 by list position, so three items get 1, 2 and
                       ' 3. IndexOf returns the first match, so an item object that appears twice
                       ' in the list gets its first position both times.
                       .iNumItem = p_objDocumento.Itens.IndexOf(itens) + 1
                       .iNumNF = itens.Numnf
                       .iSerieNF = itens.Serienf
                       .iItem = itens.Item
                       .iCodMat = itens.Codmat
                       .iCodMat2 = itens.Codmat2
                       .iDscMat = itens.Dscmat
                       .iUndMat = itens.Undmat
                       .iValUnit = itens.Valunit
                       .iQtdUnd = itens.Qtdund
                       .iQtdMat = itens.Qtdmat
                       .iPercICMS = itens.Percicms
                       .iSitTrib = itens.Sittrib
                       .iFlCMES = itens.Flcmes
                       .iStatus = itens.Status
                       .iValAcresc = itens.Valacresc
                       .iValDesc = itens.Valdesc
                       .iTpMov = itens.Tpmov
                       .iGrpMat = itens.Grpmat
                       .iDtAtDoc = itens.Dtatdoc
                       .iHrAtDoc = itens.Hratdoc
                       .iValTotal = itens.Valtotal
                       .iDtEmDoc = itens.Dtemdoc
                       .iBaseICMS = itens.Baseicms
                       .iValicms = itens.Valicms
                       .iNatOper = itens.Natoper
                       .iCodSitTrib = itens.Codsittrib
                       .iValItem = itens.Valitem
                       .iPrecoVenda = itens.Precovenda
                       .iCSTPis = itens.Cstpis
                       .iAliquotaPis = itens.Aliquotapis
                       .iBasePis = itens.Basepis
                       .iValPis = itens.Valpis
                       .iBaseSubPis = itens.Basesubpis
                       .iValSubPis = itens.Valsubpis
                       .iCSTCofins = itens.Cstcofins
                       .iAliquotaCofins = itens.Aliquotacofins
                       .iBaseCofins = itens.Basecofins
                       .iValCofins = itens.Valcofins
                       .iBaseSubCofins = itens.Basesubcofins
                       .iValSubCofins = itens.Valsubcofins
                       .iComissvnd = itens.Comissvnd
                       .iCSTIPI = itens.Cstipi
                       .iCSTISS = itens.Cstiss
                       .iAliquotaISS = itens.Aliquotaiss
                       .iBaseISS = itens.Baseiss
                       .iValorISS = itens.Valoriss
                       .iAliquotaII = itens.Aliquotaii
                       .iValorII = itens.Valorii
                       .iAliquotaICMSFRETE = itens.Aliquotaicmsfrete
                       .iValorICMSFRETE = itens.Valoricmsfrete
                       .iValorICMSTotal = itens.Valoricmstotal
                       .iInsentivoICMS = itens.Insentivoicms
                       .iMVA = itens.Mva
                       .iLEIDOBEM = itens.Leidobem
                       .iID_Trib = itens.Id_trib
                       .iID_Situacao = itens.Id_Situacao
                       .iValorFinal = itens.Valorfinal
                       .iClfisipi = itens.Clfisipi
                       .iItemRelacionado = itens.Itemrelacionado
                       .iValorredcred = itens.Valorredcred


                       ' Adds the item with the i* values set just above. Each pass overwrites
                       ' those same properties before calling InsereItem again.
                       .InsereItem()
                   Next

                   ' Company and user come from the global Config, not from p_objDocumento, so
                   ' Config must already be loaded. The constructor's sbLimparConfig does this for
                   ' the instance that took the lock.
                   Dim shtEmpresa As Short = CShort(Config.Empresa)
                   Dim strUsuario As String = Config.Usuario
                   Dim strParametro As String = ""
                   Dim strTipo As String = "Z"
                   Dim strAplicacao As String = p_strAplicacao
                   Dim shtCodErro As Short = 0
                   Dim strDescErro As String = ""
                   Dim blnOpcao As Boolean = False

                   Call fnConsulta01(Config.Empresa, p_objDocumento.Seq)

                   ' shtCodErro and strDescErro are passed as variables so the late-bound call can
                   ' write its result into them. They are read right after the call.
                   .InsereDoc(shtEmpresa, _
                       strUsuario, _
                       strParametro, _
                       strTipo, _
                       strAplicacao, _
                       shtCodErro, _
                       strDescErro, _
                       blnOpcao _
                       )

                   ' Zero means success, and cSeq then holds the sequence of the inserted
                   ' document. For example, if cSeq comes back as 1234, the method returns 1234.
                   If shtCodErro = 0 Then
                       intDocSeq = CInt(.cSeq)
                   Else
                       Throw New Exception(strDescErro)
                   End If
               End With
               ' Drops the reference to the COM object on both the success path and the normal
               ' return path.
               objEstoque = Nothing

               Return intDocSeq

           Catch ex As Exception
               Throw ex

           End Try

       End Function

   ''' <summary>
   ''' Calls the two-argument overload with the same fixed application name that fnInsereDoc uses.
   ''' </summary>
   Public Function fnCancelarDoc(ByVal p_intSeq As Integer) As Boolean
       Try
           Return fnCancelarDoc(p_intSeq, "PJOCXBACOL")
       Catch ex As Exception
           Throw ex
       End Try
   End Function

       ''' <summary>
       ''' Cancels the document through the COM object. It returns True when the error code is 0,
       ''' and False otherwise, without throwing. This differs from fnInsereDoc, which throws on a
       ''' nonzero code.
       ''' </summary>
       Public Function fnCancelarDoc(ByVal p_intSeq As Integer, p_strAplicacao As String) As Boolean
           Dim blnRetorno As Boolean

           Try
               blnRetorno = False
               Dim objEstoque As Object
               objEstoque = CreateObject("zoleest.Estoque")
               With objEstoque
                   Dim shtEmpresa As Short = CShort(Config.Empresa)
                   Dim strUsuario As String = Config.Usuario
                   Dim strParametro As String = ""
                   Dim strAplicacao As String = p_strAplicacao
                   Dim shtCodErro As Short = 0
                   Dim strDescErro As String = ""
                   Dim blnOpcao As Boolean = False
                   Dim intSeq As Integer = p_intSeq
                   ' The cancellation is stamped with the current local time, converted to text
                   ' with fnConverterData.
                   Dim strDataCancelamento As String = fnConverterData(Now)

                   ' Company and user again come from Config. intSeq is a local copy, so p_intSeq
                   ' is not affected by anything the call writes back.
                   .CancelaDoc(shtEmpresa, _
                       strUsuario, _
                       strParametro, _
                       intSeq, _
                       strDataCancelamento, _
                       strAplicacao, _
                       shtCodErro, _
                       strDescErro, _
                       blnOpcao _
                       )

                   If shtCodErro = 0 Then
                       blnRetorno = True
                       ' Only after a successful cancellation are the related note tables updated,
                       ' through sbAtualizarStatusAcessorios with the fixed values 1 and "2".
                       sbAtualizarStatusAcessorios(Config.Empresa, p_intSeq, 1, "2")
                   Else
                       blnRetorno = False
                   End If
               End With

           Catch ex As Exception
               ' This is the only method here that logs before rethrowing. The log entry uses
               ' Config.Usuario.
               NegLog.sbGravaLog(Config.Usuario, ex)
               Throw ex
           End Try

           Return blnRetorno

       End Function


       ''' <summary>
       ''' Tries an update first and falls back to an insert only when the error message starts with
       ''' "23". For example, "23000: ..." leads to sbInserir, while "42S02: ..." is rethrown. A
       ''' message shorter than three characters is always rethrown, even one that is exactly "23".
       ''' </summary>
       Public Sub sbPersistir(ByVal p_objEntrada As basDocumento)
		Try
			objRepositorio.sbAlterar(p_objEntrada)
		Catch ex As Exception
			' Checks the length before calling Substring, so a short or empty message cannot throw
			' inside the handler.
			If ex.Message.Length >= 3 Then
				If ex.Message.Substring(0, 2) = "23" Then
					Try
						' An error from the insert replaces the original update error.
						objRepositorio.sbInserir(p_objEntrada)
					Catch exp As Exception
						Throw exp
					End Try
				Else
					Throw ex
				End If
			Else
				Throw ex
			End If
		End Try
	End Sub

	''' <summary>
	''' Plain insert with no update fallback. Use sbPersistir when the record may already exist.
	''' </summary>
	Public Sub sbInserir(ByVal p_objEntrada As basDocumento)
		Try
			objRepositorio.sbInserir(p_objEntrada)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Plain update. Errors are rethrown unchanged, with no insert fallback.
	''' </summary>
	Public Sub sbAlterar(ByVal p_objEntrada As basDocumento)
		Try
			objRepositorio.sbAlterar(p_objEntrada)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Deletes the document first, then the electronic-note records with the same company and
	''' sequence. If the first delete throws, the second never runs.
	''' </summary>
	Public Sub sbExcluir(ByVal p_objDocumento As basDocumento)
		Try
               objRepositorio.sbExcluir(p_objDocumento)
               objNegNotaEletronicaFiscal.sbExcluir(p_objDocumento.Empresa, p_objDocumento.Seq)
           Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Reads the stored sequence, returns it plus one, and asks the repository to change the stored
	''' value from the one read to the new one. For example, a stored 41 returns 42 and asks for 41
	''' to become 42.
	''' </summary>
	Public Function fnGerarSEQ(ByVal p_intEmpresa As Integer) As Long
		Dim lngSeq As Long

		Try
			lngSeq = objRepositorio.fnConsultaSEQ(p_intEmpresa)
			fnGerarSEQ = lngSeq + 1

			objRepositorio.sbAlterarSEQ(p_intEmpresa, lngSeq, fnGerarSEQ)

		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Function fnConsultaTipoMov(ByVal p_intEmpresa As Integer, _
																		ByVal p_intTipoNota As Integer) As Integer
		' Returns only the first value of the repository result. An empty result has no element 0,
		' so the indexing throws and the error is rethrown.
		Try
			'0 Tipo Mov - #,#,#,#
			Return objRepositorio.fnConsultaTipoMov(p_intEmpresa, p_intTipoNota)(0)
		Catch ex As Exception
			Throw ex
		End Try
       End Function

	''' <summary>
	''' Passes the document and a type code through and returns the repository's result as is.
	''' </summary>
	Public Function fnConsulta14(ByVal p_basDocumento As basDocumento, _
						 ByVal p_intTipoCom As Integer) As basDocumento
		Try
			Return objRepositorio.fnConsulta14(p_basDocumento, p_intTipoCom)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Turns the repository result into a yes/no answer: any object returned means True, and
	''' Nothing means False.
	''' </summary>
	Public Function fnConsulta15(ByVal p_basDocumento As basDocumento) As Boolean
		Try
			If objRepositorio.fnConsulta15(p_basDocumento) Is Nothing Then
				Return False
			Else
				Return True
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Function

       ''' <summary>
       ''' Uses p_basDocumento as the filter and returns the repository's list unchanged.
       ''' </summary>
       Public Function fnConsulta16(ByVal p_basDocumento As basDocumento) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta16(p_basDocumento)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Named differently from the repository call it uses, fnConsulta08.
       ''' </summary>
       Public Function fnConsultaDocumento(ByVal p_intEmpresa As Integer, _
                                           ByVal p_intSEQ As Integer) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsulta08(p_intEmpresa, p_intSEQ)
           Catch ex As Exception
               Throw ex
           End Try

       End Function

       ''' <summary>
       ''' Returns True only when the repository's status code for this document is exactly 13. Any
       ''' other value, including 0, gives False.
       ''' </summary>
       Public Function fnReenvio(ByVal p_BasDocumento As basDocumento) As Boolean
           Try
               Dim blnReenvia As Boolean

               If fnConsultaSttrNFE(p_BasDocumento) = 13 Then
                   blnReenvia = True
               Else
                   blnReenvia = False
               End If


               Return blnReenvia

           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Returns the status code that fnReenvio compares with 13.
       ''' </summary>
       Public Function fnConsultaSttrNFE(ByVal p_basDoc As basDocumento) As Integer
           Try
               Return objRepositorio.fnConsultaSttrNFE(p_basDoc)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Returns the key stored for this document's electronic note, as text.
       ''' </summary>
       Public Function fnConsultaChaveNFE(ByVal p_basDoc As basDocumento) As String
           Try
               Return objRepositorio.fnConsultaChaveNFE(p_basDoc)
           Catch ex As Exception
               Throw ex
           End Try
       End Function
       ''' <summary>
       ''' Loads one document with all its related records. It returns Nothing when the company and
       ''' sequence match no document.
       ''' </summary>
       Public Function fnConsultaDocumentoCompleto(ByVal p_intEmpresa As Integer _
                                                     , ByVal p_intSeq As Integer) As basDocumentoExtendido
           Try
               Dim objDocumento As basDocumentoExtendido = Nothing
               ' If this query returns more than one row, only the first is used.
               Dim objNota As List(Of basDocumento) = fnConsulta01(p_intEmpresa, p_intSeq)

               If objNota.Count > 0 Then
                   objDocumento = New basDocumentoExtendido(objNota(0))
                   ' fnBuscaAssociados fills the same instance it is given and returns it, so
                   ' reassigning the variable here is harmless.
                   objDocumento = fnBuscaAssociados(objDocumento)
               End If

               Return objDocumento
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Passes a basFiltrosNota object through. Which of its fields apply is decided by the
       ''' repository.
       ''' </summary>
       Public Function fnConsultaFiltros(ByVal p_intEmpresa As Integer, ByVal p_objFiltrosNota As basFiltrosNota) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsultaFiltros(p_intEmpresa, p_objFiltrosNota)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Adds an entry/exit flag to the filter query, passed through unchanged.
       ''' </summary>
       Public Function fnConsultaFiltros(ByVal p_intEmpresa As Integer, ByVal p_objFiltrosNota As basFiltrosNota, ByVal p_blnEntrada As Boolean) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsultaFiltros(p_intEmpresa, p_objFiltrosNota, p_blnEntrada)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' The date range is given as text and reaches the repository unconverted.
       ''' </summary>
       Public Function fnConsultaPedido(ByVal p_intEmpresa As Integer, p_strDataInicial As String, p_strDataFinal As String) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsultaPedido(p_intEmpresa, p_strDataInicial, p_strDataFinal)
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Same filter as the matching fnConsulta01 overload, but every document is expanded with
       ''' fnBuscaAssociados. Each document costs nine helper queries, so ten documents mean ninety
       ''' extra lookups.
       ''' </summary>
       Public Function fnConsultaDocumentoCompleto(ByVal p_intEmpresa As Integer _
             , ByVal p_strStatusVertis As String _
             , ByVal p_strStatus As List(Of String) _
             , Optional ByVal p_blnNotIn As Boolean = False) As List(Of basDocumentoExtendido)
           Try
               Dim objListRetorno As New List(Of basDocumentoExtendido)
               Dim objNota As List(Of basDocumento) = fnConsulta01(p_intEmpresa, p_strStatusVertis, p_strStatus, p_blnNotIn)
               ' Results keep the order returned by fnConsulta01. An empty list gives an empty
               ' result.
               For intCont As Integer = 0 To objNota.Count - 1
                   objListRetorno.Add(fnBuscaAssociados(New basDocumentoExtendido(objNota(intCont))))
               Next

               Return objListRetorno
           Catch ex As Exception
               Throw ex
           End Try
       End Function
       ''' <summary>
       ''' Date-range version of the full load. The dates are converted inside fnConsulta01, so they
       ''' are passed here as DateTime.
       ''' </summary>
       Public Function fnConsultaDocumentoCompleto(ByVal p_intEmpresa As Integer _
                , ByVal p_dtaDataInicial As DateTime _
                , ByVal p_dtaDataFinal As DateTime _
                , ByVal p_enmTipoData As enmTipoDataDocumento _
                , ByVal p_strStatus As List(Of String)) As List(Of basDocumentoExtendido)
           Try
               Dim objListRetorno As New List(Of basDocumentoExtendido)
               ' Calls this class's own fnConsulta01, which applies fnConverterData, rather than
               ' calling the repository directly.
               Dim objNota As List(Of basDocumento) = fnConsulta01(p_intEmpresa, p_dtaDataInicial, p_dtaDataFinal, p_enmTipoData, p_strStatus)
               For intCont As Integer = 0 To objNota.Count - 1
                   objListRetorno.Add(fnBuscaAssociados(New basDocumentoExtendido(objNota(intCont))))
               Next

               Return objListRetorno
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Fills the related collections of one document using its Empresa and Seq. Every helper is
       ''' called in turn, and the first failure stops the load and is rethrown. The instance passed
       ''' in is changed in place and also returned.
       ''' </summary>
       Private Function fnBuscaAssociados(ByVal p_objEntrada As basDocumentoExtendido) As basDocumentoExtendido
           Try
               ' No copy is made: objRetorno and p_objEntrada are the same object.
               Dim objRetorno As basDocumentoExtendido = p_objEntrada
               Dim objListAux As List(Of sa_cad_TipoMovimento.basTipoMovimento)

               ' Items, fiscal note and electronic note are all looked up by company and sequence.
               objRetorno.Itens = objNegItens.fnConsulta01(objRetorno.Empresa, objRetorno.Seq)
               objRetorno.NotaFiscal = objNegNotaFiscal.fnConsultaUnico(objRetorno.Empresa, objRetorno.Seq)
               objRetorno.NotaFiscalEletronica = objNegNotaEletronicaFiscal.fnConsultaUnico(objRetorno.Empresa, objRetorno.Seq)

               ' The movement type is looked up by the document's Tpmov code instead of its
               ' sequence.
               objListAux = objNegTipoMovimento.fnConsulta01(objRetorno.Empresa, objRetorno.Tpmov)
               If objListAux.Count > 0 Then
                   ' Clones the first match so the document does not share the object the helper
                   ' returned. If there is no match, an empty basTipoMovimento is used, so
                   ' TipoMovimento is never Nothing after this step.
                   objRetorno.TipoMovimento = objListAux.Item(0).Clone
               Else
                   objRetorno.TipoMovimento = New sa_cad_TipoMovimento.basTipoMovimento
               End If

               ' CRE, credits and duplicates are loaded from their own helpers, each keyed by
               ' company and sequence.
               objRetorno.CRE = objNegCRE.fnConsultaSEQ(objRetorno.Empresa, objRetorno.Seq)
               objRetorno.Creditos = objNegCreditos.fnConsultaSEQ(objRetorno.Empresa, objRetorno.Seq)
               objRetorno.Duplicatas = objNegDuplicatas.fnConsulta01(objRetorno.Empresa, objRetorno.Seq)

               ' XML and note status are loaded last, with the same company and sequence keys.
               objRetorno.XmlNFE = objNegXMLNFE.fnConsultaUnico(objRetorno.Empresa, objRetorno.Seq)
               objRetorno.StatusNotaFiscal = objNegSNF.fnConsultaUnico(objRetorno.Empresa, objRetorno.Seq)
               Return objRetorno
           Catch ex As Exception
               Throw ex
           End Try
       End Function

       ''' <summary>
       ''' Writes a new status for one document by company and sequence.
       ''' </summary>
       Public Sub sbAtualizarStatus(ByVal p_intEmpresa As Integer,
                                    ByVal p_intSeqDoc As Integer,
                                    ByVal p_strStatusDoc As String)
		Try

			objRepositorio.sbAtualizarStatus(p_intEmpresa, p_intSeqDoc, p_strStatusDoc)

		Catch ex As Exception
			Throw ex
		End Try
	End Sub

       ''' <summary>
       ''' Sets status values in two related tables for one document. fnCancelarDoc calls this with
       ''' 1 and "2" after a successful cancellation.
       ''' </summary>
       Public Sub sbAtualizarStatusAcessorios(ByVal p_intEmpresa As Integer,
                                    ByVal p_intSeqDoc As Integer,
                                    ByVal p_intStatusTBDOCNF As Integer, p_strStatusTBSNF As String)
           Try
               ' The repository method name is spelled differently from this wrapper's; the
               ' arguments go through in the same order.
               objRepositorio.sbAtualizarStatusAcesorios(p_intEmpresa, p_intSeqDoc, p_intStatusTBDOCNF, p_strStatusTBSNF)

           Catch ex As Exception
               Throw ex
           End Try
       End Sub


       ''' <summary>
       ''' Company and group are passed as text, unlike the integer company used elsewhere, and the
       ''' dates are also text.
       ''' </summary>
       Public Function fnConsultaELTARIO(ByVal p_strEmpresa As String, p_strGrupo As String, p_strDataInicial As String,
                          p_strDataFinal As String) As List(Of basSELLOUT_R)
           Try

               Return objRepositorio.fnConsultaELTARIO(p_strEmpresa, p_strGrupo, p_strDataInicial, p_strDataFinal)

           Catch ex As Exception
               Throw ex
           End Try

       End Function

       ''' <summary>
       ''' Same signature as fnConsultaPedido, but backed by a different repository query.
       ''' </summary>
       Public Function fnConsultaPedidoNFCE(ByVal p_intEmpresa As Integer, p_strDataInicial As String, p_strDataFinal As String) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsultaPedidoNFCE(p_intEmpresa, p_strDataInicial, p_strDataFinal)
           Catch ex As Exception
               Throw ex
           End Try
       End Function
       ''' <summary>
       ''' Shared, modal and disposed after closing, like the other form launchers here.
       ''' </summary>
       Public Shared Sub sbAbreTelaRelatorioEltario(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
           Try
               Dim frmRelatorioEltario As New frmRelatorioEltario(p_intEmpresa, p_strUsuario)
               frmRelatorioEltario.ShowDialog()
               frmRelatorioEltario.Dispose()
           Catch ex As Exception
               Throw ex
           End Try

       End Sub

       ''' <summary>
       ''' Returns documents whose related sequence matches p_intSeqrelacionado.
       ''' </summary>
       Public Function fnConsultaSeqrelacionado(ByVal p_intEMPRESA As Integer _
              , ByVal p_intSeqrelacionado As Integer) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsultaSeqrelacionado(p_intEMPRESA, p_intSeqrelacionado)

           Catch ex As Exception
               Throw ex

           End Try
       End Function

       ''' <summary>
       ''' Passes the filter, the result limit and the company to the repository in that order,
       ''' which differs from the parameter order here.
       ''' </summary>
       Public Function FnConsultaMDFE(ByVal p_obj As basFiltrosNota, ByVal topSelect As Integer, ByVal Empresa As Integer) As List(Of basDocumento)
           Try
               Return objRepositorio.fnConsultaMDFE(p_obj, topSelect, Empresa)
           Catch ex As Exception
               Throw ex
           End Try

       End Function
#End Region

   End Class
