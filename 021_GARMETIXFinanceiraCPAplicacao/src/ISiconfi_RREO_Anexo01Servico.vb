' Declares the RREO Anexo 01 calculations for Siconfi. One Sub computes prior-exercise balances
' for a month range and unit. Eight functions return containers of indices for the revenue,
' expense and intra-budget tables at analytic, synthetic or no-level detail. Nothing here takes a
' database or inherits IDisposable.
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' The contract of Siconfi_RREO_Anexo01Servico, as its members implement it.
''' </summary>
Public Interface ISiconfi_RREO_Anexo01Servico

    ''' <summary>
    ''' Results come back through five ByRef Decimals (the two superavit values, the realised
    ''' additional-credit value and the two RPPS values). parDataFinal is optional, so a caller may
    ''' pass only the month range and unit.
    ''' </summary>
    Sub subCalculaSaldoExerciciosAnteriores(pardtMesInicial As Short, pardtMesFinal As Short, parcdUnidadeGestora As Short, ByRef parVlSuperavitInicial As Decimal, ByRef parVlSuperavit As Decimal, ByRef parvlReabCredAdicionalRealizado As Decimal, ByRef parVlRecursosArrecRPPSInicial As Decimal, ByRef parVlRecursosArrecRPPSAtualizada As Decimal, Optional parDataFinal As Date = #12/30/1899#)
    Function obterIndices_QuadroReceitaOrc_Analiticas() As clsContainer
    Function obterIndices_QuadroReceitaOrc_Sinteticas() As clsContainer
    Function obterIndices_QuadroDespesaOrc_Analiticas() As clsContainer
    Function obterIndices_QuadroDespesaOrc_SemNivel() As clsContainer
    Function obterIndices_QuadroDespesasINTRA_Analiticas() As clsContainer
    Function obterIndices_QuadroReceitasINTRA_Analiticas() As clsContainer
    Function obterIndices_QuadroReceitaOrc_SemNivel() As clsContainer
    Function obterIndices_QuadroReceitaIntraSintetica() As clsContainer

End Interface
