' Supplies the field widths for a four-digit agency with a two-character check and a nine-digit
' account with a one-character check, and computes the agency check. CalcularDigitoAgencia
' validates and zero-pads the agency and takes a first digit from a modulo-10 rule. It then takes
' a second digit from a modulo-11 sum over the agency plus that first digit. The second step can
' change the first digit through its ByRef argument, so the first digit is read only after that
' step.
Imports GARMETIX.Financeira.Utils

Public Class InformacoesBancariasBanrisulServico
    Implements IInformacoesBancariasServico

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterTamanhoCampoDVAgencia() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoDVAgencia
        Return 2
    End Function

    Public Function ObterTamanhoCampoAgencia() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoAgencia
        Return 4
    End Function

    Public Function ObterTamanhoCampoDVConta() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoDVConta
        Return 1
    End Function

    Public Function ObterTamanhoCampoConta() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoConta
        Return 9
    End Function

    Private Function ValidarAgencia(ByRef parAgencia As String) As Boolean
        If String.IsNullOrEmpty(parAgencia) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi informado o código da agência.")
        If parAgencia.Length > ObterTamanhoCampoAgencia() Then TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("O número da agência informado é maior do que o tamanho permitido pelo Banco ({0}).", ObterTamanhoCampoAgencia()))
        parAgencia = parAgencia.PadLeft(ObterTamanhoCampoAgencia, Convert.ToChar("0"))
        Return True
    End Function

    Private Function Calcular1DigitoAgencia(parAgencia As String) As Integer
        Dim MULTIPLICACAO() As Integer = {1, 2, 1, 2}
        Dim i As Integer = 0
        Dim TOTAL As Integer = 0
        Dim DIGITO1 As Integer

        For i = 0 To parAgencia.Length - 1
            DIGITO1 = CInt(parAgencia.Chars(i).ToString()) * MULTIPLICACAO(i)
            ' A product of 10 or more is cut by 9, which equals the sum of its two digits. The
            ' total is then raised to the next multiple of 10. For "1234" the parts are 1+4+3+8 =
            ' 16, so the first digit is 10-6 = 4.
            If DIGITO1 >= 10 Then DIGITO1 -= 9
            TOTAL += DIGITO1
        Next
        DIGITO1 = TOTAL Mod 10
        If DIGITO1 <> 0 Then DIGITO1 = 10 - DIGITO1
        Return DIGITO1
    End Function

    Private Function CalcularSoma2DigitoAgencia(par1Digito As Integer, parAgencia As String) As Integer
        Dim MULTIPLICACAO() As Integer = {6, 5, 4, 3, 2}
        Dim i As Integer = 0
        Dim TOTAL As Integer = 0

        ' The first digit becomes a fifth character, so the five weights cover the agency and that
        ' digit. For "1234" with 4 the sum is 6+10+12+12+8 = 48, and 48 Mod 11 = 4 gives a second
        ' digit of 11-4 = 7, so the result is "47".
        parAgencia = parAgencia + par1Digito.ToString

        For i = 0 To parAgencia.Length - 1
            TOTAL += CInt(parAgencia.Chars(i).ToString()) * MULTIPLICACAO(i)
        Next

        Return TOTAL
    End Function

    Private Function Calcular2DigitoAgencia(ByRef par1Digito As Integer, parAgencia As String) As Integer
        Dim DIGITO2 As Integer = CalcularSoma2DigitoAgencia(par1Digito, parAgencia) Mod 11
        ' A remainder of 1 has no one-digit result, so the first digit is raised by one, with 9
        ' wrapping to 0, and the sum is redone. For "0016" the first digit 6 gives 34 Mod 11 = 1;
        ' the digit then becomes 7, 36 Mod 11 = 3, and the result is "78".
        If DIGITO2 = 1 Then
            par1Digito = If(par1Digito = 9, 0, par1Digito + 1)
            DIGITO2 = CalcularSoma2DigitoAgencia(par1Digito, parAgencia) Mod 11
        End If
        ' A remainder of 0 stays 0, and a remainder from 2 to 10 becomes 11 minus it, so the
        ' second digit is always a single character.
        If DIGITO2 > 1 Then DIGITO2 = 11 - DIGITO2
        Return DIGITO2
    End Function

    Public Function CalcularDigitoAgencia(parAgencia As String) As String Implements IInformacoesBancariasServico.CalcularDigitoAgencia
        If Not ValidarAgencia(parAgencia) Then Return ""
        Dim DIGITO1 As Integer = Calcular1DigitoAgencia(parAgencia)
        Dim DIGITO2 As Integer = Calcular2DigitoAgencia(DIGITO1, parAgencia)
        Return DIGITO1.ToString + DIGITO2.ToString
    End Function

End Class
