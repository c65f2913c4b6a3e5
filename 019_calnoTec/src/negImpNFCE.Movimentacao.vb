' Prints cash-drawer slips for a withdrawal ("SANGRIA") and a deposit ("SUPRIMENTO"), plus a
' movement report for a PDV. Each method reads the company record and logo path through
' negEmpresa, then branches on fnVerificaTermica. When it returns False, the method fills a
' basNFCERelatorio header and data rows and hands them to negRelatorioNFCERelatorio.sbImprimir
' with a logo image. Otherwise it builds a basImpressaoTermica whose Valores list starts with
' fnCabecalhoTermica's lines, then adds titles, fixed-width two-column rows, an
' operator/PDV/turno/timestamp footer, feed and cut elements, and sends it through the driver
' chosen by Config.IN_TipoImpressoraNFCE.
Imports BancoDados
Imports System.IO
Imports System.Drawing.Printing
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes
Imports Newtonsoft.Json
Imports sa_cad_Produto
Imports sa_cad_Cliente
Imports sa_cad_Vendedor
Imports sa_cad_fornecedor
Imports sa_cad_Empresa
Imports Configuracao
Imports NFE
Imports sa_seg_Seguranca
Imports sa_pdv_Recebimento
Partial Public Class negImpNFCE

#Region "Impressao de Sangria e Suprimento"

    ''' <summary>
    ''' Prints one row per basCaixa in list order. An empty list still goes to sbImprimir in
    ''' graphical mode, and in thermal mode it still prints the header and footer with no value
    ''' rows.
    ''' </summary>
    Public Sub sbImprimirSangria(p_objCaixas As List(Of basCaixa), p_intPdv As Integer, p_intTurno As Integer)

        Try
            Dim objRelatorio As New negRelatorioNFCERelatorio
            Dim objNFCERelatorio As New basNFCERelatorio
            ' The company record and logo path are read first and the negEmpresa object is
            ' disposed right after. Any further company query has to be placed before that Dispose
            ' call.
            Dim objNegEmpresa As New negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim objDadosEmp As basEmpresa = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)
            Dim strLogotipo As String = objNegEmpresa.fnConsultaLogotipo(Configuracao.Config.Empresa)

            objNegEmpresa.Dispose()
            Dim objImagem As Image


            If Not fnVerificaTermica() Then
                objNFCERelatorio.Cabecalho.EmpCNPJ = objDadosEmp.Cgc
                objNFCERelatorio.Cabecalho.EmpRazaoSocial = objDadosEmp.Razsocial
                ' Builds the first address line as "Endereco, Numero" and appends " - Complemento"
                ' only when the complement is non-blank after Trim, e.g. "Rua A, 10 - Sala 2".
                ' Complemento must not be Nothing, because Trim is called on it.
                objNFCERelatorio.Cabecalho.EmpEndereco1 = objDadosEmp.Endereco & ", " & objDadosEmp.Numero
                If objDadosEmp.Complemento.Trim <> "" Then
                    objNFCERelatorio.Cabecalho.EmpEndereco1 += " - " & objDadosEmp.Complemento
                End If
                objNFCERelatorio.Cabecalho.EmpEndereco2 = objDadosEmp.Bairro & " - " & objDadosEmp.Cidade & " - " & objDadosEmp.Uf
                objNFCERelatorio.Cabecalho.EmpInscEst = objDadosEmp.Inscestad
                ' Format "dd/MM/yyyy HH:mm:ss zzz" gives day/month/year, a 24-hour time and the
                ' local UTC offset, such as "-03:00".
                objNFCERelatorio.Cabecalho.DataProtocolo = Now.ToString("dd/MM/yyyy HH:mm:ss zzz")
                objNFCERelatorio.Cabecalho.Operacao = "SANGRIA"
                objNFCERelatorio.Cabecalho.PDV = p_intPdv
                objNFCERelatorio.Cabecalho.Usuario = Configuracao.Config.Usuario
                objNFCERelatorio.Cabecalho.Turno = p_intTurno


                ' Dados.Last is always the row just added, because Add appends to the end of the
                ' list. Each row takes the entry's Descricao as its label and Valortransacao as
                ' its value.
                For Each objItem As basCaixa In p_objCaixas
                    objNFCERelatorio.Dados.Add(New basDadosNFCERelatorio)
                    objNFCERelatorio.Dados.Last.TipoValor = objItem.Descricao
                    objNFCERelatorio.Dados.Last.Valor = objItem.Valortransacao
                Next

                ' The stored logo path is used only if it is non-blank and the file exists.
                ' Otherwise the embedded My.Resources.Logotipo image is used, so a missing file
                ' never stops the print.
                If (strLogotipo.Trim <> "") AndAlso
                File.Exists(strLogotipo) Then
                    objImagem = New Bitmap(strLogotipo)
                Else
                    objImagem = My.Resources.Logotipo
                End If

                objRelatorio.sbImprimir(objNFCERelatorio, objImagem, False)
                ' Disposing the image after sbImprimir returns releases the file handle that a
                ' Bitmap built from a path holds open.
                objImagem.Dispose()

            Else
                ' Valores is replaced by the list that fnCabecalhoTermica returns. The company
                ' header therefore comes first, and every element below is appended after it in
                ' print order.
                Dim objPrint As New Impressao.basImpressaoTermica
                objPrint.EspacamentoPadrao = 5
                objPrint.Valores = fnCabecalhoTermica(objDadosEmp)
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "SANGRIA"})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "NAO E DOCUMENTO FISCAL"})

                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                ' The column header is 23 characters left-aligned plus 23 right-aligned, 46 in
                ' total, which matches the 11 + 35 footer lines. PadRight never truncates, so a
                ' longer description shifts the value and widens the line.
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Descricao".PadRight(23) & "Valor".PadLeft(23)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                For Each obj As basCaixa In p_objCaixas
                    ' Descricao is trimmed before padding, so stray spaces do not eat into the
                    ' 23-character column. For example, "Dinheiro" becomes "Dinheiro" plus 15
                    ' spaces, followed by the formatted amount right-aligned in 23.
                    objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = obj.Descricao.Trim.PadRight(23) & fnFormataValorMonetario(obj.Valortransacao, True, False).PadLeft(23)})
                Next

                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                ' Footer lines pad the label to 11 characters and right-align the value in 35.
                ' "Data/Hora: " is already exactly 11, so it gets no extra padding. A user name
                ' longer than 35 characters is not cut and overflows the width.
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Operador: ".PadRight(11, " "c) & Configuracao.Config.Usuario.PadLeft(35, " "c)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "PDV: ".PadRight(11, " "c) & p_intPdv.ToString.PadLeft(35, " "c)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Turno: ".PadRight(11, " "c) & p_intTurno.ToString.PadLeft(35, " "c)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Data/Hora: ".PadRight(11, " "c) & Now.ToString("dd/MM/yyyy HH:mm:ss zzz").PadLeft(35, " "c)})

                ' The last separator carries Avancar = True. The element holding only Guilhotina
                ' comes after it, so the cut follows all printed text.
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------", .Avancar = True})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Guilhotina = True})

                ' Maps the configured printer type to a driver: ImpCentro to centro, ImpControlID
                ' to control_id and ImpSmallTrast to Slimtrast. Any other value, including unset
                ' ones, falls through to bematech. Port and speed come from the same
                ' configuration.
                If Configuracao.Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpCentro Then
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.centro)
                ElseIf Configuracao.Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpControlID Then
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.control_id)
                ElseIf Configuracao.Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpSmallTrast Then
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.Slimtrast)
                Else
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.bematech)
                End If


            End If
        Catch ex As Exception
            ' The handler only rethrows. Failures in the company lookup, image loading or printing
            ' reach the caller unchanged in type, and nothing printed so far is undone.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Prints a single deposit entry using the same layout steps as the withdrawal slip. The
    ''' graphical row is always labelled "Suprimento", while the thermal row uses the entry's own
    ''' Descricao.
    ''' </summary>
    Public Sub sbImprimirSuprimento(p_objCaixa As basCaixa, p_intPdv As Integer, p_intTurno As Integer)

        Try
            Dim objRelatorio As New negRelatorioNFCERelatorio
            Dim objNFCERelatorio As New basNFCERelatorio
            Dim objNegEmpresa As New negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim objDadosEmp As basEmpresa = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)
            Dim strLogotipo As String = objNegEmpresa.fnConsultaLogotipo(Configuracao.Config.Empresa)

            objNegEmpresa.Dispose()
            Dim objImagem As Image


            If Not fnVerificaTermica() Then
                objNFCERelatorio = New basNFCERelatorio
                objNFCERelatorio.Cabecalho.EmpCNPJ = objDadosEmp.Cgc
                objNFCERelatorio.Cabecalho.EmpRazaoSocial = objDadosEmp.Razsocial
                objNFCERelatorio.Cabecalho.EmpEndereco1 = objDadosEmp.Endereco & ", " & objDadosEmp.Numero
                If objDadosEmp.Complemento.Trim <> "" Then
                    objNFCERelatorio.Cabecalho.EmpEndereco1 += " - " & objDadosEmp.Complemento
                End If
                objNFCERelatorio.Cabecalho.EmpEndereco2 = objDadosEmp.Bairro & " - " & objDadosEmp.Cidade & " - " & objDadosEmp.Uf
                objNFCERelatorio.Cabecalho.EmpInscEst = objDadosEmp.Inscestad
                objNFCERelatorio.Cabecalho.DataProtocolo = Now.ToString("dd/MM/yyyy HH:mm:ss zzz")
                objNFCERelatorio.Cabecalho.Operacao = "SUPRIMENTO"
                objNFCERelatorio.Cabecalho.PDV = p_intPdv
                objNFCERelatorio.Cabecalho.Usuario = Configuracao.Config.Usuario

                ' The row label here is the fixed text "Suprimento", not p_objCaixa.Descricao, so
                ' the graphical slip shows the same label for every deposit.
                objNFCERelatorio.Dados.Add(New basDadosNFCERelatorio)
                objNFCERelatorio.Dados.Last.TipoValor = "Suprimento"
                objNFCERelatorio.Dados.Last.Valor = p_objCaixa.Valortransacao

                objNFCERelatorio.Cabecalho.Turno = p_intTurno

                If (strLogotipo.Trim <> "") AndAlso
                    File.Exists(strLogotipo) Then
                    objImagem = New Bitmap(strLogotipo)
                Else
                    objImagem = My.Resources.Logotipo
                End If

                objRelatorio.sbImprimir(objNFCERelatorio, objImagem, False)
                objImagem.Dispose()
            Else
                Dim objPrint As New Impressao.basImpressaoTermica
                objPrint.EspacamentoPadrao = 5

                objPrint.Valores = fnCabecalhoTermica(objDadosEmp)
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "SUPRIMENTO"})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "NAO E DOCUMENTO FISCAL"})

                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                ' This slip uses a 15 + 31 column split, which still totals 46 characters, instead
                ' of the 23 + 23 split used for withdrawals.
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Descricao".PadRight(15) & "Valor".PadLeft(31)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                ' Unlike the withdrawal rows, Descricao is not trimmed here, so any leading or
                ' trailing spaces count toward the 15-character column. Descricao must not be
                ' Nothing for PadRight to run.
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = p_objCaixa.Descricao.PadRight(15) & fnFormataValorMonetario(p_objCaixa.Valortransacao, True, False).PadLeft(31)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Operador: ".PadRight(11, " "c) & Configuracao.Config.Usuario.PadLeft(35, " "c)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "PDV: ".PadRight(11, " "c) & p_intPdv.ToString.PadLeft(35, " "c)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Turno: ".PadRight(11, " "c) & p_intTurno.ToString.PadLeft(35, " "c)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Data/Hora: ".PadRight(11, " "c) & Now.ToString("dd/MM/yyyy HH:mm:ss zzz").PadLeft(35, " "c)})

                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------", .Avancar = True})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Guilhotina = True})

                ' The Gaveta element is added after the cut. Among the three methods here, only
                ' the deposit slip includes it.
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Gaveta = True})

                ' Uses the same printer-type mapping as the withdrawal slip, with bematech as the
                ' fallback for unmatched values.
                If Configuracao.Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpCentro Then
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.centro)
                ElseIf Configuracao.Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpControlID Then
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.control_id)
                ElseIf Configuracao.Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpSmallTrast Then
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.Slimtrast)
                Else
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.bematech)
                End If
            End If
        Catch ex As Exception
            ' Rethrows so the caller handles any failure.
            Throw ex
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Prints rows that the caller has already computed, covering a turno range and a date range.
    ''' In the graphical branch the logo comes from p_strAuxImagem, with the embedded resource as
    ''' the fallback when that path is blank or missing.
    ''' </summary>
    Friend Sub sbRelatorioMovimentacao(p_objDados As List(Of basDadosNFCERelatorio),
                                       p_intPdv As Integer,
                                       p_strAuxImagem As String,
                                       p_intTurnoInicial As Integer,
                                       p_intTurnoFinal As Integer,
                                       p_strDataInicial As String,
                                       p_strDataFinal As String)
        Try

            Dim objRelatorio As New negRelatorioNFCERelatorio
            Dim objNFCERelatorio As New basNFCERelatorio
            Dim objNegEmpresa As New negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim objDadosEmp As basEmpresa = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)
            Dim strLogotipo As String = objNegEmpresa.fnConsultaLogotipo(Configuracao.Config.Empresa)


            objNegEmpresa.Dispose()
            Dim objImagem As Image

            If Not fnVerificaTermica() Then
                If (p_strAuxImagem.Trim <> "") AndAlso
                        File.Exists(p_strAuxImagem) Then
                    objImagem = New Bitmap(p_strAuxImagem)
                Else
                    objImagem = My.Resources.Logotipo
                End If

                objRelatorio = New negRelatorioNFCERelatorio
                objNFCERelatorio = New basNFCERelatorio
                ' A fresh basCabecalhoNFCERelatorio is assigned before the header is filled, so no
                ' values remain from the object's default state.
                objNFCERelatorio.Cabecalho = New basCabecalhoNFCERelatorio

                objNFCERelatorio.Cabecalho.EmpCNPJ = objDadosEmp.Cgc
                objNFCERelatorio.Cabecalho.EmpRazaoSocial = objDadosEmp.Razsocial
                objNFCERelatorio.Cabecalho.EmpEndereco1 = objDadosEmp.Endereco & ", " & objDadosEmp.Numero
                If objDadosEmp.Complemento.Trim <> "" Then
                    objNFCERelatorio.Cabecalho.EmpEndereco1 += " - " & objDadosEmp.Complemento
                End If
                objNFCERelatorio.Cabecalho.EmpEndereco2 = objDadosEmp.Bairro & " - " & objDadosEmp.Cidade & " - " & objDadosEmp.Uf
                objNFCERelatorio.Cabecalho.EmpInscEst = objDadosEmp.Inscestad
                objNFCERelatorio.Cabecalho.PDV = p_intPdv
                objNFCERelatorio.Cabecalho.Usuario = Configuracao.Config.Usuario
                ' Turno and Data become range texts with two spaces around "A". For example,
                ' turnos 1 and 3 give "1  A  3", and both dates pass through fnFormatarData before
                ' joining.
                objNFCERelatorio.Cabecalho.Turno = p_intTurnoInicial & "  A  " & p_intTurnoFinal
                objNFCERelatorio.Cabecalho.Data = fnFormatarData(p_strDataInicial) & "  A  " & fnFormatarData(p_strDataFinal)
                objNFCERelatorio.Cabecalho.Operacao = "Relatório de Movimentação"
                objNFCERelatorio.Cabecalho.DataProtocolo = Now.ToString("dd/MM/yyyy HH:mm:ss zzz")
                ' Dados now refers to the caller's list itself rather than a copy.
                objNFCERelatorio.Dados = p_objDados

                ' The graphical report is printed only when there is at least one row. The image
                ' is disposed in either case, whereas the thermal branch prints header and footer
                ' even with no rows.
                If objNFCERelatorio.Dados.Count > 0 Then
                    objRelatorio.sbImprimir(objNFCERelatorio, objImagem, False)
                End If
                objImagem.Dispose()

                objRelatorio = Nothing
            Else
                Dim objPrint As New Impressao.basImpressaoTermica
                objPrint.EspacamentoPadrao = 5

                objPrint.Valores = fnCabecalhoTermica(objDadosEmp)
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "RELATORIO DE MOVIMENTACAO"})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "NAO E DOCUMENTO FISCAL"})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                ' The formatted date range is printed centered and in bold between two separators,
                ' in the same "  A  " form used for the graphical header.
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = fnFormatarData(p_strDataInicial) & "  A  " & fnFormatarData(p_strDataFinal)})

                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                ' This report's columns are 25 + 23 = 48 characters, two wider than the
                ' 46-character footer lines below.
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Descricao".PadRight(25) & "Valor".PadLeft(23)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                ' Each row is classified by TipoValor, which must not be Nothing. A label starting
                ' with "-----" becomes a centered separator. This check is case-sensitive and runs
                ' on the untrimmed text, so leading spaces defeat it. A label equal to "SANGRIA"
                ' after Trim and ToUpper becomes a heading. Any other label becomes a value row.
                For Each obj As basDadosNFCERelatorio In p_objDados
                    If Not obj.TipoValor.StartsWith("-----") Then
                        If obj.TipoValor.Trim.ToUpper <> "SANGRIA" Then
                            ' Labels of up to 25 characters are padded, and longer ones are cut to
                            ' their first 25. For example, "Cartao de Credito Parcelado" (27
                            ' characters) prints as "Cartao de Credito Parcela", followed by the
                            ' amount right-aligned in 23.
                            If obj.TipoValor.Trim.Length <= 25 Then
                                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = obj.TipoValor.Trim.PadRight(25) & fnFormataValorMonetario(obj.Valor, True, False).PadLeft(23)})
                            Else
                                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = obj.TipoValor.Trim.Substring(0, 25) & fnFormataValorMonetario(obj.Valor, True, False).PadLeft(23)})
                            End If
                        Else
                            ' A withdrawal row prints only the heading "Sangria:", and its Valor
                            ' is not shown. The rows that follow are printed beneath it as
                            ' ordinary value lines.
                            objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Sangria:"})
                        End If
                    Else
                        objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})
                    End If
                Next

                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Operador: ".PadRight(11, " "c) & Configuracao.Config.Usuario.PadLeft(35, " "c)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "PDV: ".PadRight(11, " "c) & p_intPdv.ToString.PadLeft(35, " "c)})
                ' The thermal turno range uses a single-spaced lowercase " a ", for example "1 a
                ' 3", unlike the "  A  " text in the graphical header. The whole range is
                ' right-aligned in 35.
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Turno: ".PadRight(11, " "c) & (p_intTurnoInicial.ToString & " a " & p_intTurnoFinal.ToString).PadLeft(35, " "c)})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "Data/Hora: ".PadRight(11, " "c) & Now.ToString("dd/MM/yyyy HH:mm:ss zzz").PadLeft(35, " "c)})

                objPrint.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro, .Tipo = Impressao.enm_TipoValorTermica.Texto, .Valor = "-------------------------", .Avancar = True})
                objPrint.Valores.Add(New Impressao.basValorTermica With {.Guilhotina = True})

                ' Uses the same driver selection as the slips, so any unmatched printer type is
                ' sent to bematech.
                If Configuracao.Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpCentro Then
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.centro)
                ElseIf Configuracao.Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpControlID Then
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.control_id)
                ElseIf Configuracao.Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpSmallTrast Then
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.Slimtrast)
                Else
                    objPrint.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.bematech)
                End If

            End If

        Catch ex As Exception
            ' Rethrows so the caller handles any failure from the lookup, image or printer.
            Throw ex
        End Try

    End Sub


End Class
