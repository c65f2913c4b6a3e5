' Builds the client maintenance form in one of two ways: from a client the caller passes, with its
' list and position, or empty for a new client. When the passed client has a CPF/CNPJ, a fresh
' lookup by that number replaces it if one is found. Both constructors then create the client, CB
' and CAD business objects for the same company and user, and clear the CB and CAD records.
Imports sa_glo_FuncoesGlobais.FuncoesGlobais

Partial Class frmManutencao
    Inherits System.Windows.Forms.Form

    Dim blnConsultandoCPFCNPJ As Boolean = False
    Dim blnConsultandoCEP As Boolean = False
    Dim blnClickCombo As Boolean = False

    Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_objCliente As basCliente, p_objClientes As List(Of basClienteResumo), p_intIndiceCliente As Integer)

        ' Esta chamada é exigida pelo Windows Form Designer.
        Try
            InitializeComponent()

            objNegocio = New negCliente(p_intEmpresa, p_strUsuario)

            objCliente = p_objCliente
            ' A blank CPF/CNPJ skips the lookup; Cgccpf must not be Nothing, or Trim throws and
            ' the Catch rethrows it.
            If p_objCliente.Cgccpf.Trim <> "" Then
                Dim objClienteTemp As basCliente = objNegocio.fnConsultaCPFCNPJ(p_objCliente.Cgccpf.Trim, objClienteCAD, objClienteCB)
                ' If the lookup finds nothing, the client object passed by the caller stays in
                ' use.
                If objClienteTemp IsNot Nothing Then
                    objCliente = objClienteTemp
                End If
            End If

            objClientes = p_objClientes
            intIndiceCliente = p_intIndiceCliente
            objNegocioCB = New negClienteCB(p_intEmpresa, p_strUsuario)
            objClienteCB = Nothing
            objNegocioCAD = New negCAD(p_intEmpresa, p_strUsuario)
            objClienteCAD = Nothing
            ' Obs must not be Nothing here, since Trim is called on it.
            ToolTip1.SetToolTip(btnObservacao, objCliente.Obs.Trim)

        Catch ex As Exception

            Throw ex
        End Try

        ' Adicione quaisquer inicializações após a chamada InitializeComponent().

    End Sub

    Sub New(p_intEmpresa As Integer, p_strUsuario As String)

        ' Esta chamada é exigida pelo Windows Form Designer.
        Try
            InitializeComponent()

            objNegocio = New negCliente(p_intEmpresa, p_strUsuario)
            ' A new client, an empty list and index 0 set the form up to create a record.
            objCliente = New basCliente
            objClientes = New List(Of basClienteResumo)
            intIndiceCliente = 0
            objNegocioCB = New negClienteCB(p_intEmpresa, p_strUsuario)
            objClienteCB = Nothing
            objNegocioCAD = New negCAD(p_intEmpresa, p_strUsuario)
            objClienteCAD = Nothing

            ToolTip1.SetToolTip(btnObservacao, objCliente.Obs.Trim)

        Catch ex As Exception

            Throw ex
        End Try


        ' Adicione quaisquer inicializações após a chamada InitializeComponent().

    End Sub

End Class
