''' <summary>
''' Builds MovimentoContaCorrente objects from a current-account code in three variants, plus a step
''' that fills the elements common to a given movement.
''' </summary>
Public Interface IMovimentoContaCorrenteFactory

    Function MovimentoMSCImportado(ByVal parcdContaCorrente As Integer) As MovimentoContaCorrente
    Function MovimentoMSC(ByVal parcdContaCorrente As Integer) As MovimentoContaCorrente
    Function MovimentoTCE(ByVal parcdContaCorrente As Integer) As MovimentoContaCorrente
    Sub ObterElementosComuns(ByVal parMovimentoContaCorrente As MovimentoContaCorrente)

End Interface
