' Business-layer methods for electronic consumer invoices (NFC-e) at a point-of-sale terminal.
' Most methods forward to objRepositorio and add Config.Empresa when the caller gives no company.
' Local logic covers three things: choosing a fiscal operation code for each item, building
' digit-only phone strings, and loading menu lists into instance fields. Each report method
' fetches rows from the repository and hands them to a new negImpNFCE only when rows exist. Every
' catch block rethrows, so callers see repository and printing failures unchanged.
Imports sa_ace_MDFe
Imports sa_ace_NFe
Imports sa_cad_Cliente
Imports sa_cad_CFOP
Imports sa_cad_fornecedor
Imports sa_cad_TipoMovimento
Imports sa_cad_Vendedor
Imports sa_cad_Empresa
Imports sa_cad_Produto
Imports sa_fin_Financeiro
Imports sa_glo_FuncoesGlobais
Imports sa_glo_MenuElroro
Imports sa_log_Documento
Imports sa_log_Pagamento
Imports sa_log_AtendimentoCliente
Imports sa_log_Credito
Imports sa_pdv_Recebimento
Imports Impressao.Danfe
Imports System.Transactions
Imports sa_glo_Componentes
Imports sa_glo_MenuElroro.Menus
Imports NFCE.Auxs
Imports sa_log_Credito.Logs
Imports NFCe
Imports Newtonsoft.Json
Imports System.Linq
Partial Public Class negNFCE

#Region "Atributos"
#End Region

#Region "Métodos"

    ''' <summary>
    ''' The Boolean result comes straight from the repository; nothing else is checked here.
    ''' </summary>
    Function fnCancelarNFCE(p_intEmpresa As Integer, p_intId As Integer, p_intNumPDV As Integer) As Boolean
        Try
            Return Me.objRepositorio.fnCancelarNFCE(p_intEmpresa, p_intId, p_intNumPDV)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The status string is passed through as given, with no validation at this layer.
    ''' </summary>
    Sub sbAlteraStatusNFCE(p_intEmpresa As Integer, p_intId As Integer, p_intNumPDV As Integer, p_strStatus As String)
        Try
            Me.objRepositorio.sbAlteraStatusNFCE(p_intEmpresa, p_intId, p_intNumPDV, p_strStatus)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Sittrib "4" wins over every other field and yields "5933". Otherwise Naturezaprod 2 yields
    ''' "5656". Otherwise Percprc2 decides: 10 or 30 gives "5403", 60 or 70 gives "5405", 0 with
    ''' Natoper "101" gives "5101", and anything else gives "5102", including 0 with another
    ''' Natoper. Example: Sittrib "1", Naturezaprod 1, Percprc2 70 returns "5405".
    ''' </summary>
    Function fnVerificaCFOPItem(p_objItem As basProdutoCompleto) As String
        Try
            ' Every branch below overwrites this, so the function never returns the empty initial
            ' value.
            Dim l_strCFOP = ""
            If p_objItem.Sittrib <> "4" Then
                If p_objItem.Naturezaprod <> 2 Then
                    If p_objItem.Percprc2 = 10 Or p_objItem.Percprc2 = 30 Then
                        l_strCFOP = "5403"
                    ElseIf p_objItem.Percprc2 = 60 Or p_objItem.Percprc2 = 70 Then
                        l_strCFOP = "5405"
                    ElseIf p_objItem.Percprc2 = 0 AndAlso p_objItem.Natoper = "101" Then
                        l_strCFOP = "5101"
                    Else
                        l_strCFOP = "5102"
                    End If
                Else
                    l_strCFOP = "5656"
                End If
            Else
                l_strCFOP = "5933"
            End If

            Return l_strCFOP


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The result is the area code followed by the phone number, each passed through
    ''' Globais.fnRetiraMascara. Padding happens before mask removal, so a Ddd1 of "9" is sent as
    ''' "09". When Ddd1 is empty, only the phone number is returned.
    ''' </summary>
    Private Function fnFormataTelefone(p_objEmpresa As basEmpresa) As String
        Try
            Dim l_strRetorno As String = ""

            If p_objEmpresa.Ddd1 <> "" Then
                l_strRetorno = Globais.fnRetiraMascara(p_objEmpresa.Ddd1.PadLeft(2, "0"))
            End If

            l_strRetorno += Globais.fnRetiraMascara(p_objEmpresa.Telefone1.Trim)

            Return l_strRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Uses the same rules as the company overload but reads the customer's fields; keep the two in
    ''' step.
    ''' </summary>
    Private Function fnFormataTelefone(p_objCliente As basCliente) As String
        Try
            Dim l_strRetorno As String = ""

            If p_objCliente.Ddd1 <> "" Then
                l_strRetorno = Globais.fnRetiraMascara(p_objCliente.Ddd1.PadLeft(2, "0"))
            End If

            l_strRetorno += Globais.fnRetiraMascara(p_objCliente.Telefone1.Trim)

            Return l_strRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

#Region "Menus / Suporte"

    ''' <summary>
    ''' Both lists come from one negMenusNFCE built with the configured company and user, and they
    ''' replace any menus loaded before.
    ''' </summary>
    Private Sub sbCarregaMenus()
        Try
            With New negMenusNFCE(Config.Empresa, Config.Usuario)
                Me.objMenusSelecionados = .Menus
                Me.objMenusInternos = .MenusInternos
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Rows are filtered by Config.Empresa, the date range, the terminal and the shift range. The
    ''' printer object is created first, but it is only called when rows exist, so an empty period
    ''' prints nothing and raises no error.
    ''' </summary>
    Public Sub sbRelatorioMovimentacao(p_strDataInicial As String, p_strDataFinal As String, p_intNumpdv As Integer,
                                  p_strAuxImagem As String, p_intTurnoInicial As Integer, p_intTurnoFinal As Integer)
        Try
            Dim objImpressao = New negImpNFCE()

            Dim objDados = Me.objRepositorio.fnRelatorioMovimentacao(Config.Empresa, p_strDataInicial, p_strDataFinal, p_intNumpdv, p_intTurnoInicial, p_intTurnoFinal)

            If objDados.Count > 0 Then

                objImpressao.sbRelatorioMovimentacao(objDados, p_intNumpdv, p_strAuxImagem, p_intTurnoInicial, p_intTurnoFinal,
                                                      p_strDataInicial, p_strDataFinal)

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same fetch-then-print pattern as the movement report, applied to cash-closing data.
    ''' </summary>
    Public Sub sbRelatorioFechamentoCaixa(p_strDataInicial As String, p_strDataFinal As String, p_intNumpdv As Integer, p_strAuxImagem As String,
                                          p_intTurnoInicial As Integer, p_intTurnoFinal As Integer)
        Try
            Dim objImpressao = New negImpNFCE()

            Dim objDados = Me.objRepositorio.fnRelatorioFechamentoCaixa(Config.Empresa, p_strDataInicial, p_strDataFinal, p_intNumpdv, p_intTurnoInicial, p_intTurnoFinal)

            If objDados.Count > 0 Then

                objImpressao.sbRelatorioFechamentoCaixa(objDados, p_intNumpdv, p_strAuxImagem, p_intTurnoInicial, p_intTurnoFinal,
                                                        p_strDataInicial, p_strDataFinal)

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Each basNFCE is mapped to a basNFCEResumo. When nothing matches, a new empty list is
    ''' returned rather than Nothing.
    ''' </summary>
    Function fnPesquisarNFCEPorFiltros(p_objFiltros As clsFiltrosNFCE) As List(Of basNFCEResumo)
        Try

            Dim objRetorno As New List(Of basNFCEResumo)

            Dim objCupons = Me.objRepositorio.fnBuscaPorFiltros(p_objFiltros)

            If objCupons.Count > 0 Then
                objRetorno = (From Registro As basNFCE In objCupons
                              Select New basNFCEResumo(Registro)).ToList
            End If

            Return objRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the same repository query as the summary search but returns the full records.
    ''' </summary>
    Function fnBuscaPorFiltros(p_objFiltros As clsFiltrosNFCE) As List(Of basNFCE)
        Try

            Return Me.objRepositorio.fnBuscaPorFiltros(p_objFiltros)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The company comes from Config.Empresa, so only the terminal number varies per call.
    ''' </summary>
    Function fnBuscarAbertos(p_intNumPDV As Integer) As List(Of basNFCE)
        Try
            Return Me.objRepositorio.fnBuscaAbertos(Config.Empresa, p_intNumPDV)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Delegates to the repository; the bare Throw keeps the original stack trace.
    ''' </summary>
    Function fnVerificaDescontos(p_intEmpresa As Integer, p_intcodVendedor As Integer, p_strCodProduto As String) As clsDescontosNFCE
        Try
            Return Me.objRepositorio.fnVerificaDescontos(p_intEmpresa, p_intcodVendedor, p_strCodProduto)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the repository's value for this company and user code as given.
    ''' </summary>
    Function fnBuscaDescontoGerente(p_intEmpresa As Integer, p_strCodUsuario As String) As Double
        Try
            Return Me.objRepositorio.fnBuscaDescontoGerente(p_intEmpresa, p_strCodUsuario)
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
