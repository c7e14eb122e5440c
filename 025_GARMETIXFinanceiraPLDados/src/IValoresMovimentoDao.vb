' Disposable contract returning Dominio.ValoresMovimento either per legal-basis id or from
' parUfPrefeitura, unit, movement date and the parUsaAudesp flag.
Imports VBLibrary
Public Interface IValoresMovimentoDao
    Inherits IDisposable

    Function ObterValoresFundamento(paridFundamentoLegal As Integer, parDataBaseMovto As DAODatabase) As Dominio.ValoresMovimento
    Function ValorReducaoMenosEstorno(parUfPrefeitura As String, parCdUnidadeGestora As Short, parDtMovimento As Date, parUsaAudesp As Boolean, parBD As DAODatabase) As Dominio.ValoresMovimento


End Interface
