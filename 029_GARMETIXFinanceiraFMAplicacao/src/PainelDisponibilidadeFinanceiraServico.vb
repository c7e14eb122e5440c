' Builds the data for a financial availability panel. One DAO query returns movement rows, which
' AutoMapper turns into view models, and the other public methods regroup and total those rows by
' accounting account, bank, bank account or product type. Balances that are not in the rows are
' fetched per accounting account from ConciliacaoBancariaServico, using the filter's
' CodigoUnidadeGestora and its start or end date. The provider, factory, DAO and log service are
' Shared, so any constructor run with the mock flag replaces them for every instance. A
' constructor must run before the query methods because it registers the AutoMapper mappings they
' rely on.
Imports System.Reflection
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

Public Class PainelDisponibilidadeFinanceiraServico
    Implements IPainelDisponibilidadeFinanceiraServico


    Private Shared logSistemaServico As GARMETIX.Financeira.Aplicacao.ILogSistemaServico
    ''' <summary>
    ''' Default provider key passed to DaoFactories. A constructor called with the mock flag
    ''' overwrites it with the DataProviderMock app setting.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Shared initialisers run once, the first time the type is used, so the default factory and
    ''' DAO exist before any constructor body runs.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared painelDisponibilidadeFinanceiraDao As IPainelDisponibilidadeFinanceiraDao = factory.PainelDisponibilidadeFinanceiraDao

    ''' <summary>
    ''' The disposing flag is ignored and the Shared DAO is disposed. DirectCast requires the DAO to
    ''' implement IDisposable. Because the DAO is shared, disposing any one instance disposes the
    ''' DAO that all instances use.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Call DirectCast(painelDisponibilidadeFinanceiraDao, IDisposable).Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Call Dispose(True)
        Call GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With dataProviderMock True, the Shared provider, factory and DAO are rebuilt from
    ''' configuration before the mappings are registered. The log service is also recreated with the
    ''' same flag.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As System.Boolean = False)
        MyBase.New()

        If dataProviderMock Then
            ' Reads the configuration file of the executing assembly's own file location. The
            ' DataProviderMock key must exist there, or reading Value fails.
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            painelDisponibilidadeFinanceiraDao = factory.PainelDisponibilidadeFinanceiraDao
        End If
        ' Must run before any AutoMapper.Mapper.Map call in this class, because those calls rely
        ' on the mappings registered here.
        AutoMapperConfig.InicializarAutoMapperDisponibilidadeFinanceira()
        logSistemaServico = New GARMETIX.Financeira.Aplicacao.LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Maps the view-model filter to a DTO, runs the DAO panel query against the given database,
    ''' and maps each returned domain row back to a view model.
    ''' </summary>
    Public Function ObterConsultaPainelDisponibilidadeFinanceira(ByVal parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraViewModel, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel) _
    Implements IPainelDisponibilidadeFinanceiraServico.ObterConsultaPainelDisponibilidadeFinanceira
        Dim listaResultado As List(Of PainelDisponibilidadeFinanceiraViewModel) = Nothing

        Dim retorno As List(Of PainelDisponibilidadeFinanceira) = painelDisponibilidadeFinanceiraDao.ObterConsultaPainelDisponibilidade(AutoMapper.Mapper.Map(Of FiltroPainelDisponibilidadeFinanceiraViewModel, FiltroPainelDisponibilidadeFinanceiraDTO)(parFiltroDisponibilidadeFinanceira), parDataBaseMovto)

        ' When the DAO returns Nothing or no rows, the result is Nothing rather than an empty
        ' list, so callers must test for Nothing.
        If retorno IsNot Nothing AndAlso retorno.Count > 0 Then
            listaResultado = New List(Of PainelDisponibilidadeFinanceiraViewModel)

            For Each itemRetorno As PainelDisponibilidadeFinanceira In retorno
                listaResultado.Add(AutoMapper.Mapper.Map(Of PainelDisponibilidadeFinanceira, PainelDisponibilidadeFinanceiraViewModel)(itemRetorno))
            Next
        End If

        Return listaResultado
    End Function

    ''' <summary>
    ''' Same flow as ObterConsultaPainelDisponibilidadeFinanceira but uses the DAO cash query, and
    ''' likewise returns Nothing when there are no rows.
    ''' </summary>
    Public Function ObterConsultaCaixaPainelDisponibilidadeFinanceira(parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraViewModel, parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel) _
        Implements IPainelDisponibilidadeFinanceiraServico.ObterConsultaCaixaPainelDisponibilidadeFinanceira
        Dim listaResultado As List(Of PainelDisponibilidadeFinanceiraViewModel) = Nothing

        Dim retorno As ICollection(Of PainelDisponibilidadeFinanceira) = painelDisponibilidadeFinanceiraDao.ObterConsultaCaixaPainelDisponibilidade(AutoMapper.Mapper.Map(Of FiltroPainelDisponibilidadeFinanceiraViewModel, FiltroPainelDisponibilidadeFinanceiraDTO)(parFiltroDisponibilidadeFinanceira), parDataBaseMovto)

        If retorno IsNot Nothing AndAlso retorno.Count > 0 Then
            listaResultado = New List(Of PainelDisponibilidadeFinanceiraViewModel)

            For Each itemRetorno As PainelDisponibilidadeFinanceira In retorno
                listaResultado.Add(AutoMapper.Mapper.Map(Of PainelDisponibilidadeFinanceira, PainelDisponibilidadeFinanceiraViewModel)(itemRetorno))
            Next
        End If

        Return listaResultado
    End Function

    ''' <summary>
    ''' Produces one row per accounting account. Each row gets its end and start balances from
    ''' ConciliacaoBancariaServico and its debit and credit totals from the supplied cash rows
    ''' within the filter's date range.
    ''' </summary>
    Public Function ObterConsultaCaixaContaContabil(parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraViewModel, parListaCaixa As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), parIncluiSaldoAtualDiferenteZero As Boolean, parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel) _
        Implements IPainelDisponibilidadeFinanceiraServico.ObterConsultaCaixaContaContabil
        Dim listaResultado As List(Of PainelDisponibilidadeFinanceiraViewModel) = New List(Of PainelDisponibilidadeFinanceiraViewModel)

        ' Keeps the first row of each ContaContabil in input order. Its other fields are carried
        ' into the result through Clone.
        Dim listaReduzida = (From x In parListaCaixa Group By x.ContaContabil Into Group Select Group.First).ToList

        Dim serviceConciliacao As ConciliacaoBancariaServico = New ConciliacaoBancariaServico(False)


        If listaReduzida IsNot Nothing OrElse listaReduzida.Count > 0 Then
            For Each item As PainelDisponibilidadeFinanceiraViewModel In listaReduzida
                Dim item2 As PainelDisponibilidadeFinanceiraViewModel = New PainelDisponibilidadeFinanceiraViewModel
                item2 = CType(item.Clone(), PainelDisponibilidadeFinanceiraViewModel)
                ' SaldoContabil is the balance at DataMovimentoFinal and SaldoTotalAnterior is the
                ' balance at DataMovimentoInicial. Each account therefore costs two service calls.
                item2.SaldoContabil = serviceConciliacao.ObterValorSaldoContabil(parFiltroDisponibilidadeFinanceira.CodigoUnidadeGestora, item.ContaContabil, parFiltroDisponibilidadeFinanceira.DataMovimentoFinal, parDataBaseMovto)
                item2.SaldoTotalAnterior = serviceConciliacao.ObterValorSaldoContabil(parFiltroDisponibilidadeFinanceira.CodigoUnidadeGestora, item.ContaContabil, parFiltroDisponibilidadeFinanceira.DataMovimentoInicial, parDataBaseMovto)
                ' Date bounds are inclusive at both ends. Example: for one account, rows with type
                ' 464 and Valor 200, type 464 and Valor -10, and type 465 and Valor -80 give
                ' TotalDebitos 200 and TotalCreditos -80. Credits therefore stay negative.
                item2.TotalDebitos = (From x In parListaCaixa Where x.ContaContabil = item.ContaContabil AndAlso x.CodigoTipoMovimento = 464 AndAlso x.Valor > 0 AndAlso x.DataMovimento >= parFiltroDisponibilidadeFinanceira.DataMovimentoInicial AndAlso x.DataMovimento <= parFiltroDisponibilidadeFinanceira.DataMovimentoFinal Select x.Valor).Sum
                item2.TotalCreditos = (From x In parListaCaixa Where x.ContaContabil = item.ContaContabil AndAlso x.CodigoTipoMovimento = 465 AndAlso x.Valor < 0 AndAlso x.DataMovimento >= parFiltroDisponibilidadeFinanceira.DataMovimentoInicial AndAlso x.DataMovimento <= parFiltroDisponibilidadeFinanceira.DataMovimentoFinal Select x.Valor).Sum
                ' When the flag is False every account is kept. When it is True, only accounts
                ' whose end balance SaldoContabil is not 0 are kept.
                If Not parIncluiSaldoAtualDiferenteZero OrElse (parIncluiSaldoAtualDiferenteZero AndAlso item2.SaldoContabil <> 0) Then listaResultado.Add(item2)
            Next
        End If


        Return listaResultado
    End Function

    ''' <summary>
    ''' Collapses rows to one per CodigoBanco, setting SaldoTotal to the sum of SaldoContabil over
    ''' all rows of that bank.
    ''' </summary>
    Public Function ObterConsultaSaldoBanco(parListaSaldoContabil As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel) _
       Implements IPainelDisponibilidadeFinanceiraServico.ObterConsultaSaldoBanco
        Dim listaResultado As List(Of PainelDisponibilidadeFinanceiraViewModel) = New List(Of PainelDisponibilidadeFinanceiraViewModel)

        Dim listaReduzida As List(Of PainelDisponibilidadeFinanceiraViewModel) = (From x In parListaSaldoContabil Group By x.CodigoBanco Into Group Select Group.First).ToList


        If listaReduzida IsNot Nothing OrElse listaReduzida.Count > 0 Then
            For Each item As PainelDisponibilidadeFinanceiraViewModel In listaReduzida
                Dim item2 As PainelDisponibilidadeFinanceiraViewModel = New PainelDisponibilidadeFinanceiraViewModel
                item2 = CType(item.Clone(), PainelDisponibilidadeFinanceiraViewModel)

                ' Example: bank 1 with SaldoContabil 100 and 50 and bank 2 with 30 give two rows,
                ' with SaldoTotal 150 and 30.
                item2.SaldoTotal = (From x In parListaSaldoContabil Where x.CodigoBanco = item.CodigoBanco Select x.SaldoContabil).Sum
                listaResultado.Add(item2)
            Next
        End If

        Return listaResultado
    End Function

    ''' <summary>
    ''' Returns one row per accounting account, with SaldoContabil set to the service balance at
    ''' DataMovimentoFinal. Unlike the other aggregations, it applies no zero filter.
    ''' </summary>
    Public Function ObterSaldoContabilPainelDisponibilidade(parListaDisponibilidadeFinanceira As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), parFiltroDisponibilidade As FiltroPainelDisponibilidadeFinanceiraViewModel, parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel) _
         Implements IPainelDisponibilidadeFinanceiraServico.ObterSaldoContabilPainelDisponibilidade
        Dim valorSaldoContabil As Decimal
        Dim serviceConciliacao As ConciliacaoBancariaServico = New ConciliacaoBancariaServico(False)
        Dim listaResultado As List(Of PainelDisponibilidadeFinanceiraViewModel) = New List(Of PainelDisponibilidadeFinanceiraViewModel)
        Dim listaReduzida As List(Of PainelDisponibilidadeFinanceiraViewModel)

        ' A Nothing input yields an empty list, not Nothing.
        If parListaDisponibilidadeFinanceira IsNot Nothing Then

            listaReduzida = (From x In parListaDisponibilidadeFinanceira Group By x.ContaContabil Into Group Select Group.First).ToList

            If listaReduzida IsNot Nothing Then

                For Each itemRetorno As PainelDisponibilidadeFinanceiraViewModel In listaReduzida
                    Dim item2 As PainelDisponibilidadeFinanceiraViewModel = New PainelDisponibilidadeFinanceiraViewModel
                    item2 = CType(itemRetorno.Clone(), PainelDisponibilidadeFinanceiraViewModel)

                    valorSaldoContabil = serviceConciliacao.ObterValorSaldoContabil(parFiltroDisponibilidade.CodigoUnidadeGestora, itemRetorno.ContaContabil, parFiltroDisponibilidade.DataMovimentoFinal, parDataBaseMovto)
                    item2.SaldoContabil = valorSaldoContabil
                    listaResultado.Add(item2)
                Next
            End If
        End If

        Return listaResultado
    End Function

    ''' <summary>
    ''' Produces one row per bank account. Pending accounts are moved to the end, and SaldoContabil
    ''' from parListaSaldoContabil is split into six product-type totals.
    ''' </summary>
    Public Function ObterConsultaSaldoProdutoFinanceiro(parListaDisponibilidadeFinanceira As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), parIncluiSaldoAtualDiferenteZero As Boolean, parListaSaldoContabil As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel) _
        Implements IPainelDisponibilidadeFinanceiraServico.ObterConsultaSaldoProdutoFinanceiro
        Dim listaResultado As List(Of PainelDisponibilidadeFinanceiraViewModel) = New List(Of PainelDisponibilidadeFinanceiraViewModel)

        Dim listaReduzida As List(Of PainelDisponibilidadeFinanceiraViewModel)

        If parListaDisponibilidadeFinanceira IsNot Nothing Then

            ' Grouping is by IdContaBancaria. The pending check in ConfigurarSituacaoPendente
            ' matches rows by ContaBancaria instead.
            listaReduzida = (From x In parListaDisponibilidadeFinanceira Group By x.IdContaBancaria Into Group Select Group.First).ToList

            ' Reorders and relabels the grouped list in place. It must run before the totals so
            ' that the pending Situacao is copied into the clones.
            listaReduzida = ConfigurarSituacaoPendente(parListaDisponibilidadeFinanceira, listaReduzida)

            If listaReduzida IsNot Nothing Then

                For Each itemRetorno As PainelDisponibilidadeFinanceiraViewModel In listaReduzida
                    Dim item2 As PainelDisponibilidadeFinanceiraViewModel = New PainelDisponibilidadeFinanceiraViewModel
                    item2 = CType(itemRetorno.Clone(), PainelDisponibilidadeFinanceiraViewModel)

                    ' Rows of product types outside these six, such as Caixa, contribute to no
                    ' total.
                    item2.TotalTipoMovimento = (From x In parListaSaldoContabil Where x.IdContaBancaria = itemRetorno.IdContaBancaria AndAlso x.CodigoTipoProdutoFinanceiro = TipoProdutoFinanceiro.ContaMovimento Select x.SaldoContabil).Sum
                    item2.TotalTipoPoupanca = (From x In parListaSaldoContabil Where x.IdContaBancaria = itemRetorno.IdContaBancaria AndAlso x.CodigoTipoProdutoFinanceiro = TipoProdutoFinanceiro.Poupanca Select x.SaldoContabil).Sum
                    item2.TotalTipoCDB = (From x In parListaSaldoContabil Where x.IdContaBancaria = itemRetorno.IdContaBancaria AndAlso x.CodigoTipoProdutoFinanceiro = TipoProdutoFinanceiro.CertificadoDepositoBancario Select x.SaldoContabil).Sum
                    item2.TotalTipoTitulosPublico = (From x In parListaSaldoContabil Where x.IdContaBancaria = itemRetorno.IdContaBancaria AndAlso x.CodigoTipoProdutoFinanceiro = TipoProdutoFinanceiro.TituloPublico Select x.SaldoContabil).Sum
                    item2.TotalTipoFundosInvestimento = (From x In parListaSaldoContabil Where x.IdContaBancaria = itemRetorno.IdContaBancaria AndAlso x.CodigoTipoProdutoFinanceiro = TipoProdutoFinanceiro.FundoInvestimento Select x.SaldoContabil).Sum
                    item2.TotalTipoOutrasAplicacoes = (From x In parListaSaldoContabil Where x.IdContaBancaria = itemRetorno.IdContaBancaria AndAlso x.CodigoTipoProdutoFinanceiro = TipoProdutoFinanceiro.OutrasAplicacoesFinanceiras Select x.SaldoContabil).Sum
                    ' Example: account 7 with ContaMovimento 100 and Poupanca 50 and no other rows
                    ' gives SaldoTotal 150.
                    item2.SaldoTotal = item2.TotalTipoMovimento + item2.TotalTipoPoupanca + item2.TotalTipoCDB + item2.TotalTipoTitulosPublico + item2.TotalTipoFundosInvestimento + item2.TotalTipoOutrasAplicacoes

                    ' The zero filter here tests SaldoTotal, the sum of the six product totals.
                    If Not parIncluiSaldoAtualDiferenteZero OrElse (parIncluiSaldoAtualDiferenteZero AndAlso item2.SaldoTotal <> 0) Then listaResultado.Add(item2)
                Next
            End If
        End If

        Return listaResultado
    End Function

    ''' <summary>
    ''' Finds the rows whose Situacao equals the description of StatusConciliacaoBancaria.Pendente.
    ''' It then moves the matching group entries to the end of parListaGrupoContaBancaria and marks
    ''' them Pendente. The passed list is modified and also returned.
    ''' </summary>
    Private Function ConfigurarSituacaoPendente(parListaDisponibilidadeFinanceira As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), parListaGrupoContaBancaria As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel)
        Dim listaAux As List(Of PainelDisponibilidadeFinanceiraViewModel) = New List(Of PainelDisponibilidadeFinanceiraViewModel)
        Dim listaResultado As List(Of PainelDisponibilidadeFinanceiraViewModel) = (From x In parListaDisponibilidadeFinanceira Where x.Situacao = EnumHelper.GetEnumDescription(StatusConciliacaoBancaria.Pendente)).ToList

        ' Snapshot of the original group order, taken before removals so that every entry is still
        ' visited when re-adding.
        For Each item As PainelDisponibilidadeFinanceiraViewModel In parListaGrupoContaBancaria
            listaAux.Add(item)
        Next


        ' For each pending row, removes the first group entry with the same ContaBancaria. When an
        ' account has several pending rows, the later lookups find no entry.
        For Each item As PainelDisponibilidadeFinanceiraViewModel In listaResultado
            parListaGrupoContaBancaria.Remove((From x In parListaGrupoContaBancaria Where x.ContaBancaria = item.ContaBancaria).FirstOrDefault)
        Next

        ' Example: groups A, B and C, with pending rows only for B, end as A, C, B, with B's
        ' Situacao set to Pendente. The object is the same one as in the snapshot, so the caller's
        ' input row is relabelled too.
        For Each item As PainelDisponibilidadeFinanceiraViewModel In listaAux
            Dim retorno As Integer = (From x In listaResultado Where x.ContaBancaria = item.ContaBancaria).Count
            If retorno > 0 Then
                item.Situacao = EnumHelper.GetEnumDescription(StatusConciliacaoBancaria.Pendente)
                parListaGrupoContaBancaria.Add(item)
            End If
        Next

        Return parListaGrupoContaBancaria
    End Function

    ''' <summary>
    ''' Detail view for one bank account. It keeps the rows whose IdContaBancaria equals the
    ''' converted selection, then groups them by accounting account. Each group gets period debits
    ''' and credits, the current balance from parListaContaContabil, and the start-date balance from
    ''' the service.
    ''' </summary>
    Public Function ObterConsultaSaldoDetalhe(parListaDisponibilidadeFinanceira As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), parContaBancariaSelecionada As String, parListaContaContabil As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraViewModel, parIncluiSaldoAtualDiferenteZero As Boolean, parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel) _
        Implements IPainelDisponibilidadeFinanceiraServico.ObterConsultaSaldoDetalhe
        Dim listaResultado As List(Of PainelDisponibilidadeFinanceiraViewModel) = New List(Of PainelDisponibilidadeFinanceiraViewModel)

        Dim listaReduzida As List(Of PainelDisponibilidadeFinanceiraViewModel)

        Dim serviceConciliacao As ConciliacaoBancariaServico = New ConciliacaoBancariaServico(False)


        ' The string selection is converted with VB6Methods.CInt6 before comparison.
        listaReduzida = (From x In parListaDisponibilidadeFinanceira Where x.IdContaBancaria = VB6Methods.CInt6(parContaBancariaSelecionada) Group By x.ContaContabil Into Group Select Group.First).ToList

        If listaReduzida IsNot Nothing AndAlso listaReduzida.Count > 0 Then
            For Each item As PainelDisponibilidadeFinanceiraViewModel In listaReduzida
                Dim item2 As PainelDisponibilidadeFinanceiraViewModel = New PainelDisponibilidadeFinanceiraViewModel
                item2 = CType(item.Clone(), PainelDisponibilidadeFinanceiraViewModel)

                ' Same inclusive-range rule as the cash method: debits are positive 464 rows and
                ' credits are negative 465 rows, both limited to this account pair.
                item2.TotalDebitos = (From x In parListaDisponibilidadeFinanceira Where x.IdContaBancaria = item.IdContaBancaria AndAlso x.ContaContabil = item.ContaContabil AndAlso x.CodigoTipoMovimento = 464 AndAlso x.Valor > 0 AndAlso x.DataMovimento >= parFiltroDisponibilidadeFinanceira.DataMovimentoInicial AndAlso x.DataMovimento <= parFiltroDisponibilidadeFinanceira.DataMovimentoFinal Select x.Valor).Sum
                item2.TotalCreditos = (From x In parListaDisponibilidadeFinanceira Where x.IdContaBancaria = item.IdContaBancaria AndAlso x.ContaContabil = item.ContaContabil AndAlso x.CodigoTipoMovimento = 465 AndAlso x.Valor < 0 AndAlso x.DataMovimento >= parFiltroDisponibilidadeFinanceira.DataMovimentoInicial AndAlso x.DataMovimento <= parFiltroDisponibilidadeFinanceira.DataMovimentoFinal Select x.Valor).Sum

                ' Sums SaldoContabil from the precomputed list instead of calling the service.
                ' That list must already hold rows keyed by IdContaBancaria and ContaContabil.
                item2.SaldoTotal = (From x In parListaContaContabil Where x.IdContaBancaria = item.IdContaBancaria AndAlso x.ContaContabil = item.ContaContabil Select x.SaldoContabil).Sum

                item2.SaldoTotalAnterior = serviceConciliacao.ObterValorSaldoContabil(parFiltroDisponibilidadeFinanceira.CodigoUnidadeGestora, item.ContaContabil, parFiltroDisponibilidadeFinanceira.DataMovimentoInicial, parDataBaseMovto)
                ' The zero filter tests SaldoTotal, the balance taken from parListaContaContabil.
                If Not parIncluiSaldoAtualDiferenteZero OrElse (parIncluiSaldoAtualDiferenteZero AndAlso item2.SaldoTotal <> 0) Then listaResultado.Add(item2)
            Next
        End If

        Return listaResultado
    End Function

    ''' <summary>
    ''' Decides whether the dynamic filter can be applied. Nothing means "no result". Otherwise it
    ''' returns either every input row or only the pending ones.
    ''' </summary>
    Public Function ObterConsultaFiltroDinamico(parListaDisponibilidadeFinanceira As ICollection(Of PainelDisponibilidadeFinanceiraViewModel), parFiltroDinamico As ICollection(Of FiltroPainelDisponibilidadeFinanceiraViewModel), parIncluiMovimentoPendente As Boolean) As ICollection(Of PainelDisponibilidadeFinanceiraViewModel) _
        Implements IPainelDisponibilidadeFinanceiraServico.ObterConsultaFiltroDinamico
        Dim listaResultado As List(Of PainelDisponibilidadeFinanceiraViewModel) = New List(Of PainelDisponibilidadeFinanceiraViewModel)

        Dim operacaoAplicacao As Boolean = False

        If parListaDisponibilidadeFinanceira Is Nothing Then
            Return Nothing
        Else
            ' The Caixa check is made once, across all rows. A single Caixa row switches the whole
            ' list to the restricted rules below.
            If (From x In parListaDisponibilidadeFinanceira Where x.CodigoTipoProdutoFinanceiro = TipoProdutoFinanceiro.Caixa).Count > 0 Then
                operacaoAplicacao = True
            End If

            ' Assigns the caller's own collection, not a copy, so modifying the returned list
            ' modifies the input.
            listaResultado = parListaDisponibilidadeFinanceira
            If operacaoAplicacao Then
                ' With Caixa rows present, asking for pending movements always returns Nothing.
                If parIncluiMovimentoPendente Then
                    Return Nothing
                Else
                    If parFiltroDinamico IsNot Nothing AndAlso parFiltroDinamico.Count > 0 Then


                        Dim listaTipoMovimeneto As List(Of FiltroPainelDisponibilidadeFinanceiraViewModel) = (From x In parFiltroDinamico Where x.CodigoCampo = EnumCampoFiltroPainelDisponibilidadeFinanceira.TipoMovimento).ToList
                        Dim listaContaBancaria As List(Of FiltroPainelDisponibilidadeFinanceiraViewModel) = (From x In parFiltroDinamico Where x.CodigoCampo = EnumCampoFiltroPainelDisponibilidadeFinanceira.Conta_bancaria).ToList
                        Dim listaTipoProduto As List(Of FiltroPainelDisponibilidadeFinanceiraViewModel) = (From x In parFiltroDinamico Where x.CodigoCampo = EnumCampoFiltroPainelDisponibilidadeFinanceira.TipoProduto).ToList
                        Dim listaConta_Contabil As List(Of FiltroPainelDisponibilidadeFinanceiraViewModel) = (From x In parFiltroDinamico Where x.CodigoCampo = EnumCampoFiltroPainelDisponibilidadeFinanceira.ContaContabil).ToList

                        ' The ToList results are never Nothing. When a non-empty filter set has no
                        ' account filter with Conteudo equal to 1, the ElseIf branch below returns
                        ' Nothing.
                        If listaTipoMovimeneto IsNot Nothing AndAlso listaTipoMovimeneto.Count > 0 Then

                            Return Nothing

                        ElseIf listaContaBancaria IsNot Nothing Then

                            ' Only reached when there is no movement-type filter. Example: filters
                            ' holding only a product-type entry return Nothing here already.
                            If (From x In listaContaBancaria Where x.Conteudo = 1).Count = 0 Then Return Nothing

                        End If

                        ' Product-type and accounting-account filters are also rejected for Caixa
                        ' data.
                        If listaTipoProduto IsNot Nothing AndAlso listaTipoProduto.Count > 0 Then

                            Return Nothing

                        ElseIf listaConta_Contabil IsNot Nothing AndAlso listaConta_Contabil.Count > 0 Then

                            Return Nothing

                        End If
                    End If



                End If

            End If

            ' Without Caixa rows, or with Caixa rows and acceptable filters, the pending flag
            ' narrows the result to Pendente rows. Otherwise the full input is returned.
            If parIncluiMovimentoPendente Then
                listaResultado = (From x In parListaDisponibilidadeFinanceira Where x.Situacao = EnumHelper.GetEnumDescription(StatusConciliacaoBancaria.Pendente)).ToList
            End If

            Return listaResultado

        End If



    End Function


    ''' <summary>
    ''' Fixed report metadata: code, system label, title, subtitle and the physical .mrt report file
    ''' name.
    ''' </summary>
    Public Function ObterInformacoesRelatorio() As RelatorioPainelDisponibilidadeFinanceiraViewModel Implements IPainelDisponibilidadeFinanceiraServico.ObterInformacoesRelatorio
        Return New RelatorioPainelDisponibilidadeFinanceiraViewModel With {.cdRelatorio = 2022, .dsSistema = "STCETIL", .dsTitulo = "Painel Disponibilidade Financeira", .dsSubTitulo = "Fluxo Monetário", .dsNomeFisico = "PainelDisponibilidadeFinanceira.mrt"}
    End Function

End Class
