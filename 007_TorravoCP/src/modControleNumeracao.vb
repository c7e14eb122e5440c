' Looks up, updates and rebuilds the sequence counters the program uses to number its records,
' each counter identified either by an enumProximaNumeracao value or by an explicit table and
' field name. Every routine that reads or writes a counter creates a fresh
' ProximaNumeracaoServico(False) and forwards its arguments, so the module keeps no state of its
' own beyond the global connections it passes along. Recalculation follows one path: an enumerator
' is resolved to its table, field, exercise and management unit by subRetornaDados, then handed to
' fugRecalculaProximaNumeracaoTabelaCampo. The bulk routines chain many such recalculations in a
' fixed order, stop at the first one that returns False and report False without undoing the
' counters already rebuilt. Separately, fugInicializaProximaNumeracao clears rows of
' PROXIMA_NUMERACAO directly with SQL, and fugObterExercicioStringConexao reads a year out of a
' connection string.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Public Module modControleNumeracao

    ''' <summary>
    ''' Resolves an enumerator to the table and field its counter is computed from, returning them
    ''' through the ByRef arguments. The exercise and management unit are also ByRef and are
    ''' overwritten with the values the service reports, so a caller that passed the defaults (0 and
    ''' -1) gets back whatever the service chose for that enumerator. Note that ObterDados receives
    ''' the unit before the exercise, unlike the other service calls in this module.
    ''' </summary>
    Private Sub subRetornaDados(ByVal parEnumerador As enumProximaNumeracao, ByRef parTabela As String, ByRef parCampo As String, ByRef parExercicio As Short, ByRef parCdUnidadeGestora As Short)
        Dim numeracaoApp = New ProximaNumeracaoServico(False)
        Dim modelProximaNumeracao As ProximaNumeracaoViewModel = numeracaoApp.ObterDados(parEnumerador, parCdUnidadeGestora, parExercicio)

        ' These four assignments are the only way results reach the caller;
        ' fugRecalculaProximaNumeracao depends on all four being set before it recalculates.
        parTabela = modelProximaNumeracao.NomeTabela
        parCampo = modelProximaNumeracao.NomeCampo
        parExercicio = modelProximaNumeracao.Exercicio
        parCdUnidadeGestora = modelProximaNumeracao.CodigoUnidadeGestora

    End Sub

    ''' <summary>
    ''' Returns the counter's current value as reported by the service. Leaving out the optional
    ''' arguments passes exercise 0 (Nothing for a Short) and unit -1 through unchanged; any meaning
    ''' of those defaults is decided by the service, not here.
    ''' </summary>
    Function fugObterNumeracaoAtual(ByVal parEnumerador As enumProximaNumeracao, Optional ByVal parExercicio As Short = Nothing, Optional ByVal parCdUnidadeGestora As Short = -1) As Integer
        Dim numeracaoApp = New ProximaNumeracaoServico(False)
        fugObterNumeracaoAtual = numeracaoApp.ObterNumeracaoAtual(parEnumerador, parExercicio, parCdUnidadeGestora, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Stores parValor as the counter's current value and returns the service's Boolean result. The
    ''' exercise and unit defaults behave as in fugObterNumeracaoAtual.
    ''' </summary>
    Function fugAtualizaProximaNumeracao(ByVal parEnumerador As enumProximaNumeracao, ByVal parValor As Integer, Optional ByVal parExercicio As Short = Nothing, Optional ByVal parCdUnidadeGestora As Short = -1) As Boolean
        Dim numeracaoApp = New ProximaNumeracaoServico(False)
        fugAtualizaProximaNumeracao = numeracaoApp.AtualizaNumeracaoAtual(parEnumerador, parExercicio, parCdUnidadeGestora, parValor, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Same lookup as fugObterProximaNumeracao but addressed by raw table and field names instead
    ''' of an enumerator. Here exercise and unit are required, so no default values are involved.
    ''' </summary>
    Function fugObterProximaNumeracaoTabelaCampo(ByVal parnmTabela As String, ByVal parnmCampo As String, ByVal parExercicio As Short, ByVal parCdUnidadeGestora As Short) As Integer
        Dim numeracaoApp = New ProximaNumeracaoServico(False)
        fugObterProximaNumeracaoTabelaCampo = numeracaoApp.ObterProximaNumeracaoTabelaCampo(parnmTabela, parnmCampo, parExercicio, parCdUnidadeGestora, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Enumerator-based counterpart of fugObterProximaNumeracaoTabelaCampo. The exercise defaults
    ''' to 0 and the unit to -1, and both are passed through to the service unchanged.
    ''' </summary>
    Function fugObterProximaNumeracao(ByVal parEnumerador As enumProximaNumeracao, Optional ByVal parExercicio As Short = Nothing, Optional ByVal parCdUnidadeGestora As Short = -1) As Integer
        Dim numeracaoApp = New ProximaNumeracaoServico(False)
        fugObterProximaNumeracao = numeracaoApp.ObterProximaNumeracao(parEnumerador, parExercicio, parCdUnidadeGestora, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Derives a four-digit year from a connection string. It looks for "DATABASE=" followed by
    ''' glbPrefixoPPA without its last character, then reads the two characters right after that
    ''' match. For example, if those characters are "24", Val gives 24 and the result is 2024. If
    ''' they are "5;", Val stops at the semicolon, giving 5 and therefore 2005.
    ''' </summary>
    Function fugObterExercicioStringConexao(ByVal parConexao As String) As Short
        Dim lngPosicao As Integer
        Dim strPalavra As String = ""
        ' Only the first Len6(prefix) - 1 characters of the uppercased prefix are kept for the
        ' search text (see the Mid$ below), so the final character of glbPrefixoPPA never has to
        ' match.
        Dim vTextoEncode As String = UCase(glbPrefixoPPA)

        ' Both the connection string and the prefix are uppercased so the search ignores case; the
        ' caller's string is not affected, because parConexao is ByVal.
        parConexao = UCase(parConexao)

        strPalavra = "DATABASE=" & Mid$(vTextoEncode, 1, Len6(vTextoEncode) - 1)
        ' If the search text is absent, InStr returns 0. The read position then becomes just the
        ' search text's length, counted from the start of the connection string.
        lngPosicao = InStr(parConexao, strPalavra)
        lngPosicao = lngPosicao + Len6(strPalavra)

        ' Val returns 0 for text that does not start with digits, so a missing or non-numeric
        ' match produces 2000 rather than an error.
        fugObterExercicioStringConexao = CShort(2000 + Val(Mid$(parConexao, lngPosicao, 2)))
    End Function

    ''' <summary>
    ''' Deletes counter rows from PROXIMA_NUMERACAO, narrowing the delete by exercise and/or
    ''' management unit. The "WHERE 1 = 1" base lets each filter be appended with AND whether or not
    ''' the other one is present. For example, (2024, 3) produces "... WHERE 1 = 1  AND Exercicio =
    ''' 2024 AND CD_PPAUNIDADEGESTORA = 3", and (0, -1) deletes every row in the table.
    ''' </summary>
    Function fugInicializaProximaNumeracao(ByVal parExercicio As Short, ByVal parCdUnidadeGestora As Short) As Boolean
        Dim strSQL As String = "DELETE FROM PROXIMA_NUMERACAO WHERE 1 = 1 "
        ' An exercise of 0 or below adds no exercise filter, so every year is matched.
        If parExercicio > 0 Then
            strSQL = strSQL & " AND Exercicio = " & CInt(parExercicio)
        End If

        ' Unit 0 is a real filter because the test is >= 0; only negative values, such as the -1
        ' used elsewhere as a default, drop the unit filter.
        If parCdUnidadeGestora >= 0 Then
            strSQL = strSQL & " AND CD_PPAUNIDADEGESTORA = " & CInt(parCdUnidadeGestora)
        End If

        ' The result is whatever supExecutaSQL returns for this statement on glbDataBasePAODBC.
        fugInicializaProximaNumeracao = supExecutaSQL(strSQL, 512, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Clears one unit's counters for all exercises by passing exercise 0, which skips the exercise
    ''' filter. Passing a negative unit also skips the unit filter, so the whole table is cleared.
    ''' </summary>
    Function fugApagaNumeracaoUG(ByVal parCdUnidadeGestora As Short) As Boolean
        fugApagaNumeracaoUG = fugInicializaProximaNumeracao(0, parCdUnidadeGestora)
    End Function

    ''' <summary>
    ''' Rebuilds a single counter from its enumerator. parDataBase is the connection the counted
    ''' table is read from, while the exercise and unit defaults (0 and -1) are replaced by the
    ''' values subRetornaDados returns. There is no On Error here, so an exception from the service
    ''' propagates to the caller instead of becoming False.
    ''' </summary>
    Function fugRecalculaProximaNumeracao(ByVal parEnumerador As enumProximaNumeracao, ByVal parDataBase As DAODatabase, Optional ByVal parExercicio As Short = Nothing, Optional ByVal parCdUnidadeGestora As Short = -1) As Boolean
        Dim strNomeTabela As String = ""
        Dim strNomeCampo As String = ""

        ' parExercicio and parCdUnidadeGestora are ByVal in this function but ByRef in
        ' subRetornaDados. Only these local copies receive the resolved values, and those copies
        ' are what the next call uses.
        subRetornaDados(parEnumerador, strNomeTabela, strNomeCampo, parExercicio, parCdUnidadeGestora)

        ' A False from the table/field recalculation jumps to Erro, which is this function's only
        ' failure path.
        If Not fugRecalculaProximaNumeracaoTabelaCampo(strNomeTabela, strNomeCampo, parDataBase, parExercicio, parCdUnidadeGestora) Then
            GoTo Erro
        End If

        fugRecalculaProximaNumeracao = True
        Exit Function
Erro:
        fugRecalculaProximaNumeracao = False
    End Function

    ''' <summary>
    ''' Recalculates a counter from the values already stored in the named table and field. The
    ''' service receives both glbDataBasePAODBC, which every other service call here also uses, and
    ''' the caller's parDataBase, so the counted table can live in a different database.
    ''' </summary>
    Function fugRecalculaProximaNumeracaoTabelaCampo(ByVal parNomeTabela As String, ByVal parNomeCampo As String, ByVal parDataBase As DAODatabase, Optional ByVal parExercicio As Short = Nothing, Optional ByVal parCdUnidadeGestora As Short = -1) As Boolean
        Dim numeracaoApp = New ProximaNumeracaoServico(False)
        fugRecalculaProximaNumeracaoTabelaCampo = numeracaoApp.RecalcularProximaNumeracaoTabelaCampo(parNomeTabela, parNomeCampo, parExercicio, parCdUnidadeGestora, glbDataBasePAODBC, parDataBase)
    End Function

    ''' <summary>
    ''' Rebuilds the counters known to this module in a fixed sequence. Each ElseIf runs only if
    ''' every earlier test passed, so the first failure skips all remaining counters and returns
    ''' False, while counters already rebuilt keep their new values. Most counters are read from
    ''' glbDataBasePAODBC with default exercise and unit. Counters read from glbDatabaseMvtoODBC are
    ''' often scoped to glbExercicio and glbCdUgCriacao. Optional groups are skipped, without
    ''' failing, when their table or database is absent.
    ''' </summary>
    Function fugCorrigeProximaNumeracao() As Boolean

        'Não inclui: PROC_LANCAMENTO e ITEM_DECLARACAO_IR - FONTE LEGADO

        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPagamentoNota, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxItemPagtoNota, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxArquivoPagtoNota, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPagtoOrdemBancariaNota, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxItemPagtoOrdemBancariaNota, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxArqPagtoOrdemBancariaNota, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxNotaBRConta, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxItemBRConta, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxOBRConta, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxOBPrevia, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxMovContaCorrente, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxMovContaCorrenteDetal, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxLanctoContraRec, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxLiquidacaoContraRec, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxAnulacaoContraRec, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPagtoAdiantamento, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxRecebimentoCaucao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxSolicitacaoDevolucao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDevolucao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxRetencao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxRetencaoContrato, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxItemRetencao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxRecolhimentoRetencao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxEstornoRetencao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDevolucaoCaucao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxBaixaCaucao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxNotaPagamento, glbDatabaseMvtoODBC, glbExercicio) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxProgramacaoPagtoOB, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxOrdemBancaria, glbDatabaseMvtoODBC, glbExercicio) Then
            GoTo Erro
        ElseIf Not glbDataBaseImagensODBC Is Nothing Then
            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxArquivoImagem, glbDataBaseImagensODBC) Then
                GoTo Erro
            End If
        End If

        'Somente ao FINANCEIRO (CONTAS A PAGAR) teremos a Tabela FORMULARIO e FORMULARIO_ITEM
        If fugExisteTabela("FORMULARIO", glbDataBasePAODBC) Then
            ' This group runs only when the FORMULARIO table exists in glbDataBasePAODBC; the five
            ' counters are rebuilt in order with the same first-failure stop.
            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxFormulario, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxFormularioItem, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxTipoImagem, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxTipoImagemDocto, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPerfilDigitalizacao, glbDataBasePAODBC) Then
                GoTo Erro
            End If
        End If

        ' These are the same ten chart-of-accounts counters, in the same order, that
        ' fugRecalculaProximaNumeracaoSiconfi rebuilds after its nature-of-revenue step.
        If fugExisteTabela("PLANO_CONTA", glbDataBasePAODBC) Then
            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaPlanoContabil, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaFinanceiro, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaOrcament0, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaDespesaEmp, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaDespesaLiq, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaContabil, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaDespesaReceita, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaAtivoPassivoCompensado, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaCustoLocalizacao, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaCustoServico, glbDataBasePAODBC) Then
                GoTo Erro
            End If
        End If
        ' These are the same ten counters as fugRecalculaProximaNumeracaoFonteDestinacao, but here
        ' they are guarded by the existence of FONTEDESTINACAO, which that function does not
        ' check.
        If fugExisteTabela("FONTEDESTINACAO", glbDataBasePAODBC) Then
            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxReceitaPrevista, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDespesaEmpenhada, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDespesaLiquidada, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDespesaPaga, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxReceitaRealizadaArrecadacao, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxReceitaRealizadaCaixa, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxValorCreditoDisponivel, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxValorCreditoPendente, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxFontePlanoContorFinanceiro, glbDataBasePAODBC) Then
                GoTo Erro
            ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxFontePlanoContorContabil, glbDataBasePAODBC) Then
                GoTo Erro
            End If
        End If
        ' This chain runs unconditionally and starts a new first-failure sequence. Its Else branch
        ' below is reached only if every counter in it succeeded.
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxAlteracaoOrcament0, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxFonteDestinacao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxSuplementacao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxMovimentoLimite, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDescentralizacao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxOrdemDistribuicao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxCotaMensal, glbDataBasePAODBC) Then
            ' The seven counters from here to prxSubElemento are the same seven that
            ' fugRecalculaProximaNumeracaoNatureza rebuilds.
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxCategoriaEconomica, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxOrigemReceita, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxEspecieReceita, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxGrupoNatureza, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxModalidade, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxElemento, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxSubElemento, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxNaturezaReceita, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDesdobramentoReceita, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxAlineaNaturezaReceita, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxItemNaturezaReceita, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxFuncao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxSubFuncao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPrograma, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxAcao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxTipoAcao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxOrgao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxUnidadeGestora, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxFonteRecurso, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxProjetoLei, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxCreditoRepassado, glbDatabaseMvtoODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxMovimentoCotaOrcamentaria, glbDatabaseMvtoODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxRegistroDocumentosPagos, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxBaixaContraRec, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxGuiaRecolhimento, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxAlteraOrcament0, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxAnulacaoEmpenho, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxAnulacaoLiquidacao, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxReforcoEmpenho, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxEmpenho, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxLiquidacao, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxRestosPagar, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxCancelamentoRestosPagar, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxContabilizacao, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
            ' This point is reached only when every counter in the chain above succeeded; the
            ' optional groups follow, each still able to jump to Erro.
            GoTo Erro
        Else

            'Texto Jurídico
            If fugExisteTabela("TEXTOJURIDICO", glbDataBaseIAODBC) Then
                ' The legal-text counters are checked against, and recalculated in,
                ' glbDataBaseIAODBC, not the main database.
                If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxTextoJuridico, glbDataBaseIAODBC) Then
                    GoTo Erro
                ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxTipoTexto, glbDataBaseIAODBC) Then
                    GoTo Erro
                ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxVariavel, glbDataBaseIAODBC) Then
                    GoTo Erro
                End If
            End If

            'Orçamento Integrado com o CFC
            If fugExisteTabela("CONTROLE_IMPORTACAO_MSC", glbDatabaseMvtoODBC) Then
                ' This runs only when the movement database has CONTROLE_IMPORTACAO_MSC.
                If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxCodigoControleMSC, glbDatabaseMvtoODBC) Then
                    GoTo Erro
                End If
            End If

            'SIOPS
            If fugExisteTabela("PLANILHA_SIOPS", glbDataBasePAODBC) Then
                ' This runs only when glbDataBasePAODBC has PLANILHA_SIOPS.
                If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxCodigoPlanilhaSIOPS, glbDataBasePAODBC) Then
                    GoTo Erro
                End If
            End If

            ' This counter has no table check and always runs once this branch is reached, scoped
            ' to glbExercicio and glbCdUgCriacao.
            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxMovContasLiquidar, glbDatabaseMvtoODBC, glbExercicio, glbCdUgCriacao) Then
                GoTo Erro
            End If

            'Se fêz a integração com Contabilidade
            If glbFormaContabilizacao = enuTipoBaseDados.btbSICOF OrElse glbFormaContabilizacao = enuTipoBaseDados.btbSICOFContabil Then
                ' prxLivros is rebuilt only when glbFormaContabilizacao is btbSICOF or
                ' btbSICOFContabil; for any other value it is skipped.
                If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxLivros, glbDatabaseMvtoODBC) Then
                    GoTo Erro
                End If
            End If
        End If

        ' The function returns True only when no step above jumped to Erro.
        fugCorrigeProximaNumeracao = True
        Exit Function
Erro:
        fugCorrigeProximaNumeracao = False
    End Function

    ''' <summary>
    ''' Rebuilds the seven nature-of-revenue counters through fugRecalculaProximaNumeracaoNatureza,
    ''' then the ten chart-of-accounts counters, all on glbDataBasePAODBC with default scope. Unlike
    ''' fugCorrigeProximaNumeracao, it does not check whether PLANO_CONTA exists first. The first
    ''' failure stops the sequence and returns False.
    ''' </summary>
    Function fugRecalculaProximaNumeracaoSiconfi() As Boolean

        ' The nature step must succeed before any chart-of-accounts counter is touched.
        If Not fugRecalculaProximaNumeracaoNatureza() Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaPlanoContabil, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaFinanceiro, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaOrcament0, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaDespesaEmp, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaDespesaLiq, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaContabil, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaDespesaReceita, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaAtivoPassivoCompensado, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaCustoLocalizacao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxPlanoContaCustoServico, glbDataBasePAODBC) Then
            GoTo Erro
        End If

        fugRecalculaProximaNumeracaoSiconfi = True
        Exit Function
Erro:
        fugRecalculaProximaNumeracaoSiconfi = False
    End Function

    ''' <summary>
    ''' Rebuilds the seven nature-of-revenue classification counters in order, from economic
    ''' category down to sub-element. Each uses a single-line If, so the first False jumps to Erro
    ''' and the later counters in the list are not recalculated.
    ''' </summary>
    Function fugRecalculaProximaNumeracaoNatureza() As Boolean
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxCategoriaEconomica, glbDataBasePAODBC) Then GoTo Erro
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxOrigemReceita, glbDataBasePAODBC) Then GoTo Erro
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxEspecieReceita, glbDataBasePAODBC) Then GoTo Erro
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxGrupoNatureza, glbDataBasePAODBC) Then GoTo Erro
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxModalidade, glbDataBasePAODBC) Then GoTo Erro
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxElemento, glbDataBasePAODBC) Then GoTo Erro
        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxSubElemento, glbDataBasePAODBC) Then GoTo Erro

        fugRecalculaProximaNumeracaoNatureza = True
        Exit Function
Erro:
        fugRecalculaProximaNumeracaoNatureza = False

    End Function

    ''' <summary>
    ''' Rebuilds the ten funding-source counters in order on glbDataBasePAODBC, stopping at the
    ''' first failure. It does not check for the FONTEDESTINACAO table, so that check is left to the
    ''' caller.
    ''' </summary>
    Function fugRecalculaProximaNumeracaoFonteDestinacao() As Boolean

        If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxReceitaPrevista, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDespesaEmpenhada, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDespesaLiquidada, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxDespesaPaga, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxReceitaRealizadaArrecadacao, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxReceitaRealizadaCaixa, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxValorCreditoDisponivel, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxValorCreditoPendente, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxFontePlanoContorFinanceiro, glbDataBasePAODBC) Then
            GoTo Erro
        ElseIf Not fugRecalculaProximaNumeracao(enumProximaNumeracao.prxFontePlanoContorContabil, glbDataBasePAODBC) Then
            GoTo Erro
        End If
        ' This line is reached only when all ten recalculations returned True.
        fugRecalculaProximaNumeracaoFonteDestinacao = True
        Exit Function
Erro:
        fugRecalculaProximaNumeracaoFonteDestinacao = False
    End Function

End Module
