Imports Mensagem

''' <summary>
''' The ICMS bookkeeping of a company for a period: the company, the notes of the period with their totals
''' by CFOP and rate and their items, and the critics found while loading them. A blocking critic (no
''' company record, a note whose participant is not registered) leaves HeaderEscrituracao Nothing.
''' </summary>
Public Class negEscrituracao

#Region "Declarações"
    Private objHeader As basHeaderEscrituracao
    Private objEmpresa As New basParticipante
    Private objResponsavel As New basParticipante
    Private lstNotas As New List(Of basNotaFiscal)
    ' No table of the database keeps the counters and totals of the fiscal printers' Z reductions
    ' (TBREDUCAOZ holds only the day, the PDV and the situation), so the list stays empty.
    Private lstECFs As New List(Of basECF)
    Private lstCriticas As New List(Of String)
    Private lstCriticasImpeditivas As New List(Of String)
#End Region

#Region "Construtor"

    ''' <summary>The menu's instance: it only opens the screen.</summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_datInicial As Date, ByVal p_datFinal As Date, ByVal p_blnSilencioso As Boolean)
        Try
            Dim objRepositorio As New repEscrituracao_SqlServer
            Try
                objEmpresa = objRepositorio.fnConsultaEmpresa(p_intEmpresa)
                If objEmpresa Is Nothing Then
                    objEmpresa = New basParticipante
                    lstCriticasImpeditivas.Add("Empresa " & p_intEmpresa & " sem cadastro de parâmetros (TBPAR).")
                End If
                objResponsavel.RazaoSocial = objRepositorio.fnConsultaNomeUsuario(p_strUsuario)
                lstNotas = objRepositorio.fnConsultaNotas(p_intEmpresa, p_datInicial.ToString("yyyyMMdd"), p_datFinal.ToString("yyyyMMdd"))

                For Each objNota As basNotaFiscal In lstNotas
                    If objNota.Participante Is Nothing Then
                        objNota.Participante = New basParticipante
                        lstCriticasImpeditivas.Add("Nota " & objNota.Numnf & " série " & objNota.SerieNf & ": participante não cadastrado.")
                    ElseIf objNota.Participante.CNPJ = "" Then
                        lstCriticas.Add("Nota " & objNota.Numnf & " série " & objNota.SerieNf & ": participante sem CNPJ/CPF.")
                    End If
                    For Each objItem As basItemNota In objNota.Itens
                        If objItem.Produto.NCM = "" Then lstCriticas.Add("Nota " & objNota.Numnf & ": produto " & objItem.Produto.Codigo & " sem NCM.")
                    Next
                Next
            Finally
                objRepositorio.Dispose()
            End Try

            lstCriticas.InsertRange(0, lstCriticasImpeditivas)
            If lstCriticasImpeditivas.Count = 0 Then
                objHeader = New basHeaderEscrituracao With {.Empresa = p_intEmpresa, .DataInicial = p_datInicial, .DataFinal = p_datFinal, .Usuario = p_strUsuario}
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Propriedades"

    Public ReadOnly Property HeaderEscrituracao As basHeaderEscrituracao
        Get
            Return objHeader
        End Get
    End Property

    Public ReadOnly Property Empresa As basParticipante
        Get
            Return objEmpresa
        End Get
    End Property

    Public ReadOnly Property Responsavel As basParticipante
        Get
            Return objResponsavel
        End Get
    End Property

    Public ReadOnly Property NotasFiscais As List(Of basNotaFiscal)
        Get
            Return lstNotas
        End Get
    End Property

    Public ReadOnly Property ECFs As List(Of basECF)
        Get
            Return lstECFs
        End Get
    End Property

    Public ReadOnly Property Criticas As String()
        Get
            Return lstCriticas.ToArray
        End Get
    End Property

#End Region

#Region "Procedimentos Públicos"

    ''' <summary>Shows the critics that keep the period from being booked.</summary>
    Public Sub sbExibirCriticasImpeditivas(ByVal p_datInicial As Date)
        Try
            MostraMsg.sbMsgOk("Escrituração de " & p_datInicial.ToString("MM/yyyy") & " não realizada:" & vbNewLine & String.Join(vbNewLine, lstCriticasImpeditivas), "Escrituração", ImagemMsg.Alerta)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The menu's entry (MNULOG_FISCAL_ESCRITURACAO): opens the screen that books a period into the Sintegra
    ''' file, sa_fis_Sintegra.negSintegra, loaded from the folder of this library (sa_fis_Sintegra uses this
    ''' library, so it is reached by name).
    ''' </summary>
    Public Sub sbChamaTelaEscrituracao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objTipo As Type = Reflection.Assembly.LoadFrom(IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(negEscrituracao).Assembly.CodeBase).LocalPath), "sa_fis_Sintegra.dll")).GetType("sa_fis_Sintegra.negSintegra", True)
            CallByName(Activator.CreateInstance(objTipo, p_intEmpresa, p_strUsuario), "sbAbreTela", CallType.Method, p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, p_strUsuario)
        End Try
    End Sub

#End Region

End Class
