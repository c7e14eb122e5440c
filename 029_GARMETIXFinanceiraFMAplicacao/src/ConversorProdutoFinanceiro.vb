Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Public Class ConversorProdutoFinanceiro

    Dim glfProdutoFinanceiroServico As ProdutoFinanceiroServico

    ''' <summary>
    ''' These fields are Shared and set once when the class is first used, so every converter
    ''' instance goes through the same ado.net factory and DAO.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared ConversorProdutoFinanceiroDao As IConversorProdutoFinanceiroDao = factory.ConversorProdutoFinanceiroDao
    ''' <summary>
    ''' Retorna o nome da tabela de conta corrente existente na base de dados de movimento
    ''' </summary>
    ''' <param name="parDatabasePPA"></param>
    ''' <returns></returns>
    Private Function ObterNomeTabelaContaCorrente(ByVal parDatabasePPA As VBLibrary.DAODatabase) As String
        ' Tables are tried in a fixed order: the live PPAContaCorrente table first, then the
        ' two backup copies. An empty string means none of them exists.
        Dim lSuporteBD As IDatabaseServico = New DatabaseServico(False)
        If lSuporteBD.ExisteTabela("PPAContaCorrente", parDatabasePPA) Then
            Return "PPAContaCorrente"
        ElseIf lSuporteBD.ExisteTabela("PPAContaCorrente_BKP_FLUXO_MONETARIO", parDatabasePPA) Then
            Return "PPAContaCorrente_BKP_FLUXO_MONETARIO"
        ElseIf lSuporteBD.ExisteTabela("PPAContaCorrente_BKP", parDatabasePPA) Then
            Return "PPAContaCorrente_BKP"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Método que realiza todo o processo necessário para migração do plano de contas
    ''' </summary>
    ''' <param name="parUF">UF de migração</param>
    ''' <param name="parUtilizaTabelaTemporaria">Se a tabela temporária PPAContaCorrente será utilizada ou não</param>
    ''' <param name="parDatabasePPA">Database do PPA</param>
    ''' <param name="parDatabaseMovto">Database do Movimento</param>
    ''' <returns>Retorna True se a conversão foi concluída com sucesso</returns>
    Public Function IniciarConversao(ByVal parUf As String, ByVal parUtilizaTabelaTemporaria As Boolean, ByVal parDatabasePPA As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean
        ' instanciando classes do form
        Dim lCodigoProdutoFinanceiro As Integer
        Dim lProdutoFinanceiro As ProdutoFinanceiroViewModel
        Dim lContasContabeis As ICollection(Of ConversorProdutoFinanceiroDTO)
        Dim lTipoProdutoFinanceiro As TipoProdutoFinanceiro
        Dim lTabelaContaCorrente As String
        ' This running product code is shared by every account in the loop. It is passed ByRef
        ' into product creation, so its value after one account carries into the next.
        Dim lIdGlfProdutoFinanceiro As Integer = 1
        glfProdutoFinanceiroServico = New ProdutoFinanceiroServico
        ' Conversion runs only when the PPA database has no financial products yet, or when
        ' the temporary table is requested. Otherwise nothing is changed and True is returned.
        If glfProdutoFinanceiroServico.ObterTodas(parDatabasePPA).Count = 0 OrElse parUtilizaTabelaTemporaria Then

            lTabelaContaCorrente = ObterNomeTabelaContaCorrente(parDatabasePPA)
            ' With no current-account table there is nothing to migrate, and that counts as
            ' success, not failure.
            If String.IsNullOrWhiteSpace(lTabelaContaCorrente) Then
                Return True
            End If
            lContasContabeis = ConversorProdutoFinanceiroDao.ObterContasContabeis(lTabelaContaCorrente, parDatabasePPA)
            ' Caso utilize a tabela temporária, deve-se começar essa etapa fazendo o controle do próximo código da tabela GlfProdutoFinanceiro
            If parUtilizaTabelaTemporaria Then lIdGlfProdutoFinanceiro = glfProdutoFinanceiroServico.GerarCodigo(parDatabasePPA) - 1

            For Each lExecutante In lContasContabeis
                ' In temporary-table mode, accounts without a bank are skipped entirely.
                If parUtilizaTabelaTemporaria AndAlso lExecutante.idBanco <= 0 Then Continue For
                lCodigoProdutoFinanceiro = 0
                lTipoProdutoFinanceiro = glfProdutoFinanceiroServico.ObterTipoProdutoFinanceiroContaContabil(CStr(lExecutante.cdGrupoAssunto))
                ' Negative types fall back to Outros, so every account carries a valid type
                ' from here on.
                If lTipoProdutoFinanceiro < 0 Then lTipoProdutoFinanceiro = TipoProdutoFinanceiro.OutrasAplicacoesFinanceiras
                ' Se for do tipo bancária verifica se já existe 
                If lExecutante.Ativada AndAlso lTipoProdutoFinanceiro = TipoProdutoFinanceiro.ContaMovimento AndAlso ValidarDadosBancarios(lExecutante) Then
                    ' Only active bank-type accounts with valid bank data look for an existing
                    ' product by bank, agency and account, so accounts sharing one bank
                    ' account reuse one product. All others keep code 0 and always get a new
                    ' product.
                    lCodigoProdutoFinanceiro = ConversorProdutoFinanceiroDao.ObterPorContaBancariaDoTipoMovimento(lExecutante.idBanco, lExecutante.idAgencia, lExecutante.cdContaCorrente, parDatabasePPA)
                End If
                ' Tratando o produto financeiro
                ' 1. Se o código for zero, cria um novo produto financeiro
                ' 2. Caso já exista o produto financeiro, apenas obtem os dados
                If lCodigoProdutoFinanceiro = 0 Then
                    ' This returns Nothing when the bank data is invalid and the type is not
                    ' Aplicacao, or when creation throws. Such accounts are skipped without
                    ' stopping the loop.
                    lProdutoFinanceiro = ProdutoFinanceiro(lExecutante, parUf, lTipoProdutoFinanceiro, parDatabasePPA, parDatabaseMovto, lIdGlfProdutoFinanceiro)
                Else
                    lProdutoFinanceiro = glfProdutoFinanceiroServico.ObterPorId(lCodigoProdutoFinanceiro, parDatabasePPA)
                End If

                If lProdutoFinanceiro IsNot Nothing Then
                    ' Concluindo as ações da DAO, temos:
                    ' 1. Atualização na tabela PPAPlanoContaOcorrencia do campo (cdProdutoFinanceiro) com o código do produto financeiro obtido ou criado
                    ConversorProdutoFinanceiroDao.AtualizarPlanoContaOcorrenciaComProdutoFinanceiro(lProdutoFinanceiro.Id, lExecutante.cdContaContabil, parDatabasePPA)
                    ' A failure here aborts the whole conversion with False, unlike a failed
                    ' creation above. Accounts already processed keep their updates, and this
                    ' method undoes none of them.
                    Try
                        ' 2. Registro do produto financeiro para migração é atualizado para conclusão do processo
                        glfProdutoFinanceiroServico.ValidarProdutoFinanceiroMigracao(lProdutoFinanceiro, lExecutante.Ativada, True, lExecutante.cdContaContabil, _
                            lExecutante.dtFinal, lExecutante.cdNivelContabil, CStr(lExecutante.cdGrupoAssunto), lIdGlfProdutoFinanceiro, _
                            parUf, lExecutante.cdFonteRecurso, lExecutante.cdAplicacao, parDatabasePPA)
                    Catch ex As Exception
                        TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
                        Return False
                    End Try

                End If

            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' Cria o produto financeiro para migração
    ''' </summary>
    ''' <param name="parDTO">DTO com dados herdados da contábil</param>
    ''' <param name="parUf">UF de migração</param>
    ''' <param name="parTipoProdutoFinanceiro">Tipo do produto financeiro</param>
    ''' <param name="parDatabasePPA">Database do PPA</param>
    ''' <param name="parDatabaseMovto">Database do Movimento</param>
    ''' <returns>ID de controle para migração como PROVISÓRIO</returns>
    Private Function ProdutoFinanceiro(ByVal parDTO As ConversorProdutoFinanceiroDTO, ByVal parUf As String, ByVal parTipoProdutoFinanceiro As Integer, _
                                       ByVal parDatabasePPA As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase, ByRef parCodigo As Integer) As ProdutoFinanceiroViewModel
        Dim lProdutoFinanceiro As ProdutoFinanceiroViewModel
        Dim lContaBancaria As New ContaBancariaViewModel
        Try
            ' 1. Trata e insere os dados bancários, caso o produto seja de conta bancária e os dados bancários sejam válidos
            If ValidarDadosBancarios(parDTO) OrElse parTipoProdutoFinanceiro = TipoProdutoFinanceiro.Caixa Then
                ' This branch runs when the bank data is valid or the type is Aplicacao, so an
                ' Aplicacao product can be created with no bank data. The bank opening date is
                ' used only when valid; an opening date after the conversion start falls back
                ' to dtInicial.
                lProdutoFinanceiro = New ProdutoFinanceiroViewModel With { _
                                 .Codigo = 0, _
                                 .Descricao = parDTO.dsConta.Trim, _
                                 .Tipo = parTipoProdutoFinanceiro, _
                                 .DataAbertura = If(ValidarDataAberturaDaConta(parDTO.dtAberturaContaBancaria, parDTO.dtInicial), parDTO.dtAberturaContaBancaria, parDTO.dtInicial), _
                                 .DataEncerramento = Nothing, _
                                 .TipoContaCorrente = parDTO.idTipoContaCorrente, _
                                 .IdTipoComplementoBancario = parDTO.ID_TIPO_COMPLEMENTO_BANCARIO, _
                                 .IdTipoAplicacaoFinanceiro = parDTO.ID_TIPO_APLICACAO_FINANCEIRA, _
                                 .CodigoFundoInvestimento = parDTO.ID_FUNDO_INVESTIMENTO, _
                                 .IdTipoContaTCE = parDTO.idTipoContaBancariaTCE, _
                                 .CodigoTipoContaTC = parDTO.idTipoContaTC}
                ' Monta o objeto bancário e o insere na base
                If glfProdutoFinanceiroServico.UtilizarContaBancaria(parTipoProdutoFinanceiro) Then
                    lContaBancaria = ContaBancaria(parDTO, parUf, parDatabasePPA, parDatabaseMovto)
                    ' If the bank account cannot be found or created, the product is still
                    ' inserted, with IdContaBancaria 0.
                    lProdutoFinanceiro.IdContaBancaria = If(lContaBancaria IsNot Nothing, lContaBancaria.Id, 0)
                End If
                ' 2. Inserção do produto financeiro com todos os dados para criação do registro
                glfProdutoFinanceiroServico.AdicionarMigracao(lProdutoFinanceiro, parDatabasePPA, parDatabaseMovto, parCodigo)
                ' The product is re-read by parCodigo after insertion so the caller gets the
                ' stored record. Its Id is what links PPAPlanoContaOcorrencia.
                lProdutoFinanceiro = glfProdutoFinanceiroServico.ObterPorCodigo(parCodigo, parDatabasePPA)
                ' This runs after every created product and takes only the database, not this
                ' product.
                glfProdutoFinanceiroServico.AtualizarDataEncerramento(parDatabasePPA)
                Return lProdutoFinanceiro
            Else
                Return Nothing
            End If

        Catch ex As Exception
            ' Errors return Nothing instead of propagating, so the caller skips this account
            ' and carries on.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Obtém o objeto contaBancária pela chave banco + agência + conta, 
    ''' caso não exista, ele monta e insere um novo com os dados da contábil
    ''' </summary>
    ''' <param name="parDTO">DTO com dados herdados da contábil</param>
    ''' <param name="parDatabasePPA">Database do PPA</param>
    ''' <param name="parDatabaseMovto">Database do Movimento</param>
    ''' <returns>ContaBancaria encontrada ou a criada</returns>
    Private Function ContaBancaria(ByVal parDTO As ConversorProdutoFinanceiroDTO, ByVal parUF As String, ByVal parDatabasePPA As VBLibrary.DAODatabase, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As ContaBancariaViewModel
        Dim lContaBancaria As ContaBancariaViewModel
        Dim lContaBancariaServico As New ContaBancariaServico
        Dim lChequeServico As New ChequeServico
        Dim lFormularioCheque As ChequeViewModel
        Try
            ' The lookup by bank, agency and account comes first, so a bank account shared by
            ' several ledger accounts is inserted only once.
            lContaBancaria = lContaBancariaServico.Obter(parDTO.idBanco, parDTO.idAgencia, parDTO.cdContaCorrente, parDatabasePPA)
            If lContaBancaria Is Nothing Then
                ' ContaConvenio is True only when idContaConvenio equals 1.
                lContaBancaria = New ContaBancariaViewModel With { _
                    .IdBanco = parDTO.idBanco, _
                    .IdAgencia = parDTO.idAgencia, _
                    .AgenciaTC = parDTO.cdAgenciaTC, _
                    .ContaCorrente = parDTO.cdContaCorrente, _
                    .ContaCorrenteDigito = parDTO.dgContaCorrente, _
                    .ContaCorrenteTC = parDTO.cdContaCorrenteTC, _
                    .CodigoSequenciaCheque = parDTO.idNumCheque, _
                    .ProximoCheque = parDTO.nrProximoCheque, _
                    .ContaConvenio = parDTO.idContaConvenio = 1, _
                    .NumeroConvenio = parDTO.nrConvenio, _
                    .ContaRecursoFederal = parDTO.ehContaRecursoFederal}
                lFormularioCheque = lChequeServico.Obter(parDTO.cdFormularioCheque, parDatabasePPA)
                ' An unknown cheque form code is stored as 0, not rejected.
                lContaBancaria.FormularioCheque = If(lFormularioCheque IsNot Nothing, lFormularioCheque.cdFormularioCheque, 0)
                lContaBancariaServico.AdicionarMigracao(lContaBancaria, parUF, parDatabasePPA, parDatabaseMovto)
                ' The account is re-read after insertion so the returned object carries the
                ' stored Id. Nothing here leaves the product with IdContaBancaria 0.
                lContaBancaria = lContaBancariaServico.Obter(parDTO.idBanco, parDTO.idAgencia, parDTO.cdContaCorrente, parDatabasePPA)
            End If
            Return lContaBancaria
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Se os dados bancários são validos
    ''' </summary>
    ''' <param name="parDTO">DTO com dados herdados da contábil</param>
    ''' <returns>True se dados bancários validos</returns>
    Private Function ValidarDadosBancarios(ByVal parDTO As ConversorProdutoFinanceiroDTO) As Boolean
        ' Val reads only the leading number of the account text. "00123-4" gives 123 and
        ' passes, while "0000" or "X12" give 0 and fail.
        Return parDTO.idBanco > 0 AndAlso parDTO.idAgencia > 0 AndAlso Not String.IsNullOrWhiteSpace(parDTO.cdContaCorrente) AndAlso _
            Val(parDTO.cdContaCorrente) > 0
    End Function

    ''' <summary>
    ''' Se a data abertura do produto bancário é valida
    ''' </summary>
    ''' <param name="parDataAbertura">Data de abertura da conta bancária</param>
    ''' <param name="parDataInicial">Data inicial do período de convertão da contábil</param>
    ''' <returns>True se valida</returns>
    Private Function ValidarDataAberturaDaConta(ByVal parDataAbertura As Date?, ByVal parDataInicial As Date) As Boolean
        ' A null date is invalid. The date must be strictly after 1/1/1900 and no later than
        ' the conversion start; a date equal to the start is accepted.
        Return If(IsDate(parDataAbertura), CDate(parDataAbertura) > #1/1/1900# AndAlso CDate(parDataAbertura) <= parDataInicial, False)
    End Function

End Class
