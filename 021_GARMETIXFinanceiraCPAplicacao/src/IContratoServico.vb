' Declares the persistence of contracts and of their amendment terms: add, update, remove, fetch
' one, list all and an existence check for each. A contract is keyed by management unit, year and
' number, and a term by those three plus its own number. Add and update return a view model, while
' removals and existence checks return Boolean.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

''' <summary>
''' The contract of ContratoServico, as its members implement it.
''' </summary>
Public Interface IContratoServico

    Function Adicionar(parContrato As ContratoViewModel, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As ContratoViewModel
    Function Atualizar(parContrato As ContratoViewModel, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As ContratoViewModel
    ''' <summary>
    ''' Remover and RemoverTermoAditivo take only the PPA database, while add, update and the single
    ''' fetches take both PPA and CPE.
    ''' </summary>
    Function Remover(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataBasePPA As DAODatabase) As Boolean
    Function Obter(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As ContratoViewModel
    Function ObterTodos(parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As ICollection(Of ContratoViewModel)
    ''' <summary>
    ''' The existence checks take the whole view model rather than the key and use only the PPA
    ''' database.
    ''' </summary>
    Function ExisteContrato(parContrato As ContratoViewModel, parDataBasePPA As DAODatabase) As Boolean
    Function AdicionarTermoAditivo(parTermoAditivo As TermoAditivoContratoViewModel, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As TermoAditivoContratoViewModel
    Function AtualizarTermoAditivo(parTermoAditivo As TermoAditivoContratoViewModel, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As TermoAditivoContratoViewModel
    Function RemoverTermoAditivo(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parNumeroTermoAditivo As String, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' ObterTodosTermos takes only the PPA database, unlike ObterTodos, which also takes the CPE
    ''' one.
    ''' </summary>
    Function ObterTodosTermos(parDataBasePPA As DAODatabase) As ICollection(Of TermoAditivoContratoViewModel)
    Function ExisteTermoAditivoContrato(parTermoAditivo As TermoAditivoContratoViewModel, parDataBasePPA As DAODatabase) As Boolean
    Function ObterTermoAditivo(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parNumeroTermoAditivo As String, parDataBasePPA As DAODatabase, parDataBaseCPE As DAODatabase) As TermoAditivoContratoViewModel

End Interface
