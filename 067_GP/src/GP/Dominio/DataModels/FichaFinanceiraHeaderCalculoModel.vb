' Carries one calculation header record as plain auto-properties, without logic.
Namespace GP.Dominio.DataModels
Public Class FichaFinanceiraHeaderCalculoModel
    Public Property ID As Integer
    Public Property cdMatricula As Integer
    Public Property sqContrato As Integer
    Public Property dtCompetencia As Date
    Public Property tpCalculo As Integer
    Public Property sqHabilitacao As Integer
    Public Property nrReciboPagto As Integer
    ''' <summary>
    ''' Being a non-nullable Date, an unset value reads as Date.MinValue.
    ''' </summary>
    Public Property dtEnvioFila_eSocial As Date
End Class
End Namespace
