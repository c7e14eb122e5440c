' Declares the disposable service contract for REINF taxpayer records, exchanged as
' ContribuinteReinfViewModel. Adicionar, Atualizar and Excluir take both the PPA and movement
' DAODatabase connections, every lookup takes the PPA connection, and ObterUGSporContribuinte also
' takes the movement one. Callers own the instance and should dispose it.
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports FluentValidation

''' <summary>
''' Interface de serviço do contribuinte do reinf
''' </summary>
Public Interface IContribuinteReinfServico
   Inherits IDisposable

   ''' <summary>
   ''' Looks up by validity date plus management unit code, unlike the id-based overload below.
   ''' </summary>
   Function Obter(ByVal parDataVigencia As DateTime, ByVal parCodigoUnidadeGestora As Integer, ByVal parDataBasePPA As DAODatabase) As ContribuinteReinfViewModel

   Function Obter(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase) As ContribuinteReinfViewModel

   Function Adicionar(ByVal parContribuinte As ContribuinteReinfViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean

   Function Atualizar(ByVal parContribuinte As ContribuinteReinfViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean

   ''' <summary>
   ''' Exclusion goes by id alone, while Adicionar and Atualizar take the whole view model.
   ''' </summary>
   Function Excluir(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean

   Function ObterPorUG(ByVal parUG As Integer, ByVal parDatabasePPA As DAODatabase) As ContribuinteReinfViewModel

   Function ObterListaPorUG(ByVal parCodigoUnidadeGestora As Integer, ByVal parDataBasePPA As DAODatabase) As List(Of ContribuinteReinfViewModel)

   Function Consultar(ByVal parCodigoUnidadeGestora As Integer, ByVal parDataBasePPA As DAODatabase) As ContribuinteReinfViewModel

   Function ObterUGSporContribuinte(ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMvto As DAODatabase) As List(Of ContribuinteReinfViewModel)

   Function ObterListaContribuinteVigente(ByVal parDataBasePPA As DAODatabase) As List(Of ContribuinteReinfViewModel)

   Function EhUltimaDataVigencia(ByVal parId As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean

End Interface
