''' <summary>
''' Carries one lancamento version filled by LanContabilPadronizadoService.Obter, with debit and
''' credit type ids and their resolved processes.
''' </summary>
Public Class LanContabilPadronizadoDTO

    Public idLancamento As Integer
    Public dtVigencia As Date
    Public dsLancamento As String = ""
    Public idTipoDebio As Short
    Public TipoContabilizacaoDebito As ITipoContabilizacao
    Public idTipoCredito As Short
    Public TipoContabilizacaoCredito As ITipoContabilizacao

End Class
