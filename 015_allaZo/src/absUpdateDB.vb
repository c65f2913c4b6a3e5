Imports System.IO

''' <summary>
''' Base of the update scripts (clsUpdate_*). sbExecutar opens a repository identified by the
''' script's version, runs the phases in order, records the version and then runs the secondary
''' files. A phase logs its own errors; what escapes a phase stops the script and the update.
''' </summary>
Friend MustInherit Class absUpdateDB
    Implements IUpdateDB

#Region " Atributos "

    Protected objRepositorio As repPririLio

    Protected strVersao As String

    Dim intVersao As Integer

    ' Third constructor argument; nothing in the scripts reads it.
    Dim blnObrigatorio As Boolean

#End Region

    Public Sub New(p_strVersao As String, p_intVersao As Integer, p_blnObrigatorio As Boolean)

        strVersao = p_strVersao
        intVersao = p_intVersao
        blnObrigatorio = p_blnObrigatorio

    End Sub

#Region " Fases "

    Protected MustOverride Sub sbExecutarCriacaoTabelas()
    Protected MustOverride Sub sbExecutarAlteracaoTabelas()
    Protected MustOverride Sub sbExecutarProcedures()
    Protected MustOverride Sub sbExecutarTarefas()
    Protected MustOverride Sub sbExecutarViews()
    Protected MustOverride Sub sbExecutarUpdates()
    Protected MustOverride Sub sbExecutarInserts()
    Protected MustOverride Sub sbExecutarTriggers()
    Protected MustOverride Sub sbExecutarRegistro()
    Protected MustOverride Sub sbExecutarAssincrono()

#End Region

#Region " Métodos "

    Public Sub sbExecutar() Implements IUpdateDB.sbExecutar

        Try

            objRepositorio = fnAbreConexaoIdentificada()

            sbExecutarCriacaoTabelas()
            sbExecutarAlteracaoTabelas()
            sbExecutarProcedures()
            sbExecutarTarefas()
            sbExecutarViews()
            sbExecutarUpdates()
            sbExecutarInserts()
            sbExecutarTriggers()
            sbExecutarRegistro()

            objRepositorio.sbAtualizaVersao(Versao)

            sbExecutarAssincrono()

        Catch ex As Exception

            Throw ex

        Finally

            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If

        End Try

    End Sub

    Public Function fnAbreConexaoIdentificada() As repPririLio Implements IUpdateDB.fnAbreConexaoIdentificada

        Return New repPririLio(strVersao)

    End Function

    ''' <summary>
    ''' Runs the secondary script files kept for the repository's name, in name order, from
    ''' Elroro\Update\&lt;name&gt; under the root of the program's drive; none there, nothing runs.
    ''' </summary>
    Public Sub sbExecutarArquivos(p_objConexao As repPririLio) Implements IUpdateDB.sbExecutarArquivosInsert

        Try

            Dim strPasta As String = Path.Combine(Path.GetPathRoot(Application.StartupPath), "Elroro", "Update", p_objConexao.Nome)

            If Directory.Exists(strPasta) Then
                Dim strArquivos() As String = Directory.GetFiles(strPasta, "*.sql")
                Array.Sort(strArquivos, StringComparer.OrdinalIgnoreCase)
                For Each strArquivo As String In strArquivos
                    p_objConexao.sbExecutar(File.ReadAllText(strArquivo))
                Next
            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub sbGravaLog(p_strDescricao As String, p_objExecao As Exception) Implements IUpdateDB.sbGravaLog

        sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, p_strDescricao, "allaZo " & strVersao, p_objExecao)

    End Sub

    Public ReadOnly Property Versao As String Implements IUpdateDB.Versao
        Get
            Return intVersao.ToString("00000000")
        End Get
    End Property

#End Region

End Class
