''' <summary>
''' Carries search criteria for records: subject, module, transmission status, date range and UG;
''' UGTce may be absent.
''' </summary>
Public Class FiltroEsfinge

    Public Property CodigoRegistroInformacao As String
    Public Property CodigoAssunto As ESfingeConstantes.enuAssuntoTCE
    Public Property ModuloTCE As ESfingeConstantes.ModuloPrestacaoContasTCE
    Public Property CodigoSituacaoTransmissao As ESfingeConstantes.enuSituacaoTransmissaoConsulta
    ''' <summary>
    ''' The text converts to a Date as each instance is built.
    ''' </summary>
    Public Property DataInicial As Date = "01/01/2021"
    Public Property DataFinal As Date
    Public Property UG As Integer
    Public Property UGTce As Integer?
    Public Property ConsideraData As Boolean = True

End Class
