''' <summary>
''' Supplies the fixed field widths of one account layout: a four-digit agency with no agency check
''' digit, and a twelve-digit account with a two-character check digit. CalcularDigitoAgencia
''' returns an empty string for any input, in line with the zero agency check width. Dispose has
''' nothing to release beyond suppressing finalization.
''' </summary>
Public Class InformacoesBancariasDemaisBancosServico
    Implements IInformacoesBancariasServico

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterTamanhoCampoDVAgencia() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoDVAgencia
        Return 0
    End Function

    Public Function ObterTamanhoCampoAgencia() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoAgencia
        Return 4
    End Function

    Public Function ObterTamanhoCampoDVConta() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoDVConta
        Return 2
    End Function

    Public Function ObterTamanhoCampoConta() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoConta
        Return 12
    End Function

    Public Function CalcularDigitoAgencia(parAgencia As String) As String Implements IInformacoesBancariasServico.CalcularDigitoAgencia
        Return ""
    End Function
End Class
