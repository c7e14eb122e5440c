' Declares one query that returns a list of DTOs for a month range given as Strings. It takes no
' database argument and does not inherit IDisposable.
Imports GARMETIX.Financeira.CP.Dominio

Public Interface IRelConferenciaDDRFonteRecursosSCDao
        Function ObterSaldoPorFonteRecursos(ByVal parDtMesInicial As String,
                                            ByVal parDtMesFinal As String) As List(Of RelConferenciaDDRFonteRecursosSCDTO)
End Interface
