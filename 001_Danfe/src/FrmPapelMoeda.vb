' Lets the operator attach a typed code to the documents of one sequence and save it. The
' constructor stores the company, user and sequence and builds the business object. On load,
' fnConsulta01 fetches the documents for that sequence, and the form closes if there are none. On
' save, fnConsulta02 checks that the code is not already used. If it is free, the code is written
' into every loaded document, each document is persisted, Retorno is set to True and the form is
' disposed.
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes.MostraMsg

Public Class frmPapelMoeda

    Private intEmpresa As Integer
    Private strUsuario As String
    ''' <summary>
    ''' Sequence passed to the constructor; it is the lookup key for fnConsulta01 in sbCarregarTela.
    ''' </summary>
    Private strSeq As Integer

    Private objNegTBDOCNE As sa_log_Documento.negNotaFiscalEletronicaDocumento
    ''' <summary>
    ''' Filled in sbCarregarTela; sbSalvar writes the typed code into every item here and persists
    ''' each one.
    ''' </summary>
    Private objDocumento As List(Of sa_log_Documento.basNotaFiscalEletronicaDocumento)

    ''' <summary>
    ''' Stays False unless sbSalvar persists at least one document, so a caller reading Retorno
    ''' after the form closes can tell whether anything was saved.
    ''' </summary>
    Private blnRetorno As Boolean = False

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strSeq As String)

        Try

            Me.InitializeComponent()

            Me.intEmpresa = p_intEmpresa
            Me.strUsuario = p_strUsuario
            Me.strSeq = p_strSeq

            Me.objNegTBDOCNE = New sa_log_Documento.negNotaFiscalEletronicaDocumento(p_intEmpresa, p_strUsuario)
            Me.objDocumento = New List(Of sa_log_Documento.basNotaFiscalEletronicaDocumento)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub frmPapelMoeda_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try

            Call sbCarregarTela()

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSalvar_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnSalvar.Click    '14/06/2016

        Try

            Call sbSalvar()

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    Private Sub txtCodPapelMoeda_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtCodPapelMoeda.KeyPress
        Try
            ' Each keystroke is replaced by whatever fnSoValor returns; errors are swallowed so
            ' typing never raises a message.
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub sbCarregarTela()

        Try
            Me.Titulo1.sbAlteraMensagem(1, "Versão: " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Me.Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Me.Titulo1.Empresa = Configuracao.Config.Empresa

            'Inicia Sequencia do Papel Moeda
            Me.objDocumento = Me.objNegTBDOCNE.fnConsulta01(Me.intEmpresa, Me.strSeq)

            ' With no documents for the sequence there is nothing to update, so the operator is
            ' told and the form is disposed before any save can happen.
            If objDocumento.Count = 0 Then

                sa_glo_Componentes.MostraMsg.sbMsgOk("Não foi encontrado nota para este numero de documento.", "")
                Me.sbSair()

            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub sbSalvar()
        Try

            Dim objPersistir As List(Of sa_log_Documento.basNotaFiscalEletronicaDocumento)
            objPersistir = New List(Of sa_log_Documento.basNotaFiscalEletronicaDocumento)

            If Me.txtCodPapelMoeda.Text <> "" Then

                objPersistir = Me.objNegTBDOCNE.fnConsulta02(Me.intEmpresa, Me.txtCodPapelMoeda.Text.Trim)

                ' The code is free only when no existing document returns for it; otherwise the
                ' Seq of the first match is shown and the form stays open for another code.
                If objPersistir.Count = 0 Then

                    For Each itmItem As sa_log_Documento.basNotaFiscalEletronicaDocumento In Me.objDocumento

                        itmItem.Numnfscan = Me.txtCodPapelMoeda.Text

                        Me.objNegTBDOCNE.sbPersistir(itmItem)

                        Me.blnRetorno = True

                    Next

                    ' Disposal happens only after every document has been persisted, so Retorno is
                    ' already True when the caller regains control.
                    Me.sbSair()

                Else
                    sa_glo_Componentes.MostraMsg.sbMsgOk("Este código já foi utilizado anteriormente para outra nota, com o documento de número : " & objPersistir.First.Seq & " .", "")
                End If
            Else
                sa_glo_Componentes.MostraMsg.sbMsgOk("Preencha todos os campos.", "")
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair()
        Try

            Me.Dispose()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Read by the caller after the form closes; the setter also lets the caller reset it.
    ''' </summary>
    Public Property Retorno As Boolean

        Get
            Return Me.blnRetorno
        End Get

        Set(value As Boolean)
            Me.blnRetorno = value
        End Set

    End Property

End Class
