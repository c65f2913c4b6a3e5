Option Strict Off
Option Explicit On

Imports sa_glo_Componentes.clsNegocio_Processo

Public Class clsCargaEquivalencia

    Private objBindingGrid As BindingSource
    Private objProdutoEstoqueResumo As List(Of basEquivalenciaEstoqueResumo)
    Private strcodigoAtual As String
    Private intContagem As Integer
    Private intTotal As Integer
    Private objNegocio As negEquivalencia
    Private objTela As frmConsulta
    Private blnAbortar As Boolean = False

    Public Sub New(p_intEmpresa As Integer,
                   p_strCodItem As String)

        Try
            objNegocio = New negEquivalencia(p_intEmpresa, Global.Configuracao.Config.Usuario)
            strcodigoAtual = p_strCodItem
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ' Para representar o evento para retorno do negócio.
    Public Delegate Sub evCarregadoEventHandler(ByRef sender As Object, EquevalenciaEstResumo As List(Of basEquivalenciaEstoqueResumo))
    Public Event evCarregado As evCarregadoEventHandler

    ' Para representar o evento para retorno do negócio.
    Public Delegate Sub evProgressoEventHandler(ByRef sender As Object, ByRef Percentual As Integer)
    Public Event evProgresso As evProgressoEventHandler

    Public Sub sbIniciar()

        Dim EquevalenciaEstResumoTmp As List(Of basEquivalenciaEstoqueResumo)

        Try

            intTotal = 0
            ' The count and the load use the company from the global configuration; the company
            ' passed to the constructor only builds the business object.
            intContagem = objNegocio.fnConsultaCount(
                Global.Configuracao.Config.Empresa)

            ' A new list on every call, so rerunning never keeps old rows and each evCarregado
            ' gets its own list.
            objProdutoEstoqueResumo = New List(Of basEquivalenciaEstoqueResumo)

            ' Progress is only ever 0 or 100; a handler changing the ByRef literal changes nothing
            ' here.
            RaiseEvent evProgresso(Me, 0)

            ' Para não virar um tiro no pé, limitei a quantidade carregado em 1000 itens.
            ' Para reduzir a quantidade de percurso, apenas trago a primeira página.
            EquevalenciaEstResumoTmp = objNegocio.fnConsultaLimitadorComEstoqueResumo(
                Global.Configuracao.Config.Empresa,
                strcodigoAtual,
                1000)

            ' At most the 1000 rows requested above.
            objProdutoEstoqueResumo.AddRange(EquevalenciaEstResumoTmp)

            RaiseEvent evProgresso(Me, 100)

            ' Joga de volta para a tela.
            RaiseEvent evCarregado(Me, objProdutoEstoqueResumo)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub sbAbortaTrading()

        Try

            blnAbortar = True

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
