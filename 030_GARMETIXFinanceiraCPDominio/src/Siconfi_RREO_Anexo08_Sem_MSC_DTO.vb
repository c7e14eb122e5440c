''' <summary>
''' One balance row for the education annex, keyed by account, nature, resource source with its
''' complement, function, subfunction and month.
''' </summary>
Public Class Siconfi_RREO_Anexo08_Sem_MSC_DTO
    Public Property CODIGO_PLANO_CONTA As String
    Public Property NATUREZA As String
    Public Property FONTE_RECURSO As String
    Public Property ES_ASPS_FONTE_RECURSO As String

    ''' <summary>
    ''' Completa a Res_Fonte com o complemento vindo da conta bancária
    ''' </summary>
    Public Property COMPLEMENTO_FONTE As Integer

    ''' <summary>
    ''' Função
    ''' </summary>
    Public Property FUNCAO As Integer

    ''' <summary>
    ''' Sub-Função 
    ''' </summary>
    Public Property SUB_FUNCAO As Integer

    Public Property RATEIO_FNDE As String
    Public Property RATEIO_FNDE_RELACIONAMENTO As String
    Public Property DISPONIBILIDADE_FINANCEIRA As String
    Public Property MES As Integer
    Public Property SALDO As Double
End Class
