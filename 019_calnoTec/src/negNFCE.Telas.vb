' Part of negNFCE that builds the 44-digit NFC-e access key and opens the consultation,
' contingency and billing-analysis screens. fnCalculaDigitoChaveNFE checks and pads the key fields
' into a 43-digit string, then gets the check digit from fnCalculaMOD11ChaveNFe. The two functions
' pass results as text: a "00/" prefix means success and "99/" carries an error message. The
' screens open modally and are disposed once closed. The properties expose the class's state.
Imports sa_log_Documento
Imports sa_glo_Componentes
Imports System.Windows.Forms
Imports sa_glo_FuncoesGlobais
Imports sa_log_Pagamento
Imports sa_cad_Cliente
Imports sa_glo_PaisesCidades
Imports NFE
Imports BancoDados.TabelasAuxiliares
Imports Configuracao
Imports sa_pdv_Recebimento
Imports System.Xaml
Imports sa_cad_fornecedor
Imports sa_pdv_PDV
Imports sa_cad_TipoMovimento
Imports sa_cad_CadastroGeral
Imports Impressao
Imports sa_log_Credito


Partial Public Class negNFCE
#Region " Atributos "

#End Region
#Region " Métodos Privados "
    ''' <summary>
    ''' Returns the 43 digits with the check digit appended. Any invalid field, or a mod-11 error,
    ''' is logged and rethrown.
    ''' </summary>
    Private Function fnCalculaDigitoChaveNFE(ByVal pCodUF As String, ByVal pDataEmissao As String, ByVal pCNPJ As String, ByVal pMODELO As String, ByVal pSerieNF As String, ByVal pNumeroNF As String, ByVal pTipoEmissao As String, ByVal pNumeroDoc As String) As String
        Try
            Dim sMensagem As String = ""
            Dim sNumero As String = ""
            sNumero = pCodUF.Trim()
            ' A later failing check overwrites sMensagem, so only the last failure among UF, date,
            ' CNPJ and model is reported.
            If Val(pCodUF.Trim()) = 0 Then
                sMensagem = "99/Campo Código do UF  do Emitente com conteúdo invalido (" + pCodUF.Trim + ")"
            End If
            ' Takes characters 3 to 6 of the emission date. This runs before the emptiness check,
            ' which still catches a blank date.
            sNumero += Mid(pDataEmissao, 3, 4)
            If pDataEmissao.Trim = "" Then
                sMensagem = "99/Campo Data da Emissão do Documento com conteúdo invalido (" & Trim(pDataEmissao) & ")"
            End If
            ' Keeps the numeric value and pads it to 14 digits. For example, "123" becomes
            ' "00000000000123".
            sNumero += Format(Val(pCNPJ), "00000000000000")
            If pCNPJ.Trim = "" Then
                sMensagem = "99/Campo CNPJ do Emitente com conteúdo invalido (" & Trim(pCNPJ) & ")"
            End If
            sNumero += pMODELO.Trim
            If Val(pMODELO) = 0 Then
                sMensagem = "99/Campo MODELO do Documento com conteúdo invalido (" & Val(pMODELO) & ")"
            End If
            ' Stops before series, number, emission type and document code are checked or
            ' appended.
            If sMensagem <> "" Then
                Throw New Exception(sMensagem)
            End If
            ' Pads series, number and code on the left and keeps only the rightmost digits. For
            ' example, series "1" becomes "001" and "12345" becomes "345". UF, model and emission
            ' type are not padded, so wrong lengths show up only as the 43-character error.
            sNumero += Right(Trim(pSerieNF).PadLeft(3, "0"), 3)
            sNumero += Right(Trim(pNumeroNF).PadLeft(9, "0"), 9)
            sNumero += pTipoEmissao.Trim
            sNumero += Right(Trim(pNumeroDoc).PadLeft(8, "0"), 8)
            Dim sDigito As String = fnCalculaMOD11ChaveNFe(Trim(sNumero))
            If Left(sDigito, 3) <> "00/" Then
                Throw New Exception(sDigito)
            End If
            ' Character 4 of the "00/d" reply is the single check digit.
            Return sNumero + Mid(sDigito, 4, 1)
        Catch ex As Exception
            NegLog.sbGravaLog(Config.Usuario, "ERRO : " + ex.Message + " - " + ex.Source.ToString + " - " + ex.StackTrace.ToString, , "NegNotaFiscalComercio", "fnCalculaDigitoChaveNFE", True)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns "00/" plus the digit, or a "99/" message when the length is wrong. It does not throw
    ''' for wrong input.
    ''' </summary>
    Private Function fnCalculaMOD11ChaveNFe(ByVal pNumero As String)
        Try
            Dim i, iPeso, iDigito As Integer
            Dim lTotal As Long

            NegLog.sbGravaLog(Config.Usuario, "Inicio : " & pNumero, , "NegNotaFiscalComercio", "fnCalculaMOD11ChaveNFe", False)

            If Len(Trim(pNumero)) <> 43 Then
                Return "99/Erro MOD11(Numeros de caracteres diferente de 43)"
            End If
            iPeso = 2
            lTotal = 0
            ' Weights run 2 to 9 from the rightmost digit and then restart at 2. For example, the
            ' last three digits 1, 5, 7 (right to left) add 1*2 + 5*3 + 7*4 = 45.
            For i = Len(Trim(pNumero)) To 1 Step -1
                lTotal += Val(Mid(pNumero, i, 1)) * iPeso
                iPeso += 1
                If iPeso > 9 Then
                    iPeso = 2
                End If
            Next
            ' A total of 45 leaves remainder 1, which gives 10. Any result at or above
            ' CONST_LIMITEDIGITO is replaced by 0, so remainders 0 and 1 never yield a
            ' two-character digit when that limit is 10 or less.
            iDigito = CInt(11 - lTotal Mod 11)
            If iDigito >= CONST_LIMITEDIGITO Then
                iDigito = 0
            End If
            Return "00/" & iDigito.ToString
        Catch ex As Exception
            NegLog.sbGravaLog(Config.Usuario, "ERRO  : " + ex.Message + " - " + ex.Source.ToString + " - " + ex.StackTrace.ToString, , "NegNotaFiscalComercio", "fnCalculaMOD11ChaveNFe", True)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Funcao Semelhante a do REUSO do PDV
    ''' </summary>
    Public Shared Sub sbAbreTelaConsultaNFCEContaCliente(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        ' Blocks until the form closes and then releases it. An exception from the form propagates
        ' to the caller.
        Try
            Dim frm As New calnoTec.frmConsultaNFCEPedido(p_intEmpresa, p_strUsuario)
            frm.ShowDialog()
            frm.Dispose()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Funcao para consulta semelhante a do REUSO do PDV
    ''' </summary>
    Public Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltrosPedido As clsFiltrosPedido) As List(Of basNFCEPedido)
        Try
            ' Passes the filter object to the repository unchanged and returns its list as is.
            Return objRepositorio.fnConsultaNFCEPedido(p_intEmpresa, p_objFiltrosPedido)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Sub sbAbreTelaContingencia(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim frm As New frmContingencia(p_intEmpresa, p_strUsuario)
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            ' Wraps the failure so the caller gets a screen-specific message and the original as
            ' the inner exception.
            Throw New Exception("Erro ao abrir tela de contingência.", ex)
        End Try
    End Sub

    Public Sub sbAbreTelaAnaliseFaturamento(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim frm As New frmAnaliseFaturamento(p_intEmpresa, p_strUsuario)
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de análise.", ex)
        End Try
    End Sub

#End Region
#Region " Propriedades "
    ''' <summary>
    ''' Read/write flag stored in blnPossuiAgrupamento.
    ''' </summary>
    Property PossuiAgrupamento() As Boolean
        Set(ByVal value As Boolean)
            blnPossuiAgrupamento = value
        End Set
        Get
            Return blnPossuiAgrupamento
        End Get
    End Property
    ''' <summary>
    ''' Returns the list stored in objMenusSelecionados, not a copy, so callers can change its
    ''' contents.
    ''' </summary>
    Public ReadOnly Property MenusSelecionados As List(Of sa_glo_MenuElroro.basMenusNFCE)
        Get
            Return objMenusSelecionados
        End Get
    End Property
    Public ReadOnly Property MenusInternos As List(Of sa_glo_MenuElroro.basMenusNFCE)
        Get
            Return objMenusInternos
        End Get
    End Property
    Public ReadOnly Property Empresa As sa_cad_Empresa.basEmpresa
        Get
            Return objEmpresa
        End Get
    End Property
    Public Property IdEstatistica As Integer
        Get
            Return intIdEstatistica
        End Get
        Set
            intIdEstatistica = Value
        End Set
    End Property
#End Region
End Class
