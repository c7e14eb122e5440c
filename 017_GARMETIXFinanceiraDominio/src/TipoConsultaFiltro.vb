Public Enum TipoConsultaFiltro

    ''' <summary>
    ''' Zero is the default of an unset field, so an unset field reads as NaoInformado.
    ''' </summary>
    NaoInformado = 0

    TipoConsulta1 = 1

    TipoConsulta2 = 2

    TipoConsulta3 = 3

    TipoConsulta4 = 4

    TipoConsulta5 = 5

    AlteracoesOrcamentarias = 6

    SaldoDetalhadoDespesa = 7

    ' The plain lookup by code, the default of CP's filter SQL (clsFiltro.fugRetornaSQLFiltro).
    Codigo = NaoInformado

    ' The plain lookup under the name of the FM application's chronological order (029).
    Consulta = NaoInformado

    ' Kinds of query the FM application's filter fields (029) tell apart, continuing from 8.
    Saldos = 8

    DetalhamentoFonte = 9

    ConsultaAcompanhamento = 10

End Enum
