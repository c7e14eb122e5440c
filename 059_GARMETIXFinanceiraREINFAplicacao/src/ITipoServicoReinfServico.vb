Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Dados
Imports GARMETIX.Financeira.REINF.Dominio

''' <summary>
''' InsereDadosIniciais writes the fixed service types through the connection named DB. Obter
''' takes the code as a Double to match TipoServicoReinfViewModel.Codigo. Its connection
''' parameter is named parDataBasePA, not parDataBasePPA, so calls that pass arguments by name
''' must use that spelling.
''' </summary>
Public Interface ITipoServicoReinfServico

   Inherits IDisposable
   ''' <summary>
   ''' insere um serviço fixo do REINF
   ''' </summary>
   ''' <param name="DB">banco de dados</param>
   ''' <returns>sucess ou não</returns>
   ''' <remarks></remarks>
   Function InsereDadosIniciais(ByVal DB As DAODatabase) As Boolean

   ''' <summary>
   ''' Obter um tipo de serviço por codigo 
   ''' </summary>
   ''' <param name="parCodigo">identificador único</param>
   ''' <returns>um TipoServicoReinfViewModel</returns>
   ''' <remarks></remarks>
   Function Obter(ByVal parCodigo As Double, ByVal parDataBasePA As DAODatabase) As TipoServicoReinfViewModel

   ''' <summary>
   ''' Retorna todos os tipos de serviço cadastrados
   ''' </summary>
   ''' <param name="parDataBasePPA">conexao com o banco</param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Function ObterTiposServicoReinf(ByVal parDataBasePPA As DAODatabase) As List(Of TipoServicoReinfViewModel)

End Interface
