''' <summary>
''' Repository for satblog_mdfe. Every statement filters on the Empresa given to the constructor, so
''' an instance only reads and writes rows of that company.
''' </summary>
Public Class RepMDFE

#Region "Atributos"
    Private banco As BancoDados.Dados

    Private Empresa As Integer

#End Region

    ''' <summary>
    ''' p_Empresa is kept for all WHERE clauses. Any exception from creating BancoDados.Dados is
    ''' rethrown to the caller.
    ''' </summary>
    Public Sub New(p_Empresa As Integer)
        Try
            Empresa = p_Empresa

            banco = New BancoDados.Dados()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Grava o retorno da receita federal na tabela de MDFE em caso de envio
    ''' </summary>
    ''' <param name="p_Id"></param>
    ''' <param name="p_numProtocolo">Numero de protocolo fornecido pela receita federal caso tenha sido enviado com sucesso</param>
    ''' <param name="p_sttr">{Se o outorgante não deu permissão para visualizar a consulta fica com o valor = -1,
    ''' Se o outorgante deu permissão para visualizar a consulta fica com o valor = 0}</param>
    ''' <param name="p_mensagem">String do retorno mostrado pela receita federal</param>
    ''' <remarks></remarks>
    Public Sub sbAtualizaEnviado(p_Id As Integer, p_numProtocolo As String, p_sttr As Integer, p_mensagem As String)
        Try
            Dim strComando As String

            strComando = "Update satblog_mdfe"
            ' Single quotes are doubled so the value stays inside the SQL literal. For example,
            ' O'Neil is written as 'O''Neil'.
            strComando += " Set Recibo = '" & Replace(p_numProtocolo, "'", "''") & "', "
            ' Status codes written by this class: 1 sent, 2 authorized, 4 closed, 5 cancelled, 6
            ' error. The sending protocol goes to Recibo, and each later step has its own protocol
            ' column.
            strComando += " Status = 1,"
            ' p_sttr is appended unquoted as an integer, -1 or 0 per the summary above.
            strComando += " sttr = " & p_sttr & ", "
            strComando += " mensagem = '" & Replace(p_mensagem, "'", "''") & "' "
            strComando += " where"
            strComando += " Empresa = " & Empresa
            strComando += " and Id = " & p_Id

            ' The commit runs right after the update, so each status change is its own unit. On
            ' any exception the rollback runs before the exception is rethrown.
            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Grava o retorno da receita federal na tabela de MDFE em caso de retorno do envio (OK) quando o MDFE não apresenta erros
    ''' </summary>
    ''' <param name="p_Id"></param>
    ''' <param name="p_numProtocolo">Numero de protocolo fornecido pela receita federal caso tenha sido enviado com sucesso</param>
    ''' <param name="p_sttr">{Se o outorgante não deu permissão para visualizar a consulta fica com o valor = -1,
    ''' Se o outorgante deu permissão para visualizar a consulta fica com o valor = 0}</param>
    ''' <param name="p_mensagem">String do retorno mostrado pela receita federal</param>
    ''' <remarks></remarks>
    Public Sub sbAtualizaOk(p_Id As Integer, p_numProtocolo As String, p_sttr As Integer, p_mensagem As String)
        Try
            Dim strComando As String

            strComando = "Update satblog_mdfe"
            strComando += " Set ProtocoloOK = '" & Replace(p_numProtocolo, "'", "''") & "', "
            ' Only ProtocoloOK is written, so the Recibo saved by sbAtualizaEnviado is kept.
            strComando += " Status = 2,"
            strComando += " sttr = " & p_sttr & ", "
            strComando += " mensagem = '" & Replace(p_mensagem, "'", "''") & "' "
            strComando += " where"
            strComando += " Empresa = " & Empresa
            strComando += " and Id = " & p_Id

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Grava o retorno da receita federal na tabela de MDFE quando o status fica igual a 6 (Apresenta erro no MDFE retornado)
    ''' </summary>
    ''' <param name="p_Id"></param>
    ''' <param name="p_sttr">{Se o outorgante não deu permissão para visualizar a consulta fica com o valor = -1,
    ''' Se o outorgante deu permissão para visualizar a consulta fica com o valor = 0}</param>
    ''' <param name="p_mensagem">String do retorno mostrado pela receita federal</param>
    ''' <remarks></remarks>
    Public Sub sbAtualizaErro(p_Id As Integer, p_sttr As Integer, p_mensagem As String)
        Try
            Dim strComando As String

            strComando = "Update satblog_mdfe"
            ' No protocol column is touched, so protocols already stored for the row are kept and
            ' only Status, sttr and mensagem change.
            strComando += " set Status = 6,"
            strComando += " sttr = " & p_sttr & ", "
            strComando += " mensagem = '" & Replace(p_mensagem, "'", "''") & "' "
            strComando += " where"
            strComando += " Empresa = " & Empresa
            strComando += " and Id = " & p_Id

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Records closure of the manifest with ProtocoloENC and Status 4. It uses the same commit and
    ''' rollback pattern as the other status updates.
    ''' </summary>
    Public Sub sbAtualizaEncerramento(p_Id As Integer, p_numProtocolo As String, p_sttr As Integer, p_mensagem As String)
        Try
            Dim strComando As String

            strComando = "Update satblog_mdfe"
            strComando += " Set ProtocoloENC = '" & Replace(p_numProtocolo, "'", "''") & "', "
            strComando += " Status = 4,"
            strComando += " sttr = " & p_sttr & ", "
            strComando += " mensagem = '" & Replace(p_mensagem, "'", "''") & "' "
            strComando += " where"
            strComando += " Empresa = " & Empresa
            strComando += " and Id = " & p_Id

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Records cancellation of the manifest with ProtocoloCANC and Status 5. Earlier protocol
    ''' columns are left as they are.
    ''' </summary>
    Public Sub sbAtualizaCancelamento(p_Id As Integer, p_numProtocolo As String, p_sttr As Integer, p_mensagem As String)
        Try
            Dim strComando As String

            strComando = "Update satblog_mdfe"
            strComando += " Set ProtocoloCANC = '" & Replace(p_numProtocolo, "'", "''") & "', "
            strComando += " Status = 5,"
            strComando += " sttr = " & p_sttr & ", "
            strComando += " mensagem = '" & Replace(p_mensagem, "'", "''") & "' "
            strComando += " where"
            strComando += " Empresa = " & Empresa
            strComando += " and Id = " & p_Id

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()

        Catch ex As BancoDados.ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored XML for this company and id. A DBNull or non-XML value in the Xml column
    ''' makes XDocument.Parse throw.
    ''' </summary>
    Public Function fnBuscaXmlMDFE(id As Integer) As Xml.Linq.XDocument
        Try
            Dim strComando As String

            strComando = "select"
            strComando += " Xml"
            strComando += " From"
            strComando += " satblog_mdfe"
            strComando += " where "
            strComando += " Empresa = " & Empresa
            strComando += " and Id = " & id


            Return Xml.Linq.XDocument.Parse(banco.fnExecutaComando(strComando).Tables(0).Rows(0).Item("Xml").ToString)

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Saves the manifest XML. Chave is only overwritten when a non-empty key is passed, so a call
    ''' without a key keeps the stored key.
    ''' </summary>
    Public Sub sbGravarXmlMDFE(id As Integer, xml As Xml.Linq.XDocument, chave As String)
        Try
            Dim strComando As String

            strComando = "update satblog_mdfe "
            If String.IsNullOrEmpty(chave) Then
                ' XDocument.ToString does not include the XML declaration, so the stored text
                ' starts at the root element.
                strComando += " set Xml = '" & Replace(xml.ToString, "'", "''") & "' "
            Else
                strComando += " set Xml = '" & Replace(xml.ToString, "'", "''") & "', "
                strComando += " Chave = '" & Replace(chave, "'", "''") & "' "
            End If
            strComando += " where "
            strComando += " Empresa = " & Empresa
            strComando += " and Id = " & id

            banco.sbExecutaComando(strComando)
            banco.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            banco.sbFazRollback()
            Throw ex
        Catch ex As Exception
            banco.sbFazRollback()
            Throw ex
        End Try
    End Sub

#Region "Verificacao"

    ''' <summary>
    ''' Verifica se o MDFE ja foi processado no sistema
    ''' </summary>
    ''' <param name="intId">Id da MDFE no servidor de aplicação</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function fnVerificaMDFE(p_intEmpresa As Integer, intId As Integer) As Boolean
        Try
            Dim strComando As String

            strComando = "select"
            strComando += " N.id"
            strComando += " From"
            strComando += " satblog_mdfe N"
            strComando += " where "
            strComando += " Empresa = " & Empresa
            strComando += " and Id = " & intId

            ' BancoDados raises code 23 when no row exists, which gives False; any other error is
            ' rethrown.
            Return banco.fnExecutaComando(strComando).Tables(0).Rows.Count > 0
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw ex
            Return False
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

End Class
