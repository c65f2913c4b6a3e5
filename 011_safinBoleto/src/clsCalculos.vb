''' <summary>
''' Shared check-digit calculators; the private constructor stops anyone from creating an instance.
''' Calcula_MOD11_Base7 uses weights 2 to 7 and can return "P". The three other routines use weights
''' 2 to 9, cycled from the rightmost digit, and differ only in how they map the result. Non-digit
''' characters make the implicit conversions throw.
''' </summary>
Public Class clsCalculos
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Lenner shrinks every pass, so each digit is read from the right. For "12": 2*2 + 1*3 = 7,
    ''' the remainder is 7, and the digit is 4.
    ''' </summary>
    Public Shared Function Calcula_MOD11_Base7(entrada As String) As String
        'Pesos de 2 a 7 aplicados ciclicamente da direita para a esquerda
        'Os resultados dos produtos são somados
        'No resto da divisão da soma por 11 é aplicada a seguinte Regra:
        'Se Resto = 0 Então DV = 0; Se Resto = 1 Então DV = P; Senão DV = 11 - resto
        If entrada Is Nothing OrElse entrada.Length <= 0 Then
            Throw New Exception("Erro MOD11_Base7 (Numeros de caracteres inválido). (" & entrada & ")")
        End If
        Dim Soma As Integer, Retorno As Object
        Dim Resto As Integer, Multiplica As Integer, Mult As Integer
        Multiplica = 2
        Soma = 0
        Dim i As Integer
        Dim Lenner As Integer = entrada.Length
        For i = 0 To Lenner - 1
            Mult = (CType(entrada.Substring(Lenner - 1, 1), Integer) * Multiplica)
            Multiplica = Multiplica + 1
            Lenner = Lenner - 1
            If (Multiplica > 7) Then
                Multiplica = 2
            End If
            Soma = Soma + Mult
        Next i
        Resto = Soma Mod 11
        If (Resto = 1) Then
            Retorno = "P" 'Letra P (Entrada com erro)
        ElseIf (Resto = 0) Then
            Retorno = "0" 'Digito Zero
        Else
            Retorno = 11 - Resto 'Digito retornado da DAC
        End If
        Return Retorno
    End Function

    ''' <summary>
    ''' When 11 minus the remainder gives 10 or 11, the result is set to 0 and then to 1. A zero
    ''' from this routine therefore always comes back as 1.
    ''' </summary>
    Public Shared Function Calcula_MOD11(numero As String) As Integer
        Dim i As Integer
        Dim Total As Integer = 0
        Dim Mult As Integer = 2
        For i = numero.Length - 1 To 0 Step -1
            Total = Total + (numero.Substring(i, 1) * Mult)
            If (Mult < 9) Then
                Mult = Mult + 1
            Else
                Mult = 2
            End If
        Next
        Dim DAC As Integer = 11 - (Total Mod 11)
        If DAC > 9 Then DAC = 0
        If DAC = 0 Then DAC = 1
        Return DAC
    End Function

    ''' <summary>
    ''' Results of 10, 11 or 0 become 1. For example, a total of 22 leaves remainder 0, and 11 - 0 =
    ''' 11 becomes 1.
    ''' </summary>
    Public Shared Function Calcula_MOD11_Safra(numero As String) As Integer
        Dim i As Integer
        Dim Total As Integer = 0
        Dim Mult As Integer = 2
        For i = numero.Length - 1 To 0 Step -1
            Total = Total + (numero.Substring(i, 1) * Mult)
            If (Mult < 9) Then
                Mult = Mult + 1
            Else
                Mult = 2
            End If
        Next
        Dim DAC As Integer = 11 - (Total Mod 11)
        If DAC > 9 Or DAC = 0 Then DAC = 1
        Return DAC
    End Function

    ''' <summary>
    ''' Results of 10 or 11 become 0, so a total of 22 gives 0.
    ''' </summary>
    Public Shared Function Calcula_MOD11Santander(p_strNossoNumero As String) As Integer
        Try
            Dim intMultiplicador As Integer = 2
            Dim intSoma As Integer = 0
            Dim intResto As Integer = 0
            Dim intDigito As Integer = 0

            For intIndice = p_strNossoNumero.Length - 1 To 0 Step -1
                intSoma = intSoma + (p_strNossoNumero.Substring(intIndice, 1) * intMultiplicador)
                If intMultiplicador < 9 Then
                    intMultiplicador = intMultiplicador + 1
                Else
                    intMultiplicador = 2
                End If
            Next
            intResto = intSoma Mod 11
            intDigito = 11 - intResto
            If intDigito > 9 Then intDigito = 0
            Return intDigito
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
