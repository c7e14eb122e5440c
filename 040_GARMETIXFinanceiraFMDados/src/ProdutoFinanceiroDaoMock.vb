Option Explicit On

Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

''' <summary>
''' Interface para a classe de acesso a dados relacionada a tabela PPAProdutoFinanceiro.
''' </summary>
Public Class ProdutoFinanceiroDaoMock
    Implements IProdutoFinanceiroDao

#Region "Métodos públicos - IProdutoFinanceiroDao"

    ''' <summary>
    ''' Retorna o produto finaceiro de acordo com o ID informado.
    ''' </summary>
    ''' <param name="parId">Id do produto financeiro a ser retornado.</param>
    ''' <param name="parDataBasePPA">Database do PPA a ser utilizada.</param>
    ''' <returns>Produto financeiro encontrado.</returns>
    Public Function ObterPorId(parId As Integer, parDataBasePPA As DAODatabase) As ProdutoFinanceiro Implements IProdutoFinanceiroDao.ObterPorId

        ' Any Id returns product Id 1 with Tipo 1, as a new object on each call. DataAbertura
        ' is the time of the call.
        Return New GARMETIX.Financeira.FM.Dominio.ProdutoFinanceiro With {.Id = 1, .Codigo = 1, .Descricao = "Teste", .Tipo = 1, .DataAbertura = Date.Now}

    End Function

    ''' <summary>
    ''' Retorna o produto finaceiro de acordo com o código informado.
    ''' </summary>
    ''' <param name="parCodigo">Código do produto financeiro a ser retornado.</param>
    ''' <param name="parDataBasePPA">Database do PPA a ser utilizada.</param>
    ''' <returns>Produto financeiro encontrado.</returns>
    Public Function ObterPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As ProdutoFinanceiro Implements IProdutoFinanceiroDao.ObterPorCodigo

        ' The code argument is ignored. The result equals ObterPorId except for DataAbertura,
        ' which can differ by the time between the two calls.
        Return New GARMETIX.Financeira.FM.Dominio.ProdutoFinanceiro With {.Id = 1, .Codigo = 1, .Descricao = "Teste", .Tipo = 1, .DataAbertura = Date.Now}

    End Function

    ''' <summary>
    ''' Retorna o produto finaceiro de acordo com a conta contábil informada.
    ''' </summary>
    ''' <param name="parContaContabil">Conta contábil do produto financeiro.</param>
    ''' <param name="parDataBasePPA">Database do PPA a ser utilizada.</param>
    ''' <returns>Produto financeiro encontrado.</returns>
    Public Function ObterPorContaContabil(parContaContabil As Integer, parDataBasePPA As DAODatabase) As ProdutoFinanceiro Implements IProdutoFinanceiroDao.ObterPorContaContabil

        ' Any account returns the same product, so lookups by Id, code and account all agree.
        Return New GARMETIX.Financeira.FM.Dominio.ProdutoFinanceiro With {.Id = 1, .Codigo = 1, .Descricao = "Teste", .Tipo = 1, .DataAbertura = Date.Now}

    End Function

    ''' <summary>
    ''' Retorna todas as entidades encontradas.
    ''' </summary>
    ''' <param name="parDataBasePPA">Database PPA.</param>
    ''' <returns>Coleção de produtos financeiros encontrados.</returns>
    Public Function ObterTodas(parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro) Implements IProdutoFinanceiroDao.ObterTodas

        ' The list holds three products whose Id, Codigo and Tipo are equal, 1 to 3, with
        ' descriptions "Teste1" to "Teste3". Date.Now is read once per item, so the three
        ' DataAbertura values may differ by a few ticks.
        Dim lLista As New List(Of ProdutoFinanceiro)

        lLista.Add(New GARMETIX.Financeira.FM.Dominio.ProdutoFinanceiro With {.Id = 1, .Codigo = 1, .Descricao = "Teste1", .Tipo = 1, .DataAbertura = Date.Now})
        lLista.Add(New GARMETIX.Financeira.FM.Dominio.ProdutoFinanceiro With {.Id = 2, .Codigo = 2, .Descricao = "Teste2", .Tipo = 2, .DataAbertura = Date.Now})
        lLista.Add(New GARMETIX.Financeira.FM.Dominio.ProdutoFinanceiro With {.Id = 3, .Codigo = 3, .Descricao = "Teste3", .Tipo = 3, .DataAbertura = Date.Now})

        Return lLista

    End Function

    ''' <summary>
    ''' Lista todos os produto financeiros com a possibilidade de filtro por tipo da conta
    ''' e por situação
    ''' </summary>
    ''' <param name="parTipo">Filtro por Tipo. Se informar -1 não será considerado</param>
    ''' <param name="parSituacao">Filtro por situação. Se informado -1 o sistema não filtra por esse campo</param>
    ''' <param name="parPossuiContaBancaria">Filtro se é apenas para contas bancárias ou todos os tipos de produtos.</param>
    ''' <param name="parDataBasePPA">Database do PPA</param>
    ''' <returns>Produtos Financeiro</returns>
    Public Function ObterTodas(parTipo As TipoProdutoFinanceiro, parSituacao As Integer, parPossuiContaBancaria As Boolean, parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro) Implements IProdutoFinanceiroDao.ObterTodas

        Throw New NotImplementedException

    End Function

    ''' <summary>
    '''  Adiciona os dados da entidade em banco de dados.
    ''' </summary>
    ''' <param name="parProdutoFinanceiro">Produto financeiro a ser adicionado.</param>
    ''' <param name="parDatabasePPA">Database do PPA que terá as informações persistidas.</param>
    ''' <returns>True se OK, False se erro.</returns>
    Public Function Adicionar(parProdutoFinanceiro As ProdutoFinanceiro, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.Adicionar

        'apenas retorna true. deverá ser verificado a equipe de teste do pcaso.
        Return True

    End Function

    ''' <summary>
    ''' Atualiza os dados da entidade no banco de dados.
    ''' </summary>
    ''' <param name="parProdutoFinanceiro">Produto financeiro a ser atualizado.</param>
    ''' <param name="parDatabasePPA">Database do PPA que terá as informações atualizadas.</param>
    ''' <returns>True se OK, False se erro.</returns>
    Public Function Atualizar(parProdutoFinanceiro As ProdutoFinanceiro, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.Atualizar

        'apenas retorna true. deverá ser verificado a equipe de teste do pcaso.
        Return True

    End Function

    ''' <summary>
    ''' Remove os dados da entidade do banco de dados.
    ''' </summary>
    ''' <param name="parId">Produto financeiro a ser removido.</param>
    ''' <param name="parDatabasePPA">Database do PPA que terá as informações removidas.</param>
    ''' <returns>True se OK, False se erro.</returns>
    Public Function Remover(parId As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.Remover

        'apenas retorna true. deverá ser verificado a equipe de teste do pcaso.
        Return True

    End Function

    ''' <summary>
    ''' Retorna uma string SQL que permite consultar o registro relacionado a entidade informada.
    ''' </summary>
    ''' <returns>String.</returns>
    Public Function ObterSQLConsulta() As String Implements IProdutoFinanceiroDao.ObterSQLConsulta

        ' The text is fixed and ordered by CODIGO.
        Dim lSQLConsulta As AutoStringBuilder = CType("SELECT CODIGO, DESCRICAO FROM PRODUTO_FINANCEIRO ORDER BY CODIGO", AutoStringBuilder)

        Return CType(lSQLConsulta, String)

    End Function

    ''' <summary>
    ''' Retorna uma string SQL que permite consultar o registro relacionado a entidade informada
    ''' que possui Conta Corrente de acordo com os filtros
    ''' </summary>
    ''' <param name="parCodigoBanco">Codigo da agencia.</param>
    ''' <param name="parCodigoAgencia">Codigo da agencia.</param>
    ''' <param name="parIdContaBancaria">Id da conta bancária</param>
    ''' <param name="parTipo">Tipo de produto financeiro</param>
    ''' <returns>String.</returns>
    Public Function ObterSQLConsultaPorBancoAgenciaContaBancariaTipo(parCodigoBanco As Short, parCodigoAgencia As Short, parIdContaBancaria As Integer, parTipo As TipoProdutoFinanceiro) As String Implements IProdutoFinanceiroDao.ObterSQLConsultaPorBancoAgenciaContaBancariaTipo

        ' Bank, agency, account and type do not change the text; it is the same as
        ' ObterSQLConsulta.
        Dim lSQLConsulta As AutoStringBuilder = CType("SELECT CODIGO, DESCRICAO FROM PRODUTO_FINANCEIRO ORDER BY CODIGO", AutoStringBuilder)

        Return CType(lSQLConsulta, String)

    End Function

    ''' <summary>
    ''' Retorna o produto financeiro de acordo com o ID informado.
    ''' </summary>
    ''' <param name="parCodigo">Código do produto financeiro a ser consultado.</param>
    ''' <param name="parIdContaBancaria">Id da conta bancária do produto financeiro a ser consultado.</param>
    ''' <param name="parDatabasePPA">Database do PPA a ser utilizada.</param>
    ''' <returns>Produto financeiro encontrado.</returns>
    Public Function VerificarSePossuiContaBancariaComTipoContaMovimento(parCodigo As Integer, parIdContaBancaria As Integer, parDatabasePPA As DAODatabase) As ProdutoFinanceiro Implements IProdutoFinanceiroDao.VerificarSePossuiContaBancariaComTipoContaMovimento

        'apenas retorna vazio.
        Return Nothing

    End Function

    ''' <summary>
    ''' Consulta se existe outra conta financeira vinculada
    ''' </summary>
    ''' <param name="parId">Id do produto financeiro</param>
    ''' <param name="parCdContaContabil">Código da Conta Contábil</param>
    ''' <param name="parFonteRecurso">Fonte de Recurso</param>
    ''' <param name="parCodigoAplicacao">Código da Aplicação</param>
    ''' <param name="parDatabasePPA">Database Atual do Exercicio</param>
    ''' <returns>Verdadeiro caso existir outro produto e falso caso não existir</returns>
    Public Function ObterOutrasContasContabeisVinculadas(parId As Integer, parCdContaContabil As Integer, parFonteRecurso As Integer,
                                                         parCodigoAplicacao As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.ObterOutrasContasContabeisVinculadas

        ' False means no other product is linked, so any check that blocks a duplicate link
        ' passes.
        Return False

    End Function

    ''' <summary>
    ''' Consulta se existe outra conta financeira vinculada
    ''' </summary>
    ''' <param name="parId">Id do produto financeiro</param>
    ''' <param name="parCdContaContabil">Código da Conta Contábil</param>
    ''' <param name="parSomenteAtivos"></param>
    ''' <param name="parDatabasePPA">Database Atual do Exercicio</param>
    ''' <returns>Vazio caso não existir outro produto e texto caso existir outro</returns>
    Public Function ObterOutrasContasContabeisVinculadas(parId As Integer, parCdContaContabil As Integer, parSomenteAtivos As Boolean,
                                                         parDatabasePPA As DAODatabase) As String Implements IProdutoFinanceiroDao.ObterOutrasContasContabeisVinculadas

        ' An empty string is the documented result for "no other product"; non-empty text
        ' would describe the other product.
        Return ""

    End Function

    ''' <summary>
    ''' Verifica se já há produto financeiro vinculado à conta contábil informada
    ''' </summary>
    ''' <param name="parId">Id do registro a desconsiderar da consulta</param>
    ''' <param name="parCdContaContabil">Codigo da conta contábil</param>
    ''' <param name="parVigencia">Vigência do produto financeiro</param>
    ''' <param name="parDatabasePPA">Database Atual do Exercicio</param>
    ''' <returns>Verdadeiro caso possua alteração e falso compatível com alteração</returns>
    Public Function VerificarAlteracaoDeProdutoFinanceiro(parId As Integer, parCdContaContabil As Integer, parVigencia As Date,
                                                          parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.VerificarAlteracaoDeProdutoFinanceiro

        ' False is the documented result for a compatible change, given for any account and
        ' vigência.
        Return False

    End Function

    ''' <summary>
    ''' Atualiza a data de encerramento de um produto financeiro no banco
    ''' </summary>
    ''' <param name="parDataBasePPA">Database exercicio do PPA</param>
    ''' <returns>Verdadeiro caso tenha sucesso. Já é caso falha</returns>
    Public Function AtualizarDataEncerramento(parDataBasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.AtualizarDataEncerramento

        ' Always False, the documented failure result, so callers see the closing-date update
        ' fail.
        Return False

    End Function

    ''' <summary>
    '''  Gera sequencial do produto financeiro
    ''' </summary>
    Public Function GerarCodigo(parDatabasePPA As DAODatabase) As Integer Implements IProdutoFinanceiroDao.GerarCodigo

        ' Always 1, so repeated calls hand out the same code; adding two products in one test
        ' gives both code 1. This equals the Codigo of the product from ObterPorId.
        Return 1

    End Function

    ''' <summary>
    ''' Verifica se o código/conta contábil vinculada já está vinculado à outra conta contábil
    ''' </summary>
    ''' <param name="parCodigo">Código do produto financeiro (null para adição)</param>
    ''' <param name="parContaBancariaId">Id do banco desejado</param>
    ''' <returns>Vazio caso não tenha vínculo. Caso tenha, retorna texto explicativo</returns>
    Public Function VerificarVinculoContaContabil(parCodigo As Integer, parContaBancariaId As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.VerificarVinculoContaContabil

        Throw New NotImplementedException

    End Function

    ''' <summary>
    ''' Verifica se o código de um Produto Financeiro existe
    ''' </summary>
    ''' <param name="parIdContaBancaria">Id da conta bancária</param>
    ''' <param name="parDataBasePPA">Database da consulta</param>
    ''' <returns>Vazio caso não tenha vínculo. Caso tenha, retorna texto explicativo</returns>
    Public Function ObterPorContaBancaria(parIdContaBancaria As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro) Implements IProdutoFinanceiroDao.ObterPorContaBancaria

        Throw New NotImplementedException

    End Function

    ''' <summary>
    ''' Verifica se o código de um Produto Financeiro existe
    ''' </summary>
    ''' <param name="parIdContaBancaria">Id da conta bancária</param>
    ''' <param name="parCodigoUnidadeGestora"></param>
    ''' <param name="parDataBasePPA">Database da consulta</param>
    ''' <returns>Vazio caso não tenha vínculo. Caso tenha, retorna texto explicativo</returns>
    Public Function ObterPorContaBancaria(parIdContaBancaria As Integer, parCodigoUnidadeGestora As Integer,
                                                               parDataBasePPA As DAODatabase) As ICollection(Of ProdutoFinanceiro) Implements IProdutoFinanceiroDao.ObterPorContaBancaria

        Throw New NotImplementedException

    End Function

    ''' <summary>
    ''' Always True, so any Id counts as having linked accounting accounts.
    ''' </summary>
    Public Function VerificarSePossuiContasContabeisVinculadas(parId As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.VerificarSePossuiContasContabeisVinculadas

        Return True

    End Function

    Public Function ObterSQLConsultaPorContaBancaria(parIdContaBancaria As Integer) As String Implements IProdutoFinanceiroDao.ObterSQLConsultaPorContaBancaria

        Throw New NotImplementedException

    End Function

    Public Function ObterSQLConsultaTipoProdutoFinanceiro() As String Implements IProdutoFinanceiroDao.ObterSQLConsultaTipoProdutoFinanceiro

        Throw New NotImplementedException

    End Function

    ''' <summary>
    ''' Always True, for any subject group and origin.
    ''' </summary>
    Public Function VerificarVinculoGrupoAssunto(parCodigoGrupoAssunto As Integer, parOrigemContaPlano As Integer,
                                                                      parDatabaseMvto As DAODatabase) As Boolean Implements IProdutoFinanceiroDao.VerificarVinculoGrupoAssunto

        Return True

    End Function

#End Region

#Region "Métodos públicos IDisposable"

    ''' <summary>
    ''' Faz o controle do processamento para liberar recursos visando desalocação de
    ''' da memória.
    ''' </summary>
    ''' <param name="disposing">Se o objeto está na pilha sendo processado.</param>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    ''' <summary>
    ''' Libera todos os recursos usados pela classe atual.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Dispose(True) runs first; if it throws, SuppressFinalize is not reached.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

End Class
