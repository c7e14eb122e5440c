Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por GrupoNaturezaReceitaDao.
''' </summary>
Public Interface IGrupoNaturezaReceitaDao
    Inherits IDisposable

    Function ObterTodos(paridNaturezaReceita As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of GrupoNaturezaReceita)

End Interface
