' Recomputes a CPF's two check digits for FluentValidation: ValidarCpf builds weighted sums over
' the first nine characters and then the first ten, reduces each sum modulo 11 to a digit and
' compares it with character 10 and then character 11, returning False early if the first one
' differs.
Imports FluentValidation.Validators

Public Class ValidacaoCpf
    Inherits PropertyValidator

    Sub New()

        MyBase.New("{PropertyName} não é um CPF válido")
    End Sub

    Protected Overrides Function IsValid(context As PropertyValidatorContext) As Boolean

        IsValid = ValidarCpf(context.PropertyValue)

    End Function

    Private Function ValidarCpf(cpf As String)
        Dim soma As Decimal
        Dim resto As Decimal
        Dim pesoCpf11 As Integer
        Dim pesoCpf10 As Integer
        Dim peso As Integer
        Dim indice As Integer
        Dim auxCpf As String

        auxCpf = String.Format(Trim(cpf), "00000000000")

        indice = 1
        soma = 0
        peso = 2

        ' Weights are read from the literal as two-digit pairs, taking pair number peso.
        Do While indice < 10
            soma = soma + (CDec(Mid("11100908070605040302", (peso * 2) - 1, 2)) * CDec((Mid(auxCpf, indice, 1))))
            indice = indice + 1
            peso = peso + 1
        Loop

        resto = Fix(soma / 11)
        ' Subtracting 11 times the truncated quotient leaves the remainder: a sum of 250 leaves 8,
        ' so the digit is 3.
        soma = soma - resto * 11

        If (soma = 0) Or (soma = 1) Then
            pesoCpf10 = 0
        Else
            pesoCpf10 = 11 - soma
        End If

        If Not (pesoCpf10 = CShort(Mid(auxCpf, 10, 1))) Then
            ValidarCpf = False
            Exit Function
        End If

        'Calculo Para o Segundo Digito'
        indice = 1
        soma = 0
        ' Starting at peso 1 shifts every weight one pair earlier for the ten-character sum.
        peso = 1
        Do While indice < 11
            soma = soma + (CDec(Mid("11100908070605040302", (peso * 2) - 1, 2)) * CDec((Mid(auxCpf, indice, 1))))
            indice = indice + 1
            peso = peso + 1
        Loop

        resto = Fix(soma / 11)
        soma = soma - resto * 11

        If (soma = 0) Or (soma = 1) Then
            pesoCpf11 = 0
        Else
            pesoCpf11 = 11 - soma
        End If

        ValidarCpf = (pesoCpf11 = CShort(Mid(auxCpf, 11, 1)))

    End Function

End Class
