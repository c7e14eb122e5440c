''' <summary>
''' Declares the disposable contract for accounting movements in the movement database. Movements
''' are found by unit and sequence, by commitment key (unit, emission year, number, sub-commitment,
''' liquidation, reversal), by balance reservation number or by legal basis id.
''' ObterSQLMovimentoSequencia, ObterSQLMovimentos and ObterSQLMovimentoAnulacaoSubEmpenho return
''' SQL text instead of rows, while ConsultarMovimentos, ExisteMovimento and
''' ConsultarMovimentoAnulacaoSubEmpenho take the same keys plus a database handle. Writes cover
''' adding a ByRef movement, updating reconciliation, value, COVID-19 data or revenue forecast, and
''' removing by unit and sequence. Unit codes are Short in some members and Integer in others, so
''' callers may need to convert them.
''' </summary>
Public Interface IMovimentoServico
    Inherits IDisposable

    Function ExisteMovimentoParaFundamentoLegal(ByVal parIDFundamentoLegal As Integer, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean

    Function ExisteMovimentoParaFundamentoLegalPorUG(ByVal parUnidadeGestora As Integer, ByVal parIDFundamentoLegal As Integer, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean

    Function ObterNrSequenciaEmissao(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal nrSequenciaSubempenho As Short, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Integer

    Function ObterMenorDataMovimentoFundamentoLegal(ByVal paridFundamentoLegal As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Date

    Function ObterMaiorDataMovimentoFundamentoLegal(ByVal paridFundamentoLegal As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Date

    Function ObterDataMovimento(ByVal cdUnidadeGestora As Integer,
                                ByVal tipoMovimento As Short,
                                ByVal cdDespesa As Integer,
                                ByVal nrSequencia As Integer,
                                ByVal db As VBLibrary.DAODatabase) As String

    Function ExisteDespesa(ByVal cdDespesa As Integer,
                           ByVal db As VBLibrary.DAODatabase) As Boolean

    Function ObterDadosMovimento(ByVal nrSequencia As Integer,
                                 ByVal codigoUnidadeGestora As Short,
                                 ByVal db As VBLibrary.DAODatabase) As MovimentoViewModel

    Function ObterMovimentoReservaSaldo(ByVal parNrReservaSaldo As Integer,
                                        ByVal parCdUnidadeGestora As Short,
                                        ByVal db As VBLibrary.DAODatabase) As MovimentoViewModel

    Function ObterMovimentoEstornoReservaSaldo(ByVal parNrReservaSaldo As Integer,
                                               ByVal parCdUnidadeGestora As Short,
                                               ByVal db As VBLibrary.DAODatabase) As MovimentoViewModel

    Function ObterReservaSaldoUtilizada(ByVal parNrReservaSaldo As Integer,
                                        ByVal parCdUnidadeGestora As Short,
                                        ByVal db As VBLibrary.DAODatabase) As Boolean

    Function ObterMovimentoArrecadacaoRenuncia(ByVal parNrSequenciaSistema As Integer,
                                               ByVal parCdUnidadeGestora As Short,
                                               ByVal db As VBLibrary.DAODatabase) As MovimentoViewModel

    Function ObterUltimaDataMovimento(ByVal parListaUGsConsiderar As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Date

    Function ObterValorEstornar(ByVal nrSequencia As Integer,
                                ByVal codigoUnidadeGestora As Short,
                                ByVal db As VBLibrary.DAODatabase) As MovimentoViewModel

    Function ObterValorTotalMovimento(ByVal cdReceita As Integer,
                                      ByVal codigoUnidadeGestora As Short,
                                      ByVal dtMovimento As DateTime,
                                      ByVal cdHistoricoSistema As Integer,
                                      ByVal db As VBLibrary.DAODatabase) As MovimentoViewModel

    Function ObterListaMovimentosEstornar(ByVal parcdUnidadeGestora As Short, ByVal parcdDespesa As Integer, ByVal pardtMovimento As Date, ByVal parListaTipoMovimento As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel)

    Function ObterListaMovimentosEstornarFundamentoLegal(ByVal parcdUnidadeGestora As Short, ByVal pardtMovimento As Date, ByVal parListaTipoMovimento As String, ByVal parNrFundamentoLegal As String, ByVal paridFundamentoLegal As Integer, ByVal parCdEmenta As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel)

    Function ObterListaMovimentos(ByVal parListaUnidadesGestoras As String, ByVal parListaTipoMovimento As String, ByVal parListaHistoricoSistema As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel)

    Function ObterListaMovimentos(ByVal parSQLWhere As String, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel)

    Function ConsultaMvtoContabilAlteracoesOrcamentarias(ByVal parnrMaximoRegistrosConsulta As Integer,
                                                         ByVal pardtMovtoInicial As Date,
                                                         ByVal pardtMovtoFinal As Date,
                                                         ByVal parcdUnidadeGestora As Short,
                                                         ByVal parFundamentoLegal As String,
                                                         ByVal parFiltrosTela As String,
                                                         ByVal parFormaContabilizacao As Integer,
                                                         ByVal parPrefixoPPA As String,
                                                         ByVal parDataBase As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel)

    Function ConsultaMovtoPorListaMovtoEstorno(ByVal parlistaMovimento As ICollection(Of MovimentoViewModel), ByVal parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoViewModel

    Function Adicionar(ByRef parMovimento As MovimentoViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

    Function AtualizarConciliacaoBancaria(ByVal parMovimento As MovimentoViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    Function AtualizarValor(ByVal parMovimento As MovimentoViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    Function AtualizarCOVID19(ByVal parMovimento As MovimentoViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

    Function Remover(ByVal parcdUnidadeGestora As Short,
                     ByVal parnrSequencia As Integer,
                     ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean

    Function AtualizarValorPrevisaoReceita(ByVal parMovimento As MovimentoViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean

	    Function ObterDadosMovimentoPorEmpenho(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissaoEmpenho As Short, ByVal parnrEmpenho As String, ByVal parIdEmpenho As Short, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As List(Of MovimentoViewModel)

    Function ObterSaldoLiquidacao(ByVal parCodigoUnidadeGestora As Short, ByVal parNrSequenciaLiquidacao As Integer, ByVal parNrSequenciaEstornoLiquidacaoDesconsiderar As Integer, ByVal parAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Decimal

    Function ObterSQLMovimentoSequencia(ByVal parCdUg As Integer,
                                        ByVal parNrSequencia As Integer) As String

    Function ConsultarMovimentos(ByVal parCdUg As Integer,
                                 ByVal parAnoEmissao As Integer,
                                 ByVal parNrEmpenho As String,
                                 ByVal parSubEmpenho As Integer,
                                 ByVal parNrliquidacao As Integer,
                                 ByVal parNrEstorno As Integer,
                                 ByVal parUfPrefeitura As String,
                                 ByVal parDataBaseMovto As VBLibrary.DAODatabase,
                                 ByVal parTipoConsulta As Integer,
                                 Optional ByVal parParametroTipoMovto As String = "") As MovimentoViewModel

    Function ObterSQLMovimentos(ByVal parCdUg As Integer,
                                ByVal parAnoEmissao As Integer,
                                ByVal parNrEmpenho As String,
                                ByVal parSubEmpenho As Integer,
                                ByVal parNrliquidacao As Integer,
                                ByVal parNrEstorno As Integer,
                                Optional ByVal parUfPrefeitura As String = "",
                                Optional ByVal parCriterioMovimento As String = "",
                                Optional ByVal parIdEmpenho As Integer = 0) As String

    Function ExisteMovimento(ByVal parCdUg As Integer,
                             ByVal parAnoEmissao As Integer,
                             ByVal parNrEmpenho As String,
                             ByVal parSubEmpenho As Integer,
                             ByVal parNrliquidacao As Integer,
                             ByVal parNrEstorno As Integer,
                             ByVal parDatabaseMovto As VBLibrary.DAODatabase,
                             Optional ByVal parUfPrefeitura As String = "",
                             Optional ByVal parCriterioMovimento As String = "",
                             Optional ByVal parIdEmpenho As Integer = 0) As Boolean

    Function ObterSQLMovimentoAnulacaoSubEmpenho(ByVal parPrefixo As String,
                                                 ByVal parExercicio As String,
                                                 ByVal parCdUg As Integer,
                                                 ByVal parDtAnoEmissao As Integer,
                                                 ByVal parNrEmpenho As String,
                                                 ByVal parNrSubempenho As Integer,
                                                 ByVal parCDTipoMovimento As Integer) As String

    Function ConsultarMovimentoAnulacaoSubEmpenho(ByVal parPrefixo As String,
                                                  ByVal parExercicio As String,
                                                  ByVal parCdUg As Integer,
                                                  ByVal parDtAnoEmissao As Integer,
                                                  ByVal parNrEmpenho As String,
                                                  ByVal parNrSubempenho As Integer,
                                                  ByVal parCdTipoMovimento As Integer,
                                                  ByVal parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoViewModel
End Interface
