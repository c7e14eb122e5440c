' A disposable contract to read PPAProgramaObjetivoMeta by ID, in full or by program ID, and to
' add or remove records.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IPPAProgramaObjetivoMetaDAO
  Inherits IDisposable

  Function Obter(ByVal parID As Integer, ByVal parDataBasePPA As DAODatabase) As PPAProgramaObjetivoMeta
  Function ObterTodos(ByVal parDataBasePPA As DAODatabase) As ICollection(Of PPAProgramaObjetivoMeta)

  Function ObterMetaPorPrograma(ByVal parIDPrograma As Integer, ByVal parDataBasePPA As DAODatabase) As ICollection(Of PPAProgramaObjetivoMeta)
  Function Adicionar(ByVal parPPAProgramaObjetivoMeta As PPAProgramaObjetivoMeta, ByVal parDataBasePPA As DAODatabase) As Boolean
  ''' <summary>
  ''' Remover's key is named for a PPA program, like ObterMetaPorPrograma's argument, rather than
  ''' the record ID that Obter takes.
  ''' </summary>
  Function Remover(ByVal idPPAPrograma As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
