' Recomputes a CNPJ's two check digits for FluentValidation: IsValid hands the property value to
' ValidarCnpj, which drops dots, slashes and hyphens, requires 14 characters and compares digits
' built from weighted sums modulo 11 with the last two characters.
Imports FluentValidation.Validators

Public Class ValidacaoCnpj
    Inherits PropertyValidator

    Sub New()
        MyBase.New("{PropertyName} não é um CNPJ válido")
    End Sub

    Protected Overrides Function IsValid(context As PropertyValidatorContext) As Boolean

        IsValid = ValidarCnpj(context.PropertyValue)

    End Function

    Private Function ValidarCnpj(cnpj As String)
        Dim multiplicador1() As Integer = New Integer() {5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
        Dim multiplicador2() As Integer = New Integer() {6, 5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}
        Dim soma As Integer = 0
        Dim resto As Int32
        Dim digito As String
        Dim i As Integer

        ' Blank input passes here, so requiring a value is left to other rules.
        If String.IsNullOrWhiteSpace(cnpj) Then
            Return True
        End If

        cnpj = cnpj.Trim()
        cnpj = cnpj.Replace(".", "")
        cnpj = cnpj.Replace("/", "")
        cnpj = cnpj.Replace("-", "")

        Dim numeros As String = cnpj

        If cnpj.Length <> 14 Then
            Return False
        End If

        numeros = numeros.Substring(0, 12)

        For i = 0 To 11
            soma += Integer.Parse(numeros(i).ToString() * multiplicador1(i))
        Next

        resto = soma Mod 11
        ' Remainders 0 and 1 give digit 0, otherwise 11 minus the remainder: a sum of 102 leaves
        ' 3, so the digit is 8.
        If resto < 2 Then resto = 0 Else resto = 11 - resto
        digito = resto.ToString()
        numeros &= digito

        soma = 0

        ' The second sum also weighs the first check digit appended just above.
        For i = 0 To 12
            soma += Integer.Parse(numeros(i).ToString() * multiplicador2(i))
        Next

        resto = soma Mod 11
        If resto < 2 Then resto = 0 Else resto = 11 - resto
        digito &= resto.ToString()

        Return cnpj.EndsWith(digito)

    End Function

End Class
