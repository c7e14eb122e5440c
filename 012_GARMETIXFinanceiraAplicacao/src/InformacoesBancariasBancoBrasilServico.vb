' Supplies the field widths for a four-digit agency and an eight-digit account, each followed by a
' one-character check digit, and computes the agency check digit. CalcularDigitoAgencia first
' sends the agency through ValidarAgencia, which reports a missing or too-long value and pads the
' agency with zeros. It then applies a modulo-11 sum with the weights 5, 4, 3, 2.
Imports GARMETIX.Financeira.Utils

Public Class InformacoesBancariasBancoBrasilServico
    Implements IInformacoesBancariasServico

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterTamanhoCampoDVAgencia() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoDVAgencia
        Return 1
    End Function

    Public Function ObterTamanhoCampoAgencia() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoAgencia
        Return 4
    End Function

    Public Function ObterTamanhoCampoDVConta() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoDVConta
        Return 1
    End Function

    Public Function ObterTamanhoCampoConta() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoConta
        Return 8
    End Function

    Private Function ValidarAgencia(ByRef parAgencia As String) As Boolean
        If String.IsNullOrEmpty(parAgencia) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi informado o código da agência.")
        If parAgencia.Length > ObterTamanhoCampoAgencia() Then TratamentoExcecoes.sugRepassaMensagemExcecao(String.Format("O número da agência informado é maior do que o tamanho permitido pelo Banco ({0}).", ObterTamanhoCampoAgencia()))
        ' PadLeft only adds leading zeros up to ObterTamanhoCampoAgencia and never trims, so "12"
        ' becomes "0012" and each position lines up with one of the four weights in
        ' CalcularDigitoAgencia.
        parAgencia = parAgencia.PadLeft(ObterTamanhoCampoAgencia, Convert.ToChar("0"))
        Return True
    End Function

    Public Function CalcularDigitoAgencia(parAgencia As String) As String Implements IInformacoesBancariasServico.CalcularDigitoAgencia
        Dim MULTIPLICACAO() As Integer = {5, 4, 3, 2}
        Dim i As Integer = 0
        Dim TOTAL As Integer = 0
        Dim MODULO As Integer

        If Not ValidarAgencia(parAgencia) Then Return ""

        For i = 0 To parAgencia.Length - 1
            ' Each character is converted with CInt as a single decimal digit, so the padded
            ' agency must hold digits only.
            TOTAL += CInt(parAgencia.Chars(i).ToString()) * MULTIPLICACAO(i)
        Next i

        ' Worked example: "1234" sums to 1*5+2*4+3*3+4*2 = 30, and 300 Mod 11 = 3, giving "3";
        ' "0006" sums to 12, and 120 Mod 11 = 10, which the next line turns into "X".
        MODULO = (TOTAL * 10) Mod 11
        If MODULO = 10 Then Return "X"
        If MODULO = 11 Then Return "0"
        Return MODULO.ToString
    End Function

End Class
