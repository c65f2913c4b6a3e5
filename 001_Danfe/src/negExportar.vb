' Exports incoming invoice XML documents for one company, date range and note-number range. The
' documents are fetched first. If none come back, a message is shown and nothing else happens.
' Otherwise the user picks a folder, and a subfolder named after the date range is created there.
' Each document is saved into it, named by its access key. The subfolder is then compressed and
' deleted, and a success message is shown. Cancelling the folder dialog ends the method silently.
Imports System.Windows.Forms
Imports sa_glo_FuncoesGlobais
Imports System.Xml.Linq
Imports System.IO
Imports sa_glo_Componentes

Public Class negExportar

    Public Sub sbExportarXML(p_strEmpresa As String, p_strDataInicial As String, p_strDataFinal As String, p_strNotaInicial As String, p_strNotaFinal As String)
        Try
            Dim lista As List(Of XDocument) = New repNotasFiscaisEntrada().fnConsultarNotas(CInt(p_strEmpresa), p_strDataInicial, p_strDataFinal, p_strNotaInicial, p_strNotaFinal)
            Dim strDiretorio As String = ""

            ' The dates must arrive as yyyyMMdd text and are reordered to dd-MM-yyyy. Input
            ' shorter than eight characters makes Substring throw.
            Dim strDataInicio As String = p_strDataInicial.Substring(6, 2) & "-" & p_strDataInicial.Substring(4, 2) & "-" & p_strDataInicial.Substring(0, 4)
            Dim strDataFim As String = p_strDataFinal.Substring(6, 2) & "-" & p_strDataFinal.Substring(4, 2) & "-" & p_strDataFinal.Substring(0, 4)


            If lista.Count > 0 Then
                Dim pasta As New FolderBrowserDialog

                If pasta.ShowDialog() = DialogResult.OK Then
                    strDiretorio = pasta.SelectedPath

                    'Criando diretório
                    Dim info As DirectoryInfo = Directory.CreateDirectory(strDiretorio & "\" & strDataInicio & " a " & strDataFim)
                    strDiretorio = info.FullName

                Else
                    Exit Sub
                End If
            Else
                MostraMsg.sbMsgOk("Não existem dados para ser exportados.", , ImagemMsg.Informacao)
                Exit Sub
            End If

            'Listando arquivos
            For Each x As XDocument In lista
                ' These namespace declarations are blanked out so that the unqualified element
                ' lookups on the next line match. Only these exact attribute strings are removed.
                Dim objNota As XDocument = XDocument.Parse(x.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ").Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ").Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " "))

                Dim chaveNota As String = objNota.<nfeProc>.<protNFe>.<infProt>.<chNFe>.Value
                ' Two documents with the same key overwrite each other.
                objNota.Save(strDiretorio & "\" & chaveNota & ".xml")
            Next

            'Compactando pasta com os arquvivos
            Globais.sbCompactarDiretorio(strDiretorio, strDiretorio)
            ' The folder is deleted only after compression has read from it.
            My.Computer.FileSystem.DeleteDirectory(strDiretorio, FileIO.DeleteDirectoryOption.DeleteAllContents)

            MostraMsg.sbMsgOk("Arquivos exportados com sucesso!", , ImagemMsg.Sucesso)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
