''' <summary>
''' Declares disposable bank-data rules: field lengths for the branch, the account and their check
''' digits, plus the branch check-digit calculation.
''' </summary>
Public Interface IInformacoesBancariasServico
    Inherits IDisposable

    Function ObterTamanhoCampoDVAgencia() As Integer
    Function ObterTamanhoCampoAgencia() As Integer
    Function ObterTamanhoCampoDVConta() As Integer
    Function ObterTamanhoCampoConta() As Integer
    Function CalcularDigitoAgencia(ByVal parAgencia As String) As String
End Interface
