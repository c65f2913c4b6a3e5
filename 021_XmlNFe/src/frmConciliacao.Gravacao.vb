' Turns the reconciliation screen into an XML document held in the form's xmlConciliacao field,
' replacing whatever it held before. The order text goes into Pedidos, each grdConcilia row
' becomes an Item under ItensPedidos, and each grdSobra row becomes an Item under ItensNaoPedidos.
' Both kinds of Item share the same child elements, so a reader can treat them alike.
Imports System.Xml
Imports Configuracao.Configuracao

Partial Public Class frmConciliacao
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every cell read here must hold a value, because Value.ToString is called directly on it.
    ''' Numeric cells have commas turned into dots, so "12,5" is written as "12.5".
    ''' </summary>
    Private Sub sbSalvaConciliacao()
        ' xmlConciliacao is assigned before either loop runs, so if a later row throws, the field
        ' keeps a partly filled document.
        Try

            'monta arquio de conciliacao
            xmlConciliacao = New XDocument(
                    <Conciliacao>
                        <Pedidos><%= strPedidos.Trim %></Pedidos>
                        <ItensPedidos></ItensPedidos>
                        <ItensNaoPedidos></ItensNaoPedidos>
                    </Conciliacao>
                )

            ' First always finds ItensPedidos, since the element was just created above. A grid
            ' with zero rows gives RowCount - 1 = -1, the loop never runs, and the element stays
            ' empty. grdConcilia columns 1 to 9 map to code, description, the three ordered
            ' figures, the three received figures and auxStatus; column 0 is not read.
            With xmlConciliacao.<Conciliacao>.<ItensPedidos>.First

                'loopa grdConcilia e ir devolvendo os itens
                For intX As Integer = 0 To grdConcilia.RowCount - 1

                    'adiciona no objeto buscado com LINQ to XML 
                    .Add(
                        <Item>
                            <auxStatus><%= grdConcilia.Rows(intX).Cells(9).Value.ToString.Trim %></auxStatus>
                            <Codigo><%= sa_glo_FuncoesGlobais.Globais.fnLimpaCaracteres(grdConcilia.Rows(intX).Cells(1).Value.ToString.Trim) %></Codigo>
                            <Descricao><%= sa_glo_FuncoesGlobais.Globais.fnLimpaCaracteres(grdConcilia.Rows(intX).Cells(2).Value.ToString.Trim) %></Descricao>
                            <QuantidadePedida><%= grdConcilia.Rows(intX).Cells(3).Value.ToString.Trim.Replace(",", ".") %></QuantidadePedida>
                            <ValorUnitarioPedido><%= grdConcilia.Rows(intX).Cells(4).Value.ToString.Trim.Replace(",", ".") %></ValorUnitarioPedido>
                            <ValorTotalPedido><%= grdConcilia.Rows(intX).Cells(5).Value.ToString.Trim.Replace(",", ".") %></ValorTotalPedido>
                            <QuantidadeRecebida><%= grdConcilia.Rows(intX).Cells(6).Value.ToString.Trim.Replace(",", ".") %></QuantidadeRecebida>
                            <ValorUnitarioRecebido><%= grdConcilia.Rows(intX).Cells(7).Value.ToString.Trim.Replace(",", ".") %></ValorUnitarioRecebido>
                            <ValorTotalRecebido><%= grdConcilia.Rows(intX).Cells(8).Value.ToString.Trim.Replace(",", ".") %></ValorTotalRecebido>
                        </Item>
                    )

                    'finaliza o Item
                Next
            End With

            'adiciona conciliacao a partir da sobra
            With xmlConciliacao.<Conciliacao>.<ItensNaoPedidos>.First

                'loopa grdSobra e ir devolvendo os itens
                For intX As Integer = 0 To grdSobra.RowCount - 1

                    'adiciona no objeto buscado com LINQ to XML 
                    .Add(
                        <Item>
                            <auxStatus></auxStatus>
                            <Codigo><%= sa_glo_FuncoesGlobais.Globais.fnLimpaCaracteres(grdSobra.Rows(intX).Cells(0).Value.ToString.Trim) %></Codigo>
                            <Descricao><%= sa_glo_FuncoesGlobais.Globais.fnLimpaCaracteres(grdSobra.Rows(intX).Cells(1).Value.ToString.Trim) %></Descricao>
                            <QuantidadePedida>0</QuantidadePedida>
                            <ValorUnitarioPedido>0</ValorUnitarioPedido>
                            <ValorTotalPedido>0</ValorTotalPedido>
                            <QuantidadeRecebida><%= grdSobra.Rows(intX).Cells(2).Value.ToString.Trim.Replace(",", ".") %></QuantidadeRecebida>
                            <ValorUnitarioRecebido><%= grdSobra.Rows(intX).Cells(3).Value.ToString.Trim.Replace(",", ".") %></ValorUnitarioRecebido>
                            <ValorTotalRecebido><%= grdSobra.Rows(intX).Cells(4).Value.ToString.Trim.Replace(",", ".") %></ValorTotalRecebido>
                        </Item>
                    )

                    'finaliza o Item
                Next
            End With

        Catch ex As Exception
            ' Throw ex passes the exception on to the caller but restarts its stack trace at this
            ' line.
            Throw ex
        End Try
    End Sub

End Class
