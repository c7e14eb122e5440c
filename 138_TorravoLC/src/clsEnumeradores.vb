''' <summary>
''' The codes the CP integration (modCPLIBINT) reads and sends: the kind of integration and of
''' reservation posting in ParametrosIntegracaoLCCP (2: SIAFI integration, reservations posted from
''' procurement), a movement or its reversal (1, 2, as funIntLicitacaoReserva_Ate2012 tests them),
''' and the sending system (LC, enumSistemaOrigem's code).
''' </summary>
Public Class clsEnumeradores

    Public Enum enuidIntegracao As Short
        enuSiafi = 2
    End Enum

    Public Enum enuidLancaReserva As Short
        enuLancaEmpenhoLicitacao = 2
    End Enum

    Public Enum enuidTipoLancamento As Short
        enuMovimento = 1
        enuEstorno = 2
    End Enum

    Public Enum enuSistema As Short
        LC = modCPLIBINT.enumSistemaOrigem.enuSistemaLC
    End Enum

End Class

''' <summary>
''' CP's movement parameters (ParametrosMovimento) as modCPLIBINT reads them: the yes/no columns
''' hold 1 (no) and 2 (yes); the Audesp chart of accounts 2 is the PCASP.
''' </summary>
Public Class EnumGP

    Public Enum enuSimNao As Short
        enuNao = 1
        enuSim = 2
    End Enum

    Public Enum enuPlanoContasAudesp As Short
        PCASP = 2
    End Enum

End Class

''' <summary>Levels of an expense nature code (3.3.90.30: category, then group, ...), as funRetornaNivel counts them.</summary>
Public Enum enuNivel As Short
    enuCategoriaEconomica = 1
    enuGrupoDespesa = 2
End Enum

''' <summary>CP's standard histories of a balance reservation and of its reversal (the 411/412 pair of the movement tables).</summary>
Public Enum enuTipoHistorico As Short
    enuReservaSaldoPAASP = 411
    enuEstReservaSaldoPAASP = 412
End Enum
