' Runs a fixed, ordered list of database update steps against the version stored through
' repPririLio. Each step runs only if the stored version is older than the step's Versao tag, or
' also equal to it when blnVersaoAtual is set. An optional wait message is shown during the run.
' The version read afterwards is returned.
Imports sa_glo_Componentes.MostraMsg

Public Class negPririLio

#Region " Atributos "

    Dim blnVersaoAtual As Boolean

    Dim objRepositorio As repPririLio

    Dim objUpdates As List(Of IUpdateDB)

#End Region

    Public Sub New()

        Try
            objRepositorio = New repPririLio("")
            objUpdates = New List(Of IUpdateDB)

            ' The loop runs steps in list order, so they are added in ascending version order.
            objUpdates.Add(New clsUpdate_06044001())
            objUpdates.Add(New clsUpdate_06044200())
            objUpdates.Add(New clsUpdate_06044201())
            objUpdates.Add(New clsUpdate_06044202())
            objUpdates.Add(New clsUpdate_06044301())
            objUpdates.Add(New clsUpdate_06044302())
            objUpdates.Add(New clsUpdate_06044303())
            objUpdates.Add(New clsUpdate_06044400())
            objUpdates.Add(New clsUpdate_06044500())

        Catch exc As Exception

            Throw exc

        End Try

    End Sub

#Region " Métodos "

    Public Function fnExecutaUpdate(p_blnVersaoAtual As Boolean, p_blnSilencioso As Boolean) As String

        Try

            ' The wait message is opened only when not silent, and the Finally block closes it
            ' under the same condition, even if a step throws.
            If Not p_blnSilencioso Then
                sbIniciaMsgAguarde(-1, -1, "Atualizando banco de dados.")
            End If

            ' Kept in a field because fnVerificaVersao reads it for every step.
            blnVersaoAtual = p_blnVersaoAtual

            For Each tmp As IUpdateDB In objUpdates
                If fnVerificaVersao(tmp.Versao) Then
                    tmp.sbExecutar()
                End If
            Next

            Return objRepositorio.fnRetornaVersao()

        Catch exc As Exception

            Throw exc

        Finally
            If Not p_blnSilencioso Then
                sbFinalizaMsgAguarde()
            End If

        End Try

    End Function

    Public Function fnRetornaVersao() As String

        Try

            Return objRepositorio.fnRetornaVersao()

        Catch exc As Exception

            Throw exc

        End Try

    End Function

    Private Function fnVerificaVersao(p_strVersao As String) As Boolean

        Try

            Dim blnExecuta As Boolean = False

            Dim strVersaoDB As String
            ' The version is re-read for each step, so each comparison uses the value the
            ' repository holds at that moment.
            strVersaoDB = objRepositorio.fnRetornaVersao()

            ' A blank stored version is first saved as "06044001" and then treated as that
            ' version.
            If strVersaoDB.Trim = "" Then
                objRepositorio.sbAtualizaVersao("06044001")
                strVersaoDB = "06044001"
            End If

            ' Versions are compared as trimmed, upper-cased strings. With stored "06044200" and
            ' step "06044201", "<" is true, so the step runs. With step "06044200", the step runs
            ' only when blnVersaoAtual allows "<=".
            If Not blnVersaoAtual Then
                If strVersaoDB.Trim.ToUpper < p_strVersao.Trim.ToUpper Then
                    blnExecuta = True
                End If
            Else
                If strVersaoDB.Trim.ToUpper <= p_strVersao.Trim.ToUpper Then
                    blnExecuta = True
                End If
            End If

            Return blnExecuta

        Catch exc As Exception

            Throw exc

        End Try

    End Function

#End Region

End Class
