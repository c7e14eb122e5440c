' Builds SQL text and keeps small in-memory balances for the class's accounting movement
' processing. One routine assembles an INSERT ... SELECT over Funcionario, FichaFinanceira,
' ICEvento and FichaFinanceiraHeader, filtered by period, calculation type and employee selection.
' It reads class-level state (locinCompetencia, locAnoExercicio, locMesExercicio,
' loccdVerbaVencimentoLiquido, LocInSituacaoEncargosComp, locContainerICTipo, snpInstalacao), so
' that state must be loaded before it runs. Three container routines share one key
' (cdLocalContabil_Origem, cdVerba, cdReferencia) to insert-or-accumulate, read and adjust a
' vlSaldoLotacao balance by linear scan. The last two routines run statements through the shared
' glbSQL and supCreateRecordset globals.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.AcessoDados.BD
Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovimentoContabil





    ''' <summary>
    ''' Linear search of the container for a row matching all three keys (matricula, contract
    ''' sequence, verba). Returns True at the first match and False when nothing matches, including
    ''' on an empty container. The cursor is left on the matching row, or at EOF when there is no
    ''' match, so callers that read the container afterwards see that position.
    ''' </summary>
    Private Function funEncontrouVerba9222Container(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal parcdVerba As Short, ByVal parContainer As SULibrary.clsContainer) As Boolean
		Dim RegExistente As Boolean

		RegExistente = False

		' The scan must restart from the first row because other routines may have left the shared
		' cursor anywhere.
		parContainer.MoveFirst()
		Do Until parContainer.EOF
			' VB's And does not short-circuit, so all three fields are read on every row even when
			' the first comparison already fails.
			If CInt(parContainer.FieldByName("cdMatricula").AsInteger) = parCdMatricula And CInt(parContainer.FieldByName("sqContrato").AsInteger) = parSqContrato And CInt(parContainer.FieldByName("cdVerba").AsInteger) = parcdVerba Then
				RegExistente = True
				Exit Do
			End If
			parContainer.MoveNext()
		Loop 

		funEncontrouVerba9222Container = RegExistente
	End Function
	''' <summary>
	''' Returns one INSERT ... SELECT string without running it. When the ICTipo flag
	''' inAjustaLiquidoLocalDespesaInformada is set, the SELECT is a UNION of two selects. When the
	''' flag is clear, it is a single select filtered through parTabelaWorkFichaSqlFuncionarios.
	''' Several filter blocks appear twice, once per select, and the two copies have to be kept in
	''' step.
	''' </summary>
	Private Function funRetornaSQLFichaWorkVerba3239(ByVal parTabelaICMovimentoSqlFuncionarios As String, ByVal parOptDtCompetencia As Object, ByVal parDtDe As String, ByVal pardtAte As String, ByVal partpCalculo As Short, ByVal parsqCalculo As Short, ByVal parnmTabelaWork As String, ByVal parcdVerbaLiquido As Short, ByVal parTabelaWorkFichaSqlFuncionarios As String, ByVal dadosSelecaoFuncionario As Seleciona) As String
		Dim locSQL As String
		Dim codCondicao As Short
		locSQL = ""
		' No column list is given, so the selected columns fill the target table's columns by
		' position; reordering or adding a select column shifts every value that follows it.
		locSQL = " insert  into " & parTabelaICMovimentoSqlFuncionarios

		' Both selects list the same 29 columns in the same order. UNION and the positional insert
		' both depend on this, and UNION also removes duplicate rows across the two selects.
		locSQL = locSQL & " select  DISTINCT DTCALCRESCISAO,INSITUACAOFUNCIONAL,INPENSAOJUDICIAL, Funcionario.dtAdmissao,"
		locSQL = locSQL & " FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo,"
		' In this select the verba column comes from ICEvento.cdEvento. The second select takes
		' FichaFinanceira.cdVerba for the same position instead.
		locSQL = locSQL & " FichaFinanceira.sqHabilitacao, ICEvento.cdEvento as cdVerba , "
		locSQL = locSQL & " FichaFinanceira.inRetificacao , FichaFinanceira.dtPagamento, "
		locSQL = locSQL & " FichaFinanceira.vlComplemento, FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlIntegral, FichaFinanceira.vlMensal,"
		locSQL = locSQL & " FichaFinanceira.qtIntegral, FichaFinanceira.qtMensal, FichaFinanceira.inGerado, FichaFinanceira.vlAuxiliar, FichaFinanceira.qtHorasIntegral,"
		locSQL = locSQL & " FichaFinanceira.qtHorasMensal , FichaFinanceira.InHabilitadoMovto, FichaFinanceira.vlMedia, "
		locSQL = locSQL & " Funcionario.cdVinculoEmpregaticio,"
		locSQL = locSQL & " ICEvento.cdCategoriaEconomica, "
		locSQL = locSQL & " ICEvento.cdTipoDespesa, "
		locSQL = locSQL & " Funcionario.cdLocal"
        locSQL = locSQL & " , ICEvento.cdEventoRetencao   "

        locSQL = locSQL & "  from Funcionario, FichaFinanceira, ICEvento , FichaFinanceiraHeader "
        locSQL = locSQL & " where (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
		locSQL = locSQL & " and    FichaFinanceira.sqContrato = Funcionario.sqContrato)"
		' A nonzero locinCompetencia filters on competence date and zero filters on payment date.
		' When both ends share the same month and year, the range collapses to an equality with a
		' day-01 date built from parDtDe's month/year and written as mm/dd/yyyy between #
		' delimiters.
		If locinCompetencia <> 0 Then
			If VB6Methods.Format6(parDtDe, "mm/yyyy", 0, 0) = VB6Methods.Format6(pardtAte, "mm/yyyy", 0, 0) Then
				locSQL = locSQL & " and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(parDtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
			Else
				locSQL = locSQL & " and (FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(parDtDe, "mm/dd/yyyy", 0, 0) & "#"
				locSQL = locSQL & " and #" & VB6Methods.Format6(pardtAte, "mm/dd/yyyy", 0, 0) & "#)"
			End If
		Else
			locSQL = locSQL & " and (dtPagamento between #" & VB6Methods.Format6(parDtDe, "mm/dd/yyyy", 0, 0) & "#"
			locSQL = locSQL & " and #" & VB6Methods.Format6(pardtAte, "mm/dd/yyyy", 0, 0) & "#)"
		End If

        ' The flag is read here and again further down, so locContainerICTipo must stay on the
        ' same row for the whole call. When set, each ficha is tied to its header for the same
        ' matricula, contract and competence.
        If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean Then
            ' campo sinalizador que ajusta as verbas líquidas pela local da ficha
            locSQL = locSQL & " and  (FichaFinanceira.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            locSQL = locSQL & "          AND FichaFinanceira.sqContrato = FichaFinanceiraHeader.sqContrato"
            locSQL = locSQL & "         AND FichaFinanceira.dtCompetencia = FichaFinanceiraHeader.dtCompetencia )"

            ' O campo tpRegistro na ffh é utilizado para tratar as alterações que podem gerar mais de um header no mesmo mês
            ' retornando o último registro com a situação da ficha
            locSQL = locSQL & "    and FichaFinanceiraHeader.tpRegistro = (select top 1 tpregistro from FichaFinanceiraHeader ffh where ffh.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            locSQL = locSQL & "                and ffh.sqContrato = FichaFinanceiraHeader.sqContrato and ffh.dtCompetencia = FichaFinanceiraHeader.dtCompetencia order by ffh.tpregistro desc)"
        End If
        locSQL = locSQL & " and FichaFinanceira.tpCalculo =" & partpCalculo
		' Calculation type 3 accepts any positive habilitation sequence; every other type must
		' match parsqCalculo exactly.
		If partpCalculo <> 3 Then
			locSQL = locSQL & " and FichaFinanceira.sqHabilitacao =" & parsqCalculo
		Else
			locSQL = locSQL & " and FichaFinanceira.sqHabilitacao > 0"
		End If
		locSQL = locSQL & " and ICEvento.cdReferencia = 0"
		locSQL = locSQL & " and nrAnoExercicio = " & locAnoExercicio
		locSQL = locSQL & " and nrMesExercicio = " & locMesExercicio
		' Event selection by calculation type: 9 excludes the net-pay verba, while 5, 6 and 7
		' depend on the installation flag inNaoTransita13Folha. When that flag is true, the
		' net-pay verba is excluded and the event must be linked to process type 8 in
		' VerbaTipoProcesso. When it is false, the event must be the net-pay verba, 1013, or the
		' formula list.
		If partpCalculo = 9 Then
			locSQL = locSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
			'Rescisão Complementar e mirim
		ElseIf partpCalculo = 5 Or partpCalculo = 6 Or partpCalculo = 7 Then 
			'Não transita o liquido da rescisão ... então buscar a verbas de desligamento vinculadas...
			'        'UPGRADE_WARNING: Couldn't resolve default property of object snpInstalacao(inNaoTransita13Folha). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If CObj(snpInstalacao.Item("inNaoTransita13Folha").Value) Then
				locSQL = locSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
				locSQL = locSQL & " and exists(Select cdVerba from VerbaTipoProcesso"
				locSQL = locSQL & "            where VerbaTipoProcesso.cdVerba = ICEvento.cdEvento"
				locSQL = locSQL & "              and cdTipoProcesso = 8)"
			Else
				locSQL = locSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
				locSQL = locSQL & "   or     ICEvento.cdEvento = 1013 "
                ' funRetornaVerbasFormulasSELECT_IN adds an OR ... IN clause only for tpCalculo 3.
                ' The closing parenthesis appended after it balances the group opened two lines
                ' above either way.
                locSQL = locSQL & funRetornaVerbasFormulasSELECT_IN(partpCalculo) & ") "

            End If
		ElseIf partpCalculo = 1 Or partpCalculo = 2 Then 
			'UPGRADE_WARNING: Couldn't resolve default property of object snpInstalacao(inNaoTransitaRescFolha). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If CObj(snpInstalacao.Item("inNaoTransitaRescFolha").Value) Then
				locSQL = locSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
			Else
				locSQL = locSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
				locSQL = locSQL & "   or     ICEvento.cdEvento = 1013 "

                locSQL = locSQL & funRetornaVerbasFormulasSELECT_IN(partpCalculo) & ") "

            End If
		ElseIf partpCalculo = 2 Then 

        ElseIf partpCalculo = 10 And LocInSituacaoEncargosComp = 1 Then 
            ' Type 10 excludes the net-pay verba only when LocInSituacaoEncargosComp is 1;
            ' otherwise it falls to the final Else.
            locSQL = locSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
        Else
			' All remaining types, including 3, require the ICEvento event to be the net-pay verba
			' and the ficha row's own verba to be 3239, joined with AND inside one parenthesised
			' group.
			locSQL = locSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido

            locSQL = locSQL & "  AND FichaFinanceira.cdVerba = 3239)"

        End If

        If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean Then
            ' locSQL do final
            ' First SQL: filtragem somente na work Funcionario
            ' gerando a Local da Ficha da contagem, para as fichas financeiras conforme busca ficha Orgânico
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                locSQL = locSQL & funSQLSelecao(parTabelaICMovimentoSqlFuncionarios, dadosSelecaoFuncionario)
                If parTabelaICMovimentoSqlFuncionarios <> "Funcionario" Then locSQL = subTabWorkFuncionarioSubstituicao(parTabelaICMovimentoSqlFuncionarios, locSQL)
            Else
                ' QUANDO FOR ORGÂNICO
                ' GERANDO OS DADOS DO RESPECTIVO MOVIMENTO CONTABIL NA LOCAL E NA VERBA DA FICHA
                ' para Manter esta alternativa Orgânica da work Funcionario
                locSQL = locSQL & " AND  "
                'IF  SELEÇÃO FOR 0
                If dadosSelecaoFuncionario.inSelecionaExceto = -1 Then
                    locSQL = locSQL & " NOT "
                End If
                locSQL = locSQL & " ( cdLocalTrabalho  "
                locSQL = locSQL & "   IN ( "
                locSQL = locSQL & "   SELECT distinct  cdlocal"
                locSQL = locSQL & "        From iclocalcontabil"
                locSQL = locSQL & "        Where nrAnoExercicio = " & locAnoExercicio
                locSQL = locSQL & "        AND nrMesExercicio = " & locMesExercicio
                locSQL = locSQL & "        AND cdlocalcontabil in (   SELECT ICLotacaoOrganograma.CDLOCALCONTABIL "
                locSQL = locSQL & "                         FROM ICLotacaoOrganograma "
                ' The first selected lotação opens the WHERE clause and the CDLOTACAO IN list;
                ' each later one adds a comma. For two entries A and B, the result reads WHERE ...
                ' CDLOTACAO IN ("A" , "B").
                For codCondicao = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                    If codCondicao = 1 Then
                        locSQL = locSQL & "     WHERE     ICLotacaoOrganograma.nrAnoExercicio = " & locAnoExercicio
                        locSQL = locSQL & "     and ICLotacaoOrganograma.nrMesExercicio = " & locMesExercicio
                        locSQL = locSQL & "     and ICLotacaoOrganograma.CDLOTACAO IN ("
                    Else
                        locSQL = locSQL & " , "
                    End If
                    ' Each lotação is trimmed and wrapped in double quotes, and any embedded
                    ' double quote is doubled so it stays inside the literal.
                    locSQL = locSQL & Chr(34) & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(codCondicao)), Chr(34), Chr(34) & Chr(34)) & Chr(34)
                Next codCondicao
                ' These close the CDLOTACAO IN list, the cdlocalcontabil IN subquery and the
                ' cdLocalTrabalho IN list; the next line closes the group that the optional NOT
                ' applies to.
                locSQL = locSQL & "     ) ) ) "
                locSQL = locSQL & "  )"
            End If
            ' Second Select 
            ' no caso da Local Contábil da Ficha Financeira se diferenciar da Lotação 
            ' que existe no movimento contábil ....então...
            ' buscar o LocalFicha x Verba 3239 no movimento Orgânico conforme a seleção
            locSQL = locSQL & " UNION "
            ' The second select repeats the first, except that the header join is unconditional.
            ' Its last Else branch also asks for verba 3237, where the first asks for 3239.
            locSQL = locSQL & " select DTCALCRESCISAO,INSITUACAOFUNCIONAL,INPENSAOJUDICIAL, Funcionario.dtAdmissao,"
            locSQL = locSQL & " FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo,"
            locSQL = locSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.cdVerba, FichaFinanceira.inRetificacao, FichaFinanceira.dtPagamento,"
            locSQL = locSQL & " FichaFinanceira.vlComplemento, FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlIntegral, FichaFinanceira.vlMensal,"
            locSQL = locSQL & " FichaFinanceira.qtIntegral, FichaFinanceira.qtMensal, FichaFinanceira.inGerado, FichaFinanceira.vlAuxiliar, FichaFinanceira.qtHorasIntegral,"
            locSQL = locSQL & " FichaFinanceira.qtHorasMensal , FichaFinanceira.InHabilitadoMovto, FichaFinanceira.vlMedia, "
            locSQL = locSQL & " Funcionario.cdVinculoEmpregaticio,"
            locSQL = locSQL & " ICEvento.cdCategoriaEconomica, "
            locSQL = locSQL & " ICEvento.cdTipoDespesa, "
            locSQL = locSQL & " Funcionario.cdLocal"
            locSQL = locSQL & " , ICEvento.cdEventoRetencao   "
            locSQL = locSQL & " from Funcionario, FichaFinanceira, ICEvento , FichaFinanceiraHeader "
            locSQL = locSQL & " where (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            locSQL = locSQL & " and    FichaFinanceira.sqContrato = Funcionario.sqContrato)"
            ' Same period logic as in the first select; a change to one copy must be made to both.
            If locinCompetencia <> 0 Then
                If VB6Methods.Format6(parDtDe, "mm/yyyy", 0, 0) = VB6Methods.Format6(pardtAte, "mm/yyyy", 0, 0) Then
                    locSQL = locSQL & " and FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(parDtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    locSQL = locSQL & " and (FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(parDtDe, "mm/dd/yyyy", 0, 0) & "#"
                    locSQL = locSQL & " and #" & VB6Methods.Format6(pardtAte, "mm/dd/yyyy", 0, 0) & "#)"
                End If
            Else
                locSQL = locSQL & " and (dtPagamento between #" & VB6Methods.Format6(parDtDe, "mm/dd/yyyy", 0, 0) & "#"
                locSQL = locSQL & " and #" & VB6Methods.Format6(pardtAte, "mm/dd/yyyy", 0, 0) & "#)"
            End If

            locSQL = locSQL & " and  (FichaFinanceira.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            locSQL = locSQL & "          AND FichaFinanceira.sqContrato = FichaFinanceiraHeader.sqContrato"
            locSQL = locSQL & "         AND FichaFinanceira.dtCompetencia = FichaFinanceiraHeader.dtCompetencia )"

            ' O campo tpRegistro na ffh é utilizado para tratar as alterações que podem gerar mais de um header no mesmo mês
            ' retornando o último registro com a situação da ficha
            locSQL = locSQL & "    and FichaFinanceiraHeader.tpRegistro = (select top 1 tpregistro from FichaFinanceiraHeader ffh where ffh.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            locSQL = locSQL & "                and ffh.sqContrato = FichaFinanceiraHeader.sqContrato and ffh.dtCompetencia = FichaFinanceiraHeader.dtCompetencia order by ffh.tpregistro desc)"

            ' Repeats the calculation-type filters of the first select. Unlike the first select,
            ' there is no tpCalculo 10 case here, so type 10 always reaches the final Else.
            locSQL = locSQL & " and FichaFinanceira.tpCalculo =" & partpCalculo
            If partpCalculo <> 3 Then
                locSQL = locSQL & " and FichaFinanceira.sqHabilitacao =" & parsqCalculo
            Else
                locSQL = locSQL & " and FichaFinanceira.sqHabilitacao > 0"
            End If
            locSQL = locSQL & " and ICEvento.cdReferencia = 0"
            locSQL = locSQL & " and nrAnoExercicio = " & locAnoExercicio
            locSQL = locSQL & " and nrMesExercicio = " & locMesExercicio
            If partpCalculo = 9 Then
                locSQL = locSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
            ElseIf partpCalculo = 5 Or partpCalculo = 6 Or partpCalculo = 7 Then
                'Não transita o liquido da rescisão ... então buscar a verbas de desligamento vinculadas...
                If CObj(snpInstalacao.Item("inNaoTransita13Folha").Value) Then
                    locSQL = locSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
                    locSQL = locSQL & " and exists(Select cdVerba from VerbaTipoProcesso"
                    locSQL = locSQL & "            where VerbaTipoProcesso.cdVerba = ICEvento.cdEvento"
                    locSQL = locSQL & "              and cdTipoProcesso = 8)"
                Else
                    locSQL = locSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
                    locSQL = locSQL & "   or     ICEvento.cdEvento = 1013 "

                    locSQL = locSQL & funRetornaVerbasFormulasSELECT_IN(partpCalculo) & ") "
                End If
            ElseIf partpCalculo = 1 Or partpCalculo = 2 Then
                If CObj(snpInstalacao.Item("inNaoTransitaRescFolha").Value) Then
                    locSQL = locSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
                Else
                    locSQL = locSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
                    locSQL = locSQL & "   or     ICEvento.cdEvento = 1013 "

                    locSQL = locSQL & funRetornaVerbasFormulasSELECT_IN(partpCalculo) & ") "
                End If
            ElseIf partpCalculo = 2 Then

            Else
                locSQL = locSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido

                locSQL = locSQL & "  AND   FichaFinanceira.cdVerba = 3237)"

            End If

            ' SQL condicional: filtragem somente na work Funcionario
            ' quando a opção for  <> de Orgânica
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
                ' Non-organic filtering is applied to this second select as well. The substitution
                ' again runs over the entire SQL text, including the first select.
                locSQL = locSQL & funSQLSelecao(parTabelaICMovimentoSqlFuncionarios, dadosSelecaoFuncionario)
                If parTabelaICMovimentoSqlFuncionarios <> "Funcionario" Then locSQL = subTabWorkFuncionarioSubstituicao(parTabelaICMovimentoSqlFuncionarios, locSQL)
            Else
                'seleção Orgânica
                ' nas verbas da SA que existe lotacao diferente do local
                ' for seleça não existe
                ' Filtro da Lotação da Verba 3239
                locSQL = locSQL & "      AND ( cdverba   IN (SELECT DISTINCT icl.cdverba"
                locSQL = locSQL & "                                       FROM   ICLotacaoOrganograma ICLO"
                locSQL = locSQL & "                                               INNER JOIN ICLotacao ICL"
                locSQL = locSQL & "                                                       ON ( ICLO.nrAnoExercicio = icl.nrAnoExercicio"
                locSQL = locSQL & "                                                           AND iclo.nrMesExercicio = icl.nrMesExercicio )"
                locSQL = locSQL & "                                       Where ICLO.nrAnoExercicio = " & locAnoExercicio
                locSQL = locSQL & "                                               AND iclo.nrMesExercicio = " & locMesExercicio
                locSQL = locSQL & "                                               AND nrnivel = 8"
                locSQL = locSQL & "                                               AND iclo.cdlocalcontabil <> icl.cdlocalcontabil"
                locSQL = locSQL & "                                               AND iclo.cdDespesa = icl.cdCodigoInformado"
                locSQL = locSQL & "                                               AND NOT icl.cdCodigoInformado IS NULL"
                locSQL = locSQL & "                                               AND iclo.cddespesa > 0"
                locSQL = locSQL & "                                               AND icl.cdCodigoInformado > 0) )"
                locSQL = locSQL & " AND  "
                'IF  SELEÇÃO FOR 0 então tenha ou não lotacao... então verificar 
                If dadosSelecaoFuncionario.inSelecionaExceto = -1 Then
                    locSQL = locSQL & " NOT "
                End If
                ' The work location must belong to an accounting local taken from those same
                ' mismatched ICLotacao rows. Unlike the first select's organic filter,
                ' SelecaoLotacao is not consulted here.
                locSQL = locSQL & " ( "
                locSQL = locSQL & "   cdlocaltrabalho  in ( "
                locSQL = locSQL & "                                SELECT distinct  cdlocal"
                locSQL = locSQL & "                                      From iclocalcontabil"
                locSQL = locSQL & "                                      Where nrAnoExercicio = " & locAnoExercicio
                locSQL = locSQL & "                                      AND nrMesExercicio = " & locMesExercicio
                locSQL = locSQL & "                                      AND cdlocalcontabil in ("
                locSQL = locSQL & "                                                  Select distinct icl.cdLocalContabil"
                locSQL = locSQL & "                                                  from ICLotacaoOrganograma ICLO"
                locSQL = locSQL & "                                                  inner join  ICLotacao ICL"
                locSQL = locSQL & "                                                  on (ICLO.nrAnoExercicio = icl.nrAnoExercicio"
                locSQL = locSQL & "                                                  and  iclo.nrMesExercicio = icl.nrMesExercicio"
                locSQL = locSQL & "                                                     )"
                locSQL = locSQL & "                                                  Where iclo.nrAnoExercicio = " & locAnoExercicio
                locSQL = locSQL & "                                                  AND iclo.nrMesExercicio = " & locMesExercicio
                locSQL = locSQL & "                                                  and nrnivel = 8"
                locSQL = locSQL & "                                                  and iclo.cdlocalcontabil <> icl.cdlocalcontabil"
                locSQL = locSQL & "                                                  and iclo.cdDespesa  = icl.cdCodigoInformado"
                locSQL = locSQL & "                                                      AND not icl.cdCodigoInformado is null"
                locSQL = locSQL & "                                                      AND iclo.cddespesa  > 0"
                locSQL = locSQL & "                                                  AND icl.cdCodigoInformado > 0"
                locSQL = locSQL & "                                                 )"
                locSQL = locSQL & "                             )"
                locSQL = locSQL & "  )"
            End If
        Else ' caso não ajuste....segue

            ' SQL condicional: filtragem somente na work Funcionario
            'caso válido para funcionário empresário que possui benefício (não ajusta,pois a parte de orgânicas não é aplicável)
            locSQL = locSQL & funSQLSelecao(parTabelaWorkFichaSqlFuncionarios, dadosSelecaoFuncionario)
            If parTabelaWorkFichaSqlFuncionarios <> "Funcionario" Then locSQL = subTabWorkFuncionarioSubstituicao(parTabelaWorkFichaSqlFuncionarios, locSQL)

        End If

        funRetornaSQLFichaWorkVerba3239 = locSQL
    End Function

	''' <summary>
	''' Find-or-insert on the key (cdLocalContabil_Origem, cdVerba, cdReferencia), then adjust
	''' vlSaldoLotacao on whichever row is current. After the search that is the matching row; after
	''' Insert it is the new row.
	''' </summary>
	Private Sub subCarregaSaldoporLotacaoContainer(ByVal parcdLocalContabil_Origem As Integer, ByVal parcdVerba As Short, ByVal parcdReferencia As Short, ByVal parinRetificacao As String, ByVal parcdTipodespesa As Short, ByVal parTotal As Decimal, ByVal parContainer As SULibrary.clsContainer, Optional ByVal parTipoRetencao As Short = 0)
        
		Dim RegExistente As Boolean
		
		RegExistente = False
		
		parContainer.MoveFirst()
		Do Until parContainer.EOF
			If CInt(parContainer.FieldByName("cdLocalContabil_Origem").AsInteger) = parcdLocalContabil_Origem And CInt(parContainer.FieldByName("cdVerba").AsInteger) = parcdVerba And CInt(parContainer.FieldByName("cdReferencia").AsInteger) = parcdReferencia Then
				RegExistente = True
				Exit Do
			End If            
			parContainer.MoveNext()
		Loop 
		
		' Only a new row gets its key fields written; an existing match keeps its key and is just
		' adjusted.
		If Not RegExistente Then
			parContainer.Insert()
            parContainer.FieldByName("cdLocalContabil_Origem").AsInteger = parcdLocalContabil_Origem
            parContainer.FieldByName("cdverba").AsInteger = parcdVerba
            parContainer.FieldByName("cdReferencia").AsInteger = parcdReferencia

        End If

        ' A "D" retification on expense type 1 subtracts the total and everything else adds it.
        ' With a balance of 100 and a total of 50, a "D"/1 call leaves 50 and any other
        ' combination leaves 150.
        If parinRetificacao = "D" And parcdTipodespesa = 1 Then
            parContainer.FieldByName("vlSaldoLotacao").AsCurrency -= CDbl(parTotal)
        Else
            parContainer.FieldByName("vlSaldoLotacao").AsCurrency += CDbl(parTotal)
        End If
    End Sub
    ''' <summary>
    ''' Returns the vlSaldoLotacao of the first row matching the three keys. When no row matches,
    ''' including on an empty container, it returns 0, because the result is preset before the scan.
    ''' </summary>
    Private Function funBuscaSaldoporLotacaoContainer(ByVal parcdLocalContabil_Origem As Integer, ByVal parcdVerba As Short, ByVal parcdReferencia As Short, ByVal parContainer As SULibrary.clsContainer) As Object

        funBuscaSaldoporLotacaoContainer = 0
        parContainer.MoveFirst()
        Do Until parContainer.EOF
            If CInt(parContainer.FieldByName("cdLocalContabil_Origem").AsInteger) = parcdLocalContabil_Origem And CInt(parContainer.FieldByName("cdVerba").AsInteger) = parcdVerba And CInt(parContainer.FieldByName("cdReferencia").AsInteger) = parcdReferencia Then
                funBuscaSaldoporLotacaoContainer = parContainer.FieldByName("vlSaldoLotacao").AsCurrency
                Exit Do
            End If            
            parContainer.MoveNext()
        Loop 

    End Function
    ''' <summary>
    ''' Adds parValor to the balance of the first row matching the key. Unlike
    ''' subCarregaSaldoporLotacaoContainer, it inserts nothing, so a missing key leaves the
    ''' container unchanged.
    ''' </summary>
    Private Sub subAtualizaSaldoporLotacaoContainer(ByVal parcdLocalContabil_Origem As Integer, ByVal parcdVerba As Short, ByVal parcdReferencia As Short, ByVal parValor As Decimal, ByVal parContainer As SULibrary.clsContainer)

        parContainer.MoveFirst()
        Do Until parContainer.EOF
            If CInt(parContainer.FieldByName("cdLocalContabil_Origem").AsInteger) = parcdLocalContabil_Origem And CInt(parContainer.FieldByName("cdVerba").AsInteger) = parcdVerba And CInt(parContainer.FieldByName("cdReferencia").AsInteger) = parcdReferencia Then
                parContainer.FieldByName("vlSaldoLotacao").AsCurrency += parValor
                Exit Do
            End If            
            parContainer.MoveNext()
        Loop 

    End Sub
    ''' <summary>
    ''' Yields " OR ICEvento.CDEVENTO IN (...)" only when tpCalculo is 3 and the lookup finds
    ''' verbas, and an empty string otherwise. The text is meant to sit inside an already opened
    ''' parenthesised OR group. With verbas 10 and 20 it returns " OR ICEvento.CDEVENTO IN (10,20)".
    ''' </summary>
    Public Function funRetornaVerbasFormulasSELECT_IN(tpCalculo As Short) As String

        Dim SqlIn As String = ""
        Dim Verbas As String = ""

        If tpCalculo = 3 Then
            Verbas = funObtemFormulasDasVerbas1453A1461()

            If Verbas <> "" Then
                SqlIn &= " OR ICEvento.CDEVENTO IN (" & Verbas & ")"
            End If
        End If

        funRetornaVerbasFormulasSELECT_IN = SqlIn
    End Function
    ''' <summary>
    ''' Same verba list as an AND ... NOT IN clause, built regardless of calculation type, with an
    ''' empty string when the list is empty. Each call queries the database again.
    ''' </summary>
    Public Function funRetornaVerbasFormulasSELECT_NOTIN() As String

        Dim SqlNotIn As String = ""
        Dim Verbas As String = funObtemFormulasDasVerbas1453A1461()

        If Verbas <> "" Then
            SqlNotIn &= " AND ICEvento.CDEVENTO NOT IN (" & Verbas & ")"
        End If

        funRetornaVerbasFormulasSELECT_NOTIN = SqlNotIn

    End Function

    ''' <summary>
    ''' Returns a comma-separated list of distinct verbas whose formula has a BaseFormula content
    ''' code from 1453 to 1461 inclusive, with launch type VM or VI, that are linked to process type
    ''' 5.
    ''' </summary>
    Private Function funObtemFormulasDasVerbas1453A1461() As String

        Dim SQL As String = ""
        Dim ctnBuscaVerbas As New SULibrary.clsContainer
        Dim Verbas As String = ""
        Dim VerbaUtilizada As Boolean = False

        Try
            SQL = " SELECT DISTINCT Verba.CdVerba "
            SQL &= " From BaseFormula "
            SQL &= "    INNER JOIN (Verba INNER JOIN VerbaTipoProcesso ON VerbaTipoProcesso.cdVerba = Verba.cdVerba) "
            SQL &= " ON Verba.cdFormula = BaseFormula.cdFormula "
            SQL &= " WHERE CdConteudo >= 1453 And CdConteudo <= 1461 "
            SQL &= " AND (tpLancamento = 'VM' OR tpLancamento = 'VI') "
            SQL &= " AND VerbaTipoProcesso.cdTipoProcesso = 5" 'SOMENTE FOLHA COMPLEMENTAR

            ctnBuscaVerbas.LoadFromSQL(SQL, modComum.glbDatabaseEmpresaODBC, 0, False)

            If Not ctnBuscaVerbas.EOF Then
                Do While Not ctnBuscaVerbas.EOF
                    ' VerbaUtilizada marks that the first value is already in place, so only later
                    ' values get a leading comma.
                    If VerbaUtilizada = False Then
                        ' With Option Strict Off, the integer is converted to text implicitly on
                        ' assignment and concatenation.
                        Verbas = ctnBuscaVerbas.FieldByName("cdVerba").AsInteger
                    Else
                        Verbas &= "," & ctnBuscaVerbas.FieldByName("cdVerba").AsInteger

                    End If

                    VerbaUtilizada = True
                    ctnBuscaVerbas.MoveNext()

                Loop
            End If

            funObtemFormulasDasVerbas1453A1461 = Verbas

        Catch eException As Exception
            ' On failure the error is shown through the library message box with style 16. The
            ' function result is never assigned, and VB string comparison treats Nothing as equal
            ' to "", so callers add no clause.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    ''' <summary>
    ''' Returns True when sysobjects holds at least one category-0 object named "SP_" followed by
    ''' the table name; for "X" the object sought is SP_X. Apostrophes are doubled before being
    ''' placed in the SQL literal. The query overwrites the shared glbSQL and glbSnapShot. If the
    ''' recordset cannot be created, the function exits early and returns its default, False.
    ''' </summary>
    Public Function funExisteSPIntegracao(parnmTabela As String) As Boolean
        Dim locExisteSP = False
        glbSQL = "Select count(*) as numero From sysobjects"
        glbSQL &= " Where category=0 and name = 'SP_" & Replace(parnmTabela, "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then Exit Function
        ' Only the name and category filter the count; any object type with that name makes the
        ' result True.
        If glbSnapShot("Numero").Value > 0 Then
            locExisteSP = True
        End If

        funExisteSPIntegracao = locExisteSP

    End Function

    ''' <summary>
    ''' Stores the selection option in ICTipo.inOpcaoFiltragemFolha for every row of the given
    ''' exercise year and month. The option is quoted with apostrophes doubled. The month and year
    ''' are concatenated unquoted, so they must render as plain numbers. A failure from
    ''' supCreateRecordset simply ends the routine without raising.
    ''' </summary>
    Sub AtualizaStatusGeracaoMesExercicio(ByVal PMes As Object, ByVal pAno As Object, ByVal pOpcaoSeleciona As String)

        glbSQL = "Update ICTipo Set inOpcaoFiltragemFolha = '" & Replace(pOpcaoSeleciona, "'", "''") & "'"
        glbSQL = glbSQL & " where nrAnoExercicio =" & pAno
        glbSQL = glbSQL & " and nrMesExercicio =" & PMes
        If Not supCreateRecordset(glbSQL, tpConsulta.tpExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma) Then Exit Sub
    End Sub   
End Class
