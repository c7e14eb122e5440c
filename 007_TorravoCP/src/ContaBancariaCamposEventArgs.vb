''' <summary>
''' Event data that passes a bank account view model to handlers, which can set CancelaExecucao and
''' Mensagem to report back to the code that raised it.
''' </summary>
Public Class ContaBancariaCamposEventArgs
    Inherits System.EventArgs

    Public Property CancelaExecucao As Boolean = False
    Public Property Mensagem As String = ""
    Public Property ContaBancaria As GARMETIX.Financeira.FM.Aplicacao.ContaBancariaViewModel

    Public Sub New(parContaBancaria As GARMETIX.Financeira.FM.Aplicacao.ContaBancariaViewModel)
        ContaBancaria = parContaBancaria
    End Sub
End Class
