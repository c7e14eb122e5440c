' Event data wrapping a FundamentoLegalViewModel, with a cancel flag and message that handlers can
' set for the raiser to read.
Imports GARMETIX.Financeira.PL.Aplicacao

Public Class FundamentoLegalPadraoCamposEventArgs
    Inherits EventArgs
    Public Property CancelaExecucao As Boolean = False
    Public Property Mensagem As String = ""
    Public Property FundamentoLegal As FundamentoLegalViewModel

    Public Sub New(parFundamentoLegal As FundamentoLegalViewModel)
        Me.FundamentoLegal = parFundamentoLegal
    End Sub
End Class
