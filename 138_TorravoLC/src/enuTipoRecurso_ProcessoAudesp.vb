''' <summary>
''' Resource origin codes 1 to 10 for Audesp process data. They cover agreements, the treasury, own
''' resources, credit, financing and amendments.
''' </summary>
Public Enum enuTipoRecurso_ProcessoAudesp
    ConvenioEstadual = 1
    ConvenioFederal = 2
    Tesouro = 3
    TransferenciasConveniosEstaduaisVinculados = 4
    RecursosPropriosFundosEspeciaisDespesasVinculados = 5
    RecursosPropriosAdministracaoIndireta = 6
    TransferenciasConveniosFederaisVinculados = 7
    OperacoesCredito = 8
    Financiamento = 9
    EmendasParlamentaresIndividuais = 10
End Enum
