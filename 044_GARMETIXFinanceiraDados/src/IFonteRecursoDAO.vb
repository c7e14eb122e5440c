Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por FonteRecursoDAO.
''' </summary>
Public Interface IFonteRecursoDAO
    Inherits IDisposable

    Function Obter(parCdFonteRecurso As Integer, parDataBaseCPC As DAODatabase) As FonteRecurso
    Function ObterTodos(parDataBaseCPC As DAODatabase) As List(Of FonteRecurso)
    Function ObterSQLConsulta() As String
    Function ObterSQLConsulta(parFuncionalidade As enumEngrenagem) As String

End Interface
