''' <summary>
''' Health subgroups, starting at 2: SUS, credit operations, other resources, and excluded spending.
''' </summary>
Public Enum enumRelacionamentoSubgrupoSaude
    RecursosSUS = 2
    RecursosDeOperacoesDeCredito = 3
    OutrosRecursos = 4
    DespesasNaoAtendamPrincípioAcessoUniversal = 5
    OutrasAcoesEServicosNaoComputados = 6
End Enum
