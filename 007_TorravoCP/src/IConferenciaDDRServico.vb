' Defines a service that gathers reconciliation data from a movement database, either as one
' container or by filling three.
Imports VBLibrary

Public Interface IConferenciaDDRServico
    Function ObterDadosConferenciaTceMsc(parDataBaseMvto As DAODatabase) As SULibrary.clsContainer
    ''' <summary>
    ''' The three containers are ByRef outputs, one per source, and the Boolean reports success.
    ''' </summary>
    Function ObterDadosConferenciaContaContabilTceMsc(parDataBaseMvto As DAODatabase, ByRef parContainerValoresCC As SULibrary.clsContainer, ByRef parContainerValoresTCE As SULibrary.clsContainer, ByRef parContainerValoresMSC As SULibrary.clsContainer) As Boolean
End Interface
