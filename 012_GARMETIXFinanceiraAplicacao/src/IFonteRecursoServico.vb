' Resource source contract over a database passed as parDataBaseCPC: one by Integer code, all as a
' List, and two Consultar forms, the second selected by an enumEngrenagem value.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IFonteRecursoServico
    Inherits IDisposable

    Function Obter(parCdFonteRecurso As Integer, parDataBaseCPC As DAODatabase) As FonteRecursoViewModel
    Function ObterTodos(parDataBaseCPC As DAODatabase) As List(Of FonteRecursoViewModel)
    Function Consultar(parDataBaseCPC As DAODatabase) As FonteRecursoViewModel
    Function Consultar(ByVal parFuncionalidade As enumEngrenagem, parDataBaseCPC As DAODatabase) As FonteRecursoViewModel

End Interface
