' Provides an implementation of ILei4320Anexo12DAO that queries no database and returns fixed,
' in-memory rows of receitas, despesas and restos for the Anexo 12 report. Every list-returning
' method builds a new List of new DTOs on each call and ignores all of its parameters, so results
' never depend on filters, instituição, period or the DAODatabase handles passed to Inicializar.
' No fields are declared, so methods share no state and can be called in any order, with or
' without Inicializar first. The figures are internally consistent: each aggregate row (lower
' Nivel keys set to zero) equals the sum of its detail rows, which lets report totalling logic be
' exercised against known numbers.
Option Strict On
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary.Util
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Holds no instance state, so one instance can be reused across any number of report runs; every
''' call returns the same values.
''' </summary>
Public Class Lei4320Anexo12DAOMock
    Implements ILei4320Anexo12DAO, IDisposable

    ''' <summary>
    ''' Empty because the class owns no resources; it is Overridable so a derived class can release
    ''' its own resources when disposing is True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    ''' <summary>
    ''' Follows the standard dispose pattern: the public method runs the disposing path and then
    ''' tells the runtime that finalization is not needed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' No finalizer is declared here, so this only matters if a derived class adds one; it
        ' stops that finalizer from running again after explicit disposal.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Stores nothing and checks nothing, so null strings, any modelo or nivel, reversed date
    ''' ranges or Nothing database handles are all accepted and have no effect on what the other
    ''' methods return.
    ''' </summary>
    Public Sub Inicializar(parUnidadeGestora As String, parInGrupo As String, parExercicio As Integer, parFormaApresentarIntra As Short, parPrefixoPPA As String, parRetornaNivelNoSQL As Boolean, parDataMovimento As Date, parDataInicial As Date, parDataFinal As Date, parModelo As enumAnexo12Modelo, parNivel As Integer, parDataBaseMvto As DAODatabase, parDataBase As DAODatabase) Implements ILei4320Anexo12DAO.Inicializar
    End Sub

    ''' <summary>
    ''' The seven filter and instituição arguments are ignored; the same twelve receita rows come
    ''' back whatever is passed, including Nothing for every string.
    ''' </summary>
    Public Function MontaSQLModelo2020_Receitas(parFiltroOPCreditoContratualExternoRec As String, parFiltroOPCreditoContratualInternoRec As String, parFiltroOPCreditoMobiliariaExternoRec As String, parFiltroOPCreditoMobiliariaInternoRec As String, parInstituicao As Short, parOPCreditoMobiliariaInternoInd As String, parOPCreditoMobiliariaExternoInd As String) As List(Of RelAnexo12ReceitaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_Receitas
        ' Rows with Nivel2 = 0 are totals of the rows sharing their Nivel1. For Nivel1 = 1,
        ' PrevisaoInicial 3092000 + 232000 + 121000 + 521000 + 22224000 + 106000 = 26296000, and
        ' ArrecadadoBim 11456773.89 + 156298.75 + 23858.14 + 95770.44 + 16214940.55 + 51488.3 =
        ' 27999130.07. For Nivel1 = 2, 15.25 + 129400 + 428918.03 + 178285.71 = 736618.99. In
        ' every row PrevisaoAtualizada equals PrevisaoInicial and ReceitaRealizada equals
        ' ArrecadadoBim, and the Nivel1 = 2 group has zero previsão.
        Return New List(Of RelAnexo12ReceitaDTO) From {
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 1, .Nivel2 = 0, .PrevisaoInicial = 26296000, .PrevisaoAtualizada = 26296000, .ArrecadadoBim = 27999130.07D, .ReceitaRealizada = 27999130.07D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 1, .Nivel2 = 1, .PrevisaoInicial = 3092000, .PrevisaoAtualizada = 3092000, .ArrecadadoBim = 11456773.89D, .ReceitaRealizada = 11456773.89D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 1, .Nivel2 = 2, .PrevisaoInicial = 232000, .PrevisaoAtualizada = 232000, .ArrecadadoBim = 156298.75D, .ReceitaRealizada = 156298.75D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 1, .Nivel2 = 3, .PrevisaoInicial = 121000, .PrevisaoAtualizada = 121000, .ArrecadadoBim = 23858.14D, .ReceitaRealizada = 23858.14D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 1, .Nivel2 = 6, .PrevisaoInicial = 521000, .PrevisaoAtualizada = 521000, .ArrecadadoBim = 95770.44D, .ReceitaRealizada = 95770.44D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 1, .Nivel2 = 7, .PrevisaoInicial = 22224000, .PrevisaoAtualizada = 22224000, .ArrecadadoBim = 16214940.55D, .ReceitaRealizada = 16214940.55D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 1, .Nivel2 = 9, .PrevisaoInicial = 106000, .PrevisaoAtualizada = 106000, .ArrecadadoBim = 51488.3D, .ReceitaRealizada = 51488.3D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 0, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 736618.99D, .ReceitaRealizada = 736618.99D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 1, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 15.25D, .ReceitaRealizada = 15.25D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 2, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 129400, .ReceitaRealizada = 129400},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 4, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 428918.03D, .ReceitaRealizada = 428918.03D},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 9, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 178285.71D, .ReceitaRealizada = 178285.71D}
        }
    End Function

    ''' <summary>
    ''' Returns a new empty list rather than Nothing, so a caller can iterate or add to it without a
    ''' null check and contributes no correction rows.
    ''' </summary>
    Public Function MontaSQLModelo2020_Receita211Correcao(parFiltroOPCreditoContratualExterno As String, parFiltroOPCreditoContratualInterno As String, parFiltroOPCreditoMobiliariaExterno As String, parFiltroOPCreditoMobiliariaInterno As String) As List(Of RelAnexo12ReceitaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_Receita211Correcao
        Return New List(Of RelAnexo12ReceitaDTO)
    End Function


    ''' <summary>
    ''' All nine arguments are ignored; the result is always the same six-row hierarchy.
    ''' </summary>
    Public Function MontaSQLModelo2020_RefinanciamentoReceita(parInstituicao As Short, parFiltroOPCreditoContratualExterno1 As String, parFiltroOPCreditoContratualInterno1 As String, parFiltroOPCreditoMobiliariaExterno1 As String, parFiltroOPCreditoMobiliariaInterno1 As String, parFiltroOPCreditoContratualExterno2 As String, parFiltroOPCreditoContratualInterno2 As String, parFiltroOPCreditoMobiliariaExterno2 As String, parFiltroOPCreditoMobiliariaInterno2 As String) As List(Of RelAnexo12ReceitaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_RefinanciamentoReceita
        ' Only the hierarchy keys are meaningful here: every amount is zero, so merging these rows
        ' into a report adds structure lines without changing any total. Nivel4 = 8 rows sit under
        ' both Nivel3 = 1 and Nivel3 = 2.
        Return New List(Of RelAnexo12ReceitaDTO) From {
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 0, .Nivel3 = 0, .Nivel4 = 0, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 0, .ReceitaRealizada = 0},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 1, .Nivel3 = 0, .Nivel4 = 0, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 0, .ReceitaRealizada = 0},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 1, .Nivel3 = 1, .Nivel4 = 0, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 0, .ReceitaRealizada = 0},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 1, .Nivel3 = 1, .Nivel4 = 8, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 0, .ReceitaRealizada = 0},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 1, .Nivel3 = 2, .Nivel4 = 0, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 0, .ReceitaRealizada = 0},
            New RelAnexo12ReceitaDTO() With {.Nivel1 = 2, .Nivel2 = 1, .Nivel3 = 2, .Nivel4 = 8, .PrevisaoInicial = 0, .PrevisaoAtualizada = 0, .ArrecadadoBim = 0, .ReceitaRealizada = 0}
        }
    End Function

    ''' <summary>
    ''' Both arguments are ByRef and are overwritten, so any value the caller stored in them before
    ''' the call is lost and replaced by zero.
    ''' </summary>
    Public Sub CalculaSuperavit(ByRef locVlTotalSuperavit As Decimal, ByRef locVlPrevisaoSuperavit As Decimal) Implements ILei4320Anexo12DAO.CalculaSuperavit
        locVlTotalSuperavit = 0
        locVlPrevisaoSuperavit = 0
    End Sub

    ''' <summary>
    ''' parInstituicao is ignored; six despesa rows in two groups are always returned.
    ''' </summary>
    Public Function MontaSQLModelo2020_Despesas(parInstituicao As Short) As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_Despesas
        ' Rows with Nivel2 = 0 are group totals. Nivel1 = 3: DotacaoInicial 12789000 + 11513500 =
        ' 24302500, DotacaoAtualizada 12804157.9 + 12960857.32 = 25765015.22, DespesasEmpenhadas
        ' 7883444.31 + 10928212.86 = 18811657.17. Nivel1 = 4: DotacaoInicial 495500 + 448000 =
        ' 943500 and DespesasPagas 858804.99 + 93639.2 = 952444.19. In the Nivel2 = 1 row
        ' empenhadas, liquidadas and pagas are equal, while elsewhere pagas ≤ liquidadas ≤
        ' empenhadas.
        Return New List(Of RelAnexo12DespesaDTO) From {
            New RelAnexo12DespesaDTO() With {.Nivel1 = 3, .Nivel2 = 0, .Nivel3 = 0, .Nivel4 = 0, .Nivel5 = 0, .Nivel6 = 0, .Nivel7 = 0, .Nivel8 = 0, .DotacaoInicial = 24302500, .DotacaoAtualizada = 25765015.22D, .DespesasEmpenhadas = 18811657.17D, .DespesasPagas = 16209020.56D, .DespesasLiquidadas = 16987700.83D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 3, .Nivel2 = 1, .Nivel3 = 0, .Nivel4 = 0, .Nivel5 = 0, .Nivel6 = 0, .Nivel7 = 0, .Nivel8 = 0, .DotacaoInicial = 12789000, .DotacaoAtualizada = 12804157.9D, .DespesasEmpenhadas = 7883444.31D, .DespesasPagas = 7883444.31D, .DespesasLiquidadas = 7883444.31D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 3, .Nivel2 = 3, .Nivel3 = 0, .Nivel4 = 0, .Nivel5 = 0, .Nivel6 = 0, .Nivel7 = 0, .Nivel8 = 0, .DotacaoInicial = 11513500, .DotacaoAtualizada = 12960857.32D, .DespesasEmpenhadas = 10928212.86D, .DespesasPagas = 8325576.25D, .DespesasLiquidadas = 9104256.52D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 0, .Nivel3 = 0, .Nivel4 = 0, .Nivel5 = 0, .Nivel6 = 0, .Nivel7 = 0, .Nivel8 = 0, .DotacaoInicial = 943500, .DotacaoAtualizada = 1983280, .DespesasEmpenhadas = 1011872.07D, .DespesasPagas = 952444.19D, .DespesasLiquidadas = 1005282.07D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 4, .Nivel3 = 0, .Nivel4 = 0, .Nivel5 = 0, .Nivel6 = 0, .Nivel7 = 0, .Nivel8 = 0, .DotacaoInicial = 495500, .DotacaoAtualizada = 1547280, .DespesasEmpenhadas = 873879.83D, .DespesasPagas = 858804.99D, .DespesasLiquidadas = 867289.83D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 0, .Nivel4 = 0, .Nivel5 = 0, .Nivel6 = 0, .Nivel7 = 0, .Nivel8 = 0, .DotacaoInicial = 448000, .DotacaoAtualizada = 436000, .DespesasEmpenhadas = 137992.24D, .DespesasPagas = 93639.2D, .DespesasLiquidadas = 137992.24D}
        }
    End Function

    ''' <summary>
    ''' Returns one row with keys 9, 9, 99 and a DotacaoInicial of 50000; every other amount is left
    ''' at its default, so only the initial dotação of this row carries a value.
    ''' </summary>
    Public Function MontaSQLModelo2020_TrataReservaContigencia() As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_TrataReservaContigencia
        Return New List(Of RelAnexo12DespesaDTO) From {
            New RelAnexo12DespesaDTO() With {.Nivel1 = 9, .Nivel2 = 9, .Nivel3 = 99, .DotacaoInicial = 50000}
        }
    End Function

    ''' <summary>
    ''' parInstituicao is a String here, unlike the Short used by the other methods, and is ignored;
    ''' the same 25 rows are always returned.
    ''' </summary>
    Public Function MontaSQLModelo2020_RefinanciamentoDespesa(parInstituicao As String) As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_RefinanciamentoDespesa
        ' Rows are grouped by SubFuncao at each level of the hierarchy. The Nivel2 = 0, Nivel2 = 6
        ' and Nivel3 = 90 levels repeat the same amounts per SubFuncao, and each equals the sum of
        ' its Nivel4 = 76 and 77 rows. For SubFuncao 841: DotacaoAtualizada 50000 + 30000 = 80000,
        ' DespesasEmpenhadas 330 + 150 = 480, DespesasPagas 0 + 15 = 15, DespesasLiquidadas 30 +
        ' 150 = 180. For SubFuncao 846, empenhadas 115.01 + 601 = 716.01. DotacaoInicial is zero
        ' in every row.
        Return New List(Of RelAnexo12DespesaDTO) From {
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 0, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 841, .DotacaoInicial = 0, .DotacaoAtualizada = 80000, .DespesasEmpenhadas = 480, .DespesasPagas = 15, .DespesasLiquidadas = 180},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 0, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 842, .DotacaoInicial = 0, .DotacaoAtualizada = 2300, .DespesasEmpenhadas = 300, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 0, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 843, .DotacaoInicial = 0, .DotacaoAtualizada = 3500, .DespesasEmpenhadas = 302.5D, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 0, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 844, .DotacaoInicial = 0, .DotacaoAtualizada = 35000, .DespesasEmpenhadas = 5570.05D, .DespesasPagas = 440, .DespesasLiquidadas = 5210.05D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 0, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 846, .DotacaoInicial = 0, .DotacaoAtualizada = 5000, .DespesasEmpenhadas = 716.01D, .DespesasPagas = 220.5D, .DespesasLiquidadas = 495.01D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 841, .DotacaoInicial = 0, .DotacaoAtualizada = 80000, .DespesasEmpenhadas = 480, .DespesasPagas = 15, .DespesasLiquidadas = 180},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 842, .DotacaoInicial = 0, .DotacaoAtualizada = 2300, .DespesasEmpenhadas = 300, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 843, .DotacaoInicial = 0, .DotacaoAtualizada = 3500, .DespesasEmpenhadas = 302.5D, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 844, .DotacaoInicial = 0, .DotacaoAtualizada = 35000, .DespesasEmpenhadas = 5570.05D, .DespesasPagas = 440, .DespesasLiquidadas = 5210.05D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 0, .Nivel4 = 0, .SubFuncao = 846, .DotacaoInicial = 0, .DotacaoAtualizada = 5000, .DespesasEmpenhadas = 716.01D, .DespesasPagas = 220.5D, .DespesasLiquidadas = 495.01D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 0, .SubFuncao = 841, .DotacaoInicial = 0, .DotacaoAtualizada = 80000, .DespesasEmpenhadas = 480, .DespesasPagas = 15, .DespesasLiquidadas = 180},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 0, .SubFuncao = 842, .DotacaoInicial = 0, .DotacaoAtualizada = 2300, .DespesasEmpenhadas = 300, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 0, .SubFuncao = 843, .DotacaoInicial = 0, .DotacaoAtualizada = 3500, .DespesasEmpenhadas = 302.5D, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 0, .SubFuncao = 844, .DotacaoInicial = 0, .DotacaoAtualizada = 35000, .DespesasEmpenhadas = 5570.05D, .DespesasPagas = 440, .DespesasLiquidadas = 5210.05D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 0, .SubFuncao = 846, .DotacaoInicial = 0, .DotacaoAtualizada = 5000, .DespesasEmpenhadas = 716.01D, .DespesasPagas = 220.5D, .DespesasLiquidadas = 495.01D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 76, .SubFuncao = 841, .DotacaoInicial = 0, .DotacaoAtualizada = 50000, .DespesasEmpenhadas = 330, .DespesasPagas = 0, .DespesasLiquidadas = 30},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 76, .SubFuncao = 842, .DotacaoInicial = 0, .DotacaoAtualizada = 1500, .DespesasEmpenhadas = 300, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 76, .SubFuncao = 843, .DotacaoInicial = 0, .DotacaoAtualizada = 2000, .DespesasEmpenhadas = 302.5D, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 76, .SubFuncao = 844, .DotacaoInicial = 0, .DotacaoAtualizada = 15000, .DespesasEmpenhadas = 5210.05D, .DespesasPagas = 440, .DespesasLiquidadas = 5210.05D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 76, .SubFuncao = 846, .DotacaoInicial = 0, .DotacaoAtualizada = 3000, .DespesasEmpenhadas = 115.01D, .DespesasPagas = 0, .DespesasLiquidadas = 115.01D},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 77, .SubFuncao = 841, .DotacaoInicial = 0, .DotacaoAtualizada = 30000, .DespesasEmpenhadas = 150, .DespesasPagas = 15, .DespesasLiquidadas = 150},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 77, .SubFuncao = 842, .DotacaoInicial = 0, .DotacaoAtualizada = 800, .DespesasEmpenhadas = 0, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 77, .SubFuncao = 843, .DotacaoInicial = 0, .DotacaoAtualizada = 1500, .DespesasEmpenhadas = 0, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 77, .SubFuncao = 844, .DotacaoInicial = 0, .DotacaoAtualizada = 20000, .DespesasEmpenhadas = 360, .DespesasPagas = 0, .DespesasLiquidadas = 0},
            New RelAnexo12DespesaDTO() With {.Nivel1 = 4, .Nivel2 = 6, .Nivel3 = 90, .Nivel4 = 77, .SubFuncao = 846, .DotacaoInicial = 0, .DotacaoAtualizada = 2000, .DespesasEmpenhadas = 601, .DespesasPagas = 220.5D, .DespesasLiquidadas = 380}
        }
    End Function

    ''' <summary>
    ''' Returns one row carrying only the keys Nivel1 = 9 and Nivel2 = 9 with all amounts at their
    ''' defaults, so it contributes no value to any total.
    ''' </summary>
    Public Function MontaSQLModelo2020_TrataReservaRPPS() As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_TrataReservaRPPS
        Return New List(Of RelAnexo12DespesaDTO) From {
            New RelAnexo12DespesaDTO() With {.Nivel1 = 9, .Nivel2 = 9}
        }
    End Function


    ''' <summary>
    ''' parApurarSomenteInfra is ignored, so both true and false return the same seventeen rows.
    ''' </summary>
    Public Function MontaSQLModelo2020_Restos(parApurarSomenteInfra As Boolean) As List(Of RelAnexo12RestosDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_Restos
        ' Rows are ordered by Nivel and then by Ano, one row per Nivel and Ano. Several rows are
        ' all zero and only carry the key. In the Nivel 33 row with PP_ExercicioAnterior
        ' 422246.28, PP_Cancelados 75 and PP_Pagos 422134.28 leave 37 unpaid. In the Nivel 44 row
        ' with PNP_ExercicioAnterior 681412.17, liquidados are 627569.93, pagos 601593.99 and
        ' cancelados 5000.
        Return New List(Of RelAnexo12RestosDTO) From {
            New RelAnexo12RestosDTO() With {.Nivel = 31, .Ano = 2018, .PP_ExerciciosAnteriores = 862.53D, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 862.53D, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 31, .Ano = 2019, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 118856.89D, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 118856.89D, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 31, .Ano = 2020, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 32, .Ano = 2020, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 33, .Ano = 2014, .PP_ExerciciosAnteriores = 660, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 33, .Ano = 2015, .PP_ExerciciosAnteriores = 77236.09D, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 3191.21D, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 33, .Ano = 2016, .PP_ExerciciosAnteriores = 142961.94D, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 33, .Ano = 2017, .PP_ExerciciosAnteriores = 8574.3D, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 12537.08D, .PNP_Liquidados = 0, .PP_Cancelados = 1126.66D, .PNP_Cancelados = 119.8D, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 33, .Ano = 2018, .PP_ExerciciosAnteriores = 6760, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0.5D, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 6000, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 33, .Ano = 2019, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 422246.28D, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 75, .PNP_Cancelados = 0, .PP_Pagos = 422134.28D, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 33, .Ano = 2020, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 44, .Ano = 2016, .PP_ExerciciosAnteriores = 36282.03D, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 44, .Ano = 2017, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 6496, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 44, .Ano = 2019, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 108548.89D, .PNP_ExercicioAnterior = 681412.17D, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 627569.93D, .PP_Cancelados = 0, .PNP_Cancelados = 5000, .PP_Pagos = 108548.89D, .PNP_Pagos = 601593.99D},
            New RelAnexo12RestosDTO() With {.Nivel = 44, .Ano = 2020, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 45, .Ano = 2020, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0},
            New RelAnexo12RestosDTO() With {.Nivel = 46, .Ano = 2020, .PP_ExerciciosAnteriores = 0, .PP_ExercicioAnterior = 0, .PNP_ExercicioAnterior = 0, .PNP_ExerciciosAnteriores = 0, .PNP_Liquidados = 0, .PP_Cancelados = 0, .PNP_Cancelados = 0, .PP_Pagos = 0, .PNP_Pagos = 0}
        }
    End Function

    ''' <summary>
    ''' Returns a new empty list for any instituição, so no intra-orçamentária receita rows are
    ''' added to the report.
    ''' </summary>
    Public Function MontaSQL2020_Receitas_IntraOrcamentarias(parInstituicao As Short) As List(Of RelAnexo12ReceitaDTO) Implements ILei4320Anexo12DAO.MontaSQL2020_Receitas_IntraOrcamentarias
        Return New List(Of RelAnexo12ReceitaDTO)
    End Function

    ''' <summary>
    ''' Returns a new empty list for any instituição, so no intra-orçamentária despesa rows are
    ''' added to the report.
    ''' </summary>
    Public Function MontaSQModelo2020_Despesas_Intraorcamentarias(parInstituicao As Short) As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQModelo2020_Despesas_Intraorcamentarias
        Return New List(Of RelAnexo12DespesaDTO)
    End Function
End Class
