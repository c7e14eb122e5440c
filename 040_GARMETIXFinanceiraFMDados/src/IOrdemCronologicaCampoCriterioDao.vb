' Data-access contract for the criterion fields of a chronological order, on the PPA database. A
' single field is addressed by its own id, while ObterTodos and RemoverTodos act on every field of
' one order id. Adicionar and Atualizar hand back an entity rather than a Boolean.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IOrdemCronologicaCampoCriterioDao
    Inherits IDisposable

#Region "Métodos"

    Function Obter(ByVal parId As Int32, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaCampoCriterio
    Function ObterTodos(ByVal parIdOrdemCronologica As Integer, ByVal parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaCampoCriterio)
    Function Adicionar(ByVal parOrdemCronologicaCampoCriterio As OrdemCronologicaCampoCriterio, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaCampoCriterio
    Function Atualizar(ByVal parOrdemCronologicaCampoCriterio As OrdemCronologicaCampoCriterio, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaCampoCriterio
    Function Remover(ByVal parId As Int32, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function RemoverTodos(ByVal parIdOrdemCronologica As Int32, ByVal parDataBasePPA As DAODatabase) As Boolean

#End Region

End Interface
