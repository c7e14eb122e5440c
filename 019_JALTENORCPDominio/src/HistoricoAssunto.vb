' Carries one transmission history entry: the operation, its status, the user, the generation and
' transmission times, and the JSON sent and returned.
Imports [AS].Comum

''' <summary>
''' Classe com informações do grid de histórico da empresa.
''' </summary>
Public Class HistoricoAssunto

    Public Property IdRegistroEsfingeOcorre As Integer
    Public Property Operacao As String
    Public Property CodigoRegistroInfo As String
    ''' <summary>
    ''' Takes the shared enumeration values 0 awaiting, 1 transmitted and 2 error.
    ''' </summary>
    Public Property SituacaoTransmissao As ESfingeConstantes.enuSituacaoTransmissao
    Public Property DataHoraGeracao As DateTime
    Public Property DataHoraTransmissao As DateTime
    Public Property Usuario As String
    Public Property JsonEnvio As String
    Public Property CodigoStatusRetorno As String
    Public Property JsonRetorno As String

End Class
