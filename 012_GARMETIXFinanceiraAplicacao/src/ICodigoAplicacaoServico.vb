' Declares lookups of application-code records by ID and by application code, plus a selection
' within a managing unit, each against the passed database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface ICodigoAplicacaoServico
    Inherits IDisposable

    Function Obter(parID As Integer, parDataBaseMovto As DAODatabase) As CodigoAplicacaoViewModel
    Function ObterPorCodigoAplicacao(parCdAplicacao As Integer, parDataBaseMovto As DAODatabase) As CodigoAplicacaoViewModel
    Function Consultar(parcdUG As Short, parDataBaseMovto As DAODatabase) As CodigoAplicacaoViewModel
End Interface
