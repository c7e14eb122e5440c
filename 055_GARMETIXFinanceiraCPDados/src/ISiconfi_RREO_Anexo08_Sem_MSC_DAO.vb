' Declares the Sem_MSC counterpart of the Anexo08 query, with the same Short month-range
' parameters and its own DTO type.
Imports GARMETIX.Financeira.CP.Dominio


Public Interface ISiconfi_RREO_Anexo08_Sem_MSC_DAO
    Function ObterValoresSiconfi_RREO_Anexo08_Sem_MSC_DAO(ByVal parDtMesInicial As Short, ByVal parDtMesFinal As Short) As List(Of Siconfi_RREO_Anexo08_Sem_MSC_DTO)
End Interface
