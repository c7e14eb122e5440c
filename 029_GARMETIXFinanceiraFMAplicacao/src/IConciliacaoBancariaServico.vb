' Declares a disposable contract for ConciliacaoBancariaViewModel movements. It covers readers
' that filter or look up movements, writers that add, update or remove them, validators, and
' helpers that compute Decimal totals or visibility flags. Most members take a Movto handle, and
' members that also take a PPA handle receive both. Nine members take no database at all and work
' only on what is passed in. The handle parameters are spelled parDataBaseMovto, parDatabaseMovto
' or parDataBaseMvto; VB ignores case, so the first two are one name, which matters only for
' named-argument calls.
Option Strict On
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio

Public Interface IConciliacaoBancariaServico

    Inherits IDisposable

    ''' <summary>
    ''' Filters through a FiltroConciliacaoBancariaViewModel and returns a collection.
    ''' ObterMovimentosParaConciliarPeloExtrato has an identical signature, so at the contract level
    ''' the two differ only by name.
    ''' </summary>
    Function ObterMovimentos(ByVal parFiltroConciliacaoBancaria As FiltroConciliacaoBancariaViewModel, _
                             ByVal parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaViewModel)

    ''' <summary>
    ''' Takes the account as a whole ContaBancariaViewModel plus two dates,
    ''' parDataConciliacaoAnterior and parDataConciliacao, instead of a filter object.
    ''' </summary>
    Function ObterMovimentosConciliacaoMesAnterior(ByVal parContaBancaria As ContaBancariaViewModel, _
                                              ByVal parDataConciliacaoAnterior As Date, _
                                              ByVal parDataConciliacao As Date, _
                                              ByVal parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaViewModel)

    ''' <summary>
    ''' Needs no database and returns a Dictionary from String to Short. Reading a missing key
    ''' through the indexer throws KeyNotFoundException, so callers that cannot be sure of a key
    ''' should use TryGetValue.
    ''' </summary>
    Function ObterListaTipoConciliacaoManual() As Dictionary(Of String, Short)

    ''' <summary>
    ''' ObterTipoDocumento and ObterNumeroDocumento derive their answer from one view model with no
    ''' database handle; the first returns an Integer and the second a String.
    ''' </summary>
    Function ObterTipoDocumento(ByVal parConciliacao As ConciliacaoBancariaViewModel) As Integer

    Function ObterNumeroDocumento(ByVal parConciliacao As ConciliacaoBancariaViewModel) As String

    ''' <summary>
    ''' ObterMovimentoSaldoBancario and ObterMovimentoSaldoAplicado share one signature. The unit
    ''' code is Integer here but Short in MontarDetalhesConciliacaoPeloExtrato and
    ''' ConsultarSaldoExtratoBancario, so a value such as 40000 passes here but cannot be passed
    ''' there.
    ''' </summary>
    Function ObterMovimentoSaldoBancario(ByVal parCdUG As Integer, _
                                         ByVal parCdContaContabil As Integer, _
                                         ByVal parDtMovimento As Date, _
                                         ByVal parDataBaseMovto As DAODatabase) As ConciliacaoBancariaViewModel

    Function ObterMovimentoSaldoAplicado(ByVal parCdUG As Integer, _
                                         ByVal parCdContaContabil As Integer, _
                                         ByVal parDtMovimento As Date, _
                                         ByVal parDataBaseMovto As DAODatabase) As ConciliacaoBancariaViewModel

    ''' <summary>
    ''' Looks up a single movement by parNumLancamento together with parCdUnidadeGestora, both
    ''' Integer.
    ''' </summary>
    Function ObterMovimentoPorId(ByVal parNumLancamento As Integer, _
                                 ByVal parCdUnidadeGestora As Integer, _
                                 ByVal parDataBaseMovto As DAODatabase) As ConciliacaoBancariaViewModel

    ''' <summary>
    ''' The result depends only on the enumHistoricoPadrao value passed, since no database handle is
    ''' taken. The parameter omits ByVal, but VB parameters default to ByVal, so it behaves the same
    ''' as the others.
    ''' </summary>
    Function EhTipoMovimentoConciliacaoManual(parCodigoMovimento As enumHistoricoPadrao) As Boolean

    ''' <summary>
    ''' Returns a String for one entry identified by number and a Short unit code.
    ''' </summary>
    Function MontarDetalhesConciliacaoPeloExtrato(ByVal parNumeroLancamento As Integer, _
                                                  ByVal parCodigoUnidadeGestora As Short, _
                                                  ByVal parDataBaseMvto As DAODatabase) As String

    ''' <summary>
    ''' Takes both database handles, with the unit code as Short.
    ''' </summary>
    Function ConsultarSaldoExtratoBancario(ByVal parUnidadeGestora As Short, _
                                           ByVal parCdContaContabil As Integer, _
                                           ByVal parDataBaseMovto As DAODatabase, _
                                           ByVal parDataBasePPA As DAODatabase) As ConciliacaoBancariaViewModel
    

    Function ObterMovimentosParaConciliarPeloExtrato(ByVal parFiltroConciliacaoBancaria As FiltroConciliacaoBancariaViewModel, _
                                                     ByVal parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaViewModel)

    ''' <summary>
    ''' Each Adicionar member takes both database handles; AdicionarConciliacaoManual also requires
    ''' parIdProdutoFinanceiro.
    ''' </summary>
    Function AdicionarConciliacaoMesAnterior(ByVal parConciliacao As ConciliacaoBancariaViewModel, _
                                    ByVal parDatabaseMovto As DAODatabase,
                                    ByVal parDatabasePPA As DAODatabase) As Boolean

    Function AdicionarConciliacaoSaldoBancario(ByVal parConciliacao As ConciliacaoBancariaViewModel, _
                                      ByVal parDatabaseMovto As DAODatabase,
                                      ByVal parDatabasePPA As DAODatabase) As Boolean

    Function AdicionarConciliacaoManual(ByVal parConciliacao As ConciliacaoBancariaViewModel, _
                                ByVal parIdProdutoFinanceiro As Integer, _
                                ByVal parDatabaseMovto As DAODatabase, _
                                ByVal parDatabasePPA As DAODatabase) As Boolean


    ''' <summary>
    ''' Among the Atualizar members, only AtualizarValorMovimento takes just the Movto handle; the
    ''' other three also take the PPA handle.
    ''' </summary>
    Function AtualizarValorMovimento(ByVal parConciliacao As ConciliacaoBancariaViewModel, _
                                    ByVal parDatabaseMovto As DAODatabase) As Boolean

    ''' <summary>
    ''' parSituacao is a free String, so the contract restricts it to no set of values.
    ''' parRemoveConciliacaoExtratoBancario is a Boolean switch chosen by the caller.
    ''' </summary>
    Function AtualizarConciliacaoMovimento(ByVal parConciliacao As ConciliacaoBancariaViewModel, _
                                           ByVal parSituacao As String, _
                                           ByVal parDataConciliacao As Date, _
                                           ByVal parRemoveConciliacaoExtratoBancario As Boolean, _
                                           ByVal parDataBaseMovto As DAODatabase, _
                                           ByVal parDataBasePPA As DAODatabase) As Boolean

    Function AtualizarConciliacaoManual(ByVal parConciliacao As ConciliacaoBancariaViewModel, _
                                        ByVal parIdProdutoFinanceiro As Integer, _
                                        ByVal parSituacao As String, _
                                        ByVal parDataBaseMovto As DAODatabase, _
                                        ByVal parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Adds parCodigoUsuario to the inputs of AtualizarConciliacaoManual but puts parSituacao
    ''' before parIdProdutoFinanceiro. Passing them in the other method's order fails to compile
    ''' under Option Strict On, because String and Integer do not convert implicitly.
    ''' </summary>
    Function AtualizarStatusConciliacaoManual(ByVal parConciliacao As ConciliacaoBancariaViewModel, _
                                              ByVal parSituacao As String, _
                                              ByVal parCodigoUsuario As Integer, _
                                              ByVal parIdProdutoFinanceiro As Integer, _
                                              ByVal parDataBaseMovto As DAODatabase, _
                                              ByVal parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Takes only the Movto handle, while RemoverConciliacaoManual takes both handles plus a
    ''' product id and a situation.
    ''' </summary>
    Function RemoverExtratoBancario(ByVal parConciliacao As ConciliacaoBancariaViewModel, _
                                    ByVal parDataBaseMovto As DAODatabase) As Boolean

    Function RemoverConciliacaoManual(ByVal parConciliacao As ConciliacaoBancariaViewModel, _
                                      ByVal parIdProdutoFinanceiro As Integer, _
                                      ByVal parSituacao As String, _
                                      ByVal parDataBaseMovto As DAODatabase, _
                                      ByVal parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' The three adjacent Boolean switches parRemover, parValidarDatasMovtoConciliacao and
    ''' parAlterarDados cannot be told apart by type. Passing them by position can swap them
    ''' silently, and named arguments avoid this.
    ''' </summary>
    Function ValidarConciliacaoManual(ByVal parConciliacaoBancaria As ConciliacaoBancariaViewModel, _
                                      ByVal parRemover As Boolean, _
                                      ByVal parValidarDatasMovtoConciliacao As Boolean, _
                                      ByVal parAlterarDados As Boolean, _
                                      ByVal parIdProdutoFinanceiro As Integer, _
                                      ByVal parSituacao As String, _
                                      ByVal parDataBaseMovto As DAODatabase, _
                                      ByVal parDataBasePPA As DAODatabase) As Boolean


    ''' <summary>
    ''' Repeats the situation and date parameters of AtualizarConciliacaoMovimento, without its
    ''' Boolean removal switch.
    ''' </summary>
    Function ValidarAlteracaoConciliacaoMovimento(ByVal parConciliacaoBancaria As ConciliacaoBancariaViewModel, _
                                                  ByVal parSituacao As String, _
                                                  ByVal parDataConciliacao As Date, _
                                                  ByVal parDataBaseMovto As DAODatabase, _
                                                  ByVal parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' The three ObterValorSaldo members take the unit and account codes as Strings (parCdUGs,
    ''' parCdContasContabeis), unlike the Integer codes of ObterMovimentoSaldoBancario, and return a
    ''' Decimal.
    ''' </summary>
    Function ObterValorSaldoBancario(ByVal parCdUGs As String, _
                                     ByVal parCdContasContabeis As String, _
                                     ByVal parDtFimMvto As Date, _
                                     ByVal parDataBaseMovto As DAODatabase) As Decimal


    Function ObterValorSaldoAplicado(ByVal parCdUGs As String, _
                                     ByVal parCdContasContabeis As String, _
                                     ByVal parDtFimMvto As Date, _
                                     ByVal parDataBaseMovto As DAODatabase) As Decimal


    ''' <summary>
    ''' Uses parDtConciliacao as its date, where the other two saldo members use parDtFimMvto.
    ''' </summary>
    Function ObterValorSaldoContabil(ByVal parCdUGs As String, _
                                     ByVal parCdContasContabeis As String, _
                                     ByVal parDtConciliacao As Date, _
                                     ByVal parDataBaseMovto As DAODatabase) As Decimal

    ''' <summary>
    ''' ObterValorAConciliar and ObterValorConciliacaoManual reduce an already loaded collection to
    ''' a Decimal without a database handle, so their result reflects only the list passed in.
    ''' </summary>
    Function ObterValorAConciliar(ByVal parListaMovimentos As ICollection(Of ConciliacaoBancariaViewModel)) As Decimal

    Function ObterValorConciliacaoManual(ByVal parListaMovimentos As ICollection(Of ConciliacaoBancariaViewModel)) As Decimal

    ''' <summary>
    ''' Builds a String from one view model with no database access.
    ''' </summary>
    Function ObterComplementoHistorico(ByVal parConciliacaoViewModel As ConciliacaoBancariaViewModel) As String

    ''' <summary>
    ''' Returns a visibility flag from a ProdutoFinanceiroViewModel.
    ''' VerificarCampoDocumentoEhVisivel takes no arguments, so its answer cannot depend on any
    ''' record the caller supplies.
    ''' </summary>
    Function VerificarValorAplicadoEhVisivel(ByVal parProdutoFinanceiro As ProdutoFinanceiroViewModel) As Boolean


    Function VerificarCampoDocumentoEhVisivel() As Boolean



End Interface
