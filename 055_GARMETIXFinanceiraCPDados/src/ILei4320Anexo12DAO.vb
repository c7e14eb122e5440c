' Declares the data side of the Lei 4320 Anexo 12 report. Inicializar receives the managing unit,
' group, exercise, dates, model, level and two databases. The MontaSQL functions then return
' receipt, expense and remainder DTO lists, and CalculaSuperavit returns its totals through ByRef
' arguments.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface ILei4320Anexo12DAO
    Inherits IDisposable

    ''' <summary>
    ''' Must run before the MontaSQL functions and CalculaSuperavit. Those take no unit, exercise,
    ''' date or database arguments, and this interface gives them no other way to receive them. Both
    ''' a movement database and a second database are supplied here.
    ''' </summary>
    Sub Inicializar(ByVal parUnidadeGestora As String,
                        ByVal parInGrupo As String,
                        ByVal parExercicio As Integer,
                        ByVal parFormaApresentarIntra As Short,
                        ByVal parPrefixoPPA As String,
                        ByVal parRetornaNivelNoSQL As Boolean,
                        ByVal parDataMovimento As DateTime,
                        ByVal parDataInicial As DateTime,
                        ByVal parDataFinal As DateTime,
                        ByVal parModelo As enumAnexo12Modelo,
                        ByVal parNivel As Integer,
                        ByVal parDataBaseMvto As DAODatabase,
                        ByVal parDataBase As DAODatabase)

    ''' <summary>
    ''' The four parFiltroOPCredito strings split credit operations into contractual or securities,
    ''' each external or internal. The Ind pair adds a further securities filter.
    ''' </summary>
    Function MontaSQLModelo2020_Receitas(parFiltroOPCreditoContratualExternoRec As String, parFiltroOPCreditoContratualInternoRec As String, parFiltroOPCreditoMobiliariaExternoRec As String, parFiltroOPCreditoMobiliariaInternoRec As String, ByVal parInstituicao As Short, ByVal parOPCreditoMobiliariaInternoInd As String, ByVal parOPCreditoMobiliariaExternoInd As String) As List(Of RelAnexo12ReceitaDTO)
    Function MontaSQLModelo2020_Receita211Correcao(ByVal parFiltroOPCreditoContratualExterno As String, ByVal parFiltroOPCreditoContratualInterno As String, ByVal parFiltroOPCreditoMobiliariaExterno As String, ByVal parFiltroOPCreditoMobiliariaInterno As String) As List(Of RelAnexo12ReceitaDTO)
    ''' <summary>
    ''' Takes two sets of the four credit-operation filters, numbered 1 and 2, alongside the
    ''' institution.
    ''' </summary>
    Function MontaSQLModelo2020_RefinanciamentoReceita(ByVal parInstituicao As Short, ByVal parFiltroOPCreditoContratualExterno1 As String, ByVal parFiltroOPCreditoContratualInterno1 As String, ByVal parFiltroOPCreditoMobiliariaExterno1 As String, ByVal parFiltroOPCreditoMobiliariaInterno1 As String, ByVal parFiltroOPCreditoContratualExterno2 As String, ByVal parFiltroOPCreditoContratualInterno2 As String, ByVal parFiltroOPCreditoMobiliariaExterno2 As String, ByVal parFiltroOPCreditoMobiliariaInterno2 As String) As List(Of RelAnexo12ReceitaDTO)
    Function MontaSQL2020_Receitas_IntraOrcamentarias(ByVal parInstituicao As Short) As List(Of RelAnexo12ReceitaDTO)
    ''' <summary>
    ''' Writes both results into the caller's variables: the total superavit and the forecast
    ''' superavit.
    ''' </summary>
    Sub CalculaSuperavit(ByRef locVlTotalSuperavit As Decimal, ByRef locVlPrevisaoSuperavit As Decimal)
    Function MontaSQLModelo2020_Despesas(ByVal parInstituicao As Short) As List(Of RelAnexo12DespesaDTO)
    Function MontaSQModelo2020_Despesas_Intraorcamentarias(ByVal parInstituicao As Short) As List(Of RelAnexo12DespesaDTO)
    Function MontaSQLModelo2020_TrataReservaContigencia() As List(Of RelAnexo12DespesaDTO)
    ''' <summary>
    ''' Unlike the other institution-filtered calls, which take a Short, this one takes the
    ''' institution as a String.
    ''' </summary>
    Function MontaSQLModelo2020_RefinanciamentoDespesa(parInstituicao As String) As List(Of RelAnexo12DespesaDTO)
    Function MontaSQLModelo2020_TrataReservaRPPS() As List(Of RelAnexo12DespesaDTO)

    ''' <summary>
    ''' When parApurarSomenteInfra is True, the remainders are restricted to the subset that flag
    ''' names.
    ''' </summary>
    Function MontaSQLModelo2020_Restos(ByVal parApurarSomenteInfra As Boolean) As List(Of RelAnexo12RestosDTO)

End Interface
