' Fills a work table named by locTabelaWorkFicha with FichaFinanceira rows joined to Funcionario
' and ICEvento, then rounds their vlMensal values. SqlFichaWork builds glbSQL from class-level
' state: the date range and the competence or payment mode, tpCalculo, habilitação, exercise year
' and month, and the verb list. Each statement runs through supCreateRecordset, and the method
' returns at the first one that fails. When the container flag
' inAjustaLiquidoLocalDespesaInformada is set, two selects joined by UNION sit inside a derived
' table, and both are limited to the latest FichaFinanceiraHeader record. For tpCalculo 10, a
' second statement may add rows before the final UPDATE.
Imports GP.Extensoes
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clsMovimentoContabil

    ''' <summary>
    ''' Builds and runs the work-table SQL in up to three steps: fill the table, optionally add more
    ''' rows for tpCalculo 10, then rewrite vlMensal. dadosSelecaoFuncionario supplies the employee
    ''' selection that funSQLSelecao appends, plus the filtering option and the lotação list.
    ''' Nothing is returned, and a failed step leaves the later steps unrun.
    ''' </summary>
    Private Sub SqlFichaWork(ByVal dadosSelecaoFuncionario As Seleciona)
        ' glbSQL is a shared global that every step below appends to, so it has to start empty
        ' here.
        glbSQL = ""

        ' With the flag set, the INTO clause goes outside a derived table so that both selects of
        ' the later UNION land in the work table. The bracket opened here is closed by the "as
        ' teste" suffix near the end.
        If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean Then
            glbSQL = " select *  into " & locTabelaWorkFicha & " from ( "
        End If

        glbSQL = glbSQL & " select DTCALCRESCISAO,INSITUACAOFUNCIONAL,INPENSAOJUDICIAL, Funcionario.dtAdmissao,"
        glbSQL = glbSQL & " FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo,"
        glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.cdVerba, FichaFinanceira.inRetificacao, FichaFinanceira.dtPagamento,"
        glbSQL = glbSQL & " FichaFinanceira.vlComplemento, FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlIntegral, FichaFinanceira.vlMensal,"
        glbSQL = glbSQL & " FichaFinanceira.qtIntegral, FichaFinanceira.qtMensal, FichaFinanceira.inGerado, FichaFinanceira.vlAuxiliar, FichaFinanceira.qtHorasIntegral,"
        glbSQL = glbSQL & " FichaFinanceira.qtHorasMensal , FichaFinanceira.InHabilitadoMovto, FichaFinanceira.vlMedia, "
        glbSQL = glbSQL & " Funcionario.cdVinculoEmpregaticio,"
        glbSQL = glbSQL & " cdCategoriaEconomica, "
        glbSQL = glbSQL & " ICEvento.cdTipoDespesa, "
        glbSQL = glbSQL & " Funcionario.cdLocal"
        glbSQL = glbSQL & " , ICEvento.cdEventoRetencao   "

        ' Without the flag there is a single select, so SELECT INTO goes straight after the column
        ' list and FichaFinanceiraHeader is left out of the FROM list.
        If Not locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean Then
            glbSQL = glbSQL & " into " & locTabelaWorkFicha & " from Funcionario, FichaFinanceira, ICEvento "
        Else
            glbSQL = glbSQL & "  from Funcionario, FichaFinanceira, ICEvento , FichaFinanceiraHeader "
        End If


        glbSQL = glbSQL & " where (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and    FichaFinanceira.sqContrato = Funcionario.sqContrato)"
        ' In competence mode, a start and end in the same month and year become one equality test
        ' on day 01 of that month. Other ranges become an inclusive BETWEEN on dtCompetencia.
        If locinCompetencia Then
            If Format6(LocDtDe, "mm/yyyy", 0, 0) = Format6(locDtAte, "mm/yyyy", 0, 0) Then
                glbSQL = glbSQL & " and FichaFinanceira.dtCompetencia = #" & Format6("01/" & Format6(LocDtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            Else
                ' Both ends of BETWEEN are inclusive, and the dates are written as #mm/dd/yyyy#
                ' literals.
                glbSQL = glbSQL & " and (FichaFinanceira.dtCompetencia between #" & Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and " & "#" & Format6(locDtAte, "mm/dd/yyyy", 0, 0) & "#)"
            End If
        Else
            ' Outside competence mode, the same inclusive range is applied to the payment date
            ' instead.
            glbSQL = glbSQL & " and (dtPagamento between #" & Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and " & "#" & Format6(locDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        End If

        ' The header join uses the key matricula, contrato and competence. The TOP 1 ... ORDER BY
        ' tpregistro DESC subquery lets a ledger row match only header rows that carry the highest
        ' tpRegistro for its key.
        If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean Then
            glbSQL = glbSQL & " and  (FichaFinanceira.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            glbSQL = glbSQL & "          AND FichaFinanceira.sqContrato = FichaFinanceiraHeader.sqContrato"
            glbSQL = glbSQL & "         AND FichaFinanceira.dtCompetencia = FichaFinanceiraHeader.dtCompetencia )"
            glbSQL = glbSQL & "    and FichaFinanceiraHeader.tpRegistro = (select top 1 tpregistro from FichaFinanceiraHeader ffh where ffh.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            glbSQL = glbSQL & "                and ffh.sqContrato = FichaFinanceiraHeader.sqContrato and ffh.dtCompetencia = FichaFinanceiraHeader.dtCompetencia order by ffh.tpregistro desc)"
        End If

        ' sqHabilitacao must equal LocSqHabilitacao, except when tpCalculo is 3, where any
        ' positive habilitação is accepted.
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo =" & locTpCalculo
        If locTpCalculo <> 3 Then
            glbSQL = glbSQL & " and FichaFinanceira.sqHabilitacao =" & LocSqHabilitacao
        Else
            glbSQL = glbSQL & " and FichaFinanceira.sqHabilitacao > 0"
        End If
        ' ICEvento is matched per verb with cdReferencia 0 and the exercise year and month, so a
        ' verb with no ICEvento entry for that period yields no rows.
        glbSQL = glbSQL & " and ICEvento.cdEvento = FichaFinanceira.cdverba"
        glbSQL = glbSQL & " and ICEvento.cdReferencia = 0"
        glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
        ' The verb filtering below depends on tpCalculo. The fragments from
        ' funRetornaVerbasFormulasSELECT_NOTIN and funRetornaVerbasFormulasSELECT_IN are placed
        ' inside the open parenthesis, so each one must bring its own AND/OR connective.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " and (cdEvento <> " & loccdVerbaVencimentoLiquido
            glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_NOTIN() & ") "
        ElseIf locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then '13 SALARIO
            ' With the installation flag set, the liquid verb is dropped and only verbs that have
            ' a VerbaTipoProcesso row with cdTipoProcesso 8 are kept. Otherwise the liquid verb,
            ' verb 1013 and the formula verbs are kept.
            If snpInstalacao("inNaoTransita13Folha").Value Then
                glbSQL = glbSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
                glbSQL = glbSQL & " and exists(Select cdVerba from VerbaTipoProcesso"
                glbSQL = glbSQL & "            where VerbaTipoProcesso.cdVerba = ICEvento.cdEvento"
                glbSQL = glbSQL & "              and cdTipoProcesso = 8)"
            Else
                glbSQL = glbSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
                glbSQL = glbSQL & "   or     ICEvento.cdEvento = 1013 "
                glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(locTpCalculo) & " )"
            End If
        ElseIf locTpCalculo = 1 Or locTpCalculo = 2 Then 'ADIANTAMENTO/RECISAO

            ' This follows the same either/or pattern for types 1 and 2, but with the set flag
            ' only the liquid verb is excluded and no VerbaTipoProcesso check is made.
            If snpInstalacao("inNaoTransitaRescFolha").Value Then
                glbSQL = glbSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
            Else
                glbSQL = glbSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
                glbSQL = glbSQL & "   or     ICEvento.cdEvento = 1013 "
                glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(locTpCalculo) & " )"
            End If
        ElseIf locTpCalculo <> 2 Then
            ' Type 10 with LocInSituacaoEncargosComp = 1 only excludes the liquid verb. This test
            ' comes before the inFeriasAnaliticas check, whereas the second select runs that check
            ' first.
            If locTpCalculo = 10 And LocInSituacaoEncargosComp = 1 Then
                glbSQL = glbSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
            ElseIf locContainerICTipo.FieldByName("inFeriasAnaliticas").AsBoolean Then
                glbSQL = glbSQL & " and (ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
                glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(locTpCalculo) & " )"
                glbSQL = glbSQL & " and (SELECT COALESCE(A.VLMENSAL,0) AS VLMENSAL FROM FICHAFINANCEIRA A"
                glbSQL = glbSQL & "       Where A.DtCompetencia = FICHAFINANCEIRA.DtCompetencia"
                glbSQL = glbSQL & "       AND A.cdMatricula  = FICHAFINANCEIRA.cdMatricula"
                glbSQL = glbSQL & "       AND A.sqContrato  = FICHAFINANCEIRA.sqContrato"
                glbSQL = glbSQL & "        AND A.TPCALCULO = FICHAFINANCEIRA.TPCALCULO"
                glbSQL = glbSQL & "        AND A.SQHABILITACAO = FICHAFINANCEIRA.SQHABILITACAO"
                glbSQL = glbSQL & "       AND A.cdVerba = 1013 AND A.vlMensal > 0 ) > 0 "
            Else
                glbSQL = glbSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
                glbSQL = glbSQL & "  or   ICEvento.cdEvento = 1013 "
                glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_NOTIN() & ") "
            End If
        End If

        ' An empty verb list becomes "0,". This is written back into locVerbas, so the state
        ' persists for later use.
        If Trim(locVerbas) = "" Then
            locVerbas = "0,"
        End If

        ' Mid drops the last character, so locVerbas is expected to end with a separator. For
        ' example, "101,205," becomes "in (101,205)", and the empty case becomes "in (0)" instead
        ' of an invalid "in ()".
        glbSQL = glbSQL & " and cdverba in (" & Mid(locVerbas, 1, Len6(locVerbas) - 1) & ")"

        If locContainerICTipo.FieldByName("inAjustaLiquidoLocalDespesaInformada").AsBoolean Then

            ' funSQLSelecao appends the employee selection for the named table. When that table is
            ' not Funcionario, subTabWorkFuncionarioSubstituicao receives and returns the whole
            ' accumulated statement, not just the new fragment.
            glbSQL = glbSQL & funSQLSelecao(locTabelaWorkFichaSqlFuncionarios, dadosSelecaoFuncionario)

            If locTabelaWorkFichaSqlFuncionarios <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkFichaSqlFuncionarios, glbSQL)
            End If

            ' Option "O" limits cdLocalTrabalho to the locais linked to the chosen lotações. When
            ' inSelecionaExceto is -1 (VB True), NOT turns this into an exclusion.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then

                glbSQL = glbSQL & " AND  "
                If dadosSelecaoFuncionario.inSelecionaExceto = -1 Then
                    glbSQL = glbSQL & " NOT "
                End If

                glbSQL = glbSQL & " ( cdLocalTrabalho  "
                glbSQL = glbSQL & "   IN ( "
                glbSQL = glbSQL & "   SELECT distinct  cdlocal"
                glbSQL = glbSQL & "        From iclocalcontabil"
                glbSQL = glbSQL & "        Where nrAnoExercicio = " & locAnoExercicio
                glbSQL = glbSQL & "        AND nrMesExercicio = " & locMesExercicio
                glbSQL = glbSQL & "        AND cdlocalcontabil in (   SELECT ICLotacaoOrganograma.CDLOCALCONTABIL "
                glbSQL = glbSQL & "                         FROM ICLotacaoOrganograma "
                ' SelecaoLotacao is read from index 1, and the WHERE and "IN (" are written only
                ' with the first element. Each code is trimmed and quoted, with embedded quotes
                ' doubled. The three closing parentheses at the end of the loop pair with this IN
                ' list and the two enclosing subqueries.
                For i As Int16 = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                    If i = 1 Then
                        glbSQL = glbSQL & "     WHERE     ICLotacaoOrganograma.nrAnoExercicio = " & locAnoExercicio
                        glbSQL = glbSQL & "     and ICLotacaoOrganograma.nrMesExercicio = " & locMesExercicio
                        glbSQL = glbSQL & "     and ICLotacaoOrganograma.CDLOTACAO IN ("
                    Else
                        glbSQL = glbSQL & " , "
                    End If
                    glbSQL = glbSQL & """" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(i)), """", """""") & """"
                Next

                glbSQL = glbSQL & "     ) ) ) "
                glbSQL = glbSQL & "  )"
            End If

            ' UNION without ALL removes duplicates, so a row produced by both selects is stored
            ' only once.
            glbSQL = glbSQL & " UNION "
            ' The column list must match the first select in count and order for the UNION to be
            ' valid.
            glbSQL = glbSQL & " select  DTCALCRESCISAO,INSITUACAOFUNCIONAL,INPENSAOJUDICIAL, Funcionario.dtAdmissao,  "
            glbSQL = glbSQL & " FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato, FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo,"
            glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.cdVerba, FichaFinanceira.inRetificacao, FichaFinanceira.dtPagamento,"
            glbSQL = glbSQL & " FichaFinanceira.vlComplemento, FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlIntegral, FichaFinanceira.vlMensal,"
            glbSQL = glbSQL & " FichaFinanceira.qtIntegral, FichaFinanceira.qtMensal, FichaFinanceira.inGerado, FichaFinanceira.vlAuxiliar, FichaFinanceira.qtHorasIntegral,"
            glbSQL = glbSQL & " FichaFinanceira.qtHorasMensal , FichaFinanceira.InHabilitadoMovto, FichaFinanceira.vlMedia, "
            glbSQL = glbSQL & " Funcionario.cdVinculoEmpregaticio,"
            glbSQL = glbSQL & " cdCategoriaEconomica, "
            glbSQL = glbSQL & " ICEvento.cdTipoDespesa, "
            glbSQL = glbSQL & " Funcionario.cdLocal"
            glbSQL = glbSQL & " , ICEvento.cdEventoRetencao   "
            glbSQL = glbSQL & " from Funcionario, FichaFinanceira, ICEvento , FichaFinanceiraHeader "

            glbSQL = glbSQL & " where (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and    FichaFinanceira.sqContrato = Funcionario.sqContrato)"
            If locinCompetencia Then
                If Format6(LocDtDe, "mm/yyyy", 0, 0) = Format6(locDtAte, "mm/yyyy", 0, 0) Then
                    glbSQL = glbSQL & " and FichaFinanceira.dtCompetencia = #" & Format6("01/" & Format6(LocDtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & " and (FichaFinanceira.dtCompetencia between #" & Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and " & "#" & Format6(locDtAte, "mm/dd/yyyy", 0, 0) & "#)"
                End If
            Else
                glbSQL = glbSQL & " and (dtPagamento between #" & Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and " & "#" & Format6(locDtAte, "mm/dd/yyyy", 0, 0) & "#)"
            End If

            ' The second select always joins the header, because it exists only on the flagged
            ' path, and uses the same latest-tpRegistro rule as the first select.
            glbSQL = glbSQL & " and  (FichaFinanceira.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            glbSQL = glbSQL & "          AND FichaFinanceira.sqContrato = FichaFinanceiraHeader.sqContrato"
            glbSQL = glbSQL & "         AND FichaFinanceira.dtCompetencia = FichaFinanceiraHeader.dtCompetencia )"
            glbSQL = glbSQL & "    and FichaFinanceiraHeader.tpRegistro = (select top 1 tpregistro from FichaFinanceiraHeader ffh where ffh.cdMatricula = FichaFinanceiraHeader.cdMatricula"
            glbSQL = glbSQL & "                and ffh.sqContrato = FichaFinanceiraHeader.sqContrato and ffh.dtCompetencia = FichaFinanceiraHeader.dtCompetencia order by ffh.tpregistro desc)"

            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo =" & locTpCalculo
            If locTpCalculo <> 3 Then
                glbSQL = glbSQL & " and FichaFinanceira.sqHabilitacao =" & LocSqHabilitacao
            Else
                glbSQL = glbSQL & " and FichaFinanceira.sqHabilitacao > 0"
            End If
            glbSQL = glbSQL & " and ICEvento.cdEvento = FichaFinanceira.cdverba"
            glbSQL = glbSQL & " and ICEvento.cdReferencia = 0"
            glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
            glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
            ' These verb rules mirror the first select, with differences: the analytic branch
            ' pairs with SELECT_NOTIN here, and the type-10 encargos case is only decided inside
            ' the non-analytic branch.
            If locTpCalculo = 9 Then
                glbSQL = glbSQL & " and (ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
                glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_NOTIN() & ") "
            ElseIf locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then '13 SALARIO
                If snpInstalacao("inNaoTransita13Folha").Value Then
                    glbSQL = glbSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
                    glbSQL = glbSQL & " and exists(Select cdVerba from VerbaTipoProcesso"
                    glbSQL = glbSQL & "            where VerbaTipoProcesso.cdVerba = ICEvento.cdEvento"
                    glbSQL = glbSQL & "              and cdTipoProcesso = 8)"
                Else
                    glbSQL = glbSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
                    glbSQL = glbSQL & "   or     ICEvento.cdEvento = 1013 "
                    glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(locTpCalculo) & " )"
                End If

            ElseIf locTpCalculo = 1 Or locTpCalculo = 2 Then 'ADIANTAMENTO/RECISAO

                If snpInstalacao("inNaoTransitaRescFolha").Value Then
                    glbSQL = glbSQL & " and ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
                Else
                    glbSQL = glbSQL & "  and  (ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
                    glbSQL = glbSQL & "   or     ICEvento.cdEvento = 1013 "
                    glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(locTpCalculo) & " )"
                End If
            ElseIf locTpCalculo <> 2 Then
                If locContainerICTipo.FieldByName("inFeriasAnaliticas").AsBoolean Then

                    glbSQL = glbSQL & " and (ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
                    glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_NOTIN() & ") "
                    glbSQL = glbSQL & " and (SELECT COALESCE(A.VLMENSAL,0) AS VLMENSAL FROM FICHAFINANCEIRA A"
                    glbSQL = glbSQL & "       Where A.DtCompetencia = FICHAFINANCEIRA.DtCompetencia"
                    glbSQL = glbSQL & "       AND A.cdMatricula  = FICHAFINANCEIRA.cdMatricula"
                    glbSQL = glbSQL & "       AND A.sqContrato  = FICHAFINANCEIRA.sqContrato"
                    glbSQL = glbSQL & "        AND A.TPCALCULO = FICHAFINANCEIRA.TPCALCULO"
                    glbSQL = glbSQL & "        AND A.SQHABILITACAO = FICHAFINANCEIRA.SQHABILITACAO"
                    glbSQL = glbSQL & "       AND A.cdVerba = 1013 AND A.vlMensal > 0 ) > 0 "
                Else
                    ' In this branch, the parenthesis holds either the exclusion or the inclusion
                    ' of the liquid verb, OR verb 1013, plus the formula-verb fragment.
                    glbSQL = glbSQL & " and ("
                    If locTpCalculo = 10 And LocInSituacaoEncargosComp = 1 Then
                        glbSQL = glbSQL & " ICEvento.cdEvento <> " & loccdVerbaVencimentoLiquido
                    Else
                        glbSQL = glbSQL & " ICEvento.cdEvento = " & loccdVerbaVencimentoLiquido
                    End If
                    glbSQL = glbSQL & "  or   ICEvento.cdEvento = 1013 "
                    glbSQL = glbSQL & funRetornaVerbasFormulasSELECT_IN(locTpCalculo) & " )"
                End If
            End If

            If Trim(locVerbas) = "" Then
                locVerbas = "0,"
            End If
            glbSQL = glbSQL & " and cdverba in (" & Mid(locVerbas, 1, Len6(locVerbas) - 1) & ")"

            ' At this point, the substitution below receives the entire UNION text, including the
            ' first select, which was already processed.
            glbSQL = glbSQL & funSQLSelecao(locTabelaWorkFichaSqlFuncionarios, dadosSelecaoFuncionario)

            If locTabelaWorkFichaSqlFuncionarios <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkFichaSqlFuncionarios, glbSQL)
            End If

            ' Unlike the first select, this "O" filter ignores SelecaoLotacao. It takes every
            ' local contábil of a level-8 organogram entry whose cdDespesa matches a positive
            ' cdCodigoInformado in ICLotacao for a different local contábil, within the same
            ' exercise year and month.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then

                glbSQL = glbSQL & " AND  "
                If dadosSelecaoFuncionario.inSelecionaExceto = -1 Then
                    glbSQL = glbSQL & " NOT "
                End If

                glbSQL = glbSQL & " ( "
                glbSQL = glbSQL & "   cdlocaltrabalho  in ( "
                glbSQL = glbSQL & "                                SELECT distinct  cdlocal"
                glbSQL = glbSQL & "                                      From iclocalcontabil"
                glbSQL = glbSQL & "                                      Where nrAnoExercicio = " & locAnoExercicio
                glbSQL = glbSQL & "                                      AND nrMesExercicio = " & locMesExercicio
                glbSQL = glbSQL & "                                      AND cdlocalcontabil in ("
                glbSQL = glbSQL & "                                                  Select distinct icl.cdLocalContabil"
                glbSQL = glbSQL & "                                                  from ICLotacaoOrganograma ICLO"
                glbSQL = glbSQL & "                                                  inner join  ICLotacao ICL"
                glbSQL = glbSQL & "                                                  on (ICLO.nrAnoExercicio = icl.nrAnoExercicio"
                glbSQL = glbSQL & "                                                  and  iclo.nrMesExercicio = icl.nrMesExercicio"
                glbSQL = glbSQL & "                                                     )"
                glbSQL = glbSQL & "                                                  Where iclo.nrAnoExercicio = " & locAnoExercicio
                glbSQL = glbSQL & "                                                  AND iclo.nrMesExercicio = " & locMesExercicio
                glbSQL = glbSQL & "                                                  and nrnivel = 8"
                glbSQL = glbSQL & "                                                  and iclo.cdlocalcontabil <> icl.cdlocalcontabil"
                glbSQL = glbSQL & "                                                  and iclo.cdDespesa  = icl.cdCodigoInformado"
                glbSQL = glbSQL & "                                                      AND not icl.cdCodigoInformado is null"
                glbSQL = glbSQL & "                                                      AND iclo.cddespesa  > 0"
                glbSQL = glbSQL & "                                                  AND icl.cdCodigoInformado > 0"
                glbSQL = glbSQL & "                                                 )"
                glbSQL = glbSQL & "                             )"
                glbSQL = glbSQL & "  )"
            End If
            ' This closes the derived table opened at the start and orders it by matricula,
            ' contrato and verb.
            glbSQL = glbSQL & " ) as teste order by cdmatricula, sqcontrato, cdverba "
        Else
            ' On the unflagged path, the single select only needs the employee selection and, if
            ' required, the table-name substitution.
            glbSQL = glbSQL & funSQLSelecao(locTabelaWorkFichaSqlFuncionarios, dadosSelecaoFuncionario)
            If locTabelaWorkFichaSqlFuncionarios <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkFichaSqlFuncionarios, glbSQL)
            End If
        End If

        ' This creates and fills the work table. If it fails, the method stops, so neither the
        ' extra step nor the vlMensal update runs against a missing table.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Exit Sub
        End If

        ' This step runs only after the work table exists. The extra statement applies only when
        ' the liquid verb read for tpCalculo 10 equals loccdVerbaVencimentoLiquido and is not
        ' 3239. It receives the same table name, dates, type, habilitação and selection.
        If locTpCalculo = 10 And Not (LocInSituacaoEncargosComp = 1) Then
            Dim LocCdVerbaWork As Int16 = 0
            LocCdVerbaWork = funLeituraVerbaLiquidoIC(locTpCalculo)
            If LocCdVerbaWork = loccdVerbaVencimentoLiquido And Not (LocCdVerbaWork = 3239) Then
                glbSQL = funRetornaSQLFichaWorkVerba3239(locTabelaWorkFicha, locinCompetencia, LocDtDe, locDtAte, locTpCalculo, LocSqHabilitacao, locTabelaWorkFichaSqlFuncionarios, loccdVerbaVencimentoLiquido, locTabelaWorkFichaSqlFuncionarios, dadosSelecaoFuncionario)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If

        ' The UPDATE has no WHERE clause, so it touches every row in the work table. For example,
        ' 123.456789 becomes 123.4568 as Numeric(10,4), the text "123.4568" loses its last two
        ' characters to give "123.45", and that is cast back to Float. The result is rounded at
        ' the fourth decimal and then cut to two decimals.
        glbSQL = "Update " & locTabelaWorkFicha
        ' Numeric(10,4) leaves room for at most six digits before the decimal point.
        glbSQL = glbSQL & " SET vlMensal = Cast(Substring(Cast(cast(vlMensal as Numeric(10,4)) as VarChar(17)),1,Len(Cast(cast(vlMensal as Numeric(10,4)) as VarChar(17)))-2) as Float)"
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Exit Sub
        End If
    End Sub

End Class
