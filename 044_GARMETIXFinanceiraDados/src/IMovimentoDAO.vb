' The disposable data-access contract for Movimento records. It covers existence checks, lookups
' by sequence, empenho, fundamento legal or filter, estorno lists, inserts, several Atualizar
' members that each take a whole Movimento, and removal. Most members take the DAODatabase they
' run on, but the ObterSQL members and fugConsulta_SQL_Tipo_Registro take none and return only SQL
' text. Several overloads pair a typed key with a looser filter such as a Dictionary or a where
' clause.
Option Strict Off
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Interface IMovimentoDao
	Inherits IDisposable
	''' <summary>
	''' Two existence checks for a fundamento legal ID: this one has no unit argument, while the
	''' next narrows to one unit, passed there as Integer rather than Short.
	''' </summary>
	Function ExisteMovimentoFundamentoLegal(ByVal parIDFundamentoLegal As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean

	Function ExisteMovimentoFundamentoLegalPorUG(ByVal parUnidadeGestora As Integer, ByVal parIDFundamentoLegal As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean

	''' <summary>
	''' Unit and issue year are Short and the empenho number a String, the same key shape
	''' ObterDadosMovimentoPorEmpenho and ObterSaldoLiquidacao use.
	''' </summary>
	Function ObterNrSequenciaEmissao(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal nrSequenciaSubempenho As Short, ByVal parDataBaseMovto As DAODatabase) As Integer
       ''' <summary>
       ''' DateTime is a value type, so an empty result cannot come back as null; Nothing assigned
       ''' here becomes DateTime.MinValue.
       ''' </summary>
       Function ObterMenorDataMovimentoFundamentoLegal(ByVal paridFundamentoLegal As Integer, ByVal parDataBaseMovto As DAODatabase) As DateTime
       Function ObterMaiorDataMovimentoFundamentoLegal(ByVal paridFundamentoLegal As Integer, ByVal parDataBaseMovto As DAODatabase) As DateTime
       ''' <summary>
       ''' The units to consider arrive as one String list, not a collection.
       ''' </summary>
       Function ObterUltimaDataMovimento(ByVal parListaUGsConsiderar As String, ByVal parDataBaseMovto As DAODatabase) As DateTime
       ''' <summary>
       ''' Returns the movement date as a String, so callers must parse it.
       ''' </summary>
       Function ObterDataMovimento(cdUnidadeGestora As Integer, tipoMovimento As Short, cdDespesa As Integer, nrSequencia As Integer, db As DAODatabase) As String
       Function ExisteDespesa(cdDespesa As Integer, db As DAODatabase) As Boolean
       Function ObterDadosMovimento(nrSequencia As Integer, codigoUnidadeGestora As Short, db As DAODatabase) As Movimento
	''' <summary>
	''' Overload of the one above: instead of one Movimento by sequence and unit, it takes a
	''' Dictionary of filter names to values and returns a List.
	''' </summary>
	Function ObterDadosMovimento(ByVal parDadosFiltro As Dictionary(Of String, String), ByVal parDataBaseMovto As DAODatabase) As List(Of Movimento)

	''' <summary>
	''' Returns a whole Movimento rather than a bare amount.
	''' </summary>
	Function ObterValorEstornar(nrSequencia As Integer, codigoUnidadeGestora As Short, db As DAODatabase) As Movimento
       Function ObterValorTotalMovimento(cdReceita As Integer, codigoUnidadeGestora As Short, dtMovimento As Date, cdHistoricoSistema As Integer, db As DAODatabase) As Movimento
	Function ConsultaMvtoContabilAlteracoesOrcamentarias(ByVal parnrMaximoRegistrosConsulta As Integer, ByVal pardtMovtoInicial As Date, ByVal pardtMovtoFinal As Date, ByVal parcdUnidadeGestora As Short, ByVal parFundamentoLegal As String, ByVal parFiltrosTela As String, ByVal parFormaContabilizacao As Integer, ByVal parPrefixoPPA As String, ByVal parDataBase As DAODatabase) As ICollection(Of Movimento)

	Function ObterListaMovimentosEstornar(ByVal parcdUnidadeGestora As Short, ByVal parcdDespesa As Integer, ByVal pardtMovimento As DateTime, ByVal parListaTipoMovimento As String, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of Movimento)

	Function ObterListaMovimentosEstornarFundamentoLegal(ByVal parcdUnidadeGestora As Short, ByVal pardtMovimento As DateTime, ByVal parListaTipoMovimento As String, ByVal parNrFundamentoLegal As String, ByVal paridFundamentoLegal As Integer, ByVal parCdEmenta As Integer, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of Movimento)
	Function ObterListaMovimentos(ByVal parListaUnidadesGestoras As String, ByVal parListaTipoMovimento As String, ByVal parListaHistoricoSistema As String, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of Movimento)
	''' <summary>
	''' Overload taking a ready SQL where clause instead of the three list strings above.
	''' </summary>
	Function ObterListaMovimentos(ByVal parSQLWhere As String, ByVal parDataBaseMvto As DAODatabase) As ICollection(Of Movimento)


	Function Adicionar(ByVal parMovimento As Movimento, ByVal parDataBaseMovto As DAODatabase) As Boolean
	''' <summary>
	''' Método apenas para uso do backend.
	''' </summary>
	Function PreencherCamposMovimentoProcessado(ByRef parMovimento As Movimento, ByVal parDataBaseMvto As DAODatabase) As Boolean
	''' <summary>
	''' Takes a collection of Movimento and returns a single one.
	''' </summary>
	Function ConsultaMovtoPorListaMovtoEstorno(ByVal parlistaMovimento As ICollection(Of Movimento), ByVal parDataBaseMovto As DAODatabase) As Movimento
	Function AtualizarConciliacaoBancaria(ByVal parMovimento As Movimento, ByVal parDataBaseMovto As DAODatabase) As Boolean

       Function AtualizarValor(ByVal parMovimento As Movimento, ByVal parDataBaseMovto As DAODatabase) As Boolean

       Function AtualizarCOVID19(ByVal parMovimento As Movimento, ByVal parDataBaseMovto As DAODatabase) As Boolean

	''' <summary>
	''' Removal is keyed only on the unit code and the sequence number.
	''' </summary>
	Function Remover(ByVal parcdUnidadeGestora As Short, ByVal parnrSequencia As Integer, ByVal parDatabaseMovto As DAODatabase) As Boolean
	Function AtualizarValorPrevisaoReceita(ByVal parMovimento As Movimento, ByVal parDataBaseMovto As DAODatabase) As Boolean

	''' <summary>
	''' Needs no database; it returns a String built from the enuFiltroTipoRegistro option and the
	''' alias the caller gives the movement table.
	''' </summary>
	Function fugConsulta_SQL_Tipo_Registro(ByVal parOpcao As enuFiltroTipoRegistro, ByVal parAlias_Tabela_Movimento As String) As String

       Function ObterDadosMovimentoPorEmpenho(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissaoEmpenho As Short, ByVal parnrEmpenho As String, ByVal parIdEmpenho As Short, ByVal parDataBaseMovto As DAODatabase) As List(Of Movimento)
       Function ObterSaldoLiquidacao(ByVal parCodigoUnidadeGestora As Short, ByVal parNrSequenciaLiquidacao As Integer, ByVal parNrSequenciaEstornoLiquidacaoDesconsiderar As Integer, ByVal parAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parDataBaseMovto As DAODatabase) As Decimal
       Function ObterSQLMovimentoSequencia(ByVal parCdUg As Integer, ByVal parNrSequencia As Integer) As String
	''' <summary>
	''' The optional arguments default to an empty String for parUfPrefeitura and
	''' parCriterioMovimento, and to 0 for parIdEmpenho.
	''' </summary>
	Function ObterSQLMovimentos(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parNrEmpenho As String, ByVal parSubEmpenho As Integer, ByVal parNrliquidacao As Integer, ByVal parNrEstorno As Integer, Optional parUfPrefeitura As String = "", Optional ByVal parCriterioMovimento As String = "", Optional ByVal parIdEmpenho As Integer = 0) As String

	''' <summary>
	''' Takes exactly the parameters of ObterSQLMovimentos, with the database inserted before the
	''' optional ones, so a call moves between the two by adding or dropping that argument.
	''' </summary>
	Function ExisteMovimento(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parNrEmpenho As String, ByVal parSubEmpenho As Integer, ByVal parNrliquidacao As Integer, ByVal parNrEstorno As Integer, ByVal parDatabaseMovto As DAODatabase, Optional parUfPrefeitura As String = "", Optional ByVal parCriterioMovimento As String = "", Optional ByVal parIdEmpenho As Integer = 0) As Boolean

	Function ObterSQLMovimentoAnulacaoSubEmpenho(ByVal parPrefixo As String, ByVal parExercicio As String, ByVal parCdUg As Integer, ByVal parDtAnoEmissao As Integer, ByVal parNrEmpenho As String, ByVal parNrSubempenho As Integer, ByVal parCDTipoMovimento As Int32) As String

End Interface
