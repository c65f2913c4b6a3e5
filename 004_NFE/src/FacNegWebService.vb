' Picks an INegWebService by UF and production flag: UfWebService.PE passes with both flag
' branches empty, so Nothing is returned, while any other UF throws and the catch rethrows it.
Option Strict Off
Option Explicit On
Public Class FacNegWebService

    Private Sub New()

    End Sub

    Public Shared Function fnCriarWebService(p_Uf As UfWebService, p_Producao As Boolean) As INegWebService
        Try


            Select Case p_Uf

                Case UfWebService.PE

                    If (p_Producao) Then
                    Else
                    End If


                Case Else
                    Throw New Exception("Uf inválida para criação do WebService.")


            End Select

        Catch ex As Exception
            Throw

        End Try

        Return Nothing
    End Function


End Class
