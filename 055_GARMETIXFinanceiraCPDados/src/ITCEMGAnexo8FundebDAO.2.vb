' Declares one disposable listing filtered by a String of unit codes and a Date range, returning
' an ICollection of DTOs.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface ITCEMGAnexo8FundebDAO
    Inherits IDisposable

    Function ObterTodos(ByVal parListacdUnidadeGestora As String,
                        ByVal parDataInicial As Date,
                        ByVal parDataFinal As Date,
                        ByVal parDatabaseMvto As DAODatabase) As ICollection(Of TCEMGAnexo8FundebDTO)

End Interface
