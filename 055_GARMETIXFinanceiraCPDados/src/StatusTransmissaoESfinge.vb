Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.ESfingeEnumerator

''' <summary>
''' The situations of an e-Sfinge submission (CODIGO_SITUACAO_TRANSMISSAO of its last occurrence)
''' in which the movement counts as transmitted: sent and being processed by the court, or
''' accepted by it.
''' </summary>
Public Enum status As Short
    Enviado = enuSituacaoTransmissao.PROCESSANDO
    TCE = enuSituacaoTransmissao.SUCESSO
End Enum

''' <summary>
''' The idStatus of a PP integration parameter still pending (StatusIntegracaoPP.PENDENTE), as a
''' number for the SQL text.
''' </summary>
Public NotInheritable Class EnumPendencia
    Public Const Doc_PENDENTE As Integer = StatusIntegracaoPP.PENDENTE
End Class
