Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection
Imports VBLibrary

''' <summary>
''' Every service and DAO field here is Shared, so all instances use the same objects, and
''' constructing any instance replaces them for every existing instance.
''' </summary>
Public Class MovimentoIntegracaoGPServico
    Implements IMovimentoIntegracaoGPServico
#Region "Objetos e Atributos"

#Region "Serviços"

    ''' <summary>
    ''' Obtém um serviço de Unidade Gestora
    ''' </summary>
    Private Shared unidadeGestoraServico As IUnidadeGestoraServico
    Private Shared despesaServico As IDespesaServico
    Private Shared contacontabilServico As IContaContabilServico
    Private Shared parametrosIntegracaoGP As IParametrosIntegracaoGPServico

#End Region

#Region "Dao"
    ''' <summary>
    ''' Seleciona o provider
    ''' </summary>
    ''' <remarks>
    ''' O valor "Mock" representa a utilização de uma fonte de dados em Array, 
    ''' "ado.net" uma Sql Server Database e "ef" uma base comandada pelo Entity Framework.
    ''' </remarks>
    Private Shared provider As String = "ado.net"

    ''' <summary>
    ''' A partir da seleção do provider, obtém a fábrica de objetos que serão utilizados
    ''' </summary>
    ''' <remarks>
    ''' Este é realmente o pulo do gato para a natureza dinâmica da biblioteca. 
    ''' </remarks>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    ''' <summary>
    ''' Shared initializers run in textual order, so provider must stay above factory and factory
    ''' above this field, or GetFactory would receive Nothing. Until a constructor runs with
    ''' dataProviderMock set, this is the "ado.net" DAO.
    ''' </summary>
    Private Shared movimentoIntegracaoGPDao As IMovimentoIntegracaoGPDao = factory.MovimentoIntegracaoGPDao
#End Region

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    ''' <param name="dataProviderMock">Flag utilizado para forçar a fábrica a utilizar um provider Mock.</param>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        'Caso este construtor seja inicializado da camada de domínio, este flag atualiza a fábrica 
        'para utiliar uma fonte de dados em Array
        If dataProviderMock Then
            'Seleciona o provider de tipo Mock, com o intuito de buscas dados de um Array localizado em outra Assembly.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            'Atualiza a fábrica com os objetos de dados do Mock
            factory = DaoFactories.GetFactory(provider)
            'Obtém o serviço em Mock para sua base.
            movimentoIntegracaoGPDao = factory.MovimentoIntegracaoGPDao
        End If
        ' These services are recreated on every construction with the same mock flag, so the last
        ' instance created decides which data source all instances use.
        unidadeGestoraServico = New UnidadeGestoraServico(dataProviderMock)
        despesaServico = New DespesaServico(dataProviderMock)
        contacontabilServico = New ContaContabilServico(dataProviderMock)
        parametrosIntegracaoGP = New ParametrosIntegracaoGPServico(dataProviderMock)
        ' This runs on every construction, not once per process.
        AutoMapperConfig.InicializarAutoMapperMovimentoIntegracaoGP()
    End Sub

#End Region

#Region "Destrutores"

    ''' <summary>
    ''' Desaloca a instância de Camada Dados de MovimentoIntegracaoGP
    ''' </summary>
    ''' <remarks>
    ''' O método Dispose serve para efetuar ações customizadas para uma desalocação, mas este método é raramente invocado pois o GC
    ''' pode dar conta dos objetos sem a necessidade deste destruidor explícito.
    ''' Ao acionar este método, para garantir uma limpeza completa e a coleta segura desta instância por parte do GC, é executado
    ''' o método SuppressFinalize.
    ''' </remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Because these objects are Shared, disposing one instance disposes the DAO and services
        ' that every other instance still holds.
        movimentoIntegracaoGPDao.Dispose()
        unidadeGestoraServico.Dispose()
        despesaServico.Dispose()
        parametrosIntegracaoGP.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Métodos"

    Public Function ObterListaMovimentosEmpenhos(parcdUnidadeGestora As Short, parNrEmpenho As String, parCdDespesa As Integer, parDataBaseMovto As DAODatabase) As List(Of MovimentoIntegracaoGPViewModel) Implements IMovimentoIntegracaoGPServico.ObterListaMovimentosEmpenhos

        ' Each returned entity is mapped one by one, so an empty result gives an empty view-model
        ' list.
        Dim lstMovimentosEmpenho As List(Of MovimentoIntegracaoGP) = movimentoIntegracaoGPDao.ObterListaMovimentosEmpenhos(parcdUnidadeGestora, parNrEmpenho, parCdDespesa, parDataBaseMovto)

        Dim lstMovimentoEmpenhoVM As New List(Of MovimentoIntegracaoGPViewModel)

        For Each movimentoEmpenho In lstMovimentosEmpenho
            lstMovimentoEmpenhoVM.Add(AutoMapper.Mapper.Map(Of MovimentoIntegracaoGP, MovimentoIntegracaoGPViewModel)(movimentoEmpenho))
        Next

        Return lstMovimentoEmpenhoVM
    End Function

    Public Function AtualizarDespesaEmpenhos(parMovimentoIntegracaoGP As MovimentoIntegracaoGPViewModel, parcdDespesa As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoIntegracaoGPServico.AtualizarDespesaEmpenhos

        Dim movimentoIntegracao As MovimentoIntegracaoGP = AutoMapper.Mapper.Map(Of MovimentoIntegracaoGPViewModel, MovimentoIntegracaoGP)(parMovimentoIntegracaoGP)

        Return movimentoIntegracaoGPDao.AtualizarDespesaEmpenhos(movimentoIntegracao, parcdDespesa, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Atualiza o Número de Lançamento do movimento de Integração
    ''' </summary>
    ''' <param name="parID">Código do movimento de Integração que será atualizado.</param>
    ''' <param name="parNumeroLancamento">Número do lançamento que será atualizado no movimento de Integração.</param>
    ''' <param name="parDataBaseMovto">Objeto de acesso aos dados da base de movimentação.</param>
    ''' <returns>
    ''' Retorna verdadeiro caso seja atualizado, caso contrário, retorna falso.
    ''' </returns>
    Public Function AtualizarNumeroLancamento(parID As Integer, parNumeroLancamento As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoIntegracaoGPServico.AtualizarNumeroLancamento

        AtualizarNumeroLancamento = movimentoIntegracaoGPDao.AtualizarNumeroLancamento(parID, parNumeroLancamento, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Valida a importação do período.
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora">Código de localização da Unidade Gestora.</param>
    ''' <param name="parDataLancamento">Data de Lançamento.</param>
    ''' <param name="parPeriodoSemLancamentos">Indicador se o período selecionado não possui lançamentos.</param>
    ''' <param name="parDataBaseMovto">Objeto de acesso aos dados da base de movimentação.</param>
    ''' <returns>Retorno do processo.</returns>
    Public Function ValidarLancamentosImportados(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parPeriodoSemLancamentos As Boolean, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoIntegracaoGPServico.ValidarLancamentosImportados

        ' VERIFICA SE EXISTE LANÇAMENTOS PARA O PERÍODO SELECIONADO DUPLICADOS.
        If ExistemLancamentosDuplicados(parCodigoUnidadeGestora, parDataLancamento, parDataBaseMovto) Then
            ' Duplicates are always checked first, whatever parPeriodoSemLancamentos says. A
            ' duplicate is reported only through this call, and the method goes on to return True
            ' after it.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Existem lançamentos duplicados no período importado.")
        End If

        ' The totals are balanced only when the caller says the period had no entries before this
        ' import.
        If parPeriodoSemLancamentos Then
            Dim lTotalEmpenho As Decimal
            Dim lTotalDescontos As Decimal
            Dim lTotalDescontosEstornos As Decimal
            Dim lTotalLiquido As Decimal

            ' The four totals are filled ByRef by ObterTotaisImportacao. If they cannot be
            ' obtained, the period is reported as invalid without any balance check.
            If Not ObterTotaisImportacao(parDataLancamento, parDataBaseMovto, lTotalEmpenho, lTotalDescontos, lTotalDescontosEstornos, lTotalLiquido) Then
                Return False
            End If

            ' The import balances when commitments plus reversed discounts equal discounts plus
            ' net. Example: Empenho 1000, Estornos 50, Descontos 150, Liquido 900 gives 1050 -
            ' 1050 = 0. The message shows discounts net of reversals, 150 - 50 = 100.
            If (lTotalEmpenho + lTotalDescontosEstornos) - (lTotalDescontos + lTotalLiquido) <> 0 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(
              String.Format("O Total dos Empenhos ({0})", Format(lTotalEmpenho, "#,##0.00")) &
              String.Format(" menos o Total dos Descontos ({0})", Format(lTotalDescontos - lTotalDescontosEstornos, "#,##0.00")) &
              String.Format(" é diferente do Total Líquido ({0}) informado na importação.",
              Format(lTotalLiquido, "#,##0.00")))
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' This always returns True. An unknown unit is reported only through TratamentoExcecoes, so
    ''' the caller's False branch depends on that call.
    ''' </summary>
    Private Function ValidarUnidadeGestora(parTipoMovimento As TipoMovimentoIntegracaoGP, parCodigoUnidadeGestora As Integer, parContador As Integer, parDataBaseMovto As DAODatabase) As Boolean

        ' FOLHA entries skip the unit lookup entirely.
        If parTipoMovimento = TipoMovimentoIntegracaoGP.FOLHA Then
            Return True
        End If

        ' The last-but-one argument is evaluated from ParametrosSistema at each call, so a change
        ' to FormaContabilizacao during an import affects the entries that follow.
        Dim objUnidadeGestora As UnidadeGestoraViewModel = unidadeGestoraServico.Obter(parCodigoUnidadeGestora, parDataBaseMovto, ParametrosSistema.FormaContabilizacao = enuTipoBaseDados.UG, False)

        If objUnidadeGestora Is Nothing Then
            TratamentoExcecoes. _
                sugRepassaMensagemExcecao(String.Format("No lançamento {0} foi informado um código de Unidade Gestora ({1}) inválido.", parContador, parCodigoUnidadeGestora) &
                                          " Os lançamentos não serão importados.")
        End If

        Return True

    End Function

    ''' <summary>
    ''' This always returns True. An unknown account is reported only through TratamentoExcecoes.
    ''' </summary>
    Private Function ValidarContaContabil(parTipoMovimento As TipoMovimentoIntegracaoGP, parCodigoUnidadeGestora As Integer, parContaContabil As Integer, parContador As Integer, parDataBaseMovto As DAODatabase) As Boolean

        ' EXECUTA VALIDAÇÃO SOMENTE QUANDO FOR ARQUIVO DE PREVISÃO 
        If parTipoMovimento <> TipoMovimentoIntegracaoGP.PREVISAO Then
            ' The account is checked only for PREVISAO. Every other type, including
            ' PREVISAO_INICIAL, is accepted without a lookup.
            Return True
        End If

        ' VALIDA CONTA CONTÁBIL
        Dim contaContabil = contacontabilServico.Obter(parCodigoUnidadeGestora, parContaContabil, parDataBaseMovto)

        If contaContabil Is Nothing Then

            TratamentoExcecoes.sugRepassaMensagemExcecao(
            String.Format("No lançamento {0} foi informado um código de conta contábil ({1}) inválido para a UG {2}.", parContador, parContaContabil, parCodigoUnidadeGestora) &
            " Os lançamentos não serão importados.")

        End If

        Return True

    End Function

    ''' <summary>
    ''' This always returns True. An unknown expense is reported only through TratamentoExcecoes.
    ''' </summary>
    Private Function ValidarDespesa(parTipoMovimento As TipoMovimentoIntegracaoGP, parCodigoUnidadeGestora As Integer, parCodigoDespesa As Integer, parContador As Integer, parDataBaseMovto As DAODatabase) As Boolean

        ' EXECUTA VALIDAÇÃO SOMENTE QUANDO FOR ARQUIVO DE PREVISÃO INICIAL OU GPCC
        If parTipoMovimento = TipoMovimentoIntegracaoGP.PREVISAO_INICIAL OrElse parTipoMovimento = TipoMovimentoIntegracaoGP.GPCC Then

            ' VALIDA DESPESA.
            Dim despesa = despesaServico.ObterPorCodigo(CShort(parCodigoUnidadeGestora), parCodigoDespesa, parDataBaseMovto)

            If despesa Is Nothing Then

                TratamentoExcecoes.sugRepassaMensagemExcecao(
                String.Format("No lançamento {0} foi informado um código de despesa ({1}) inválido para a UG {2}.", parContador, parCodigoDespesa, parCodigoUnidadeGestora) &
                " Os lançamentos não serão importados.")

            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' The checks run in this order: entity rules, unit, account, expense. parContador is used only
    ''' to identify the entry in messages.
    ''' </summary>
    Private Function ValidarLancamento(parLancamento As MovimentoIntegracaoGP, parContador As Integer, parDataBaseMovto As DAODatabase) As Boolean

        ' EXECUTE A VALIDAÇÃO DO LANÇAMENTO.
        If Not parLancamento.EhValido Then
            ' Entity errors are reported, and then the lookups below still run.
            TratamentoExcecoes.sugRepassaMensagemExcecao(parLancamento.Erros)
        End If

        ' VALIDA UNIDADE GESTORA
        If Not ValidarUnidadeGestora(parLancamento.TipoMovimento, parLancamento.CodigoUnidadeGestora, parContador, parDataBaseMovto) Then
            Return False
        End If

        ' VALIDA CONTA CONTÁBIL
        If Not ValidarContaContabil(parLancamento.TipoMovimento, parLancamento.CodigoUnidadeGestora, parLancamento.CodigoContaContabil, parContador, parDataBaseMovto) Then
            Return False
        End If

        ' VALIDA DESPESA
        If Not ValidarDespesa(parLancamento.TipoMovimento, parLancamento.CodigoUnidadeGestora, parLancamento.CodigoDespesa, parContador, parDataBaseMovto) Then
            Return False
        End If

        Return True

    End Function

    Private Function IncrementarVersaoGP(parDataBaseCPC As DAODatabase) As Boolean

        ' The version is incremented in parDataBaseCPC, a separate database from the movement
        ' data.
        If (Not parametrosIntegracaoGP.IncrementarVersao(parDataBaseCPC)) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' The steps run in a fixed order: validate, increment the integration version, then merge or
    ''' insert. When validation returns False, nothing is written.
    ''' </summary>
    Public Function ImportarLancamento(parMovimento As MovimentoIntegracaoGPViewModel, parDataBaseMovto As DAODatabase, parDataBaseCPC As DAODatabase) As Boolean Implements IMovimentoIntegracaoGPServico.ImportarLancamento

        Dim movimentoIntegracao As MovimentoIntegracaoGP = AutoMapper.Mapper.Map(Of MovimentoIntegracaoGPViewModel, MovimentoIntegracaoGP)(parMovimento)

        If Not ValidarLancamento(movimentoIntegracao, parMovimento.Contador, parDataBaseMovto) Then
            Return False
        End If

        ' The version is incremented once per imported entry, before the entry is written. If the
        ' write below fails, the increment has already happened.
        If (Not IncrementarVersaoGP(parDataBaseCPC)) Then
            Return False
        End If

        ' The match is decided by the DAO from the mapped entry. A non-Nothing result means the
        ' entry is merged rather than added.
        Dim lancamentoExistente As MovimentoIntegracaoGP = movimentoIntegracaoGPDao.Obter(movimentoIntegracao, parDataBaseMovto)

        ' CASO O LANÇAMENTO EXISTA.
        If lancamentoExistente IsNot Nothing Then

            ' On a match, only the two amounts are summed into the stored entry. Other fields from
            ' the incoming entry are not copied. Example: stored ValorMovimento 100 plus incoming
            ' 40 is saved as 140. Importing the same entry twice therefore doubles its amounts.
            With lancamentoExistente
                .ValorMovimento += movimentoIntegracao.ValorMovimento
                .ValorBasedeCalculo += movimentoIntegracao.ValorBasedeCalculo
            End With

            ' ATUALIZE AS NOVAS INFORMAÇÕES DO LANÇAMENTO EXISTENTE
            If Not movimentoIntegracaoGPDao.AtualizarValorLancamento(lancamentoExistente, parDataBaseMovto) Then
                Return False
            End If

        Else

            ' CASO CONTRÁRIO EFETUA A INCLUSÃO.
            If Not movimentoIntegracaoGPDao.Adicionar(movimentoIntegracao, parDataBaseMovto) Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Valida se existe lançamentos para a Unidade Gestora selecionada com a mesma data e documento.
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora">Código de localização de Unidade Gestora.</param>
    ''' <param name="parDataLancamento">Data de Lançamento.</param>
    ''' <param name="parDataBaseMovto">Objeto de acesso aos dados da base de movimentação.</param>
    Public Function ExistemLancamentosDuplicados(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoIntegracaoGPServico.ExistemLancamentosDuplicados

        ExistemLancamentosDuplicados = movimentoIntegracaoGPDao.ExistemLancamentosDuplicados(parCodigoUnidadeGestora, parDataLancamento, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Obtém os totais da importação e valida se estão de acordo com os totais informados pelo usuário.
    ''' </summary>
    ''' <param name="parDataLancamento">Data de Lançamento.</param>
    ''' <param name="parDataBaseMovto">Objeto de acesso aos dados da base de movimentação.</param>
    ''' <param name="parTotalEmpenho">Total de Empenho informado pelo usuário.</param>
    ''' <param name="parTotalDescontos">Total de Descontos informado pelo usuário.</param>
    ''' <param name="parTotalDescontosEstornos">Total de Estornos informado pelo usuário.</param>
    ''' <param name="parTotalLiquido">Total Líquido informado pelo usuário.</param>
    ''' <returns>Retorna verdadeiro caso encontre os totais, caso contrário, retorna falso.</returns>
    Public Function ObterTotaisImportacao(parDataLancamento As Date, parDataBaseMovto As DAODatabase, ByRef parTotalEmpenho As Decimal, ByRef parTotalDescontos As Decimal, ByRef parTotalDescontosEstornos As Decimal, ByRef parTotalLiquido As Decimal) As Boolean Implements IMovimentoIntegracaoGPServico.ObterTotaisImportacao

        ' The four totals are ByRef, so whatever the DAO assigns reaches the caller's variables.
        ObterTotaisImportacao = movimentoIntegracaoGPDao.ObterTotaisImportacao(parDataLancamento, parDataBaseMovto, parTotalEmpenho, parTotalDescontos, parTotalDescontosEstornos, parTotalLiquido)

    End Function

    ''' <summary>
    ''' Verifica se existem lançamentos para a Unidade Gestora selecionada para a mesma data.
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora">Código de localização da Unidade Gestora.</param>
    ''' <param name="parDataLancamento">Data de lançamento a ser verificada.</param>
    ''' <param name="parConsideraSomenteAtualizados">Indica se irá considerar somente os lançamentos atualizados.</param>
    ''' <param name="parDataBaseMovto">Objeto de acesso aos dados da base de movimentação.</param>
    Public Function ExistemLancamentos(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parConsideraSomenteAtualizados As Boolean, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoIntegracaoGPServico.ExistemLancamentos
        Return movimentoIntegracaoGPDao.ExistemLancamentos(parCodigoUnidadeGestora, parDataLancamento, parConsideraSomenteAtualizados, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Exclui os lançamentos com número vazio do movimento de Integração
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora">Código de localização da Unidade Gestora.</param>
    ''' <param name="parDataLancamento">Data de lançamento.</param>
    ''' <param name="parDataBaseMovto">Objeto de acesso aos dados da base de movimentação.</param>
    ''' <returns>Retorno do processo.</returns>
    Public Function Excluir(parCodigoUnidadeGestora As Integer, parDataLancamento As Date, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoIntegracaoGPServico.Excluir

        ' Only entries with an empty number for this unit and date are removed, going by the
        ' summary above.
        Excluir = movimentoIntegracaoGPDao.Excluir(parCodigoUnidadeGestora, parDataLancamento, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Atualizar o ID que é a chave do movimento de Integração GP
    ''' </summary>
    ''' <param name="parFiltroUG">Código da Unidade Gestora utilizado como filtro.</param>
    ''' <param name="parDataInicial">Data Inicial utilizada como filtro.</param>
    ''' <param name="parDataFinal">Data Final utilizada como filtro</param>    
    ''' <param name="parMovimento">Dados do lançamento que será atualizado.</param>
    ''' <param name="parDataBaseMovto">Objeto de acesso aos dados da base de movimentação.</param>
    ''' <returns>Retorno do processo.</returns>
    Public Function AtualizarIDVinculado(parFiltroUG As Short, parDataInicial As Date, parDataFinal As Date, parMovimento As MovimentoIntegracaoGPViewModel, parDataBaseMovto As DAODatabase) As Boolean Implements IMovimentoIntegracaoGPServico.AtualizarIDVinculado

        ' The view model is mapped to the domain entity with the maps registered in the
        ' constructor.
        Dim movimentoIntegracao As MovimentoIntegracaoGP = AutoMapper.Mapper.Map(Of MovimentoIntegracaoGPViewModel, MovimentoIntegracaoGP)(parMovimento)

        Return movimentoIntegracaoGPDao.AtualizarIDVinculado(parFiltroUG, parDataInicial, parDataFinal, movimentoIntegracao, parDataBaseMovto)

    End Function

#End Region

End Class
