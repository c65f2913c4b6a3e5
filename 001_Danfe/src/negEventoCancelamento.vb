' Builds a printable cancellation report for an electronic invoice from an input XML document.
' sbImprimeCancelamento asks fnMontaCancelamento for one filled record, adds it to the report's
' data list and prints it. fnMontaCancelamento reads the document number under
' ENTRADA/DADOS/REG/NFE and loads the stored document and the company record from the configured
' company. It then fills the record from those two records, from the authority's reply under
' RETORNOSEFAZ and from the sent event under XMLENVIO. Both methods catch exceptions and log them
' with the configured user instead of passing them on.
Imports Impressao
Imports sa_glo_Componentes
Imports sa_cad_Empresa
Imports sa_log_Documento
Imports Configuracao

Public Class negEventoCancelamento

    Public Sub sbImprimeCancelamento(p_XmlEntrada As XDocument)

        Try

            Dim RelatorioCancelamentoNFe As New negRelatorioCancelamentoNfEeletronica
            Dim Dados As New basCancelamentoNfEeletronica

            ' The report list receives exactly one record per call.
            Dados.Dados.Add(fnMontaCancelamento(p_XmlEntrada))

            RelatorioCancelamentoNFe.sbImprimir(Dados, False)

        Catch ex As Exception
            ' Any failure while building or printing ends here, so the caller gets no exception.
            NegLog.sbGravaLog(Config.Usuario, ex)
        End Try

    End Sub

    Public Function fnMontaCancelamento(p_Xml As XDocument) As basDadosCancelamentoNfEeletronica

        Try

            ' Value on a sequence takes the text of the first matching element, so only the first
            ' REG/NFE entry is used.
            Dim NumDoc As Integer = CInt(p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("NUMDOC").Value)

            ' FirstOrDefault yields Nothing when no document matches, and the later reads of
            ' Serienf and Numnf then throw into the Catch below.
            Dim DadosDocumento As basDocumento = (New negDocumento(Config.Empresa, Config.Usuario)).fnConsulta01(Config.Empresa, NumDoc).FirstOrDefault
            Dim DadosEmpresa As basEmpresa = (New negEmpresa(Config.Empresa, Config.Usuario.Trim)).fnConsulta(Config.Empresa)

            Dim DadosCancelamento As New basDadosCancelamentoNfEeletronica

            With DadosCancelamento

                ' The same chNFe value also fills DadosChaveAcesso further down.
                .CodigoDeBarras0 = p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("chNFe").Value.Trim

                .DadosEndereco = DadosEmpresa.Endereco.Trim
                .DadosBairro = DadosEmpresa.Bairro.Trim
                ' A 0 placeholder keeps leading zeros. For example, 01001000 prints as 01001-000.
                .DadosCep = String.Format("{0:00000-000}", CLng(DadosEmpresa.Cep.Trim))
                .DadosEstado = DadosEmpresa.Uf.Trim
                ' With area code 11 and phone 12345678 this gives (11)1234-5678, because # digits
                ' fill from the right.
                .DadosFoneFax = String.Format("{0:(###)}", CInt(DadosEmpresa.Ddd1)) & String.Format("{0:######-####}", CLng(DadosEmpresa.Telefone1))

                .DadosInscricaoEstadual = DadosEmpresa.Inscestad.Trim

                .DadosNomeRazaoSocial = DadosEmpresa.Razsocial.ToUpper.Trim
                .DadosMunicipio = DadosEmpresa.Cidade.ToUpper.Trim
                ' The escaped dots stay literal, so 12345678000195 prints as 12.345.678/0001-95,
                ' while a leading zero is dropped because # does not keep it.
                .DadosCNPJCPF = String.Format("{0:##\.###\.###/####-##}", CLng(DadosEmpresa.Cgc))

                ' Model 55 is fixed here rather than read from the input.
                .DadosMODELO = CStr(55)
                .DadosSERIE = DadosDocumento.Serienf.Trim
                .DadosProtocolo = p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("nProt").Value.Trim
                .DadosNumero = DadosDocumento.Numnf.Trim

                Dim DataEmitida As String = p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DATAEMISSAO").Value

                ' Takes the characters at positions 5-6 and 3-4, so a value that starts as yyyyMM
                ' gives MM/yy. A value shorter than six characters makes Substring throw.
                .DadosMesAnoEmissao = DataEmitida.Substring(4, 2) & "/" & DataEmitida.Substring(2, 2)

                .DadosChaveAcesso = p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("chNFe").Value.Trim
                .DadosOrgao = p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("cOrgao").Value.Trim
                ' Only tpAmb "1" prints as production, and any other value prints as homologation.
                .DadosAmbiente = CStr(IIf(p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("tpAmb").Value.Trim = "1", "PRODUÇÃO", "HOMOLOGAÇÃO"))

                ' Joins the status code and its reason text as "code - reason".
                .DadosStatus = p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("cStat").Value.Trim & " - " & p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("xMotivo").Value.Trim

                ' Event time comes from the sent request, and the registration time below comes
                ' from the reply. Replacing T turns the ISO date-time separator into a space.
                .DadosDataHoraEvento = p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("XMLENVIO").Elements("envEvento").Elements("evento").Elements("infEvento").Elements("dhEvento").Value.Trim.Replace("T", " ")
                .DadosDataHoraDoRegistro = p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("dhRegEvento").Value.Trim.Replace("T", " ")
                ' Uses the local clock when the record is built.
                .DadosDataHoraImpressao = "DATA E HORA DA IMPRESSÃO: " & Now.ToString("dd/MM/yyyy HH:mm")

                .DadosMotivoCancelamento = p_Xml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("XMLENVIO").Elements("envEvento").Elements("evento").Elements("infEvento").Elements("detEvento").Elements("xJust").Value.Trim

            End With

            Return DadosCancelamento

        Catch ex As Exception
            NegLog.sbGravaLog(Config.Usuario, ex)
            ' Callers receive Nothing after a logged failure.
            Return Nothing
        End Try

    End Function

End Class
