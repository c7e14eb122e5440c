' Single query that lists the signer view models configured for a report code and a unit code,
' read through the PPA database the caller passes.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IConfiguracaoAssinaturaServico
    Inherits IDisposable

    Function ObterAssinantes(ByVal parCodigoRelatorio As Integer, ByVal parCodigoUnidadeGestora As Integer, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ConfiguracaoAssinaturaAssinanteViewModel)

End Interface
