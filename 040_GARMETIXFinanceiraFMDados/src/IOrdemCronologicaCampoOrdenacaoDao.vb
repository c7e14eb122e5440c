' Data-access contract for the sort fields of a chronological order, on the PPA database. Obter
' and Remover target one field by its id, while ObterTodos and RemoverTodos cover all fields under
' one order id. Writes return the entity instead of a success flag.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IOrdemCronologicaCampoOrdenacaoDao
    Inherits IDisposable

#Region "Métodos"

    Function Obter(ByVal parId As Int32, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacao
    Function ObterTodos(ByVal parIdOrdemCronologica As Integer, ByVal parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaCampoOrdenacao)
    Function Adicionar(ByVal parOrdemCronologicaCampoOrdenacao As OrdemCronologicaCampoOrdenacao, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacao
    Function Atualizar(ByVal parOrdemCronologicaCampoOrdenacao As OrdemCronologicaCampoOrdenacao, ByVal parDataBasePPA As DAODatabase) As OrdemCronologicaCampoOrdenacao
    Function Remover(ByVal parId As Int32, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function RemoverTodos(ByVal parIdOrdemCronologica As Int32, ByVal parDataBasePPA As DAODatabase) As Boolean

#End Region

End Interface
