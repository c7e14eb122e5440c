Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao.ConstantesAnexoXVIIIPE
Imports GARMETIX.Financeira.CP.Aplicacao.ConstantesAnexoXVIIIPE.RegraLinha

''' <summary>
''' Builds the education and health tables of Anexo XVIII for one managing unit, unit group and
''' fiscal year, all fixed when the instance is created.
''' </summary>
Public Class AnexoXVIIIPEServico
    Implements IAnexoXVIIIPEServico

    Dim locAnexoXVIIIPEDao As AnexoXVIIIPEDao

    Public Sub New(parCdUnidadeGestora As String,
                   parGrupoUnidadeGestora As String,
                   parExercicio As Integer, parDatabase As DAODatabase)
        ' Every query of this instance goes through this DAO, so the unit, group and year cannot
        ' change afterwards; another year needs a new service.
        locAnexoXVIIIPEDao = New AnexoXVIIIPEDao(parCdUnidadeGestora, parGrupoUnidadeGestora, parExercicio, parDatabase)
    End Sub

    ''' <summary>
    ''' Obtem os valores de Saúde
    ''' </summary>
    Public Function ObterValoresSaude(parMesInicial As Short, parMesFinal As Short) As clsContainer Implements IAnexoXVIIIPEServico.ObterValoresSaude
        ' Equal months pass, so a single month can be requested; only a start later than the end
        ' is reported.
        If parMesInicial > parMesFinal Then TratamentoExcecoes.sugRepassaMensagemExcecao("Mês de referência inicial é posterior ao mês final.")
        ' Health uses its own row layout and rule dictionaries; passing the education ones here
        ' would mix the two tables.
        Return funMontaLista(parMesInicial, parMesFinal, Quadro.Saude, cntDicLinhaSaude, cntDicLinhaSaudeRegras)
    End Function

    ''' <summary>
    ''' Same as ObterValoresSaude, with the education layout and rules.
    ''' </summary>
    Public Function ObterValoresEducacao(parMesInicial As Short, parMesFinal As Short) As clsContainer Implements IAnexoXVIIIPEServico.ObterValoresEducacao
        If parMesInicial > parMesFinal Then TratamentoExcecoes.sugRepassaMensagemExcecao("Mês de referência inicial é posterior ao mês final.")
        Return funMontaLista(parMesInicial, parMesFinal, Quadro.Educacao, cntDicLinhaEducacao, cntDicLinhaEducacaoRegras)
    End Function


    ''' <summary>
    ''' Monta a lista de valores a serem exibidos pela aplicação
    ''' 1. As informações são buscadas nas tabelas de valores de despesa e receita 
    ''' 2. A lista é Despesa/Receita é convertido em uma lista de AnexoXVIIIPEViewModel
    ''' 3. Os valores são calculados de acordo com as regras entre os dictionarys estáticos, a lista de Despesas/Receitas pré-processadas
    ''' 4. As linhas totalizadoras são calculadas, pois as suas linhas que as integram já foram totalizadas para o campo Valores
    ''' 5. As linhas informativas são adicionadas ao acrescentar na listas aquelas linhas que não foram calculadas porém são listadas para informação
    ''' 6. Retorna um clsContainer pronto para gerar a exibição
    ''' </summary>
    Private Function funMontaLista(parMesInicial As Short, parMesFinal As Short, parQuadro As Quadro, parDicionarioLinhas As Dictionary(Of Integer, DetLinhaQuadro), parDicionarioRegrasLinhas As Dictionary(Of Integer, List(Of RegraLinha))) As clsContainer
        Dim locListaAnexo18Despesas As List(Of AnexoXVIIIPEDTO)
        Dim locListaAnexo18Receitas As List(Of AnexoXVIIIPEDTO)
        Dim locListaAnexo18DespesasViewModel As New List(Of AnexoXVIIIPEViewModel)
        Dim locListaAnexo18ReceitasViewModel As New List(Of AnexoXVIIIPEViewModel)
        Dim locListaAnexo18Pos As List(Of AnexoXVIIIPEViewModel)

        ' Any value other than Educacao reads the health data.
        If parQuadro = Quadro.Educacao Then
            locListaAnexo18Despesas = locAnexoXVIIIPEDao.ObterValoresDespesaEducacao(parMesInicial, parMesFinal)
            locListaAnexo18Receitas = locAnexoXVIIIPEDao.ObterValoresReceitaEducacao(parMesInicial, parMesFinal)
        Else
            locListaAnexo18Despesas = locAnexoXVIIIPEDao.ObterValoresDespesaSaude(parMesInicial, parMesFinal)
            locListaAnexo18Receitas = locAnexoXVIIIPEDao.ObterValoresReceitaSaude(parMesInicial, parMesFinal)
        End If

        ' The empty lists are filled in place and the same instances come back.
        locListaAnexo18DespesasViewModel = funPreencheListaDespesaViewModel(locListaAnexo18Despesas, locListaAnexo18DespesasViewModel)
        locListaAnexo18ReceitasViewModel = funPreencheListaReceitaViewModel(locListaAnexo18Receitas, locListaAnexo18ReceitasViewModel)

        ' The order matters: analytic rows must be in the list before the total rows sum them, and
        ' informative rows come last so no total ever includes them.
        locListaAnexo18Pos = funProcessaValores(locListaAnexo18DespesasViewModel, locListaAnexo18ReceitasViewModel, parDicionarioLinhas, parDicionarioRegrasLinhas)
        locListaAnexo18Pos = funCalculaLinhasTotalizadoras(locListaAnexo18Pos, parDicionarioLinhas)
        locListaAnexo18Pos = funAdicionaLinhasInformativas(locListaAnexo18Pos, parDicionarioLinhas)

        ' Rows were appended in three groups (analytic, totals, informative), so sorting by
        ' nrLinha restores the report order.
        Dim locRetorno As clsContainer = locListaAnexo18Pos.ToContainer
        locRetorno.OrderBy("nrLinha")

        Return locRetorno
    End Function

    ''' <summary>
    ''' adiciona as linhas que não tem valor, para serem exibidas apenas como texto explicativo
    ''' </summary>
    Private Function funAdicionaLinhasInformativas(locListaAnexo18 As List(Of AnexoXVIIIPEViewModel), parDicionarioLinhas As Dictionary(Of Integer, DetLinhaQuadro)) As List(Of AnexoXVIIIPEViewModel)
        Dim locElemento As AnexoXVIIIPEViewModel
        ' No copy is made; rows are appended to the list passed in.
        Dim locListaRetorno = locListaAnexo18

        For Each locItem As KeyValuePair(Of Integer, DetLinhaQuadro) In parDicionarioLinhas
            ' These rows carry only number, description and formatting; their value fields stay
            ' unset.
            If locItem.Value.FormatacaoLinha = FormatacaoLinha.Informativo Then
                locElemento = funPreencheAnexoXVIIIViewModel(locItem.Key, locItem.Value)
                locListaRetorno.Add(locElemento)
            End If
        Next

        Return locListaRetorno
    End Function

    ''' <summary>
    ''' função que copia os dados do DTO para o view model
    ''' </summary>
    Private Shared Function funPreencheListaReceitaViewModel(anexo18ReceitasDto As List(Of AnexoXVIIIPEDTO), anexo18ReceitasViewModel As List(Of AnexoXVIIIPEViewModel)) As List(Of AnexoXVIIIPEViewModel)
        Dim locLinhaViewModel As AnexoXVIIIPEViewModel

        For Each locLinhaDTO As AnexoXVIIIPEDTO In anexo18ReceitasDto
            ' cria um elemento do view model
            locLinhaViewModel = New AnexoXVIIIPEViewModel
            ' Only account, source and collected revenue are copied; the expense fields stay
            ' unset, and matching reads only vlArrecadacaoReceita from this list.
            locLinhaViewModel.cdContaContabil = locLinhaDTO.cdContaContabil
            locLinhaViewModel.cdFonteRecurso = locLinhaDTO.cdFonteRecurso

            locLinhaViewModel.vlArrecadacaoReceita = locLinhaDTO.vlArrecadacaoReceita
            ' adiciona o elemento na lista
            anexo18ReceitasViewModel.Add(locLinhaViewModel)
        Next

        Return anexo18ReceitasViewModel
    End Function

    ''' <summary>
    ''' função que copia os dados do DTO para o view model
    ''' </summary>
    Private Shared Function funPreencheListaDespesaViewModel(anexo18DespesasDto As List(Of AnexoXVIIIPEDTO), anexo18DespesasViewModel As List(Of AnexoXVIIIPEViewModel)) As List(Of AnexoXVIIIPEViewModel)
        Dim locLinhaViewModel As AnexoXVIIIPEViewModel

        For Each locLinhaDTO As AnexoXVIIIPEDTO In anexo18DespesasDto
            ' cria um elemento do view model
            locLinhaViewModel = New AnexoXVIIIPEViewModel
            ' Only the three expense values are copied; vlArrecadacaoReceita stays unset and is
            ' never read from this list.
            locLinhaViewModel.cdContaContabil = locLinhaDTO.cdContaContabil
            locLinhaViewModel.cdFonteRecurso = locLinhaDTO.cdFonteRecurso

            locLinhaViewModel.vlDespesasEmpenhadas = locLinhaDTO.vlDespesasEmpenhadas
            locLinhaViewModel.vlDespesasLiquidadas = locLinhaDTO.vlDespesasLiquidadas
            locLinhaViewModel.vlDespesasPagas = locLinhaDTO.vlDespesasPagas
            ' adiciona o elemento na lista
            anexo18DespesasViewModel.Add(locLinhaViewModel)
        Next

        Return anexo18DespesasViewModel
    End Function

    ''' <summary>
    ''' função que calcula as linhas despesa/receita, conforme valores calculados na lista anexo18DespesasDto
    ''' e parDicLinhaRegra que contém todas as linhas do quadro
    ''' </summary>
    ''' <param name="parListaAnexo18DespesasDto">Estrutura Consulta em AnexoXVIIIPEDTO</param>
    ''' <param name="parListaAnexo18ReceitasDto">Estrutura Consulta em AnexoXVIIIPEDTO</param>
    ''' <returns>Estrutura de Exibição em AnexoXVIIIViewModel</returns>
    Private Function funProcessaValores(parListaAnexo18DespesasDto As List(Of AnexoXVIIIPEViewModel), parListaAnexo18ReceitasDto As List(Of AnexoXVIIIPEViewModel),
                                        parDicLinha As Dictionary(Of Integer, DetLinhaQuadro), parDicLinhaRegra As Dictionary(Of Integer, List(Of RegraLinha))) As List(Of AnexoXVIIIPEViewModel)

        ' instancia a lista de retorno
        Dim locListaAnexo18 = New List(Of AnexoXVIIIPEViewModel)
        Dim locLinhaViewModel As AnexoXVIIIPEViewModel
        Dim locListaLinhasConsiderar As List(Of RegraLinha)
        Dim locListaFontesRecurso As List(Of Integer)
        Dim locListaContasContabeis As List(Of Integer)
        Dim locValorEmpenhado As Double
        Dim locValorLiquidado As Double
        Dim locValorPago As Double
        Dim locValorArrecadado As Double

        ' processa somente as linhas consideradas despesa, para cada uma delas:
        ' 1. cria-se um elemento do viewModel
        ' 2. seleciona a lista de regras
        ' 3. zera os valores empenhado, liquidado, pago, arrecadado
        ' 4. executa o for em cada elemento da lista de receita e despesa, fazendo a soma dos valores das contas que batem com as regras
        ' 5. adiciona esse elemento em uma lista 
        ' 6. No final, a lista é retornada com as linhas que implicam em valores calculados
        ' Dicionario que contém as linhas do quadro que tem valores e melhora a performance.

        Dim locDicionarioLinhasAnaliticas As Dictionary(Of Integer, DetLinhaQuadro) = funGeraDicionarioLinhasAnaliticas(parDicLinha, parDicLinhaRegra)
        ' Each analytic row starts from zero and scans the whole expense list and then the whole
        ' revenue list, so the work grows with rows times DTO rows times rules.
        For Each locItemDicionarioLinha As KeyValuePair(Of Integer, DetLinhaQuadro) In locDicionarioLinhasAnaliticas
            ' cria-se um elemento do viewModel
            locLinhaViewModel = funPreencheAnexoXVIIIViewModel(locItemDicionarioLinha.Key, locItemDicionarioLinha.Value)
            ' seleciona a lista de regras
            locListaLinhasConsiderar = parDicLinhaRegra.Item(locItemDicionarioLinha.Key)
            ' zera os valores empenhado, liquidado, pago, arrecadado
            locValorArrecadado = 0
            locValorEmpenhado = 0
            locValorLiquidado = 0
            locValorPago = 0
            ' executa o for em cada elemento da lista 
            For Each locLinhaAnexo18Dto As AnexoXVIIIPEViewModel In parListaAnexo18DespesasDto
                ' A DTO row is added once for every rule it matches; there is no exit after the
                ' first match, so overlapping rules of one row count the same value more than
                ' once.
                For Each locRegra As RegraLinha In locListaLinhasConsiderar
                    locListaFontesRecurso = locRegra.ListaFontesRecurso
                    locListaContasContabeis = locRegra.ListaContaContabil
                    'se tem valor somar
                    If funCalculaRegra(locLinhaAnexo18Dto, locItemDicionarioLinha.Value.TipoCalculoLinha, locListaFontesRecurso, locListaContasContabeis) Then
                        locValorEmpenhado += locLinhaAnexo18Dto.vlDespesasEmpenhadas
                        locValorLiquidado += locLinhaAnexo18Dto.vlDespesasLiquidadas
                        locValorPago += locLinhaAnexo18Dto.vlDespesasPagas
                    End If
                Next
                ' adiciona os valores
                locLinhaViewModel.vlDespesasEmpenhadas = $"{locValorEmpenhado:C2}"
                locLinhaViewModel.vlDespesasLiquidadas = $"{locValorLiquidado:C2}"
                locLinhaViewModel.vlDespesasPagas = $"{locValorPago:C2}"
            Next

            ' Same pattern for revenue: the field is rewritten on each pass and stays unassigned
            ' when the revenue list is empty.
            For Each locLinhaAnexo18Dto As AnexoXVIIIPEViewModel In parListaAnexo18ReceitasDto
                For Each locRegra As RegraLinha In locListaLinhasConsiderar
                    locListaFontesRecurso = locRegra.ListaFontesRecurso
                    locListaContasContabeis = locRegra.ListaContaContabil
                    'se tem valor somar
                    If funCalculaRegra(locLinhaAnexo18Dto, locItemDicionarioLinha.Value.TipoCalculoLinha, locListaFontesRecurso, locListaContasContabeis) Then
                        locValorArrecadado += locLinhaAnexo18Dto.vlArrecadacaoReceita
                    End If
                Next
                ' adiciona os valores
                locLinhaViewModel.vlArrecadacaoReceita = $"{locValorArrecadado:C2}"
            Next
            ' One row is added per analytic line even when no DTO row matched.
            locListaAnexo18.Add(locLinhaViewModel)
        Next

        Return locListaAnexo18
    End Function

    ''' <summary>
    ''' Selects the rows that receive values from the DTO lists; totals are left for
    ''' funCalculaLinhasTotalizadoras.
    ''' </summary>
    Private Function funGeraDicionarioLinhasAnaliticas(parDicLinhasQuadro As Dictionary(Of Integer, DetLinhaQuadro), parDicLinhaRegra As Dictionary(Of Integer, List(Of RegraLinha))) As Dictionary(Of Integer, DetLinhaQuadro)
        ' retorna um dicionario conforme cntDicLinhaEducacao ou cntDicLinhaSaude, 
        ' constantes que são sempre carregadas e contem as linhas do quadro
        ' e não contem informações para totalização
        Dim locDicLinhaAnaliticas = New Dictionary(Of Integer, DetLinhaQuadro)
        ' Informative rows are not filtered out here; since funAdicionaLinhasInformativas adds
        ' every Informativo row again, one with a non-zero type and rules would appear twice.
        For Each locItemLinhaQuadro As KeyValuePair(Of Integer, DetLinhaQuadro) In parDicLinhasQuadro
            ' adiciona na lista de processamento se esta linha NÃO é de Total nem de Subtotal,
            ' ou seja, somente as linhas que devem ter valores.
            ' NÃO processa tipo 0, pois são linhas totalizadoras
            ' e que existem somente para agrupar informações
            ' NÃO processa linhas que não tem relação com alguma conta, pois não haverá valores
            If locItemLinhaQuadro.Value.FormatacaoLinha <> FormatacaoLinha.Subtotal _
                AndAlso locItemLinhaQuadro.Value.FormatacaoLinha <> FormatacaoLinha.Total _
                AndAlso locItemLinhaQuadro.Value.TipoCalculoLinha <> 0 _
                AndAlso parDicLinhaRegra.ContainsKey(locItemLinhaQuadro.Key) Then
                locDicLinhaAnaliticas.Add(locItemLinhaQuadro.Key, locItemLinhaQuadro.Value)
            End If
        Next

        Return locDicLinhaAnaliticas
    End Function

    ''' <summary>
    ''' função que cria um AnexoXVIIIPEViewModel a partir de um DetLinhaQuadro
    ''' </summary>
    Private Function funPreencheAnexoXVIIIViewModel(parNrLinha As Integer, parDetLinhaQuadro As DetLinhaQuadro) As AnexoXVIIIPEViewModel
        ' Value fields are left unset; callers fill them.
        Return New AnexoXVIIIPEViewModel With {.nrLinha = parNrLinha,
                                               .dsLinha = parDetLinhaQuadro.Descricao,
                                               .formatacaoLinha = CInt(parDetLinhaQuadro.FormatacaoLinha),
                                               .tipoCalculo = parDetLinhaQuadro.TipoCalculoLinha
                                              }
    End Function

    ''' <summary>
    ''' função que calcula as linhas do quadro que são totalizadoras para que o total de cada grupo de linhas seja calculado
    ''' </summary>
    ''' <param name="parListaAnexo18DespesasDto">Resultado parcial do processamento do Anexo 18 com Valores calculados por Regra nas Linhas Analíticas</param>
    ''' <param name="parDicionarioLinhas">Dicionário com as Linhas resultantes do Processamento do Anexo 18 e suas Descrições detalhadas</param>
    ''' <returns>Estrutura de Exibição em AnexoXVIIIViewModel</returns>
    Private Function funCalculaLinhasTotalizadoras(parListaAnexo18DespesasDto As List(Of AnexoXVIIIPEViewModel),
                                                   parDicionarioLinhas As Dictionary(Of Integer, DetLinhaQuadro)) _
                                                                As List(Of AnexoXVIIIPEViewModel)

        ' Same list instance; total rows are appended to it and returned.
        Dim locListaAnexoXVIIIPEViewModelRetorno As List(Of AnexoXVIIIPEViewModel) = parListaAnexo18DespesasDto
        Dim locLinhaQuadroTotalizadora As AnexoXVIIIPEViewModel
        Dim locValorEmpenhado As Double
        Dim locValorLiquidado As Double
        Dim locValorPago As Double
        Dim locValorArrecadar As Double
        Dim locListaLinhasInclusas As List(Of Short)

        'Percorre Dictionary de Linhas Montadas do Quadro 18
        'Rodar for para linhas de Totalização
        For Each locItemDicionarioLinha As KeyValuePair(Of Integer, DetLinhaQuadro) In parDicionarioLinhas
            ' Reset for every dictionary entry, including those that are not totals.
            locValorArrecadar = 0
            locValorEmpenhado = 0
            locValorLiquidado = 0
            locValorPago = 0
            If locItemDicionarioLinha.Value.FormatacaoLinha = FormatacaoLinha.Subtotal OrElse
                locItemDicionarioLinha.Value.FormatacaoLinha = FormatacaoLinha.Total Then
                locLinhaQuadroTotalizadora = funPreencheAnexoXVIIIViewModel(locItemDicionarioLinha.Key, locItemDicionarioLinha.Value)
                ' The eight-space prefix indents the description of total rows in the output.
                locLinhaQuadroTotalizadora.dsLinha = "        " & locLinhaQuadroTotalizadora.dsLinha
                'verificar lista de linhas totalizadas e realizar o total com as linhas do proprio recordset
                locListaLinhasInclusas = locItemDicionarioLinha.Value.LinhasTotais
                'percorre DTO 
                For Each locLinhaAnexo18Dto As AnexoXVIIIPEViewModel In locListaAnexoXVIIIPEViewModelRetorno
                    ' Informative rows are added after this step, so they are never counted.
                    If locListaLinhasInclusas.Contains(locLinhaAnexo18Dto.nrLinha) Then
                        'se tem valor somar
                        locValorArrecadar += locLinhaAnexo18Dto.vlArrecadacaoReceita
                        locValorEmpenhado += locLinhaAnexo18Dto.vlDespesasEmpenhadas
                        locValorLiquidado += locLinhaAnexo18Dto.vlDespesasLiquidadas
                        locValorPago += locLinhaAnexo18Dto.vlDespesasPagas
                    End If
                Next
                locLinhaQuadroTotalizadora.vlArrecadacaoReceita = $"{locValorArrecadar:C2}"
                locLinhaQuadroTotalizadora.vlDespesasEmpenhadas = $"{locValorEmpenhado:C2}"
                locLinhaQuadroTotalizadora.vlDespesasLiquidadas = $"{locValorLiquidado:C2}"
                locLinhaQuadroTotalizadora.vlDespesasPagas = $"{locValorPago:C2}"

                'Adicionamos nova Linha Totalizadora à Lista de Despesas e Receitas
                locListaAnexoXVIIIPEViewModelRetorno.Add(locLinhaQuadroTotalizadora)
            End If
        Next

        Return locListaAnexoXVIIIPEViewModelRetorno
    End Function

    ''' <summary>
    ''' função que compara valores do DTO com as listas de regras das linhas
    ''' </summary>
    Private Function funCalculaRegra(parLinhaAnexoXVIIIPEDTO As AnexoXVIIIPEViewModel, parTipoCalculoLinha As Short, parListaFontesRecursos As List(Of Integer), parListaContasContabeis As List(Of Integer)) As Boolean
        ' retorna se o valor sera somado ao acumulado da linha atual
        Select Case parTipoCalculoLinha
            ' Type 1 matches on source only; accounts are ignored.
            Case 1 'se soma fonte recurso
                If parListaFontesRecursos.Contains(parLinhaAnexoXVIIIPEDTO.cdFonteRecurso) Then Return True
            ' Type 2 matches on account only; sources are ignored.
            Case 2 ' só soma conta contabil
                If parListaContasContabeis.Contains(parLinhaAnexoXVIIIPEDTO.cdContaContabil) Then Return True
            ' Type 3 uses whichever list is non-empty and needs both when both are filled. E.g.
            ' sources {101} with no accounts match any row with source 101; adding account {5}
            ' also requires account 5.
            Case 3 ' depende
                'não tem regra de fonte
                If parListaFontesRecursos.Count = 0 Then
                    If parListaContasContabeis.Contains(parLinhaAnexoXVIIIPEDTO.cdContaContabil) Then Return True
                Else
                    'não tem regra de conta
                    If parListaContasContabeis.Count = 0 Then

                        If parListaFontesRecursos.Contains(parLinhaAnexoXVIIIPEDTO.cdFonteRecurso) Then Return True
                    Else 'tem dois tipos de regra
                        If parListaFontesRecursos.Contains(parLinhaAnexoXVIIIPEDTO.cdFonteRecurso) AndAlso _
                            parListaContasContabeis.Contains(parLinhaAnexoXVIIIPEDTO.cdContaContabil) Then Return True
                    End If
                End If
        End Select
        ' Type 0 or any other value never matches, and with type 3 two empty lists never match.
        Return False
    End Function

    ''' <summary>
    ''' Selects which DAO queries funMontaLista runs.
    ''' </summary>
    Private Enum Quadro
        Educacao = 1
        Saude = 2
    End Enum
End Class
