' Declares two queries over String date ranges that return lists of the same DTO type. The first
' also takes a Boolean parListaSaldoZerado, and neither takes a database argument.
Imports GARMETIX.Financeira.CP.Dominio

Public Interface IRelConferenciaFonteRecursosRSDao
    Function ObterSaldoPorFonteRecursos(ByVal parDtMesInicial As String,
                                        ByVal parDtMesFinal As String,
                                        ByVal parListaSaldoZerado As Boolean) As List(Of RelConferenciaFonteRecursosRSDTO)

    Function ObterEmpenhosIncorretos(ByVal pardtInicial As String, ByVal pardtFinal As String) As List(Of RelConferenciaFonteRecursosRSDTO)
End Interface
