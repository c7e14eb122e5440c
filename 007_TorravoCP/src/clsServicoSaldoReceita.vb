' Loads revenue (receita) balances for a management-unit group and period. It keeps each revenue
' as a clsReceita in a collection and adds every balance figure to running totals in private
' fields. A caller sets Filtro, sets the unit group through Limpar or CarregarUnidadeGestora, and
' sets the dates through CarregarPeriodo. It may then check ValidarBimestre and call
' CarregarSaldoPorReceita or CarregarSaldoPorFiltro, both of which zero the totals with
' subZerarPropriedades before adding. Results are read back through ObterContainerValores, which
' turns the collection into one container row per revenue, and through the ObterTotal functions.
' ObterSaldosMensais fills a dictionary supplied by the caller instead of the collection, and
' Dispose releases the filter.
Imports SULibrary
Imports SULibrary.JalbeniaInfra
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' Holds the state of one balance query between calls; each load overwrites the collection and
''' totals, so an instance describes one result at a time.
''' </summary>
Public Class clsServicoSaldoReceita : Implements IDisposable

    ''' <summary>
    ''' Query filter supplied through Filtro; read by both loaders, ValidarBimestre and
    ''' CarregarMesReferencia, and released in Class_Terminate_VB6.
    ''' </summary>
    Private glfFiltro As clsFiltro
    ''' <summary>
    ''' Revenues from the last load, in read order; replaced with a new Colecao at each load and set
    ''' to Nothing by Limpar; read only by ObterContainerValores.
    ''' </summary>
    Private glfColecaoReceitas As IColecao
    ''' <summary>
    ''' Period bounds set by CarregarPeriodo; used as the balance dates by both loaders, checked by
    ''' ValidarBimestre and written into the log text.
    ''' </summary>
    Private glfDtInicio As Date
    Private glfdtFinal As Date
    ''' <summary>
    ''' Unit group passed to the DAO queries and named in the log; set by Limpar or
    ''' CarregarUnidadeGestora.
    ''' </summary>
    Private glfGrupoUnidadeGestora As objGrupoUnidadeGestora

    ''' <summary>
    ''' Running totals, one per balance figure of clsReceita.Saldos; subZerarPropriedades zeroes
    ''' them and each loaded revenue adds its figure, so after a load they sum that load's revenues.
    ''' </summary>
    Private glfTotalPrevisaoInicialBruta As Decimal
    Private glfTotalPrevisaoInicialDeducoes As Decimal
    Private glfTotalPrevisaoInicialLiquida As Decimal
    Private glfTotalReestimativaReceitaLiquida As Decimal
    Private glfTotalPrevisaoAtualizadaReceita As Decimal
    Private glfTotalDeducaoReceitaAno As Decimal
    Private glfTotalArrecadacaoLiquidaAno As Decimal
    Private glfTotalArrecadacaoLiquidaPeriodo As Decimal
    Private glfTotalSaldoArrecadarAno As Decimal
    Private glfTotalSaldoArrecadarPeriodo As Decimal
    Private glfTotalArrecadacaoBrutaPeriodo As Decimal
    Private glfTotalEstornoArrecadacaoPeriodo As Decimal
    Private glfTotalDeducaoReceitaPeriodo As Decimal
    Private glfTotalEstornoDeducaoPeriodo As Decimal
    Private glfTotalArrecadacaoBrutaAno As Decimal

    ''' <summary>
    ''' Totals added in the same loops as the group above; the two DeducaoLiquida totals are not
    ''' read from any source but summed per revenue as deduction minus deduction reversal.
    ''' </summary>
    Private glfTotalReestimativaReceitaBruta As Decimal
    Private glfTotalReestimativaDeducao As Decimal
    Private glfTotalEstornoArrecadacaoAno As Decimal
    Private glfTotalDeducaoLiquidaPeriodo As Decimal
    Private glfTotalDeducaoLiquidaAno As Decimal
    Private glfTotalEstornoDeducaoAno As Decimal

    ''' <summary>
    ''' Does no setup; the filter, unit group and period must be supplied through their setters
    ''' before loading.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Property Filtro() As clsFiltro
        Get
            Filtro = glfFiltro
        End Get
        Set(ByVal value As clsFiltro)
            glfFiltro = value
        End Set
    End Property

    ''' <summary>
    ''' Changes no state and always returns True.
    ''' </summary>
    Public Function Inicializar() As Boolean

        Inicializar = True

    End Function

    ''' <summary>
    ''' Resets for a new query by dropping the loaded revenues, storing the unit group and
    ''' rebuilding the filter grid in clear mode. Totals are not zeroed here; they keep the last
    ''' load's values until the next load.
    ''' </summary>
    Public Function Limpar(ByVal partrgSelecao As SUControls.SUGrid,
                           ByVal parGrupoUnidadeGestora As objGrupoUnidadeGestora) As Boolean

        glfColecaoReceitas = Nothing
        glfGrupoUnidadeGestora = parGrupoUnidadeGestora

        If Not InicializarFiltro(partrgSelecao, True) Then
            Limpar = False
            Exit Function
        End If

        Limpar = True

    End Function

    ''' <summary>
    ''' Hands the grid, unit group, clear flag and current filter to
    ''' ConfiguradorGridFiltrosSaldoReceita; any exception goes to TratamentoExcecoes and is
    ''' reported as False rather than rethrown.
    ''' </summary>
    Public Function InicializarFiltro(partrgSelecao As SUControls.SUGrid, parExecutandoBotaoLimpa As Boolean) As Boolean

        Try
            Dim lclConfiguradorGridFiltros As New ConfiguradorGridFiltrosSaldoReceita()
            lclConfiguradorGridFiltros.ConfigurarFiltro(partrgSelecao,
                                                        glfGrupoUnidadeGestora,
                                                        parExecutandoBotaoLimpa,
                                                        glfFiltro)
            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Applies the SIOPS revenue-nature period rules. When that filter field is blank it returns
    ''' True without checks; otherwise it stops at the first failed rule and puts its message in
    ''' parMensagem. CarregarPeriodo must run first, since the dates are read from the fields.
    ''' </summary>
    Public Function ValidarBimestre(ByRef parMensagem As String) As Boolean
        'Se o filtro de natureza da receita estiver preenchido deve-se validar bimestre
        If glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.NaturezaReceitaSiops, True) <> "" Then
            ' Rules run in order: same bimester, different months, start on a month's first day,
            ' end on a month's last day. A start and end in the same month pass the first rule but
            ' fail the second, so a valid range spans two distinct months that ObterBimestreMes
            ' maps to one bimester.
            If modCalendario.ObterBimestreMes(Month(glfDtInicio)) <> modCalendario.ObterBimestreMes(Month(glfdtFinal)) Then
                parMensagem = "A data inicial e final devem pertencer ao mesmo bimestre ao utilizar o filtro de Natureza da Receita do SIOPS."
                Return False
            ElseIf Month(glfDtInicio) = Month(glfdtFinal) Then
                parMensagem = "A consulta deve ser por bimestre ao utilizar o filtro de Natureza da Receita do SIOPS."
                Return False
            ElseIf glfDtInicio <> fugRetornaPrimeiroDiaMes(glfDtInicio) Then
                parMensagem = "A data inicial deve ser o primeiro dia do bimestre ao utilizar o filtro de Natureza da Receita do SIOPS."
                Return False
            ElseIf glfdtFinal <> fugRetornaUltimoDiaMes(glfdtFinal) Then
                parMensagem = "A data final deve ser o último dia do bimestre ao utilizar o filtro de Natureza da Receita do SIOPS."
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Records an access log entry. It sets the shared globals glbFuncao and glbServico first
    ''' because funIncluiLogConsulta receives them together with glbDtMovimento. It needs the unit
    ''' group and period loaded, since both go into the service text.
    ''' </summary>
    Public Function GerarLog(ByVal parNomeTela As String) As Boolean

        'Inclui log de acesso
        glbFuncao = parNomeTela
        glbServico = "Consulta: Saldo Detalhado da Receita - UG " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora &
                     " Mês Ini " & glfDtInicio & " Mês Fin " & glfdtFinal

        If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes the month straight onto the filter, so Filtro must be set before this call.
    ''' </summary>
    Public Function CarregarMesReferencia(parMesFinal As Short) As Boolean

        'Carregar o filtro com o mês de referência...
        glfFiltro.MesReferencia = parMesFinal
        Return True

    End Function
    ''' <summary>
    ''' Only stores the bounds and does no ordering check; ValidarBimestre and the loaders read them
    ''' afterwards.
    ''' </summary>
    Public Function CarregarPeriodo(pardtInicio As Date, pardtFim As Date) As Boolean
        glfDtInicio = pardtInicio
        glfdtFinal = pardtFim
        Return True
    End Function

    ''' <summary>
    ''' Loads the revenues matching the filter, then asks each clsReceita to load its own balances
    ''' for the stored period and adds them to the totals. Callers must note the argument order:
    ''' Educação comes before Saúde here, the reverse of CarregarSaldoPorFiltro, while both pass
    ''' them to the DAO as Educação, Saúde, Rendimento.
    ''' </summary>
    Public Function CarregarSaldoPorReceita(parCarregaEducacao As objCarregaArvore,
                                             parCarregaSaude As objCarregaArvore,
                                             parCarregaRendimento As objCarregaArvore,
                                             parTabelaSaude As String,
                                             parTabelaEducacao As String,
                                             parTabelaRendimento As String) As Boolean

        Try

            ' The new collection replaces the old one before the query, so the previous results
            ' are gone even if the query fails.
            glfColecaoReceitas = New Colecao
            Dim objReceita As clsReceita
            Dim lclSaldoReceita As clsReceitaDAO
            Dim lclDadosReceita As New clsContainer

            'Carrega as receitas
            lclSaldoReceita = New clsReceitaDAO
            If Not lclSaldoReceita.ObterReceitasPorFiltro(lclDadosReceita,
                                                          glfFiltro,
                                                          parCarregaEducacao, parCarregaSaude, parCarregaRendimento,
                                                          parTabelaEducacao, parTabelaSaude, parTabelaRendimento,
                                                          glfGrupoUnidadeGestora) Then

                Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter as receitas.")

            End If

            ' Totals are zeroed after the revenue query, so they restart from zero for this load's
            ' rows.
            Call subZerarPropriedades()
            ' Rewinds so the loop reads from the first revenue row.
            lclDadosReceita.MoveFirst()

            Do While Not lclDadosReceita.EOF 'Pode utilizar um while ou obter um container com os saldos, semelhante ao container das despesas,
                'pois torna melhor assim

                objReceita = New clsReceita
                ' Identity comes from cdReceita and cdUnidadeGestora; the fund, application and
                ' nature codes are copied before the balances are loaded.
                objReceita.Inicializar(lclDadosReceita.FieldByName("cdReceita").AsInteger,
                                       lclDadosReceita.FieldByName("cdUnidadeGestora").AsInteger)

                objReceita.FonteRecurso = lclDadosReceita.FieldByName("cdFonteRecurso").AsInteger
                objReceita.CodigoAplicacao = lclDadosReceita.FieldByName("cdAplicacao").AsInteger
                objReceita.NaturezaReceitaId = lclDadosReceita.FieldByName("idNaturezaReceita").AsInteger
                objReceita.NaturezaReceita = lclDadosReceita.FieldByName("cdNaturezaReceita").AsString

                ' Balance loading for glfDtInicio to glfdtFinal is delegated to clsReceita; the
                ' totals below read objReceita.Saldos afterwards.
                If Not objReceita.CarregarSaldosPorReceita(glfDtInicio, glfdtFinal) Then
                    Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível carregar os saldos.")
                End If

                ' Each Saldos figure is added to its matching total, once per revenue row.
                glfTotalPrevisaoInicialBruta += objReceita.Saldos.PrevisaoInicialBruta
                glfTotalPrevisaoInicialDeducoes += objReceita.Saldos.PrevisaoInicialDeducoes
                glfTotalPrevisaoInicialLiquida += objReceita.Saldos.PrevisaoInicialLiquida
                glfTotalReestimativaReceitaLiquida += objReceita.Saldos.ReestimativaReceitaLiquida
                glfTotalPrevisaoAtualizadaReceita += objReceita.Saldos.PrevisaoAtualizadaReceita
                glfTotalDeducaoReceitaAno += objReceita.Saldos.DeducaoReceitaAno
                glfTotalArrecadacaoLiquidaAno += objReceita.Saldos.ArrecadacaoLiquidaAno
                glfTotalArrecadacaoLiquidaPeriodo += objReceita.Saldos.ArrecadacaoLiquidaPeriodo
                glfTotalSaldoArrecadarAno += objReceita.Saldos.SaldoArrecadarAno
                glfTotalSaldoArrecadarPeriodo += objReceita.Saldos.SaldoArrecadarPeriodo
                glfTotalArrecadacaoBrutaPeriodo += objReceita.Saldos.ArrecadacaoBrutaPeriodo
                glfTotalEstornoArrecadacaoPeriodo += objReceita.Saldos.EstornoArrecadacaoPeriodo
                glfTotalDeducaoReceitaPeriodo += objReceita.Saldos.DeducaoReceitaPeriodo
                glfTotalEstornoDeducaoPeriodo += objReceita.Saldos.EstornoDeducaoPeriodo
                glfTotalArrecadacaoBrutaAno += objReceita.Saldos.ArrecadacaoBrutaAno

                '---------------------------------------------------------------------
                glfTotalReestimativaReceitaBruta += objReceita.Saldos.ReestimativaReceitaBruta
                glfTotalReestimativaDeducao += objReceita.Saldos.ReestimativaDeducao
                glfTotalEstornoArrecadacaoAno += objReceita.Saldos.EstornoArrecadacaoAno

                glfTotalEstornoDeducaoAno += objReceita.Saldos.EstornoDeducaoAno
                ' Net deduction is derived per revenue. For example, DeducaoReceitaAno 120 with
                ' EstornoDeducaoAno 20 adds 100 to the annual net total; the next line does the
                ' same with period values.
                glfTotalDeducaoLiquidaAno += objReceita.Saldos.DeducaoReceitaAno - objReceita.Saldos.EstornoDeducaoAno
                glfTotalDeducaoLiquidaPeriodo += objReceita.Saldos.DeducaoReceitaPeriodo - objReceita.Saldos.EstornoDeducaoPeriodo

                ' Added after its totals, so the collection and totals cover the same revenues.
                Call glfColecaoReceitas.Adiciona(objReceita)

                lclDadosReceita.MoveNext()

            Loop

            ' Reached once the container is at EOF. An exception anywhere above is reported and
            ' gives False, with totals and collection holding only the rows processed so far.
            Return True

        Catch ex As Exception

            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Gives the same kind of result as CarregarSaldoPorReceita, but reads all balances in one
    ''' container from clsSaldoReceitaDAO. The query is given a comma-separated list of the filtered
    ''' revenue codes, and this method computes the saldo-a-arrecadar figures itself. Argument order
    ''' is Saúde, Educação, Rendimento.
    ''' </summary>
    Public Function CarregarSaldoPorFiltro(parCarregaSaude As objCarregaArvore,
                                           parCarregaEducacao As objCarregaArvore,
                                           parCarregaRendimento As objCarregaArvore,
                                           parTabelaSaude As String,
                                           parTabelaEducacao As String,
                                           parTabelaRendimento As String) As Boolean

        Dim lclSaldoReceitaDAO As clsSaldoReceitaDAO
        Dim lclDadosReceita As clsReceita
        Dim lclContainer As clsContainer
        Dim lclListaReceitas As String
        Dim lclSqlJoinGraficoPizza As String = "" 'vai reutilizar o que já existe, para poder obter somente as receitas que são
        'utizadas no gráfico. O processamento vai ficar mais rápido.

        Try

            ' The collection is replaced first, so any early return leaves it empty.
            glfColecaoReceitas = New Colecao
            lclContainer = New clsContainer
            Dim lclSaldoReceitaDAOObterReceita As New clsReceitaDAO

            lclSaldoReceitaDAO = New clsSaldoReceitaDAO

            'Carrega as receitas
            If Not lclSaldoReceitaDAOObterReceita.ObterReceitasPorFiltro(lclContainer,
                                                          glfFiltro,
                                                          parCarregaEducacao, parCarregaSaude, parCarregaRendimento,
                                                          parTabelaEducacao, parTabelaSaude, parTabelaRendimento,
                                                          glfGrupoUnidadeGestora) Then

                Return False 'Não utiliza erro aqui pois já vai tratar no método ObterReceitasPorFiltro
            End If

            ' Zeroed only after the revenue query succeeds; when it fails, the totals keep their
            ' previous values while the collection is already empty.
            Call subZerarPropriedades()

            lclContainer.MoveFirst()

            ' Building the list walks the container to EOF, which is why the container can be
            ' emptied and refilled next.
            lclListaReceitas = funMontarListaReceitasSeparadasPorVirgula(lclContainer)

            ' No matching revenues: returns True with an empty collection and zeroed totals,
            ' skipping the balance query.
            If lclListaReceitas = "" Then
                Return True
            End If

            ' The same container object is reused to receive the balance rows.
            lclContainer.DeleteAll()

            ' Each call appends the filter's SQL fragment for one revenue classification field
            ' against the SaldoReceita source. The five fragments are concatenated into the extra
            ' condition given to the balance query.
            lclSqlJoinGraficoPizza &= glfFiltro.FugRetornaSQLFiltroCampo("SaldoReceita", enuCamposDoFiltro.TipoReceita)
            lclSqlJoinGraficoPizza &= glfFiltro.FugRetornaSQLFiltroCampo("SaldoReceita", enuCamposDoFiltro.TipoOrigemReceita)
            lclSqlJoinGraficoPizza &= glfFiltro.FugRetornaSQLFiltroCampo("SaldoReceita", enuCamposDoFiltro.SubOrigemReceita)
            lclSqlJoinGraficoPizza &= glfFiltro.FugRetornaSQLFiltroCampo("SaldoReceita", enuCamposDoFiltro.SubSubOrigemReceita)
            lclSqlJoinGraficoPizza &= glfFiltro.FugRetornaSQLFiltroCampo("SaldoReceita", enuCamposDoFiltro.NaturezaReceita)

            If Not lclSaldoReceitaDAO.ObterSaldoPorListaDeReceitas(lclContainer,
                                                         glfFiltro,
                                                         lclListaReceitas,
                                                         glfDtInicio,
                                                         glfdtFinal,
                                                         glfGrupoUnidadeGestora,
                                                         lclSqlJoinGraficoPizza) Then

                Return False

            End If

            ' One container row per revenue; codes and stored figures are copied into a fresh
            ' clsReceita.
            Do While Not lclContainer.EOF

                lclDadosReceita = New clsReceita
                lclDadosReceita.Inicializar(lclContainer.FieldByName("cdReceita").AsInteger,
                                            lclContainer.FieldByName("cdUnidadeGestora").AsInteger)

                lclDadosReceita.FonteRecurso = lclContainer.FieldByName("cdFonteRecurso").AsInteger
                lclDadosReceita.CodigoAplicacao = lclContainer.FieldByName("cdAplicacao").AsInteger
                lclDadosReceita.NaturezaReceitaId = lclContainer.FieldByName("idNaturezaReceita").AsInteger
                lclDadosReceita.NaturezaReceita = lclContainer.FieldByName("cdNaturezaReceita").AsString

                ' Forecast figures come directly from the row's columns.
                lclDadosReceita.Saldos.PrevisaoInicialBruta = lclContainer.FieldByName("vlPrevisaoInicialReceitaBruta").AsCurrency
                lclDadosReceita.Saldos.PrevisaoInicialDeducoes = lclContainer.FieldByName("vlPrevisaoInicialDeducoes").AsCurrency
                lclDadosReceita.Saldos.PrevisaoInicialLiquida = lclContainer.FieldByName("vlPrevisaoInicialReceitaLiquida").AsCurrency
                lclDadosReceita.Saldos.ReestimativaReceitaLiquida = lclContainer.FieldByName("vlReestimativaReceitaLiquida").AsCurrency
                lclDadosReceita.Saldos.PrevisaoAtualizadaReceita = lclContainer.FieldByName("vlPrevisaoAtualizadaReceita").AsCurrency

                lclDadosReceita.Saldos.ArrecadacaoBrutaAno = lclContainer.FieldByName("vlArrecadacaoReceitaBrutaAno").AsCurrency
                lclDadosReceita.Saldos.DeducaoReceitaAno = lclContainer.FieldByName("vlDeducaoReceitaAno").AsCurrency
                lclDadosReceita.Saldos.EstornoDeducaoAno = lclContainer.FieldByName("vlEstornoDeducaoReceitaAno").AsCurrency
                lclDadosReceita.Saldos.ArrecadacaoLiquidaAno = lclContainer.FieldByName("vlArrecadacaoReceitaLiquidaAno").AsCurrency

                ' The year's amount left to collect is derived, not read:
                ' PrevisaoAtualizadaReceita 1000 minus ArrecadacaoLiquidaAno 650 gives 350.
                lclDadosReceita.Saldos.SaldoArrecadarAno = lclDadosReceita.Saldos.PrevisaoAtualizadaReceita -
                                                           lclDadosReceita.Saldos.ArrecadacaoLiquidaAno

                lclDadosReceita.Saldos.ArrecadacaoBrutaPeriodo = lclContainer.FieldByName("vlArrecadacaoReceitaBruta").AsCurrency
                lclDadosReceita.Saldos.EstornoArrecadacaoPeriodo = lclContainer.FieldByName("vlEstornoArrecadacao").AsCurrency
                lclDadosReceita.Saldos.DeducaoReceitaPeriodo = lclContainer.FieldByName("vlDeducaoReceita").AsCurrency
                lclDadosReceita.Saldos.EstornoDeducaoPeriodo = lclContainer.FieldByName("vlEstornoDeducao").AsCurrency
                lclDadosReceita.Saldos.ArrecadacaoLiquidaPeriodo = lclContainer.FieldByName("vlArrecadacaoReceitaLiquida").AsCurrency

                ' The period remainder uses the same updated forecast against the period's net
                ' collection: forecast 1000 and period collection 200 give 800.
                lclDadosReceita.Saldos.SaldoArrecadarPeriodo = lclDadosReceita.Saldos.PrevisaoAtualizadaReceita -
                                                               lclDadosReceita.Saldos.ArrecadacaoLiquidaPeriodo

                '---------------------------------------------------------------------
                'Dados para Execução da Receita:
                lclDadosReceita.Saldos.ReestimativaReceitaBruta = lclContainer.FieldByName("vlReestimativaReceitaBruta").AsCurrency
                lclDadosReceita.Saldos.ReestimativaDeducao = lclContainer.FieldByName("vlReestimativaDeducao").AsCurrency
                lclDadosReceita.Saldos.EstornoArrecadacaoAno = lclContainer.FieldByName("vlEstornoArrecadacaoAno").AsCurrency

                'ABA GRIDVALORES /'Dados do Ano
                glfTotalPrevisaoInicialBruta += lclDadosReceita.Saldos.PrevisaoInicialBruta
                ' Totals are accumulated from the same Saldos figures as in
                ' CarregarSaldoPorReceita, so both loaders feed the ObterTotal functions the same
                ' way.
                glfTotalPrevisaoInicialDeducoes += lclDadosReceita.Saldos.PrevisaoInicialDeducoes
                glfTotalPrevisaoInicialLiquida += lclDadosReceita.Saldos.PrevisaoInicialLiquida
                glfTotalReestimativaReceitaLiquida += lclDadosReceita.Saldos.ReestimativaReceitaLiquida
                glfTotalPrevisaoAtualizadaReceita += lclDadosReceita.Saldos.PrevisaoAtualizadaReceita

                glfTotalDeducaoReceitaAno += lclDadosReceita.Saldos.DeducaoReceitaAno
                glfTotalArrecadacaoLiquidaAno += lclDadosReceita.Saldos.ArrecadacaoLiquidaAno
                glfTotalArrecadacaoLiquidaPeriodo += lclDadosReceita.Saldos.ArrecadacaoLiquidaPeriodo

                glfTotalSaldoArrecadarAno += lclDadosReceita.Saldos.SaldoArrecadarAno
                glfTotalSaldoArrecadarPeriodo += lclDadosReceita.Saldos.SaldoArrecadarPeriodo
                glfTotalArrecadacaoBrutaPeriodo += lclDadosReceita.Saldos.ArrecadacaoBrutaPeriodo
                glfTotalEstornoArrecadacaoPeriodo += lclDadosReceita.Saldos.EstornoArrecadacaoPeriodo
                glfTotalDeducaoReceitaPeriodo += lclDadosReceita.Saldos.DeducaoReceitaPeriodo
                glfTotalEstornoDeducaoPeriodo += lclDadosReceita.Saldos.EstornoDeducaoPeriodo
                glfTotalArrecadacaoBrutaAno += lclDadosReceita.Saldos.ArrecadacaoBrutaAno

                '---------------------------------------------------------------------
                glfTotalReestimativaReceitaBruta += lclDadosReceita.Saldos.ReestimativaReceitaBruta
                glfTotalReestimativaDeducao += lclDadosReceita.Saldos.ReestimativaDeducao
                glfTotalEstornoArrecadacaoAno += lclDadosReceita.Saldos.EstornoArrecadacaoAno

                glfTotalEstornoDeducaoAno += lclDadosReceita.Saldos.EstornoDeducaoAno
                ' Net deduction totals are derived here too, as deduction minus its reversal per
                ' revenue.
                glfTotalDeducaoLiquidaAno += lclDadosReceita.Saldos.DeducaoReceitaAno - lclDadosReceita.Saldos.EstornoDeducaoAno
                glfTotalDeducaoLiquidaPeriodo += lclDadosReceita.Saldos.DeducaoReceitaPeriodo - lclDadosReceita.Saldos.EstornoDeducaoPeriodo

                glfColecaoReceitas.Adiciona(lclDadosReceita)

                lclContainer.MoveNext()

                ' Cleared so the next iteration builds a new object; the collection keeps its own
                ' reference to this one.
                lclDadosReceita = Nothing

            Loop

            Return True

        Catch ex As Exception

            ' On an exception the error is shown in a message box instead of going through
            ' TratamentoExcecoes. The function then ends without Return, so it yields False, the
            ' Boolean default.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Function

    ''' <summary>
    ''' Builds the code list from the current row to EOF: codes 10, 25 and 31 give "10,25,31", and
    ''' an empty container gives "". The container is left at EOF.
    ''' </summary>
    Private Function funMontarListaReceitasSeparadasPorVirgula(parContainerDadosReceitas As clsContainer) As String

        Dim lclListaReceitas As String = ""

        Do While Not parContainerDadosReceitas.EOF

            ' The first code is written without a leading comma; each later code is prefixed with
            ' one.
            If lclListaReceitas = "" Then
                lclListaReceitas = parContainerDadosReceitas.FieldByName("cdReceita").AsInteger
            Else
                lclListaReceitas = lclListaReceitas & "," & parContainerDadosReceitas.FieldByName("cdReceita").AsInteger
            End If

            parContainerDadosReceitas.MoveNext()
        Loop


        Return lclListaReceitas

    End Function

    ''' <summary>
    ''' Zeroes every running total. It is called by both loaders and by ObterSaldosMensais, so each
    ''' starts from zero once it reaches this call.
    ''' </summary>
    Private Sub subZerarPropriedades()

        glfTotalPrevisaoInicialBruta = 0
        glfTotalPrevisaoInicialDeducoes = 0
        glfTotalPrevisaoInicialLiquida = 0
        glfTotalReestimativaReceitaBruta = 0
        glfTotalReestimativaDeducao = 0
        glfTotalReestimativaReceitaLiquida = 0
        glfTotalPrevisaoAtualizadaReceita = 0
        glfTotalDeducaoReceitaAno = 0
        glfTotalArrecadacaoLiquidaAno = 0
        glfTotalEstornoArrecadacaoAno = 0
        glfTotalArrecadacaoLiquidaPeriodo = 0
        glfTotalSaldoArrecadarAno = 0
        glfTotalSaldoArrecadarPeriodo = 0
        glfTotalArrecadacaoBrutaPeriodo = 0
        glfTotalEstornoArrecadacaoPeriodo = 0
        glfTotalDeducaoReceitaPeriodo = 0
        glfTotalEstornoDeducaoPeriodo = 0
        glfTotalArrecadacaoBrutaAno = 0
        glfTotalDeducaoLiquidaPeriodo = 0
        glfTotalDeducaoLiquidaAno = 0
        glfTotalEstornoDeducaoAno = 0

    End Sub

    ''' <summary>
    ''' Builds one container row per loaded revenue, with its codes and all balance figures. Because
    ''' of On Error, any error jumps to TrataErro and the function returns Nothing; this includes
    ''' glfColecaoReceitas being Nothing after Limpar.
    ''' </summary>
    Public Function ObterContainerValores() As clsContainer

        On Error GoTo TrataErro
        Dim lclContainer As New clsContainer

        lclContainer.AddField("cdReceita", enuContainerDataType.Number)
        lclContainer.AddField("cdNaturezaReceita", enuContainerDataType.String)
        lclContainer.AddField("cdFonteRecurso", enuContainerDataType.String)
        ' The cdAplicacao column exists only when glbidUtilizaAplicacao is Municipal or Ambas; the
        ' write below uses the same test, so both must change together.
        If glbidUtilizaAplicacao = enuidAplicacao.Municipal OrElse glbidUtilizaAplicacao = enuidAplicacao.Ambas Then
            lclContainer.AddField("cdAplicacao", enuContainerDataType.String)
        End If
        lclContainer.AddField("PrevisaoAtualizadaReceita", enuContainerDataType.Currency)
        lclContainer.AddField("PrevisaoInicialBruta", enuContainerDataType.Currency)
        lclContainer.AddField("PrevisaoInicialDeducoes", enuContainerDataType.Currency)
        lclContainer.AddField("PrevisaoInicialLiquida", enuContainerDataType.Currency)
        ' Column names differ from the Saldos names in places. ReestimativaReceita holds
        ' ReestimativaReceitaLiquida, and the unsuffixed DeducaoReceita, EstornoDeducao,
        ' ArrecadacaoReceitaBruta and ArrecadacaoReceitaLiquida hold period values.
        lclContainer.AddField("ReestimativaReceita", enuContainerDataType.Currency)
        lclContainer.AddField("ArrecadacaoBrutaAno", enuContainerDataType.Currency)
        lclContainer.AddField("DeducaoReceitaAno", enuContainerDataType.Currency)
        lclContainer.AddField("ArrecadacaoLiquidaAno", enuContainerDataType.Currency)
        lclContainer.AddField("SaldoArrecadarAno", enuContainerDataType.Currency)
        lclContainer.AddField("SaldoArrecadarPeriodo", enuContainerDataType.Currency)
        lclContainer.AddField("ArrecadacaoReceitaBruta", enuContainerDataType.Currency)
        lclContainer.AddField("EstornoArrecadacao", enuContainerDataType.Currency)
        lclContainer.AddField("DeducaoReceita", enuContainerDataType.Currency)
        lclContainer.AddField("EstornoDeducao", enuContainerDataType.Currency)
        lclContainer.AddField("ArrecadacaoReceitaLiquida", enuContainerDataType.Currency)
        lclContainer.AddField("ReestimativaReceitaBruta", enuContainerDataType.Currency)
        lclContainer.AddField("ReestimativaDeducao", enuContainerDataType.Currency)
        lclContainer.AddField("EstornoArrecadacaoAno", enuContainerDataType.Currency)
        lclContainer.AddField("TotalDeducaoLiquida", enuContainerDataType.Currency)
        lclContainer.AddField("TotalDeducaoLiquidaAno", enuContainerDataType.Currency)
        lclContainer.AddField("EstornoDeducaoAno", enuContainerDataType.Currency)

        Dim objReceita As clsReceita
        For Each objReceita In glfColecaoReceitas

            lclContainer.Insert()

            lclContainer.FieldByName("cdReceita").AsInteger = objReceita.ReceitaId
            lclContainer.FieldByName("cdNaturezaReceita").AsString = objReceita.NaturezaReceita
            ' FonteRecurso is stored as text, matching the String column declared above.
            lclContainer.FieldByName("cdFonteRecurso").AsString = objReceita.FonteRecurso
            If glbidUtilizaAplicacao = enuidAplicacao.Municipal OrElse glbidUtilizaAplicacao = enuidAplicacao.Ambas Then
                ' The stored application id is converted to its code and formatted before it is
                ' written.
                lclContainer.FieldByName("cdAplicacao").AsString = funEditaCodigoAplicacao(fugRetornaCdAplicacaoID(objReceita.CodigoAplicacao))
            End If
            lclContainer.FieldByName("PrevisaoAtualizadaReceita").AsCurrency = objReceita.Saldos.PrevisaoAtualizadaReceita
            lclContainer.FieldByName("PrevisaoInicialBruta").AsCurrency = objReceita.Saldos.PrevisaoInicialBruta
            lclContainer.FieldByName("PrevisaoInicialDeducoes").AsCurrency = objReceita.Saldos.PrevisaoInicialDeducoes
            lclContainer.FieldByName("PrevisaoInicialLiquida").AsCurrency = objReceita.Saldos.PrevisaoInicialLiquida
            lclContainer.FieldByName("ReestimativaReceita").AsCurrency = objReceita.Saldos.ReestimativaReceitaLiquida
            lclContainer.FieldByName("ArrecadacaoBrutaAno").AsCurrency = objReceita.Saldos.ArrecadacaoBrutaAno
            lclContainer.FieldByName("DeducaoReceita").AsCurrency = objReceita.Saldos.DeducaoReceitaPeriodo
            lclContainer.FieldByName("DeducaoReceitaAno").AsCurrency = objReceita.Saldos.DeducaoReceitaAno
            lclContainer.FieldByName("SaldoArrecadarAno").AsCurrency = objReceita.Saldos.SaldoArrecadarAno
            lclContainer.FieldByName("SaldoArrecadarPeriodo").AsCurrency = objReceita.Saldos.SaldoArrecadarPeriodo
            lclContainer.FieldByName("ArrecadacaoReceitaBruta").AsCurrency = objReceita.Saldos.ArrecadacaoBrutaPeriodo
            lclContainer.FieldByName("EstornoArrecadacao").AsCurrency = objReceita.Saldos.EstornoArrecadacaoPeriodo
            lclContainer.FieldByName("EstornoDeducao").AsCurrency = objReceita.Saldos.EstornoDeducaoPeriodo
            lclContainer.FieldByName("ArrecadacaoReceitaLiquida").AsCurrency = objReceita.Saldos.ArrecadacaoLiquidaPeriodo
            lclContainer.FieldByName("ReestimativaReceitaBruta").AsCurrency = objReceita.Saldos.ReestimativaReceitaBruta
            lclContainer.FieldByName("ReestimativaDeducao").AsCurrency = objReceita.Saldos.ReestimativaDeducao
            lclContainer.FieldByName("EstornoArrecadacaoAno").AsCurrency = objReceita.Saldos.EstornoArrecadacaoAno

            ' Net deduction columns are derived per row: a period deduction of 50 minus a reversal
            ' of 5 gives 45.
            lclContainer.FieldByName("TotalDeducaoLiquida").AsCurrency = objReceita.Saldos.DeducaoReceitaPeriodo - objReceita.Saldos.EstornoDeducaoPeriodo
            lclContainer.FieldByName("TotalDeducaoLiquidaAno").AsCurrency = objReceita.Saldos.DeducaoReceitaAno - objReceita.Saldos.EstornoDeducaoAno
            lclContainer.FieldByName("EstornoDeducaoAno").AsCurrency = objReceita.Saldos.EstornoDeducaoAno
            lclContainer.FieldByName("ArrecadacaoLiquidaAno").AsCurrency = objReceita.Saldos.ArrecadacaoLiquidaAno
        Next

        ' The result is assigned before the label. On success, execution falls through TrataErro,
        ' and clearing the local variable does not affect the reference already returned.
        ObterContainerValores = lclContainer
TrataErro:
        objReceita = Nothing
        lclContainer = Nothing

    End Function
    ''' <summary>
    ''' Returns the filter's grouped list of entered values, or a new empty container when no filter
    ''' is set.
    ''' </summary>
    Public Function ObterContainerValoresFiltrosAgrupados() As clsContainer

        Dim lclContainer As New clsContainer

        If Not glfFiltro Is Nothing Then
            lclContainer = glfFiltro.fugRetornaListaValoresInformadosAgrupada
        End If

        Return lclContainer

    End Function

    ''' <summary>
    ''' Sets only the unit group, without rebuilding the filter grid as Limpar does.
    ''' </summary>
    Public Function CarregarUnidadeGestora(parGrupoUnidadeGestora As objGrupoUnidadeGestora) As Boolean

        glfGrupoUnidadeGestora = parGrupoUnidadeGestora

        Return True

    End Function

    ''' <summary>
    ''' The ObterTotal functions return the totals of the latest load or ObterSaldosMensais call
    ''' without any calculation; before any load they return zero.
    ''' </summary>
    Public Function ObterTotalPrevisaoInicialBruta() As Decimal
        ObterTotalPrevisaoInicialBruta = glfTotalPrevisaoInicialBruta
    End Function
    Public Function ObterTotalPrevisaoInicialDeducoes() As Decimal
        ObterTotalPrevisaoInicialDeducoes = glfTotalPrevisaoInicialDeducoes
    End Function
    Public Function ObterTotalPrevisaoInicialLiquida() As Decimal
        ObterTotalPrevisaoInicialLiquida = glfTotalPrevisaoInicialLiquida
    End Function

    Public Function ObterTotalReestimativaReceitaBruta() As Decimal
        ObterTotalReestimativaReceitaBruta = glfTotalReestimativaReceitaBruta
    End Function
    Public Function ObterTotalReestimativaReceitaLiquida() As Decimal
        ObterTotalReestimativaReceitaLiquida = glfTotalReestimativaReceitaLiquida
    End Function
    Public Function ObterTotalReestimativaDeducao() As Decimal
        ObterTotalReestimativaDeducao = glfTotalReestimativaDeducao
    End Function

    Public Function ObterTotalPrevisaoAtualizadaReceita() As Decimal
        ObterTotalPrevisaoAtualizadaReceita = glfTotalPrevisaoAtualizadaReceita
    End Function
    Public Function ObterTotalDeducaoReceitaAno() As Decimal
        ObterTotalDeducaoReceitaAno = glfTotalDeducaoReceitaAno
    End Function
    Public Function ObterTotalEstornoDeducaoAno() As Decimal
        ObterTotalEstornoDeducaoAno = glfTotalEstornoDeducaoAno
    End Function
    Public Function ObterTotalDeducaoLiquidaAno() As Decimal
        ObterTotalDeducaoLiquidaAno = glfTotalDeducaoLiquidaAno
    End Function
    Public Function ObterTotalArrecadacaoLiquidaAno() As Decimal
        ObterTotalArrecadacaoLiquidaAno = glfTotalArrecadacaoLiquidaAno
    End Function
    Public Function ObterTotalSaldoArrecadarAno() As Decimal
        ObterTotalSaldoArrecadarAno = glfTotalSaldoArrecadarAno
    End Function
    Public Function ObterTotalSaldoArrecadarPeriodo() As Decimal
        ObterTotalSaldoArrecadarPeriodo = glfTotalSaldoArrecadarPeriodo
    End Function
    Public Function ObterTotalArrecadacaoBrutaPeriodo() As Decimal
        ObterTotalArrecadacaoBrutaPeriodo = glfTotalArrecadacaoBrutaPeriodo
    End Function
    Public Function ObterTotalEstornoArrecadacaoPeriodo() As Decimal
        ObterTotalEstornoArrecadacaoPeriodo = glfTotalEstornoArrecadacaoPeriodo
    End Function
    Public Function ObterTotalDeducaoLiquidaPeriodo() As Decimal
        ObterTotalDeducaoLiquidaPeriodo = glfTotalDeducaoLiquidaPeriodo
    End Function
    Public Function ObterTotalDeducaoReceitaPeriodo() As Decimal
        ObterTotalDeducaoReceitaPeriodo = glfTotalDeducaoReceitaPeriodo
    End Function
    Public Function ObterTotalArrecadacaoLiquidaPeriodo() As Decimal
        ObterTotalArrecadacaoLiquidaPeriodo = glfTotalArrecadacaoLiquidaPeriodo
    End Function
    Public Function ObterTotalArrecadacaoBrutaAno() As Decimal
        ObterTotalArrecadacaoBrutaAno = glfTotalArrecadacaoBrutaAno
    End Function
    ''' <summary>
    ''' The name says Arrecadado, but the value returned is glfTotalEstornoArrecadacaoAno.
    ''' </summary>
    Public Function ObterTotalEstornoArrecadadoAno() As Decimal
        ObterTotalEstornoArrecadadoAno = glfTotalEstornoArrecadacaoAno
    End Function
    Public Function ObterTotalEstornoDeducaoPeriodo() As Decimal
        ObterTotalEstornoDeducaoPeriodo = glfTotalEstornoDeducaoPeriodo
    End Function


    ''' <summary>
    ''' Asks the filter to release its references and then drops it. The Nothing check makes
    ''' repeated calls harmless, because a second call finds glfFiltro already cleared.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        If Not glfFiltro Is Nothing Then
            glfFiltro.DestroiReferencias()
        End If

        glfFiltro = Nothing

    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) below.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Cleanup runs whatever the value of the disposing flag.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Put cleanup code in here.
        Class_Terminate_VB6()
    End Sub
#End Region
    ''' <summary>
    ''' Obtenção de saldos mensais e armazenamento em um dicionario de receita especificado. 
    ''' Os totais de saldo são inicializados como zero e vão sendo incrementados
    ''' com os saldos das receitas do dicionário encontradas na consulta.
    ''' </summary>
    ''' <param name="parinUGs">Lista de unidades gestoras</param>
    ''' <param name="parMesInicial">Mês inicial do período contemplado pela consulta</param>
    ''' <param name="parMesFinal">Mês final contemplado pela consulta</param>
    ''' <param name="parDicionariodeReceitas">Dicionário que vai ser preenchido com os dados obtidos neste método.
    ''' O dicionário pode ser utilizado por qualquer método para obter os dados preenchido por este método.</param>
    ''' <returns></returns>
    ''' <remarks>Não é verificado o retorno da função, os programas de chamada
    ''' devem fazer isto.</remarks>

    Public Function ObterSaldosMensais(parinUGs As String,
                                       parMesInicial As Short,
                                       parMesFinal As Short,
                                       parDicionariodeReceitas As System.Collections.Generic.Dictionary(Of Integer, clsReceita)) As Boolean

        'Variaveis locais
        Dim lclReceita As clsReceita
        Dim lclDAO As clsSaldoReceitaDAO

        ' A missing dictionary returns False before any total is zeroed.
        If parDicionariodeReceitas Is Nothing Then
            ObterSaldosMensais = False
            Exit Function
        End If

        Dim lclContainer As New clsContainer

        lclDAO = New clsSaldoReceitaDAO

        'Inicializa as propriedades de saldo
        'Facilita o processamento.
        Call subZerarPropriedades()

        'Carrega o container com os saldos das receitas
        If Not lclDAO.ObterValoresTabelaSaldo(lclContainer,
                                  parinUGs,
                                  parMesFinal,
                                  parMesFinal) Then
            ' A failed query returns False after the totals were already zeroed.
            Return False
        End If

        'Acerto de saldos das receitas que serao utilizados
        'em calculos
        Do While Not lclContainer.EOF
            ' Rows whose cdReceita is not a key of the dictionary are skipped; only matched
            ' revenues are updated and counted.
            If parDicionariodeReceitas.ContainsKey(lclContainer.FieldByName("cdReceita").AsInteger) Then

                lclReceita = parDicionariodeReceitas.Item(lclContainer.FieldByName("cdReceita").AsInteger)

                ' Only these two figures are set on the revenue and totalled, so all other totals
                ' stay at zero after this call. If one code appears in two rows, the revenue keeps
                ' the later row's values while the totals add both: PrevisaoInicial 100 then 40
                ' leaves 40 on the revenue and 140 in the total.
                lclReceita.Saldos.PrevisaoInicialLiquida = lclContainer.FieldByName("PrevisaoInicial").AsCurrency
                lclReceita.Saldos.ArrecadacaoLiquidaAno = lclContainer.FieldByName("ValorArrecadado").AsCurrency

                glfTotalPrevisaoInicialLiquida += lclReceita.Saldos.PrevisaoInicialLiquida
                glfTotalArrecadacaoLiquidaAno += lclReceita.Saldos.ArrecadacaoLiquidaAno

            End If

            lclContainer.MoveNext()
        Loop

        Return True
    End Function

End Class
