Imports Configuracao
Imports sa_glo_FuncoesGlobais
Imports sa_log_Documento

''' <summary>
''' The receivables (TBDUP, through 017's negDuplicata) of the documents issued at the point of sale: one a parcel of
''' the document's credits, and their cancellation with the document.
''' </summary>
Public Class negFinanceiro
    Implements IDisposable

    Private Const CONST_ReceberCliente As Integer = 1
    Private Const CONST_SituacaoAberta As String = "A"
    Private Const CONST_SituacaoCancelada As String = "C"

    Private objNegDuplicata As negDuplicata
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objNegDuplicata = New negDuplicata(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The kind of collection (TPCOBR) the point of sale's receivables are written with, set on sbTelaConfiguracao.</summary>
    Public Shared Property TipoCobranca As String
        Get
            Return GetSetting("Elroro", "Financeiro", "TipoCobrancaPDV", "")
        End Get
        Set(value As String)
            SaveSetting("Elroro", "Financeiro", "TipoCobrancaPDV", value)
        End Set
    End Property

    ''' <summary>Asks for the kind of collection of the point of sale's receivables.</summary>
    Public Shared Sub sbTelaConfiguracao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim strTipo As String = InputBox("Tipo de cobrança dos títulos gerados no PDV:", "Configuração Financeira", TipoCobranca)
            If strTipo <> "" Then TipoCobranca = Left(strTipo.Trim, 2)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>Writes a receivable for each parcel of the document's credits, for its customer.</summary>
    Public Sub sbGeraFinanceiro(ByVal p_objDocumento As basDocumentoExtendido)
        Try
            If p_objDocumento.Creditos Is Nothing Then Exit Sub
            For Each Credito As sa_log_Credito.basCredito In p_objDocumento.Creditos
                Dim objDuplicata As New basDuplicata
                objDuplicata.Empresa = p_objDocumento.Empresa
                objDuplicata.Tpdup = CONST_ReceberCliente
                objDuplicata.Tpcodigo = CONST_ReceberCliente
                objDuplicata.Codigo = p_objDocumento.Codfc
                objDuplicata.Numdup = If(String.IsNullOrEmpty(Credito.Numdup), p_objDocumento.Numnf.Trim & "/" & Credito.Numparc, Credito.Numdup.Trim)
                objDuplicata.Numnf = p_objDocumento.Numnf
                objDuplicata.Serienf = p_objDocumento.Serienf
                objDuplicata.Accdoc = p_objDocumento.Seq
                objDuplicata.Dtemiss = Globais.fnConverterData(Now)
                objDuplicata.Dtvencto = If(String.IsNullOrEmpty(Credito.Dataparc), objDuplicata.Dtemiss, Credito.Dataparc)
                objDuplicata.Valdup = Credito.Valparc
                objDuplicata.Valtotal = Credito.Valparc
                objDuplicata.Tpcobr = TipoCobranca
                objDuplicata.Sitdup = CONST_SituacaoAberta
                objDuplicata.Dtger = Globais.fnConverterData(Now)
                objDuplicata.Horger = Globais.fnConverterHora(Now)
                objDuplicata.Codvend = p_objDocumento.Vendedor
                objNegDuplicata.sbPersistir(objDuplicata)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>Marks the receivables of the document (by its note number and series) cancelled.</summary>
    Public Sub sbCancelarFinanceiro(ByVal p_objDocumento As basDocumentoExtendido)
        Try
            For Each Duplicata As basDuplicata In objNegDuplicata.fnConsulta01(p_objDocumento.Empresa, p_objDocumento.Numnf, p_objDocumento.Serienf)
                If Duplicata.Accdoc = p_objDocumento.Seq OrElse Duplicata.Accdoc = 0 Then
                    Duplicata.Sitdup = CONST_SituacaoCancelada
                    objNegDuplicata.sbAlterar(Duplicata)
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        strLockConfig = ""
    End Sub

End Class
