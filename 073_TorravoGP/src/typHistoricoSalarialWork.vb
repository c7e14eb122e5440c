''' <summary>
''' Holds one record of fields with no methods and no checks of its own: the date fields and
''' NrHorasSalario are kept as strings, codes and flags as Short, and amounts and rates as Double.
''' Being a structure, it is copied by value on assignment.
''' </summary>
Friend Structure typHistoricoSalarialWork
    Dim dtHistorico As String
    Dim CdCargo As Short
    Dim nrNivelCargo As String
    Dim cdFuncao As Short
    Dim CdMotivo As Short
    Dim cdGrupoSalarioFaixa As Short
    Dim cdEstruturaSalarial As Short
    Dim nrSequenciaFaixa As Short
    Dim vlSalarioFaixa As Double
    Dim vlSalario As Double
    Dim inMovtoFuncao As Short
    Dim dtValidade As String
    Dim DtFinalValidade As String
    Dim DtInicioValidadeFixo As String
    Dim DtFinalValidadeFixo As String
    Dim cdIndicadorSalarioFixo As Short
    Dim cdIndicadorSalarioFaixa As Short
    Dim tpPagamento As Short
    Dim vlCotacaoIndicadorFaixa As Double
    Dim vlCotacaoIndicadorFixo As Double
    Dim NrHorasSalario As String
    Dim dtGravacao As String
    Dim inSimulado As Short
End Structure
