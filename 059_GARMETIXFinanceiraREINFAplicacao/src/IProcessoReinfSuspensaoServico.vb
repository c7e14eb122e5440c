Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports FluentValidation

''' <summary>
''' Every method here uses only the PPA connection, and the interface does not inherit
''' IDisposable. Remover takes a process id and ends that process's suspension rather than
''' deleting a row given by a view model. Identifier types are not uniform. The suspension id is
''' a String in the detailed Obter and in ObterUltimoIndSuspensaoValido.
''' ObterUltimoIndicativoSuspensao returns an Integer and is keyed by process number, while the
''' other lookups use the process id. Parameters written without ByVal are still passed by value.
''' </summary>
Public Interface IProcessoReinfSuspensaoServico
   ''' <summary>
   ''' adcicona um Suspensao a um processo
   ''' </summary>
   ''' <param name="parProcesso">processo de reinf</param>
   ''' <param name="parDataBasePPA">conexao com o PPA</param>
   ''' <returns>True se adicionado</returns>
   ''' <remarks></remarks>
   Function Adicionar(parProcesso As ProcessoReinfSuspensaoViewModel, parDataBasePPA As DAODatabase) As Boolean
   ''' <summary>
   ''' salva uma alteracao
   ''' </summary>
   ''' <param name="parProcesso">processo alterado</param>
   ''' <param name="parDataBasePPA">conexao com o PPA</param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Function Atualizar(parProcesso As ProcessoReinfSuspensaoViewModel, parDataBasePPA As DAODatabase) As Boolean
   ''' <summary>
   ''' Terminar uma suspensao
   ''' </summary>
   ''' <param name="parProcessoId">id do processo</param>
   ''' <param name="parDataBasePPA">conexao com o PPA</param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Function Remover(parProcessoId As Integer, parDataBasePPA As DAODatabase) As Boolean
   ''' <summary>
   ''' Obtem a lista de suspensões ativas de um processo
   ''' </summary>
   ''' <param name="parProcessoId">identificador do processo</param>
   ''' <param name="parDataBasePPA">Conexão com PPA</param>
   ''' <returns>lista de suspensões ativas</returns>
   ''' <remarks></remarks>
   Function Obter(parProcessoId As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ProcessoReinfSuspensaoViewModel)


   ''' <summary>
   ''' Obtem a suspensão pelo indicativo o processo e o id da suspensão
   ''' </summary>
   ''' <param name="parProcessoId">Identificador do processoReinf</param>
   ''' <param name="parIdSuspensao">id da suspensao</param>
   ''' <param name="parIdIndicativo">identificador do indicativo</param>
   ''' <param name="parDataBasePPA">conexão com PPA</param>
   ''' <returns>suspensao de um processo reinf</returns>
   ''' <remarks></remarks>
   Function Obter(parProcessoId As Integer, parIdSuspensao As String, parIdIndicativo As Integer, parDataBasePPA As DAODatabase) As ProcessoReinfSuspensaoViewModel

   ''' <summary>
   ''' verifica se a suspensao ja foi enviada ao reinf
   ''' </summary>
   ''' <param name="parProcessoId">id do processo</param>
   ''' <param name="parDataBasePPA">conexao com o ppa</param>
   ''' <returns>booleano se foi enviado</returns>
   ''' <remarks></remarks>
   Function FoiEnviadoaoReinf(parProcessoId As Integer, parDataBasePPA As DAODatabase) As Boolean

   ''' <summary>
   ''' verifica qual o identificador da ultima suspensão de um prosseso
   ''' </summary>
   ''' <param name="parNrProcesso">número do processo</param>
   ''' <param name="parDatabasePPA">conexão com a base de PPA</param>
   ''' <returns>id da suspsensao</returns>
   ''' <remarks></remarks>
   Function ObterUltimoIndicativoSuspensao(ByVal parNrProcesso As String, ByVal parDatabasePPA As DAODatabase) As Integer

   ''' <summary>
   ''' verifica qual o identificador da ultima suspensão válida de um prosseso
   ''' </summary>
   ''' <param name="parIdProcesso">identificador do processo</param>
   ''' <param name="parDatabasePPA">conexão com a base de PPA</param>
   ''' <returns>id da suspsensao válida</returns>
   ''' <remarks></remarks>
   Function ObterUltimoIndSuspensaoValido(ByVal parIdProcesso As Integer, ByVal parDatabasePPA As DAODatabase) As String

End Interface
