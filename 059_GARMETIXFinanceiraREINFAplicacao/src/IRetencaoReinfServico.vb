' Declares a disposable query contract that turns a retention filter into REINF retention rows,
' taking the movement connection before the PPA one.
Imports VBLibrary

''' <summary>
''' Interface de serviço das retenções do reinf
''' </summary>
Public Interface IRetencaoReinfServico
   Inherits IDisposable

   Function Obter(ByVal parFiltro As FiltroRetencaoReinfViewModel, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As List(Of RetencaoReinfViewModel)

   ''' <summary>
   ''' Same filter and connections as Obter, but returns one record.
   ''' </summary>
   Function ObterRetencao(ByVal parFiltro As FiltroRetencaoReinfViewModel, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As RetencaoReinfViewModel

End Interface
