''' <summary>
''' Header of a sales order (table TBPEV, one row per EMPRESA and NUMPED).
''' </summary>
Public Class basAtendimentoCliente
    ''' <summary>
    ''' Properties carry the names of the TBPEV columns. sbGravar finds them by column name ignoring
    ''' case, and fnPreenche fills them from the column of the same name, so renaming a property
    ''' breaks saving and reading.
    ''' </summary>
    Public Property Empresa As Integer
    Public Property Numped As Integer
    Public Property Codcli As Integer
    Public Property Nomecli As String = ""
    Public Property Codvendedor As Integer
    Public Property Tpmov As Integer
    Public Property Natoper As Integer
    Public Property Valped As Double
    Public Property Valproduto As Double
    Public Property Totitens As Integer
    Public Property Dataped As String = ""
    Public Property Horaped As String = ""
    Public Property Dtval As String = ""
    Public Property Datasai As String = ""
    Public Property Usuario As String = ""
    Public Property Resfrete As String = ""
    Public Property Tptrans As String = ""
    Public Property Status As String = ""
    Public Property Obs As String = ""
    Public Property Codcidade As Integer
    Public Property Simples As String = ""
    Public Property Cidade As String = ""
    Public Property Uf As String = ""
    Public Property Pais As String = ""
    Public Property Endereco As String = ""
    Public Property Cep As String = ""
    Public Property Bairro As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The header of an order with its items.
    ''' </summary>
    Public Sub New(p_objAtendimento As basAtendimentoClienteExtendido)
        ' Only the properties of basAtendimentoCliente are listed, so Item is not copied and the
        ' result is the header alone. Each value is copied by assignment.
        For Each objPropriedade As Reflection.PropertyInfo In GetType(basAtendimentoCliente).GetProperties
            objPropriedade.SetValue(Me, objPropriedade.GetValue(p_objAtendimento))
        Next
    End Sub
End Class
