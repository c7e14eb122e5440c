Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Dados
Imports GARMETIX.Financeira.REINF.Dominio
Imports FluentValidation

''' <summary>
''' Interface de serviço do ProcessoReinf
''' </summary>
Public Interface IProcessoReinfServico
   Inherits IDisposable

   ''' <summary>
   ''' Adiciona um ProcessoReinf 
   ''' </summary>
   ''' <param name="parProcesso">Objeto de ProcessoReinfViewModel</param>
   ''' <param name="parDataBasePPA">DataBase de PPA</param>
   ''' <param name="parDataBaseMovto">DataBase de Movto</param>
   ''' <returns>Objeto de ProcessoReinfViewModel</returns>
   ''' <remarks></remarks>
   Function Adicionar(parProcesso As ProcessoReinfViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As ProcessoReinfViewModel
   ''' <summary>
   ''' Atualiza um ProcessoReinf 
   ''' </summary>
   ''' <param name="parProcesso">Objeto de ProcessoReinfViewModel</param>
   ''' <param name="parDataBasePPA">DataBase de PPA</param>
   ''' <param name="parDataBaseMovto">DataBase de Movto</param>
   ''' <returns>Objeto de ProcessoReinfViewModel</returns>
   ''' <remarks></remarks>
   Function Atualizar(parProcesso As ProcessoReinfViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As ProcessoReinfViewModel
   ''' <summary>
   ''' Obtem um ProcessoReinf por Identificador único
   ''' </summary>
   ''' <param name="parId">Identificador único</param>
   ''' <param name="parDataBasePPA">DataBase de PPA</param>
   ''' <returns>Objeto de ProcessoReinfViewModels</returns>
   ''' <remarks></remarks>
   Function Obter(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase) As ProcessoReinfViewModel

   ''' <summary>
   ''' Looks up by process number together with registration date rather than by id. Parameters
   ''' without ByVal are still passed by value, because that is the Visual Basic default.
   ''' </summary>
   Function Obter(parNrProcesso As String, parDtCadastro As DateTime, parDataBasePPA As DAODatabase) As ProcessoReinfViewModel

   ''' <summary>
   ''' Receives the whole view model, so whichever fields it compares must be filled before the
   ''' call.
   ''' </summary>
   Function ExisteProcesso(parProcesso As ProcessoReinfViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean

   ''' <summary>
   ''' Filters by unidade gestora alone yet returns a single process.
   ''' </summary>
   Function Consultar(ByVal parcdUnidadeGestora As Integer, ByVal parDataBasePPA As DAODatabase) As ProcessoReinfViewModel

   ''' <summary>
   ''' Narrows the UG lookup by supplier and registration date, and still returns a single
   ''' process.
   ''' </summary>
   Function Consultar(ByVal parcdUnidadeGestora As Integer, ByVal parcdFornecedor As Integer, ByVal pardtCadastro As Date, ByVal parDataBasePPA As DAODatabase) As ProcessoReinfViewModel

   '''<summary>
   ''' Exclui Processo
   ''' </summary>
   ''' <param name="parProcesso">Objeto de ProcessoReinf</param >
   ''' <param name="parDataBasePPA">Conexao com PPA</param>
   ''' <param name="parDataBaseMovto">Conexao com movto</param>
   ''' <remarks></remarks>
   Function Excluir(ByVal parProcesso As ProcessoReinfViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean

   ''' <summary>
   ''' Obtem todos os processos vinculados a um fornecedor
   ''' </summary>
   ''' <param name="parCdFornecedor">código do fornecedor</param>
   ''' <param name="parDataBasePPA">DataBase de PPA</param>
   ''' <returns>Lista de Processos</returns>
   ''' <remarks></remarks>
   Function ObterTodosProcessos(ByVal parCdFornecedor As Integer, ByVal parDataBasePPA As DAODatabase) As List(Of ProcessoReinfViewModel)


   ''' <summary>
   ''' Obtem o processo de reinf por fornecedor que sejam de Indicativo de suspensão
   ''' </summary>
   ''' <param name="parCdFornecedor">codigo do fornececdor</param>
   ''' <param name="parDataBasePPA">coneao com o PPA</param>
   ''' <returns>lista de Processo</returns>
   ''' <remarks></remarks>
   Function ObterProcessosPorFornecedor(ByVal parCdFornecedor As Integer, ByVal parDataBasePPA As DAODatabase) As List(Of ProcessoReinfViewModel)

   ''' <summary>
   ''' Obtem o processo para o indicativo de suspensao
   ''' </summary>
   ''' <param name="parcdUnidadeGestora">Codigo da UG</param>
   ''' <param name="parcdFornecedor">codigo do fornecedor</param>
   ''' <param name="parDtEmissaoEmpenho">data de cadastro</param>
   ''' <param name="parDataBasePPA">Conexao com o PPA</param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Function ConsultarPorIndicativoSuspensao(ByVal parcdUnidadeGestora As Integer, ByVal parcdFornecedor As Integer, ByVal parDtEmissaoEmpenho As Date, ByVal parDataBasePPA As DAODatabase) As ProcessoReinfViewModel

   ''' <summary>
   ''' Obtem o processo reinf pelo numero de processo pertencente a ug
   ''' </summary>
   ''' <param name="parcdUnidadeGestora">Unidade Gestora</param>
   ''' <param name="parNrProcesso">numero do precesso</param>
   ''' <param name="parcdFornecedor">idetificador do credor</param>
   ''' <param name="parDtEmissaoEmpenho">data de emissao de empenho</param>
   ''' <param name="parDataBasePPA">database de conexao</param>
   ''' <returns>processo reinf</returns>
   ''' <remarks></remarks>
   Function ObterPorIndicativoSuspensao(ByVal parcdUnidadeGestora As Integer, ByVal parNrProcesso As String, ByVal parcdFornecedor As Integer, ByVal parDtEmissaoEmpenho As Date, ByVal parDataBasePPA As DAODatabase) As ProcessoReinfViewModel

   ''' <summary>
   ''' Obtem o Processo Reinf com base em identificador unico de uma Nota Fiscal de Serviço
   ''' </summary>
   ''' <param name="parIdNotaFiscalServico">Identificador unico de uma Nota Fiscal de Serviço</param>
   ''' <param name="parDataBasePPA">Conexao com PPA</param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Function ObterProcessosPorNotaFiscal(ByVal parIdNotaFiscalServico As Double, ByVal parDataBasePPA As DAODatabase) As ProcessoReinfViewModel

End Interface
