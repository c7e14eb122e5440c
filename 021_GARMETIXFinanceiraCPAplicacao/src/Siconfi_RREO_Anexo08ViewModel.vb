''' <summary>
''' Holds one Double SALDO per plan account, nature, resource source and complement, function,
''' subfunction and month, with FNDE apportionment and financial-availability codes as text.
''' </summary>
Public Class Siconfi_RREO_Anexo08_Sem_MSC_ViewModel
    Public Property CODIGO_PLANO_CONTA As String
    Public Property NATUREZA As String
    Public Property FONTE_RECURSO As String
    Public Property ES_ASPS_FONTE_RECURSO As String
    Public Property COMPLEMENTO_FONTE As Integer
    Public Property FUNCAO As Integer
    Public Property SUB_FUNCAO As Integer
    Public Property RATEIO_FNDE As String
    Public Property RATEIO_FNDE_RELACIONAMENTO As String
    Public Property DISPONIBILIDADE_FINANCEIRA As String
    Public Property MES As String
    Public Property SALDO As Double
End Class

''' <summary>
''' Same row shape, keyed by CODIGO_PLANO_CONTA_MSC instead of CODIGO_PLANO_CONTA.
''' RATEIO_FNDE_GRUPO_3 takes the place of RATEIO_FNDE_RELACIONAMENTO, and every other field matches
''' by name and type.
''' </summary>
Public Class Siconfi_RREO_Anexo08ViewModel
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
    Public Property MES As String
    Public Property SALDO As Double
End Class
