Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports FluentValidation

''' <summary>
''' Interface de serviço do ParametroEFDReinf
''' </summary>
Public Interface IParametroEFDReinfServico
   Inherits IDisposable
   ''' <summary>
   '''  Adicionar um Parametro EFD REINF
   ''' </summary>
   ''' <param name="parParametroEFDReinf">Objeto de ParametroEFDReinfViewModel</param>
   ''' <param name="parDataBasePPA">DataBase de PPA</param>
   ''' <param name="parDataBaseMovto">DataBase de movimento</param>
   ''' <returns>Objeto de ParametroEFDReinfViewModel</returns>
   ''' <remarks></remarks>
   Function Adicionar(ByVal parParametroEFDReinf As ParametroEFDReinfViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As ParametroEFDReinfViewModel

   ''' <summary>
   '''  Atualizar um Parametro EFD REINF
   ''' </summary>
   ''' <param name="parParametroEFDReinf">Objeto de ParametroEFDReinfViewModel</param>
   ''' <param name="parDataBasePPA">DataBase de PPA</param>
   ''' <param name="parDataBaseMovto">DataBase de movimento</param>
   ''' <returns>Objeto de ParametroEFDReinfViewModel</returns>
   ''' <remarks></remarks>
   Function Atualizar(ByVal parParametroEFDReinf As ParametroEFDReinfViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As ParametroEFDReinfViewModel

   ''' <summary>
   ''' Obtem um Parametro EFD REINF
   ''' </summary>
   ''' <param name="parId">Identificador único</param>
   ''' <param name="parDataBasePPA">DataBase de PPA</param>
   ''' <returns>Objeto de ParametroEFDReinfViewModel</returns>
   ''' <remarks></remarks>
   Function Obter(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase) As ParametroEFDReinfViewModel


End Interface
