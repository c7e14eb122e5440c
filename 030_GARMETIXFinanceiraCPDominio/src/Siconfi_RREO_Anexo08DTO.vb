''' <summary>
''' Holds one MSC account balance row for the SICONFI RREO Annex 8 report. The row is keyed by
''' nature, resource source, complement, function, subfunction, FNDE split flags and month, and
''' SALDO holds the amount as a Double.
''' </summary>
Public Class Siconfi_RREO_Anexo08DTO

    Public Property CODIGO_PLANO_CONTA_MSC As String
    Public Property NATUREZA As String
    Public Property FONTE_RECURSO As String
    Public Property ES_ASPS_FONTE_RECURSO As String
    Public Property COMPLEMENTO_FONTE As Integer
    Public Property FUNCAO As Integer
    Public Property SUB_FUNCAO As Integer
    Public Property RATEIO_FNDE As String
    Public Property RATEIO_FNDE_GRUPO_3 As String
    Public Property DISPONIBILIDADE_FINANCEIRA As String
    Public Property MES As Integer
    Public Property SALDO As Double

End Class
