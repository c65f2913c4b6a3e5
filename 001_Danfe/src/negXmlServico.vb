' Supports a screen that exports stored XML documents. The constructor prepares the shared Config,
' searches go straight to a repXmlServico instance, and the export writes each returned document
' as a file in a chosen folder.
Imports System.Xml.Linq
Imports Configuracao

Public Class negXmlServico

    Dim objRepositorio As New repXmlServico

    Dim strLockConfig As String = ""

#Region "Construtor/Destruidor"

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try

            ' Config is cleared for the given company and user and then locked only when no lock
            ' is active. An instance created while a lock is held keeps the current settings, and
            ' its strLockConfig stays empty.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Protected Overrides Sub Finalize()
        MyBase.Finalize()

    End Sub

#End Region

#Region "Funções"

    Public Shared Sub sbAbreTelaXmlServico(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim objTelaXmlServico As New frmExportaXmlServico(p_intEmpresa, p_strUsuario)
            objTelaXmlServico.ShowDialog()
            objTelaXmlServico.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnBuscaXmlServico(p_strCodigoCliente As Integer, p_strDataInicial As String, p_strDataFinal As String) As List(Of basXmlServico)
        Try
            Return objRepositorio.fnBuscaXmlServico(p_strCodigoCliente, p_strDataInicial, p_strDataFinal)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub sbExportarXml(p_objNotas As List(Of basXmlServico), p_strCaminho As String)
        Try
            For Each dado In p_objNotas
                ' Each file is named after chaveNfe with an .xml extension and written without
                ' indentation. A file with the same name is replaced, and an empty list writes
                ' nothing.
                dado.XmlNfse.Save(p_strCaminho & "\" & dado.chaveNfe & ".xml", SaveOptions.DisableFormatting)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
