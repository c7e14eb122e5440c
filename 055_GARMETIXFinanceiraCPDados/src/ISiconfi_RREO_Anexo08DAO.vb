' Declares one query that returns a DTO list for a month range passed as Short values.
Imports GARMETIX.Financeira.CP.Dominio


Public Interface ISiconfi_RREO_Anexo08DAO
    Function ObterValoresSiconfi_RREO_Anexo08DAO(ByVal parDtMesInicial As Short, ByVal parDtMesFinal As Short) As List(Of Siconfi_RREO_Anexo08DTO)
End Interface
