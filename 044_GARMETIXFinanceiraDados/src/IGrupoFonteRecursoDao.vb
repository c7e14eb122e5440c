Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por GrupoFonteRecursoDao.
''' </summary>
Public Interface IGrupoFonteRecursoDao
    Inherits IDisposable

    Function Obter(parCodigo As Integer, parDataBaseMovto As DAODatabase) As GrupoFonteRecurso
    Function ObterSQLConsulta() As String

End Interface
