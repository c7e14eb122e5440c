' Disposable contract for financial products: lookups by id, code, accounting account and bank
' account, saves that take both PPA and Movto handles, a migration path, and many Boolean rule
' checks keyed on TipoProdutoFinanceiro. Most of those rule checks take no DAODatabase, so they
' decide without a database handle.
Imports VBLibrary
Imports System
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio

Public Interface IProdutoFinanceiroServico
    Inherits IDisposable

    ''' <summary>
    ''' Single-result lookups by Int32 id, code or accounting account, each read through the PPA
    ''' handle.
    ''' </summary>
    Function ObterPorId(ByVal parId As Int32, ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel
    Function ObterPorCodigo(ByVal parCodigo As Int32, ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel
    Function ObterPorContaContabil(ByVal parContaContabil As Int32, ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel
    ''' <summary>
    ''' Returns a collection for one bank account id; the overload below adds an Int32
    ''' parCodigoUnidadeGestora to narrow it.
    ''' </summary>
    Function ObterPorContaBancaria(ByVal parIdContaBancaria As Int32, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiroViewModel)
    Function ObterPorContaBancaria(ByVal parIdContaBancaria As Int32, ByVal parCodigoUnidadeGestora As Int32, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiroViewModel)
    Function ObterTodas(ByVal parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiroViewModel)
    ''' <summary>
    ''' Filtered overload of ObterTodas: type, an Int32 situation code and a Boolean about the bank
    ''' account.
    ''' </summary>
    Function ObterTodas(ByVal parTipo As TipoProdutoFinanceiro, ByVal parSituacao As Int32, ByVal parPossuiContaBancaria As Boolean, ByVal parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiroViewModel)
    ''' <summary>
    ''' Adicionar and Atualizar need parUF, parExercicio and parUGCriacao besides both handles, and
    ''' report only success as a Boolean.
    ''' </summary>
    Function Adicionar(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parUF As String, ByVal parExercicio As Int32, ByVal parUGCriacao As String, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean
    Function Atualizar(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parUF As String, ByVal parExercicio As Int32, ByVal parUGCriacao As String, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Remover takes only the id but still needs both the PPA and Movto handles.
    ''' </summary>
    Function Remover(ByVal parId As Int32, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) As Boolean
    Function Consultar(ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel
    ''' <summary>
    ''' Bank and agency codes are Int16 here, while the account id and type are Integer.
    ''' </summary>
    Function ConsultarPorBancoAgenciaContaBancariaTipo(ByVal parCodigoBanco As Int16, ByVal parCodigoAgencia As Int16, ByVal parIdContaBancaria As Integer, ByVal parTipo As Integer, ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel
    Function ConsultarPorContaBancaria(ByVal parIdContaBancaria As Integer, ByVal parDataBasePPA As DAODatabase) As ProdutoFinanceiroViewModel
    ''' <summary>
    ''' Returns the linked accounting accounts as one String; parSomenteAtivos is a Boolean switch.
    ''' </summary>
    Function ObterContasContabeisVinculadas(ByVal parId As Int32, ByVal parSomenteAtivos As Boolean, ByVal parDataBasePPA As DAODatabase) As String
    Function GerarCodigo(ByVal parDataBasePPA As DAODatabase) As Int32
    ''' <summary>
    ''' Its handle parameter is named parDataBasePA, not parDataBasePPA.
    ''' </summary>
    Function MontarInformacoesAdicionais(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parDataBasePA As DAODatabase) As String
    Function ConsultarTipoProdutoFinanceiro(ByVal parDataBasePPA As DAODatabase) As TipoProdutoFinanceiroViewModel
    ''' <summary>
    ''' ObterDescricaoTipoProdutoFinanceiro and ObterListaTipo need no database; the list maps
    ''' String keys to Int16 values.
    ''' </summary>
    Function ObterDescricaoTipoProdutoFinanceiro(ByVal parCodigoTipo As Int32) As String
    Function ObterListaTipo() As Dictionary(Of String, Int16)
    Function UtilizarContaBancaria(ByVal parTipo As TipoProdutoFinanceiro) As Boolean
    ''' <summary>
    ''' HabilitarContaBancaria is one of the few rule checks that read the PPA handle, taking both
    ''' product and bank account ids.
    ''' </summary>
    Function HabilitarContaBancaria(ByVal parId As Int32, ByVal parContaBancariaId As Int32, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function PreencherContaBancaria(ByVal parTipo As TipoProdutoFinanceiro) As Boolean
    ''' <summary>
    ''' parTipo is Int16 here, not TipoProdutoFinanceiro, and the check goes through the PPA handle.
    ''' </summary>
    Function PermitirRelacionarContaBancaria(ByVal parCodigo As Int32, ByVal parIdContaBancaria As Int32, ByVal parTipo As Int16, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function UtilizarTipoConta(ByVal parTipo As TipoProdutoFinanceiro) As Boolean
    ''' <summary>
    ''' Returns the account-type map and hands the default entry back through the ByRef
    ''' parValorDefault.
    ''' </summary>
    Function ObterListaTipoConta(ByRef parValorDefault As Int32) As Dictionary(Of String, Int16)
    Function UtilizarSaldoAplicado(ByVal parTipo As TipoProdutoFinanceiro) As Boolean
    ''' <summary>
    ''' UtilizarComplementoBancario also depends on parUF, parExercicio and parCodigoBanco besides
    ''' the type.
    ''' </summary>
    Function UtilizarComplementoBancario(ByVal parUF As String, ByVal parExercicio As Int32, ByVal parTipo As TipoProdutoFinanceiro, ByVal parCodigoBanco As Int32) As Boolean
    ''' <summary>
    ''' The only rule check with an ODBC-named handle, parDatabaseMvtoODBC, and it also takes parUG
    ''' as a String.
    ''' </summary>
    Function UtilizarTipoAplicacaoFinanceiraTCE(ByVal parUF As String, ByVal parExercicio As Int32, ByVal parTipo As TipoProdutoFinanceiro, ByVal parUG As String, ByVal parDatabaseMvtoODBC As DAODatabase) As Boolean
    Function UtilizarTipoContaBancariaTCE(ByVal parUF As String, ByVal parTipo As TipoProdutoFinanceiro) As Boolean
    Function UtilizarTipoContaTC(ByVal parUF As String) As Boolean
    Function Utilizar(ByVal parListaGrupoAssunto As String, ByVal parContaAnalitica As Boolean) As Boolean
    Function ObterTipoProdutoFinanceiroContaContabil(ByVal parListaGrupoAssunto As String) As TipoProdutoFinanceiro
    ''' <summary>
    ''' Returns a Boolean and writes the group to the ByRef parGrupoAssunto, so the caller's
    ''' variable carries the result.
    ''' </summary>
    Function ObterNivelContabilTipoProdutoFinanceiro(ByVal parTipoProdutoFinanceiro As TipoProdutoFinanceiro, ByRef parGrupoAssunto As enuCodigoGruposAssuntoPlano) As Boolean
    ''' <summary>
    ''' Long positional list in which parListaGrupoConta is a String placed before
    ''' parCodigoAnteriorProdutoFinanceiro; ValidarProdutoFinanceiroMigracao inserts parUf between
    ''' that code and parFonteRecurso, so the two argument lists differ by one position from there
    ''' on.
    ''' </summary>
    Function ValidarProdutoFinanceiroContaContabil(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parAtivada As Boolean, ByVal parContaAnalitica As Boolean, ByVal parCdContaContabil As Int32, ByVal parDataVigencia As Date, ByVal parNivelContabil As String, ByVal parListaGrupoConta As String, ByVal parCodigoAnteriorProdutoFinanceiro As Int32, ByVal parFonteRecurso As Int32, ByVal parCodigoAplicacao As Int32, ByVal parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Takes no product argument, only the PPA handle.
    ''' </summary>
    Function AtualizarDataEncerramento(ByVal parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Both take a product id and the PPA handle; one answers with a Boolean, the other with a
    ''' String.
    ''' </summary>
    Function VerificarSePossuiContasContabeisVinculadas(ByVal parId As Int32, ByVal parDatabasePPA As DAODatabase) As Boolean

    Function MontarInfoContasVinculadasNoProdutoFinanceiro(ByVal parProdutoFinanceiroId As Int32, ByVal parDataBasePPA As DAODatabase) As String

    Function ObterGruposPermitidosProdutoFinanceiro() As List(Of enuCodigoGruposAssuntoPlano)

    ''' <summary>
    ''' Unlike Adicionar, it needs no parUF, parExercicio or parUGCriacao, and hands the resulting
    ''' code back through the ByRef parCodigo.
    ''' </summary>
    Function AdicionarMigracao(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parDatabasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase, ByRef parCodigo As Int32) As Boolean
    Function ValidarProdutoFinanceiroMigracao(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parAtivada As Boolean, ByVal parContaAnalitica As Boolean, ByVal parCdContaContabil As Int32, ByVal parDataVigencia As Date, ByVal parNivelContabil As String, ByVal parListaGrupoConta As String, ByVal parCodigoAnteriorProdutoFinanceiro As Int32, ByVal parUf As String, ByVal parFonteRecurso As Int32, ByVal parCodigoAplicacao As Int32, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function EhTipoMovimento(ByVal parTipo As TipoProdutoFinanceiro) As Boolean
''' <summary>
''' Takes the whole product view model with both handles and returns a Boolean.
''' </summary>
Function AtualizarContaBancaria(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean
End Interface
