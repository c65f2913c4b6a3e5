' Turns the rows of a query result into basNFCEPedido objects and exposes four read-only INFCE
' properties. fnMontaRetornoNFCEPedido reads only the first table of the DataSet it receives and
' builds one object per row, copying each column by name. Codes, ids and amounts fall back to 0
' when blank or DBNull, while text-like columns keep the empty string. Servidor, Banco, Usuario
' and Senha hold no state of their own and return whatever objDados holds at the moment they are
' read.
Partial Friend Class repNFCE_SqlServer
    Implements INFCE

#Region "Métodos Privados"


    ''' <summary>
    ''' The DataSet must contain at least one table, and that table must have every column named
    ''' below, or the row indexer throws while the list is built. Extra tables and columns are
    ''' ignored, and an empty table gives an empty list rather than Nothing.
    ''' </summary>
    Private Function fnMontaRetornoNFCEPedido(p_dtsEntrada As DataSet) As List(Of basNFCEPedido)
        Try
            ' DBNull.ToString gives an empty string, so a NULL or blank EMPRESA yields 0. A value
            ' such as "12" is passed through as the string "12" and converted to the property's
            ' type on assignment. Fields without IIf, such as Status or Data, simply receive ""
            ' for NULL. DataRow looks columns up by name without regard to case when there is no
            ' exact match, so mixed-case names such as StatusTela still resolve.
            Dim eRegistros = From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                             Select New basNFCEPedido() With
                             {
                                 .Empresa = IIf(Registro("EMPRESA").ToString <> "", Registro("EMPRESA").ToString, 0),
                                 .Id = IIf(Registro("ID").ToString <> "", Registro("ID").ToString, 0),
                                 .Numeropdv = IIf(Registro("NUMEROPDV").ToString <> "", Registro("NUMEROPDV").ToString, 0),
                                 .Turno = IIf(Registro("TURNO").ToString <> "", Registro("TURNO").ToString, 0),
                                 .Status = Registro("STATUS").ToString,
                                 .Tipomovimento = IIf(Registro("TIPOMOVIMENTO").ToString <> "", Registro("TIPOMOVIMENTO").ToString, 0),
                                 .Seqdoc = IIf(Registro("SEQDOC").ToString <> "", Registro("SEQDOC").ToString, 0),
                                 .Serienfce = Registro("SERIENFCE").ToString,
                                 .Numnfce = Registro("NUMNFCE").ToString,
                                 .Chavenfce = Registro("CHAVENFCE").ToString,
                                 .Vendedor = IIf(Registro("VENDEDOR").ToString <> "", Registro("VENDEDOR").ToString, 0),
                                 .Cliente = IIf(Registro("CLIENTE").ToString <> "", Registro("CLIENTE").ToString, 0),
                                 .Data = Registro("DATA").ToString,
                                 .Hora = Registro("HORA").ToString,
                                 .Datainicio = Registro("DATAINICIO").ToString,
                                 .Horainicio = Registro("HORAINICIO").ToString,
                                 .Valorprodutos = IIf(Registro("VALORPRODUTOS").ToString <> "", Registro("VALORPRODUTOS").ToString, 0),
                                 .Valordesconto = IIf(Registro("VALORDESCONTO").ToString <> "", Registro("VALORDESCONTO").ToString, 0),
                                 .Valoracrescimo = IIf(Registro("VALORACRESCIMO").ToString <> "", Registro("VALORACRESCIMO").ToString, 0),
                                 .Valortotal = IIf(Registro("VALORTOTAL").ToString <> "", Registro("VALORTOTAL").ToString, 0),
                                 .Cartaofidelidade = Registro("CARTAOFIDELIDADE").ToString,
                                 .Cartaodesconto = Registro("CARTAODESCONTO").ToString,
                                 .Id_caixa = IIf(Registro("ID_CAIXA").ToString <> "", Registro("ID_CAIXA").ToString, 0),
                                 .Operador = Registro("OPERADOR").ToString,
                                 .Statusvertis = Registro("STATUSVERTIS").ToString,
                                 .Statuscalces = Registro("STATUSCALCES").ToString,
                                 .Tipo = Registro("TIPO").ToString,
                                 .CPFCNPJ = Registro("CPFCNPJ").ToString,
                                 .contingencia = Registro("CONTINGENCIA").ToString,
                                 .StatusTela = Registro("StatusTela").ToString,
                                 .Mensagem = Registro("Mensagem").ToString,
                                 .Id_nfce = IIf(Registro("ID_NFCE").ToString <> "", Registro("ID_NFCE").ToString, 0),
                                 .Comanda = IIf(Registro("Comanda").ToString <> "", Registro("Comanda").ToString, 0),
                                 .Nomecliente = Registro("NomeCliente").ToString,
                                 .Id_bloco = IIf(Registro("ID_Bloco").ToString <> "", Registro("ID_Bloco").ToString, 0),
                                 .Datahora = Registro("DataHora").ToString,
                                 .Seq = IIf(Registro("Seq").ToString <> "", Registro("Seq").ToString, 0),
                                 .Codcliente = IIf(Registro("CodCliente").ToString <> "", Registro("CodCliente").ToString, 0),
                                 .DatahoraFinalizacao = Registro("DataHoraFinalizacao").ToString,
                                 .Codvendedor = IIf(Registro("CodVendedor").ToString <> "", Registro("CodVendedor").ToString, 0),
                                 .Quantidadepessoas = IIf(Registro("QuantidadePessoas").ToString <> "", Registro("QuantidadePessoas").ToString, 0),
                                 .Observacao = Registro("Observacao").ToString,
                                 .Situacao = IIf(Registro("Situacao").ToString <> "", Registro("Situacao").ToString, 0),
                                 .Usuario = Registro("Usuario").ToString,
                                 .Timestamp = Registro("Timestamp").ToString,
                                 .Id_pedido = IIf(Registro("ID_Pedido").ToString <> "", Registro("ID_Pedido").ToString, 0)
                             }

            ' The query is deferred, so the rows are only read here. A missing column or a failed
            ' conversion therefore surfaces at ToList, still inside the Try.
            Return eRegistros.ToList
        Catch ex As Exception
            ' Any failure reaches the caller as the same exception object, so the caller never
            ' gets a partial list.
            Throw (ex)
        End Try
    End Function


#End Region

#Region "Métodos Públicos/Compartilhados"

    ''' <summary>
    ''' Each of the four properties only forwards to the member of objDados with the same name. With
    ''' no setter, INFCE callers can read these values but cannot change them through this class.
    ''' </summary>
    Public ReadOnly Property Servidor As String Implements INFCE.Servidor
        Get
            Return objDados.Servidor
        End Get
    End Property

    Public ReadOnly Property Banco As String Implements INFCE.Banco
        Get
            Return objDados.Banco
        End Get
    End Property

    Public ReadOnly Property Usuario As String Implements INFCE.Usuario
        Get
            Return objDados.Usuario
        End Get
    End Property

    Public ReadOnly Property Senha As String Implements INFCE.Senha
        Get
            Return objDados.Senha
        End Get
    End Property

#End Region

End Class
