''' <summary>
''' Loads SELLOUT records for one company and group over a date range as soon as it is constructed.
''' sbCriar gets a repository from facSELLOUT.fnConstruir and passes both dates formatted as
''' yyyyMMdd text. On any failure it writes a log entry through NegLog.sbGravaLog and throws a new
''' exception that carries the original as its inner exception. SELLOUT_R exposes the list the
''' repository returned, unchanged.
''' </summary>
Public Class basSELLOUT

    Private objSELLOUT_R As List(Of basSELLOUT_R)
    Private objRepositorio As ISELLOUT

    Public Sub New(p_strEmpresa As String, p_strGrupo As String, p_dtpInicial As DateTime, p_dtpFinal As DateTime)
        Try
            sbCriar(p_strEmpresa, p_strGrupo, p_dtpInicial, p_dtpFinal)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbCriar(p_strEmpresa As String, p_strGrupo As String, p_dtpInicial As DateTime, p_dtpFinal As DateTime)
        Try
            objRepositorio = facSELLOUT.fnConstruir
            objSELLOUT_R = objRepositorio.fnConsultaSELLOUT_R(p_strEmpresa, p_strGrupo, Format(p_dtpInicial, "yyyyMMdd"), Format(p_dtpFinal, "yyyyMMdd"))

        Catch ex As Exception
            sa_glo_Componentes.NegLog.sbGravaLog("", "Erro ao criar o objeto basSELLOUT", ex.Message, "IntegradorElroroELTARIO", "sbCriar", True, 0L)
            Throw New Exception("Erro ao criar o objeto basSELLOUT", ex)
        End Try
    End Sub

#Region "Propriedades da classe"
    Public ReadOnly Property SELLOUT_R As List(Of basSELLOUT_R)
        Get
            Return objSELLOUT_R
        End Get
    End Property

#End Region

End Class
