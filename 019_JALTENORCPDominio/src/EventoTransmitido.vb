''' <summary>
''' Classe que carrega as informações que serão exibidas na tela (grid).
''' </summary>
Public Class EventoTransmitido

    Public Property IdRegistroEsfinge As Integer
    Public Property CodigoRegistroInfo As String
    Public Property CodigoEvento As ESfingeConstantes.enuAssuntoTCE
    Public Property SituacaoTransmissao As ESfingeConstantes.enuSituacaoTransmissao
    Public Property TipoOperacao As ESfingeConstantes.enuTipoOperacao
    Public Property Json As String
    Public Property Justificativa As String
    Public Property DataHoraGeracao As DateTime
    ''' <summary>
    ''' DateTime is not nullable, so an event not yet transmitted holds DateTime.MinValue here
    ''' unless assigned.
    ''' </summary>
    Public Property DataHoraTransmissao As DateTime

End Class
