''' <summary>
''' Reads and writes the complementary data of TBCAD on the configured database.
''' </summary>
Public Class negComplemento

    ''' <summary>
    ''' Every query and command of this instance goes through this connection, which is created once
    ''' in the constructor.
    ''' </summary>
    Private objDados As BancoDados.Dados

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' These are the key parameters shared by the select, insert and update. The names must match
    ''' the @ placeholders in their SQL. CODIGO is passed as its decimal text, so 15 is sent as
    ''' "15".
    ''' </summary>
    Private Function fnParametros(ByVal p_intEmpresa As Integer, ByVal p_intTipo As Integer, ByVal p_intCodigo As Integer) As Dictionary(Of String, Object)
        Dim dicParametros As New Dictionary(Of String, Object)
        dicParametros.Add("@EMPRESA", p_intEmpresa)
        dicParametros.Add("@TIPO", p_intTipo)
        dicParametros.Add("@CODIGO", p_intCodigo.ToString)
        Return dicParametros
    End Function

    ''' <summary>
    ''' The complement of the register; an empty list when it has none.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTipo As Integer, ByVal p_intCodigo As Integer) As List(Of basComplemento)
        Dim objRetorno As New List(Of basComplemento)
        Try
            For Each drwRegistro As DataRow In objDados.fnExecutaComando("Select EMPRESA, TIPO, CODIGO, EMAIL1, EMAIL2, EMAIL3, URL From TBCAD Where EMPRESA = @EMPRESA And TIPO = @TIPO And CODIGO = @CODIGO",
                                                                         fnParametros(p_intEmpresa, p_intTipo, p_intCodigo)).Tables(0).Rows
                objRetorno.Add(New basComplemento(drwRegistro))
            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A not-found error from the data layer yields the list built so far, which is empty.
            ' Any other database error is raised as its numeric code, " - " and its message.
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return objRetorno
    End Function

    Public Sub sbInserir(ByVal p_objComplemento As basComplemento)
        Try
            ' Takes the key and the four text values from fnParametrosRegistro.
            objDados.sbExecutaComando("Insert Into TBCAD (EMPRESA, CODIGO, TIPO, EMAIL1, EMAIL2, EMAIL3, URL) Values (@EMPRESA, @CODIGO, @TIPO, @EMAIL1, @EMAIL2, @EMAIL3, @URL)",
                                      fnParametrosRegistro(p_objComplemento))
            ' The insert is committed here, before the method returns.
            objDados.sbFazCommit()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Updates the complement, or inserts it when the register has none yet.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objComplemento As basComplemento)
        Try
            ' Reads the key first to choose between insert and update. With no row the complement
            ' is inserted under its key. With a row, only the four text columns are overwritten
            ' and the key stays as it is.
            If fnConsulta01(p_objComplemento.Empresa, p_objComplemento.Tipo, p_objComplemento.Codigo).Count = 0 Then
                sbInserir(p_objComplemento)
            Else
                objDados.sbExecutaComando("Update TBCAD Set EMAIL1 = @EMAIL1, EMAIL2 = @EMAIL2, EMAIL3 = @EMAIL3, URL = @URL Where EMPRESA = @EMPRESA And TIPO = @TIPO And CODIGO = @CODIGO",
                                          fnParametrosRegistro(p_objComplemento))
                ' The update is committed here, just as sbInserir commits its insert.
                objDados.sbFazCommit()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Extends the key parameters with the text columns. If(x, "") replaces a Nothing property,
    ''' such as one New(XDocument) leaves for a missing element, with "", so each placeholder gets a
    ''' value.
    ''' </summary>
    Private Function fnParametrosRegistro(ByVal p_objComplemento As basComplemento) As Dictionary(Of String, Object)
        Dim dicParametros As Dictionary(Of String, Object) = fnParametros(p_objComplemento.Empresa, p_objComplemento.Tipo, p_objComplemento.Codigo)
        dicParametros.Add("@EMAIL1", If(p_objComplemento.Email1, ""))
        dicParametros.Add("@EMAIL2", If(p_objComplemento.Email2, ""))
        dicParametros.Add("@EMAIL3", If(p_objComplemento.Email3, ""))
        dicParametros.Add("@URL", If(p_objComplemento.Url, ""))
        Return dicParametros
    End Function

End Class
