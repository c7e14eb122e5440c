' Reads the full list of suspension types available for REINF processes.
Option Strict Off

Imports GARMETIX.Financeira.REINF.Dominio
Imports VBLibrary

Public Interface IProcessoReinfTipoSuspensaoDAO

    Function ObterTiposSuspensao(parDataBasePPA As DAODatabase) As ICollection(Of ProcessoReinfTipoSuspensao)

End Interface
