''' <summary>
''' Supplies the fixed field widths of one account layout: a four-digit agency with an agency check
''' width of 0, and a five-digit account with a one-character check digit. In line with that zero
''' width, CalcularDigitoAgencia returns an empty string for every input. Dispose(Boolean) is empty,
''' so Dispose only suppresses finalization.
''' </summary>
Public Class InformacoesBancariasItauServico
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
        Return 1
    End Function

    Public Function ObterTamanhoCampoConta() As Integer Implements IInformacoesBancariasServico.ObterTamanhoCampoConta
        Return 5
    End Function

    Public Function CalcularDigitoAgencia(parAgencia As String) As String Implements IInformacoesBancariasServico.CalcularDigitoAgencia
        Return ""
    End Function
End Class
