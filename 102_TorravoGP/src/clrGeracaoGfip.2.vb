' Accumulates, for the employee in snpFuncionario and one competence month, INSS bases, FGTS
' bases, INSS withheld, company INSS, 13th-salary parcels, family-allowance and maternity totals
' from payroll records into class-level fields. The single method first zeroes its accumulators
' and may add payments from EntidadeExternaPagamento for some worker categories. It then runs
' guard queries on HistoricoLotacao and FichaFinanceira that can end the routine early or set
' LocTemRescisao. Next it builds one large SQL text in glbSQL whose clauses depend on
' optTipoSEFIP0/optTipoSEFIP1, chkCompetencia13, chkVerifica13Anual, LocTemRescisao and the
' optional PIS, and routes each returned row by calculation type and verba code into the
' accumulators. It ends by deriving a 13th-salary maternity share from HistoricoAfastamento and
' possibly zeroing locVlrDescontado20. The guard queries read their results through the shared
' glbSnapShot, while the main query uses its own recordset, paraddIniFim.
Option Explicit On
Imports Torravo.GP.modGP
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB
Imports VBLibrary
Imports SULibrary
Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

#Region "Rotinas260 Acumula verbas personalizadas"
    ''' <summary>
    ''' pardtCompetenciaRetif matters only when optTipoSEFIP1 is set; otherwise the competence comes
    ''' from locDtCompetencia. A non-empty parPISConselheiroCI changes every FichaFinanceira query.
    ''' Instead of filtering on this employee's matricula and contract, the query joins the work
    ''' table LocNomeTabela on nrPis, so rows of every contract sharing that PIS are summed
    ''' together. The PIS text is concatenated into the SQL without quotes, so it has to be numeric.
    ''' </summary>
    Private Sub AcumulaVerbasPersonalizadas(ByVal pardtCompetenciaRetif As Date, Optional ByVal parPISConselheiroCI As String = "")
        ' Receives the 13th-salary payment date from BuscaDataPagto13. It is later reformatted as
        ' YYYYMMDD and compared with the rescission date when the rescission calculation-type list
        ' is built.
        Dim s As String = ""
        ' Holds the main FichaFinanceira query. It is opened through the supCreateRecordset
        ' overload that takes a recordset argument, so it does not depend on glbSnapShot while the
        ' loop runs.
        Dim paraddIniFim As DAORecordset
        ' If neither optTipoSEFIP0 nor optTipoSEFIP1 is set, this keeps the Date default value,
        ' and every later date filter is built from that value.
        Dim paraddCompetencia As Date
        Try

            ' The two options choose the source of the competence date: the screen's
            ' locDtCompetencia for the normal mode, or the caller's argument for the optTipoSEFIP1
            ' mode.
            If optTipoSEFIP0.Value Then
                paraddCompetencia = VBLibrary.VB6Methods.CDate6(locDtCompetencia)
            ElseIf optTipoSEFIP1.Value Then
                paraddCompetencia = pardtCompetenciaRetif
            End If

            '===================================================================================
            'Inicializa variáveis
            '===================================================================================
            LocTemRescisao = False

            ' These fields are zeroed on every call, so after the method they describe this
            ' competence only. An Exit Sub before the main loop leaves them at zero or at the
            ' EntidadeExternaPagamento sums. locVlTotalSalarioFamilia,
            ' locVlTotalSalarioMaternidade, locVlCampo5Reg12, locVlCampo5Reg12Agrupada and
            ' locAfastMaternidade are not reset here, so they keep growing from whatever they held
            ' before the call.
            locVlBaseINSSFolha = 0
            locVlINSSEmpresaFolha = 0
            locVlINSSEmpresaDecimo = 0
            locVlBaseInssDecimo = 0
            locVlBaseFGTSFolha = 0
            LocVlVerbaBaseInssFerias = 0
            locVlTotalParcelaDecimo = 0
            locVlParcelaMediaDecimo = 0
            locVlParcelaDecimo = 0
            locVlTotalParcelaDecimo_1400 = 0
            locVlBaseFgtsDecimo = 0
            locVlrDescontado20 = 0
            locVlrDescontado20Anterior = 0
            locVlrDescontado2013o = 0
            locVlRemuneracaoAfastado = 0
            locVlremuneracao13 = 0
            locVlBaseINSSAfastamentoRetif = 0
            locVlDecimoConselheiroCI = 0
            ' Filled only by a calculation type 9 or 10 row carrying LocCdVerbaTetoINSS_1209.
            ' Otherwise it stays zero.
            locValorTetoINSS_1209 = 0
            '===================================================================================
            'Verifica se está acumulando valor pra conselheiro tutelar
            '===================================================================================

            Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                ' Categories 13 to 18 and 23 take their amounts from external-entity payments, but
                ' only when the employee has no cdPessoa (value 0). The matricula is used as the
                ' entity code.
                Case 13, 14, 15, 16, 17, 18, 23
                    If snpFuncionario("cdPessoa").Value = 0 Then
                        ' Selects every payment whose dtPagamento falls in the same month and year
                        ' as the competence, whatever the day.
                        glbSQL = "Select * from EntidadeExternaPagamento Where cdEntidade = " & snpFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & " AND (month(dtPagamento) = " & Month(paraddCompetencia)
                        glbSQL = glbSQL & " and year(dtPagamento) = " & Year(paraddCompetencia) & ")"
                        ' If the query cannot be opened, the routine ends with every accumulator
                        ' still at zero.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                        Do While Not glbSnapShot.EOF
                            Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                                ' Categories 13 and 15 add the gross value to the INSS payroll
                                ' base, and the other listed categories add it to the FGTS base.
                                ' Example: payments with vlBrutoINSS 1000 and 500 for category 13
                                ' give locVlBaseINSSFolha 1500. The discount is summed for all of
                                ' them.
                                Case 13, 15
                                    locVlBaseINSSFolha += glbSnapShot("vlBrutoINSS").Value
                                Case Else
                                    locVlBaseFGTSFolha += glbSnapShot("vlBrutoINSS").Value
                            End Select
                            ' Discounts of every payment are added, so two payments with discounts
                            ' 110 and 55 leave locVlrDescontado20 at 165 before the
                            ' FichaFinanceira rows are added.
                            locVlrDescontado20 += glbSnapShot("vlDescontoContribuicao").Value
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                    End If
            End Select

            ' Both strings hold the same dd/mm/yyyy text of the competence. Later code reformats
            ' them to mm/dd/yyyy for #date# literals, or to yyyy for year filters.
            LocDtInicio = VBLibrary.VB6Methods.Format6(paraddCompetencia, "dd/mm/yyyy", 0, 0)
            LocDtFim = VBLibrary.VB6Methods.Format6(paraddCompetencia, "dd/mm/yyyy", 0, 0)
            ' Read once here. The same function is called again near the end when the maternity
            ' share is computed.
            s = BuscaDataPagto13(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)

            'SELECIONA TRANSFERENCIAS PARA 12 SALARIO
            glbSQL = "SELECT TOP 1 DtTransferencia, inTransferencia "
            ' Looks for the most recent HistoricoLotacao row of this contract that names a company
            ' other than glbCdEmpresa, with TpTransferencia E and inServico L. Its inTransferencia
            ' value decides whether this employee is skipped.
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE (cdmatricula = " & snpFuncionario("cdMatricula").Value & ")"
            glbSQL = glbSQL & " AND (sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " AND (cdEmpresaTransf <> " & glbCdEmpresa & ")"
            glbSQL = glbSQL & " AND (TpTransferencia = ""E"")"
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""
            ' In 13th-salary mode any transfer in the competence year qualifies. Otherwise only
            ' transfers dated on or before the competence do, written as an Access-style
            ' #mm/dd/yyyy# literal.
            If chkCompetencia13.Value Then
                glbSQL = glbSQL & " AND (YEAR(DtTransferencia) = " & VBLibrary.VB6Methods.Format6(LocDtInicio, "yyyy", 0, 0) & ")"
            Else
                glbSQL = glbSQL & " AND DtTransferencia <= #" & VBLibrary.VB6Methods.Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "#"
            End If
            ' Descending order makes TOP 1 return the latest qualifying transfer.
            glbSQL = glbSQL & " ORDER BY dtTransferencia DESC"
            ' A failed open ends the routine after the resets, leaving the accumulators at zero.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                ' Only a latest transfer marked D can end the routine. Any other value falls
                ' through to the normal accumulation.
                If glbSnapShot("inTransferencia").Value = "D" Then
                    If chkCompetencia13.Value Then
                        ' In 13th-salary mode, a D transfer dated in month 1 of the competence
                        ' year skips the employee. A D transfer in month 6, for example, does not.
                        If Month(glbSnapShot("DtTransferencia").Value) = 1 Then
                            glbSnapShot.Close()
                            Exit Sub
                        End If
                    Else
                        ' The monthly query already limited rows to dates on or before
                        ' LocDtInicio, so a returned D row meets this test and the employee is
                        ' skipped.
                        If VBLibrary.VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value) <= VBLibrary.VB6Methods.CDate6(LocDtInicio) Then
                            glbSnapShot.Close()
                            Exit Sub
                        End If
                    End If
                End If
            End If
            ' Reached when no early exit happened, so the transfer recordset is closed before
            ' glbSnapShot is reused.
            glbSnapShot.Close()

            ' YYYYMM strings have a fixed width, so the text comparison follows date order. For
            ' example, rescission 202403 is less than or equal to competence 202405. The check
            ' runs only when the rescission is in or before the competence month.
            If IsDate(snpFuncionario("dtRescisao").Value) And VBLibrary.VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "YYYYMM", 0, 0) <= VBLibrary.VB6Methods.Format6(paraddCompetencia, "YYYYMM", 0, 0) Then
                '==================================================================================
                'Verificar se existe ficha financeira complementar, para interar
                '===================================================================================
                glbSQL = "Select top 1 cdVerba "
                ' The query only tests for existence: any single matching row marks the contract
                ' as rescinded for this competence.
                glbSQL = glbSQL & " FROM FichaFinanceira F"
                ' With a PIS, the existence test covers every contract in the work table with that
                ' nrPis, not just the current matricula.
                If parPISConselheiroCI <> "" Then
                    glbSQL = glbSQL & ", " & NomeDatabaseGPWork & ".DBO." & LocNomeTabela & " T WHERE (F.cdMatricula = T.cdMatricula AND F.sqContrato = T.sqContrato and T.nrPis = " & parPISConselheiroCI & ")"
                Else
                    glbSQL = glbSQL & " WHERE (F.cdMatricula = " & snpFuncionario("cdMatricula").Value & " AND F.sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                End If
                ' In the normal mode a matching row is calculation type 1, or type 6 when the
                ' rescission month is the competence month, or type 2 backed by a
                ' Historico_rescisao_comp row. That row must share the ficha's year and month,
                ' have IN_OPCAO_CALCULO not equal to 4 and have Fl_pagto_movimentacao_v3 equal to
                ' -1.
                If optTipoSEFIP0.Value Then
                    '== 31.01.2023. Sid 36816
                    'Verificar se funcionário tem fichafinanceira em fevereiro/janeiro =2 ou 6(rescisão) e há registro na tabela de historico_rescisao_comp
                    '== e também se a consistência do 13o foi concluido, e se houve o pagamento do complemento
                    '===
                    glbSQL = glbSQL & " AND "
                    ' The open parenthesis here is closed after the optional type 6 test, so the
                    ' type 1/6 alternatives and the type 2 EXISTS alternative form a single OR
                    ' group under the preceding AND.
                    glbSQL = glbSQL & "     (   ( F.tpCalculo = " & 1
                    If VBLibrary.VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "YYYYMM", 0, 0) = VBLibrary.VB6Methods.Format6(paraddCompetencia, "YYYYMM", 0, 0) Then
                        glbSQL = glbSQL & "  or F.tpCalculo =  " & &H6
                    End If
                    glbSQL = glbSQL & " ) "
                    glbSQL = glbSQL & "     OR (F.Tpcalculo = " & &H2
                    glbSQL = glbSQL & "         AND EXISTS (SELECT TOP 1"
                    glbSQL = glbSQL & "                       Historico_rescisao_comp.Cd_matricula"
                    glbSQL = glbSQL & "                     FROM"
                    glbSQL = glbSQL & "                       Historico_rescisao_comp"
                    glbSQL = glbSQL & "                     WHERE  Historico_rescisao_comp.Cd_matricula = F.Cdmatricula"
                    glbSQL = glbSQL & "                        AND Historico_rescisao_comp.Sq_contrato = F.Sqcontrato"
                    glbSQL = glbSQL & "                        AND historico_rescisao_comp.nr_ano_Competencia = YEAR(F.dtCompetencia) "
                    glbSQL = glbSQL & "                        AND historico_rescisao_comp.nr_mes_Competencia = MONTH(F.dtCompetencia) "
                    glbSQL = glbSQL & "                        AND Historico_rescisao_comp.IN_OPCAO_CALCULO <> 4 "
                    glbSQL = glbSQL & "                        AND Historico_rescisao_comp.Fl_pagto_movimentacao_v3 = -1)"
                    glbSQL = glbSQL & "         )"
                    glbSQL = glbSQL & "     ) "
                ElseIf optTipoSEFIP1.Value Then
                    ' In the optTipoSEFIP1 mode only calculation type 2 counts as rescission. &H2
                    ' is the hexadecimal literal 2.
                    glbSQL = glbSQL & " AND F.tpCalculo = " & &H2
                End If
                ' The annual check accepts any ficha in the competence year. Otherwise
                ' DtCompetencia must equal the competence date exactly.
                If chkVerifica13Anual.Value = 1 Then
                    glbSQL = glbSQL & " AND YEAR(F.DtCompetencia) = " & VBLibrary.VB6Methods.Format6(paraddCompetencia, "yyyy", 0, 0)
                Else
                    glbSQL = glbSQL & " AND F.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                End If
                ' A failed open ends the routine with LocTemRescisao still False.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                ' LocTemRescisao controls both the calculation-type list of the main query and
                ' several accumulation rules in the loop. The recordset is closed here only when a
                ' row was found.
                If Not glbSnapShot.EOF Then
                    LocTemRescisao = True
                    glbSnapShot.Close()
                End If
            End If

            'Se for rescindido
            If chkCompetencia13.Value And (LocTemRescisao Or VBLibrary.VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value)) Then
                ' In 13th-salary mode a rescinded employee is skipped when the rescission came
                ' before the competence. Example: same year, rescission month 8 and competence
                ' month 12 exits. Rescission month 12 or later continues.
                If Year(snpFuncionario("dtRescisao").Value) = Year(paraddCompetencia) Then
                    If Month(snpFuncionario("dtRescisao").Value) < Month(paraddCompetencia) Then
                        'Sai se o mês de rescisão for menor que o mês de competência(Ano Corrente)
                        Exit Sub
                    End If
                Else
                    ' A rescission in an earlier year always exits. One in a later year falls
                    ' through and continues.
                    If Year(snpFuncionario("dtRescisao").Value) < Year(paraddCompetencia) Then
                        'Sai se a data de rescisão for menor que o ano de competência e ano diferente do ano de competência
                        Exit Sub
                    End If
                End If
            End If

            '####################################################################################
            'Não Rescindido
            '####################################################################################
            If Not LocTemRescisao Then
                'Abre Recordset com as verbas da ficha financeira
                glbSQL = "Select F.cdVerba, F.VlMensal, F.inRetificacao, F.TpCalculo  "
                ' Runs only for a contract not marked as rescinded. It takes the 13th-salary FGTS
                ' or INSS base from calculation types 5, 6 or 3 before the main query.
                glbSQL = glbSQL & " FROM FichaFinanceira F"
                ' With a PIS, the base is searched across every contract in the work table with
                ' that nrPis.
                If parPISConselheiroCI <> "" Then
                    glbSQL = glbSQL & ", " & NomeDatabaseGPWork & ".DBO." & LocNomeTabela & " T WHERE (F.cdMatricula = T.cdMatricula AND F.sqContrato = T.sqContrato and T.nrPis = " & parPISConselheiroCI & ")"
                Else
                    glbSQL = glbSQL & " WHERE (F.cdMatricula = " & snpFuncionario("cdMatricula").Value & " AND F.sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                End If
                ' In 13th-salary mode, types 5 and 6 are matched by competence year and type 3 by
                ' payment year.
                If chkCompetencia13.Value Then
                    glbSQL = glbSQL & " AND  (((F.tpCalculo = 5 "
                    glbSQL = glbSQL & "  OR   F.tpCalculo = 6) "
                    glbSQL = glbSQL & " AND year(F.DtCompetencia) = " & Year(paraddCompetencia) & ")"

                    '== 16.02.2024. Sid:64337: Posso acumular tbm melhor retenção do complementar(digitada),
                    '== e não a melhor retenção temporia.
                    glbSQL = glbSQL & "  OR   (F.tpCalculo = 3 "
                    glbSQL = glbSQL & " AND year(F.DtPagamento) =" & Year(paraddCompetencia)
                    glbSQL = glbSQL & "))"
                Else
                    ' In monthly mode, types 5 and 6 must have exactly the competence date. Type 3
                    ' must have been paid inside the window built on the next line.
                    glbSQL = glbSQL & " AND  (((F.tpCalculo = 5 "
                    glbSQL = glbSQL & "  OR   F.tpCalculo = 6) "
                    glbSQL = glbSQL & " AND F.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#)"

                    '== 16.02.2024. Sid:64337: Posso acumular tbm melhor retenção do complementar(digitada),
                    '== e não a melhor retenção temporia.
                    glbSQL = glbSQL & "  OR   (F.tpCalculo = 3 "
                    ' The window ends one month after the day before the competence. For a
                    ' competence on day 1 of month 4, the day before is day 31 of month 3, and
                    ' adding a month gives day 30 of month 4, so the whole of month 4 is covered.
                    glbSQL = glbSQL & " AND F.DtPagamento between #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "# and #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("m", 1, VBLibrary.VB6VariantMethods.DateAdd6("d", -1, paraddCompetencia)), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "))"

                End If
                ' Categories 12, 19, 20 and 21 read verba LocCdVerbaBase13SlrINSS_124, and every
                ' other category reads LocCdVerbaBaseFgts13Slr_181. The same split appears again
                ' when the main query's verba list is built.
                If snpFuncionario("cdCategoriaTrabalhador").Value = 12 Or snpFuncionario("cdCategoriaTrabalhador").Value = 19 Or snpFuncionario("cdCategoriaTrabalhador").Value = 20 Or snpFuncionario("cdCategoriaTrabalhador").Value = 21 Then
                    glbSQL = glbSQL & " AND (F.CdVerba = " & LocCdVerbaBase13SlrINSS_124 & ")"
                Else
                    glbSQL = glbSQL & " AND (F.CdVerba = " & LocCdVerbaBaseFgts13Slr_181 & ")"
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                ' Only the first returned row is added because there is no loop. This value can
                ' also block the later "seed when zero" rules, which add to locVlBaseFgtsDecimo
                ' only while it is still 0.
                If Not glbSnapShot.EOF Then
                    locVlBaseFgtsDecimo += glbSnapShot("vlMensal").Value
                    glbSnapShot.Close()
                End If
            End If

            'Abre Recordset com as verbas da ficha financeira
            glbSQL = "Select F.cdVerba, F.VlMensal, F.vlIntegral, F.inRetificacao, F.TpCalculo, F.sqHabilitacao , F.vlBaseCalculo "
            ' The main query. It returns every verba the loop below knows how to accumulate, for
            ' the chosen person, calculation types and competence range.
            glbSQL = glbSQL & " FROM FichaFinanceira F"
            If parPISConselheiroCI <> "" Then
                glbSQL = glbSQL & ", " & NomeDatabaseGPWork & ".DBO." & LocNomeTabela & " T WHERE (F.cdMatricula = T.cdMatricula AND F.sqContrato = T.sqContrato and T.nrPis = " & parPISConselheiroCI & ")"
            Else
                glbSQL = glbSQL & " WHERE (F.cdMatricula = " & snpFuncionario("cdMatricula").Value & " AND F.sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            End If
            ' In the optTipoSEFIP1 mode, rows of calculation type 10 (&HA) must carry the
            ' sqHabilitacao in glfsqHabilitacaoCalcComplementar, and every other type must carry
            ' sqHabilitacao 1.
            If optTipoSEFIP1.Value Then
                glbSQL = glbSQL & " AND F.sqHabilitacao = CASE WHEN F.TpCalculo = " & &HA
                glbSQL &= "                            THEN " & glfsqHabilitacaoCalcComplementar
                glbSQL = glbSQL & "                            ELSE 1"
                glbSQL = glbSQL & "                            END"
            End If
            ' For a rescinded contract the list is: type 1 in the normal monthly mode or type 0 in
            ' 13th mode, optionally 6, or type 2 in the optTipoSEFIP1 mode, plus 6 again in 13th
            ' mode.
            If LocTemRescisao Then
                glbSQL = glbSQL & " AND ( "
                glbSQL = glbSQL & "       F.tpCalculo in ("
                If optTipoSEFIP0.Value Then
                    'Se for antecipação de 13o.
                    If chkCompetencia13.Value <> 1 Then
                        glbSQL = glbSQL & 1
                    Else
                        glbSQL = glbSQL & "0"
                    End If

                    If IsDate(snpFuncionario("dtRescisao").Value) Then
                        ' Type 6 is left out only when the rescission is on or after the 13th
                        ' payment date in s and also falls in the competence month. Example:
                        ' payment day 20, rescission day 25 of the competence month leaves 6 out,
                        ' while a rescission in an earlier month adds it.
                        If (VBLibrary.VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "YYYYMMDD", 0, 0) >= VBLibrary.VB6Methods.Format6(s, "YYYYMMDD", 0, 0) And VBLibrary.VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "YYYYMM", 0, 0) = VBLibrary.VB6Methods.Format6(paraddCompetencia, "YYYYMM", 0, 0)) = False Then
                            glbSQL = glbSQL & ", " & &H6
                        End If
                    End If
                ElseIf optTipoSEFIP1.Value Then
                    ' In the optTipoSEFIP1 mode, rescission rows are calculation type 2.
                    glbSQL = glbSQL & 2
                End If
                'Pegar rescisão complementar do 13o
                If chkCompetencia13.Value = 1 Then
                    ' In 13th-salary mode type 6 may already be in the list. A repeated value
                    ' inside IN does not change the result.
                    glbSQL = glbSQL & ", " & &H6
                End If
                glbSQL = glbSQL & ") "
                ' Unlike the guard query, this EXISTS does not test Fl_pagto_movimentacao_v3. Any
                ' type 2 row with a matching Historico_rescisao_comp month and IN_OPCAO_CALCULO
                ' not equal to 4 is accepted.
                If optTipoSEFIP0.Value Then
                    '== 31.01.2023. Sid 36816
                    'Verificar se funcionário tem fichafinanceira em fevereiro/janeiro =2 ou 6(rescisão) e há registro na tabela de historico_rescisao_comp
                    '== e também se a consistência do 13o foi concluido, e se houve o pagamento do complemento
                    '===
                    glbSQL = glbSQL & "     OR (F.Tpcalculo = " & &H2
                    glbSQL = glbSQL & "         AND EXISTS (SELECT TOP 1"
                    glbSQL = glbSQL & "                       Historico_rescisao_comp.Cd_matricula"
                    glbSQL = glbSQL & "                     FROM"
                    glbSQL = glbSQL & "                       Historico_rescisao_comp"
                    glbSQL = glbSQL & "                     WHERE  Historico_rescisao_comp.Cd_matricula = F.Cdmatricula"
                    glbSQL = glbSQL & "                        AND Historico_rescisao_comp.Sq_contrato = F.Sqcontrato"
                    glbSQL = glbSQL & "                        AND historico_rescisao_comp.nr_ano_Competencia = YEAR(F.dtCompetencia) "
                    glbSQL = glbSQL & "                        AND historico_rescisao_comp.nr_mes_Competencia = MONTH(F.dtCompetencia) "
                    glbSQL = glbSQL & "                        AND Historico_rescisao_comp.IN_OPCAO_CALCULO <> 4)"
                    glbSQL = glbSQL & "         )"
                End If
                ' Closes the AND ( opened for the rescission case, keeping the OR alternative
                ' inside the calculation-type condition.
                glbSQL = glbSQL & ")"
            Else
                ' For a non-rescinded contract in the normal mode, with no PIS, monthly and not
                ' annual, the list becomes "in ( 0 , 9, 7)". With a PIS, 1 is inserted after 0. In
                ' 13th mode 7 is replaced by 6.
                glbSQL = glbSQL & " and F.tpCalculo in ("
                If optTipoSEFIP0.Value Then
                    glbSQL = glbSQL & " 0 "
                    If parPISConselheiroCI <> "" Then
                        glbSQL = glbSQL & ",1"
                    End If
                    If chkVerifica13Anual.Value = 0 Then
                        If chkCompetencia13.Value = 1 Then
                            ' In 13th-salary mode, type 9 is added only when
                            ' funRetornaVerbaRetencaoFichaFinanceira returns False for this
                            ' matricula, contract, competence and the CalculoRescisao type.
                            If Not funRetornaVerbaRetencaoFichaFinanceira(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, paraddCompetencia, TipoCalculo.CalculoRescisao) Then
                                glbSQL = glbSQL & ", " & &H9
                            End If
                        Else
                            glbSQL = glbSQL & ", " & &H9
                        End If
                    End If
                    If chkCompetencia13.Value = 1 Then
                        glbSQL = glbSQL & ", " & &H6
                    Else
                        glbSQL = glbSQL & ", " & &H7
                    End If
                ElseIf optTipoSEFIP1.Value Then
                    ' The optTipoSEFIP1 mode reads only calculation type 10 here.
                    glbSQL = glbSQL & &HA
                End If
                glbSQL = glbSQL & ") "

                If optTipoSEFIP1.Value Then
                    ' Rows with inGerado 'C' are excluded from this part. The first UNION further
                    ' down brings back only the 'C' rows of the complementary family-allowance
                    ' verba.
                    glbSQL = glbSQL & " and inGerado <> 'C' "
                End If

            End If
            ' In 13th-salary mode the annual check accepts the whole competence year, since
            ' LocDtInicio holds the competence. Otherwise the date must match exactly.
            If chkCompetencia13.Value = 1 Then
                If chkVerifica13Anual.Value = 1 Then
                    glbSQL = glbSQL & " AND YEAR(F.DtCompetencia) = " & VBLibrary.VB6Methods.Format6(LocDtInicio, "yyyy", 0, 0)
                Else
                    glbSQL = glbSQL & " AND F.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                End If
            Else
                ' In the normal mode the BETWEEN has the same lower and upper bound, which amounts
                ' to an exact match on the competence date.
                glbSQL = glbSQL & " AND F.DtCompetencia BETWEEN #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                If optTipoSEFIP0.Value Then
                    glbSQL = glbSQL & " AND #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                ElseIf optTipoSEFIP1.Value Then
                    '== 31.01.2023. Sid 36816
                    'Verificar se funcionário tem fichafinanceira em fevereiro tipo 7 em janeiro e a fichafinanceira cpo tipocalculo e só então obter o histórico_rescisao_comp
                    '== referente a competência do tipo cálculo encontrado.
                    '===
                    glbSQL = glbSQL & "  AND COALESCE ( (SELECT TOP 1 Cast(Cast(HRC.nr_mes_Competencia AS VARCHAR(2)) + '/01/' + "
                    glbSQL = glbSQL & "                                    Cast(HRC.nr_ano_Competencia AS VARCHAR(4)) AS DATETIME) AS dtRescisaoComple "
                    glbSQL = glbSQL & "                    FROM Historico_rescisao_comp HRC"
                    glbSQL = glbSQL & "                   WHERE HRC.Cd_matricula = F.Cdmatricula"
                    glbSQL = glbSQL & "                     AND HRC.Sq_contrato = F.Sqcontrato"
                    glbSQL = glbSQL & "                     AND Cast(Cast(HRC.nr_mes_Competencia AS VARCHAR(2)) + '/01/' + "
                    glbSQL = glbSQL & "                              Cast(HRC.nr_ano_Competencia AS VARCHAR(4)) AS DATETIME) >= #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "                     AND HRC.IN_OPCAO_CALCULO <> 4 "
                    '== 30.03.2023.
                    glbSQL = glbSQL & "                     AND HRC.Fl_pagto_movimentacao_v3 = 0"
                    glbSQL = glbSQL & "                   ORDER BY HRC.nr_ano_Competencia DESC, HRC.nr_mes_Competencia DESC)"
                    glbSQL = glbSQL & " , #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "# )"
                End If
            End If

            'Não acumular verbas complementares do parPISConselheiroCI
            If parPISConselheiroCI <> "" Then
                ' Drops a row of non-1 calculation type when a type 1 row exists with the same
                ' verba, the same vlMensal and the same competence for any contract of that PIS.
                ' Example: a type 0 row and a type 1 row both of verba X with value 300 give only
                ' the type 1 row.
                glbSQL = glbSQL & " And Not exists (SELECT FF.cdVerba "
                glbSQL = glbSQL & "    From FichaFinanceira FF , " & NomeDatabaseGPWork & ".DBO." & LocNomeTabela & " TT "
                glbSQL = glbSQL & " 	Where (FF.cdMatricula = TT.cdMatricula "
                glbSQL = glbSQL & " 			And FF.sqContrato = TT.sqContrato"
                glbSQL = glbSQL & " 			And TT.nrPis = T.nrPis) "
                ' A BETWEEN whose two bounds are the same column is an equality test on the
                ' competence date.
                glbSQL = glbSQL & " 		    And FF.DtCompetencia BETWEEN " & "f.dtCompetencia" & " And " & "f.dtCompetencia"
                glbSQL = glbSQL & " 		    And (FF.tpCalculo = " & &H1 & " And f.tpcalculo <> " & &H1 & ") "
                glbSQL = glbSQL & " And (FF.cdVerba = F.CDVERBA And FF.vlMensal = F.vlMensal))"
            End If

            ' The whole verba list is wrapped in one parenthesis group, so its ORs do not escape
            ' the earlier AND conditions. Verbas not listed here never reach the loop.
            glbSQL = glbSQL & " And (F.CdVerba = " & LocCdVerbaBaseFolhaINSS_123
            glbSQL = glbSQL & " OR F.cdVerba = " & LocCdVerbaBaseFolhaINSS_367
            ' When InLng finds the category among 12, 19, 20 and 21, only verba 124 is requested.
            ' Other categories get both 181 and 124, matching the split used for the pre-query.
            If InLng(snpFuncionario("cdCategoriaTrabalhador").Value, "12,19,20,21") Then
                glbSQL = glbSQL & " OR F.CdVerba = " & LocCdVerbaBase13SlrINSS_124
            Else
                glbSQL = glbSQL & " OR F.CdVerba = " & LocCdVerbaBaseFgts13Slr_181
                glbSQL = glbSQL & " OR F.CdVerba = " & LocCdVerbaBase13SlrINSS_124
            End If
            glbSQL = glbSQL & " OR F.cdVerba = " & LocCdVerbaBase13SlrINSS_407
            glbSQL = glbSQL & " OR F.cdVerba = " & LocCdVerba13SlrINSS_408
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaBaseFgts13SlrInd_236
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaBaseFeriasINSS_159
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaBaseFGTSFolha_180
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaParcela13Slr_172
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaParcelaMedia13Slr_173
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaSalMat13_1400             '#21353 : 21/10/2021 : tratamento 455 salario maternidade
            '== 20.03.2023
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaParcela13SlrFinal_142
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaParcelaMedia13SlrFinal_143
            '== 24.03.2023.
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaParcela13SlrAnual_138
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaParcelaMedia13SlrAnual_139
            '=
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaFolhaINSS_110
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaFolhaINSS_370
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaINSSCI_286
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaINSSFerias1oMes_160
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaINSSFerias2oMes_309
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerba13SlrINSS_111
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaINSSOutraMatricula_302
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaBaseINSSEmpresa_275
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaINSSEmpresa_075

            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaINSSEmpresa_354
            '== 12.03.2020. Usar a busca da verba de contribuição como salário-família.
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaBINSS13Anterior_194
            ' The verba configured in SnpInstalacaoGPS and verba 1018 are matched in the loop by
            ' the same case that sums locVlTotalSalarioMaternidade.
            glbSQL = glbSQL & " OR  F.CdVerba = " & SnpInstalacaoGPS("cdVerba").Value
            glbSQL = glbSQL & " OR  F.CdVerba = 1018"
            glbSQL = glbSQL & " OR  F.CdVerba =" & LocCdVerbaCovid19
            glbSQL = glbSQL & " OR  F.CdVerba =" & LocCdVerbaBaseNegativaCPP_SalMaternidade13_3288
            '== 18.02.2020. Verba de teto.
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaTetoINSS_1209
            glbSQL = glbSQL & " OR  F.CdVerba = " & LocCdVerbaSalarioFamilia_4_Destino & ")"

            ' Extra UNION parts are added only in the optTipoSEFIP1 mode and when the competence
            ' month is earlier than glbDtRef. The yyyy/mm strings compare in date order, so
            ' 2023/11 is less than 2024/01.
            If optTipoSEFIP1.Value And VBLibrary.VB6Methods.Format6(LocDtFim, "yyyy/mm", 0, 0) < VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                '== 18.01.2020. Adicionar na consulta, os valores pagos em Folha, de verba SF proveniente de eventos mensais.
                glbSQL = glbSQL & " Union Select F.cdVerba, F.VlMensal, F.vlIntegral, F.inRetificacao, F.TpCalculo, F.sqHabilitacao,F.vlBaseCalculo "
                glbSQL = glbSQL & " FROM FichaFinanceira F"
                If parPISConselheiroCI <> "" Then
                    glbSQL = glbSQL & ", " & NomeDatabaseGPWork & ".DBO." & LocNomeTabela & " T WHERE ((F.cdMatricula = T.cdMatricula AND F.sqContrato = T.sqContrato and T.nrPis = " & parPISConselheiroCI & ")"
                Else
                    glbSQL = glbSQL & " WHERE ((F.cdMatricula = " & snpFuncionario("cdMatricula").Value & " AND F.sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                End If
                ' This upper bound has no COALESCE fallback. When no Historico_rescisao_comp row
                ' qualifies, the subquery yields NULL, the BETWEEN matches nothing, and this part
                ' adds no rows.
                glbSQL = glbSQL & " AND F.DtCompetencia BETWEEN #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                '== 31.01.2023. Sid 36816
                'Verificar se funcionário tem fichafinanceira em fevereiro tipo 7 em janeiro e a fichafinanceira cpo tipocalculo e só então obter o histórico_rescisao_comp
                '== referente a competência do tipo cálculo encontrado.
                '===
                glbSQL = glbSQL & " AND "
                glbSQL = glbSQL & "    (SELECT TOP 1 Cast(Cast(HRC.nr_mes_Competencia AS VARCHAR(2)) + '/01/' + "
                glbSQL = glbSQL & "                       Cast(HRC.nr_ano_Competencia AS VARCHAR(4)) AS DATETIME) AS dtRescisaoComple "
                glbSQL = glbSQL & "       FROM Historico_rescisao_comp HRC"
                glbSQL = glbSQL & "      WHERE HRC.Cd_matricula = F.Cdmatricula"
                glbSQL = glbSQL & "        AND HRC.Sq_contrato = F.Sqcontrato"
                glbSQL = glbSQL & "        AND Cast(Cast(HRC.nr_mes_Competencia AS VARCHAR(2)) + '/01/' + "
                glbSQL = glbSQL & "                 Cast(HRC.nr_ano_Competencia AS VARCHAR(4)) AS DATETIME) >= #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "        AND HRC.IN_OPCAO_CALCULO <> 4 "
                '== 30.03.2023.
                glbSQL = glbSQL & "        AND HRC.Fl_pagto_movimentacao_v3 = 0"
                glbSQL = glbSQL & "      ORDER BY HRC.nr_ano_Competencia DESC, HRC.nr_mes_Competencia DESC)"
                ' Takes only complementary family-allowance rows of calculation types 10 or 2 that
                ' were marked inGerado 'C'.
                glbSQL = glbSQL & " AND F.tpCalculo in (" & &HA & ", " & &H2 & ")"
                glbSQL = glbSQL & " AND F.inGerado = 'C'"
                glbSQL = glbSQL & " AND  F.cdVerba =" & LocCdVerbaSalarioFamilia_4_DestinoCompl & ")"

                '== 08.04.2021. Sid 23939. Entender se há previsão de pgtos. de SF em folha, proveniente de eventos de SF mensais
                '== e que foram previstos para outras competências. Já que neste trecho só é possível obter fichasfinanceiras para pagamentos
                '== até o último mês competência.
                glbSQL = glbSQL & " Union Select F.cdVerba, F.VlMensal, F.vlIntegral, F.inRetificacao, F.TpCalculo, F.sqHabilitacao,F.vlBaseCalculo "
                glbSQL = glbSQL & " FROM FichaFinanceira F"
                If parPISConselheiroCI <> "" Then
                    glbSQL = glbSQL & ", " & NomeDatabaseGPWork & ".DBO." & LocNomeTabela & " T WHERE ((F.cdMatricula = T.cdMatricula AND F.sqContrato = T.sqContrato and T.nrPis = " & parPISConselheiroCI & ")"
                Else
                    glbSQL = glbSQL & " WHERE ((F.cdMatricula = " & snpFuncionario("cdMatricula").Value & " AND F.sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                End If
                glbSQL = glbSQL & "       AND F.DtCompetencia BETWEEN #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#"             '== 08.04.2021
                glbSQL = glbSQL & "       AND #" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"                       '== 08.04.2021
                glbSQL = glbSQL & "       AND ( F.CdVerba = " & SnpInstalacaoGPS("cdVerba").Value                                                       '== 08.04.2021
                glbSQL = glbSQL & "             OR F.CdVerba = 1018"                                                                                    '== 08.04.2021
                glbSQL = glbSQL & "             OR F.CdVerba = " & LocCdVerbaSalarioFamilia_4_Destino                                                   '== 08.04.2021
                glbSQL = glbSQL & "             OR F.CdVerba = " & LocCdVerbaCovid19                                                                   '== 05/06/2020: 40654
                glbSQL = glbSQL & "           )"                                                                                                        '== 08.04.2021
                glbSQL = glbSQL & "       AND F.tpCalculo in (" & &H9                                                                               '== 08.04.2021
                'Pegar rescisão complementar do 13o
                If chkCompetencia13.Value = 1 Then
                    glbSQL = glbSQL & ", " & &H6
                Else
                    glbSQL = glbSQL & ", " & &H7
                End If
                glbSQL = glbSQL & "                         )"                                                                                      '== 08.04.2021
                ' Closes the WHERE (( opened at the start of this UNION part.
                glbSQL = glbSQL & "      )"
            End If

            If chkCompetencia13.Value = 0 Then
                'Adicionar verbas com lançamentos mensais, somente para o último mês de competência 13.o
                If snpFuncionario("IndConselheiroCI").Value = 1 And Not LocTemRescisao Then
                    glbSQL = glbSQL & " Union Select F.cdVerba, F.VlMensal, F.vlIntegral, F.inRetificacao, F.TpCalculo, F.sqHabilitacao, F.vlBaseCalculo "
                    glbSQL = glbSQL & " FROM FichaFinanceira F"
                    If parPISConselheiroCI <> "" Then
                        glbSQL = glbSQL & ", " & NomeDatabaseGPWork & ".DBO." & LocNomeTabela & " T WHERE (F.cdMatricula = T.cdMatricula AND F.sqContrato = T.sqContrato and T.nrPis = " & parPISConselheiroCI & ")"
                    Else
                        glbSQL = glbSQL & " WHERE (F.cdMatricula = " & snpFuncionario("cdMatricula").Value & " AND F.sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                    End If
                    glbSQL = glbSQL & " AND F.DtCompetencia BETWEEN #" & VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND #" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
                    'Muda a condição principal, pois o Conselheiro CI recebe o 13o proporcional atrelado a rescisão
                    'Como não tem rescisão a pessoa tipada como ConselheiroCI recebe o 13o proporcional pelo processo normal, sem cumulação
                    'na Folha Mensal
                    glbSQL = glbSQL & " AND F.tpCalculo = " & &H6
                    glbSQL = glbSQL & " AND F.cdVerba IN ( " & LocCdVerbaBase13SlrINSS_124 & ", " & LocCdVerbaSalMaternidade13_400 & "  , " & LocCdVerba13SlrINSS_111 & "    )"
                End If
            End If

            ' A failed open ends the routine with only the pre-query totals accumulated.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, paraddIniFim) Then Exit Sub
            ' Each row enters the first branch whose condition holds and is accumulated at most
            ' once. Inside a Select Case the first matching Case wins, so if two Loc verba codes
            ' held the same number, only the earlier Case would see it.
            Do While Not paraddIniFim.EOF

                ' The first branch takes rows when there is a rescission date or a PIS, and either
                ' the rescission month/year text equals the rendering of the competence, or the
                ' row has calculation type 1 or 2.
                If (IsDate(snpFuncionario("dtRescisao").Value) Or parPISConselheiroCI <> "") And (VBLibrary.VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(paraddCompetencia, "00/0000", 0, 0), "mm/yyyy", 0, 0) Or InLng(paraddIniFim("tpCalculo").Value, "1,2")) Then
                    Select Case paraddIniFim("cdVerba").Value
                        Case LocCdVerbaBaseFolhaINSS_123, LocCdVerbaBaseFeriasINSS_159
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            If paraddIniFim("inRetificacao").Value = "B" Then
                                locVlBaseINSSFolha += paraddIniFim("vlMensal").Value
                            End If
                        ' In the normal mode these verbas add to the INSS payroll base whatever
                        ' their inRetificacao flag.
                        Case LocCdVerbaBaseINSSEmpresa_275, LocCdVerbaINSSCI_286
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            If optTipoSEFIP0.Value Then
                                locVlBaseINSSFolha += paraddIniFim("vlMensal").Value
                            End If
                        ' Company INSS uses vlIntegral rather than vlMensal, and is added in both
                        ' modes.
                        Case LocCdVerbaINSSEmpresa_075
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            locVlINSSEmpresaFolha += paraddIniFim("vlIntegral").Value


                        Case LocCdVerbaINSSEmpresa_354
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            If optTipoSEFIP0.Value Then
                                locVlINSSEmpresaDecimo += paraddIniFim("vlIntegral").Value
                            End If
                        ' This verba reduces the 13th INSS base by its vlIntegral, so the base can
                        ' end below the sum of the 124 rows.
                        Case LocCdVerbaBaseNegativaCPP_SalMaternidade13_3288                    '#21353 : 21/10/2021 : Abate ref. Salário_Maternidade13 (-14313)
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            locVlBaseInssDecimo -= paraddIniFim("vlIntegral").Value
                        ' Verba 367 feeds the INSS payroll base only in the optTipoSEFIP1 mode.
                        Case LocCdVerbaBaseFolhaINSS_367
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            If optTipoSEFIP1.Value Then
                                locVlBaseINSSFolha += paraddIniFim("vlMensal").Value
                            End If
                        ' In 13th-salary mode only type 6 rows of verba 111 with flag B count, and
                        ' they go to locVlrDescontado20. In monthly mode, B rows of verba 111 go
                        ' to locVlrDescontado2013o and the other three verbas go to
                        ' locVlrDescontado20.
                        Case LocCdVerbaFolhaINSS_110, LocCdVerba13SlrINSS_111, LocCdVerbaINSSFerias1oMes_160, LocCdVerbaINSSFerias2oMes_309
                            '===================================================================================
                            If chkCompetencia13.Value Then
                                If LocCdVerba13SlrINSS_111 = paraddIniFim("cdVerba").Value And
                           paraddIniFim("inRetificacao").Value = "B" And
                           paraddIniFim("tpCalculo").Value = 6 Then
                                    locVlrDescontado20 += paraddIniFim("vlMensal").Value
                                End If
                            Else
                                If paraddIniFim("inRetificacao").Value = "B" Then
                                    If LocCdVerba13SlrINSS_111 = paraddIniFim("cdVerba").Value Then
                                        locVlrDescontado2013o += paraddIniFim("vlMensal").Value
                                    Else
                                        locVlrDescontado20 += paraddIniFim("vlMensal").Value
                                    End If
                                End If
                            End If
                        ' Amounts of these verbas are added to locVlrDescontado20Anterior
                        ' regardless of inRetificacao.
                        Case LocCdVerbaFolhaINSS_370, LocCdVerba13SlrINSS_408
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            locVlrDescontado20Anterior += paraddIniFim("vlMensal").Value
                        Case LocCdVerbaINSSOutraMatricula_302
                            '===================================================================================
                            If paraddIniFim("inRetificacao").Value = "B" Then
                                ' INSS withheld under another matricula is subtracted. Example:
                                ' 400 withheld here and 150 elsewhere leaves 250 in
                                ' locVlrDescontado20.
                                locVlrDescontado20 -= paraddIniFim("vlMensal").Value
                            End If

                        ' B rows add and D rows subtract. Example: B 2000 and D 500 give an FGTS
                        ' payroll base of 1500. Other flags are ignored.
                        Case LocCdVerbaBaseFGTSFolha_180
                            '===================================================================================
                            If paraddIniFim("inRetificacao").Value = "B" Then
                                locVlBaseFGTSFolha += paraddIniFim("vlMensal").Value
                            End If
                            If paraddIniFim("inRetificacao").Value = "D" Then
                                locVlBaseFGTSFolha -= paraddIniFim("vlMensal").Value
                            End If
                        Case LocCdVerbaBase13SlrINSS_124
                            If chkCompetencia13.Value Then
                                ' In 13th-salary mode this assignment replaces the value, so the
                                ' last 124 row read wins. A 3288 row read earlier would have its
                                ' subtraction overwritten. In monthly mode rows add up.
                                locVlBaseInssDecimo = paraddIniFim("vlMensal").Value
                            Else
                                locVlBaseInssDecimo += paraddIniFim("vlMensal").Value
                                ' For IndConselheiroCI contracts in monthly mode the same amount
                                ' is also tracked separately in locVlDecimoConselheiroCI.
                                If snpFuncionario("IndConselheiroCI").Value = 1 And chkCompetencia13.Value = 0 Then
                                    locVlDecimoConselheiroCI += paraddIniFim("vlMensal").Value
                                End If
                            End If
                            ' For categories 12, 19, 20 and 21, the FGTS 13th base is copied from
                            ' the INSS 13th base only when nothing has filled it yet, for example
                            ' when the pre-query found no row.
                            If snpFuncionario("cdCategoriaTrabalhador").Value = 12 Or
                   snpFuncionario("cdCategoriaTrabalhador").Value = 19 Or
                   snpFuncionario("cdCategoriaTrabalhador").Value = 20 Or
                   snpFuncionario("cdCategoriaTrabalhador").Value = 21 Then
                                If locVlBaseFgtsDecimo = 0 Then
                                    locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                                End If
                            End If
                            ' The optTipoSEFIP1 mode also collects the 13th INSS base into
                            ' locVlBaseINSSAfastamentoRetif.
                            If optTipoSEFIP1.Value Then
                                locVlBaseINSSAfastamentoRetif += paraddIniFim("vlMensal").Value
                            End If

                        Case LocCdVerbaBaseFgts13Slr_181
                            '===================================================================================
                            If paraddIniFim("inRetificacao").Value = "D" And LocTemRescisao And
                           LocCdVerbaBaseFgts13Slr_181 = paraddIniFim("cdVerba").Value Then


                                ' A D row reduces the FGTS 13th base only for a rescinded
                                ' contract. Otherwise every row of this verba adds.
                                locVlBaseFgtsDecimo -= paraddIniFim("vlMensal").Value
                            Else
                                locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                            End If
                        ' The 236 verba changes the FGTS 13th base only in the normal mode. In the
                        ' optTipoSEFIP1 mode it is read but ignored.
                        Case LocCdVerbaBaseFgts13SlrInd_236
                            If optTipoSEFIP0.Value Then
                                If paraddIniFim("inRetificacao").Value = "C" And LocTemRescisao And
                       LocCdVerbaBaseFgts13Slr_181 = paraddIniFim("cdVerba").Value Then
                                    locVlBaseFgtsDecimo -= paraddIniFim("vlMensal").Value
                                Else
                                    locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                                End If

                            End If
                        ' Verba 407 is collected only in the optTipoSEFIP1 mode.
                        Case LocCdVerbaBase13SlrINSS_407
                            If optTipoSEFIP1.Value Then
                                locVlBaseINSSAfastamentoRetif += paraddIniFim("vlMensal").Value
                            End If
                        Case LocCdVerbaSalarioFamilia_4_Destino, LocCdVerbaSalarioFamilia_4_DestinoCompl, LocCdVerbaCovid19
                            'Se a repetição lógica abaixo alterar alguma coisa, também repetir lá em baixo.
                            locVlTotalSalarioFamilia += TruncaDecimal(paraddIniFim("vlMensal").Value, 2)
                        Case SnpInstalacaoGPS("cdVerba").Value, 1018
                            ' Contracts flagged IndConselheiroCI never add to the maternity total.
                            If snpFuncionario("IndConselheiroCI").Value <> 1 Then
                                locVlTotalSalarioMaternidade += TruncaDecimal(paraddIniFim("vlMensal").Value, 2)
                            End If
                        Case LocCdVerbaParcela13Slr_172      '21.01.2015: Teste de todos os cld para 11 grt.
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            locVlParcelaDecimo += paraddIniFim("vlIntegral").Value
                        Case LocCdVerbaParcelaMedia13Slr_173 '21.01.2015: Teste de todos os cld para 11 grt.
                            '===================================================================================
                            'Soma as verbas de Retificação e valor Settled 'B'
                            locVlParcelaMediaDecimo += paraddIniFim("vlIntegral").Value
                        Case LocCdVerbaSalMat13_1400
                            ' A positive total of verba 1400 later sets locAfastMaternidade and
                            ' takes priority over the day-based maternity share.
                            locVlTotalParcelaDecimo_1400 += paraddIniFim("vlMensal").Value
                    End Select
                ElseIf InLng(paraddIniFim("tpCalculo").Value, &H9 & "," & &HA) Then
                    '20.03.2023
                    'Encontra repetição da Rotina de Verba normal.
                    Select Case paraddIniFim("cdVerba").Value
                        ' Mirrors the first branch with fewer verbas: 111, 124, 181, 236, 173 and
                        ' 408 have no case here, so such rows are skipped.
                        Case LocCdVerbaBaseFolhaINSS_123, LocCdVerbaBaseFeriasINSS_159
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            If paraddIniFim("inRetificacao").Value = "B" Then
                                locVlBaseINSSFolha += paraddIniFim("vlMensal").Value
                            End If
                        Case LocCdVerbaBaseINSSEmpresa_275, LocCdVerbaINSSCI_286
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            If optTipoSEFIP0.Value Then
                                locVlBaseINSSFolha += paraddIniFim("vlMensal").Value
                            End If
                        Case LocCdVerbaINSSEmpresa_075
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            locVlINSSEmpresaFolha += paraddIniFim("vlIntegral").Value
                        Case LocCdVerbaINSSEmpresa_354
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            If optTipoSEFIP0.Value Then
                                locVlINSSEmpresaDecimo += paraddIniFim("vlIntegral").Value
                            End If
                        Case LocCdVerbaBaseNegativaCPP_SalMaternidade13_3288                    '#21353 : 21/10/2021 : Abate ref. Salário_Maternidade13 (-14313)
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            locVlBaseInssDecimo -= paraddIniFim("vlIntegral").Value
                        Case LocCdVerbaBaseFolhaINSS_367
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            If optTipoSEFIP1.Value Then
                                locVlBaseINSSFolha += paraddIniFim("vlMensal").Value
                            End If
                        Case LocCdVerbaBase13SlrINSS_407
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            If optTipoSEFIP1.Value Then
                                locVlBaseINSSAfastamentoRetif += paraddIniFim("vlMensal").Value
                            End If
                        ' Only B rows count, and verba 111 is not part of this case.
                        Case LocCdVerbaFolhaINSS_110, LocCdVerbaINSSFerias1oMes_160, LocCdVerbaINSSFerias2oMes_309
                            '===================================================================================
                            If paraddIniFim("inRetificacao").Value = "B" Then
                                locVlrDescontado20 += paraddIniFim("vlMensal").Value
                            End If
                        Case LocCdVerbaBaseFGTSFolha_180
                            '===================================================================================
                            If paraddIniFim("inRetificacao").Value = "B" Then
                                locVlBaseFGTSFolha += paraddIniFim("vlMensal").Value
                            End If
                            If paraddIniFim("inRetificacao").Value = "D" Then
                                locVlBaseFGTSFolha -= paraddIniFim("vlMensal").Value
                            End If
                        Case LocCdVerbaSalarioFamilia_4_Destino, LocCdVerbaSalarioFamilia_4_DestinoCompl, LocCdVerbaCovid19
                            'Se a repetição lógica abaixo alterar alguma coisa, também repetir lá em cima.
                            locVlTotalSalarioFamilia += TruncaDecimal(paraddIniFim("vlMensal").Value, 2)
                        Case SnpInstalacaoGPS("cdVerba").Value, 1018
                            If snpFuncionario("IndConselheiroCI").Value <> 1 Then
                                locVlTotalSalarioMaternidade += TruncaDecimal(paraddIniFim("vlMensal").Value, 2)
                            End If
                        Case LocCdVerbaParcela13Slr_172      '21.01.2015: Teste de todos os cld para 11 grt.
                            'Soma as verbas de Retificação e valor Settled 'B'
                            '===================================================================================
                            locVlParcelaDecimo += paraddIniFim("vlIntegral").Value
                        Case LocCdVerbaSalMat13_1400
                            locVlTotalParcelaDecimo_1400 += paraddIniFim("vlMensal").Value
                        Case LocCdVerbaINSSOutraMatricula_302
                            '===================================================================================
                            If paraddIniFim("inRetificacao").Value = "B" Then
                                locVlrDescontado20 -= paraddIniFim("vlMensal").Value
                            End If

                        Case LocCdVerbaFolhaINSS_370
                            locVlrDescontado20Anterior += paraddIniFim("vlMensal").Value

                        ' The ceiling uses vlBaseCalculo, and a later row of this verba replaces
                        ' an earlier one.
                        Case LocCdVerbaTetoINSS_1209
                            locValorTetoINSS_1209 = paraddIniFim("vlBaseCalculo").Value
                    End Select
                ElseIf IsDate(snpFuncionario("dtRescisao").Value) And VBLibrary.VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(paraddCompetencia, "mm/yyyy", 0, 0) And
                paraddIniFim("tpCalculo").Value = 5 Then
                    'Se for tipo de cálculo Participação de Lucros, acumular o 13,o da Empresa se houver parcela de 13.o na rescisão
                    If paraddIniFim("cdVerba").Value = LocCdVerbaBaseFgts13Slr_181 Then
                        locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                    End If
                ElseIf chkCompetencia13.Value Then
                    'Se a competência for 13o.
                    If paraddIniFim("tpCalculo").Value = &H6 Then
                        Select Case paraddIniFim("cdVerba").Value
                            Case LocCdVerba13SlrINSS_111
                                If paraddIniFim("inRetificacao").Value = "B" Then
                                    locVlrDescontado2013o += paraddIniFim("vlMensal").Value
                                End If
                            Case LocCdVerbaBaseFgts13Slr_181
                                ' Seeding only while the base is 0 means the first row read wins.
                                ' Example: the pre-query set 800, so a type 6 row of 900 is not
                                ' added.
                                If locVlBaseFgtsDecimo = 0 Then
                                    locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                                End If
                            Case LocCdVerbaBaseFgts13SlrInd_236
                                If optTipoSEFIP0.Value Then
                                    If locVlBaseFgtsDecimo = 0 Then
                                        locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                                    End If
                                End If
                            Case LocCdVerbaBase13SlrINSS_124
                                ' When LocNaoTransita13Folha is set, the amount goes only to the
                                ' INSS 13th base. Otherwise, categories other than 12, 19, 20 and
                                ' 21 may also seed the FGTS 13th base.
                                If Not LocNaoTransita13Folha Then
                                    If snpFuncionario("cdCategoriaTrabalhador").Value = 12 Or
                       snpFuncionario("cdCategoriaTrabalhador").Value = 19 Or
                       snpFuncionario("cdCategoriaTrabalhador").Value = 20 Or
                       snpFuncionario("cdCategoriaTrabalhador").Value = 21 Then
                                        locVlBaseInssDecimo += paraddIniFim("vlMensal").Value
                                    Else
                                        locVlBaseInssDecimo += paraddIniFim("vlMensal").Value
                                        If locVlBaseFgtsDecimo = 0 Then
                                            locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                                        End If
                                    End If
                                Else
                                    locVlBaseInssDecimo += paraddIniFim("vlMensal").Value
                                End If
                                If optTipoSEFIP1.Value Then
                                    locVlBaseINSSAfastamentoRetif += paraddIniFim("vlMensal").Value
                                End If
                            Case LocCdVerbaParcela13Slr_172       '21.01.2015: Teste de todos os cld para 11 grt.
                                'Soma as verbas de Retificação e valor Settled 'B'
                                '===================================================================================
                                locVlParcelaDecimo += paraddIniFim("vlIntegral").Value
                            Case LocCdVerbaParcelaMedia13Slr_173    '21.01.2015: Teste de todos os cld para 11 grt.
                                '===================================================================================
                                'Soma as verbas de Retificação e valor Settled 'B'
                                locVlParcelaMediaDecimo += paraddIniFim("vlIntegral").Value
                            Case LocCdVerbaSalMat13_1400
                                locVlTotalParcelaDecimo_1400 += paraddIniFim("vlMensal").Value
                            Case LocCdVerbaINSSEmpresa_354
                                If optTipoSEFIP0.Value Then
                                    locVlINSSEmpresaDecimo += paraddIniFim("vlIntegral").Value
                                End If
                            Case LocCdVerbaBaseNegativaCPP_SalMaternidade13_3288
                                locVlBaseInssDecimo -= paraddIniFim("vlIntegral").Value
                        End Select
                    End If
                ElseIf paraddIniFim("tpCalculo").Value = &H6 Then
                    If snpFuncionario("cdCategoriaTrabalhador").Value = 1 Then
                        Select Case paraddIniFim("cdVerba").Value
                            Case LocCdVerbaBaseFgts13Slr_181
                                locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                            Case LocCdVerbaBaseFgts13SlrInd_236
                                If optTipoSEFIP0.Value Then
                                    locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                                End If
                        End Select
                    End If
                    ' Verbas 124 and 400 add to locVlDecimoConselheiroCI for IndConselheiroCI
                    ' contracts with no rescission found. Otherwise these rows are not summed
                    ' here.
                    If paraddIniFim("cdVerba").Value = LocCdVerbaBase13SlrINSS_124 Or
                   paraddIniFim("cdVerba").Value = LocCdVerbaSalMaternidade13_400 Then
                        If chkCompetencia13.Value = 0 Then
                            If snpFuncionario("IndConselheiroCI").Value = 1 And Not LocTemRescisao Then
                                'Acumula desta forma, pois não haverá rescisão para pessoas ConselheiroCI.
                                locVlDecimoConselheiroCI += paraddIniFim("vlMensal").Value
                            End If
                        End If
                    End If
                    If paraddIniFim("cdVerba").Value = LocCdVerba13SlrINSS_111 Then
                        'A regra que tratar de acúmulado de retenção de previdência está no cld(ver página1) da tela que chamou
                        'este trecho de acumulação de ficha financeira, só permitindo gerar o recibo se o resultado no cld for positivo.
                        'Então neste trecho apenas acumular tal retenção antes do dia 14/1990.
                        If snpFuncionario("cdAgenteNocivo").Value > 4 Then
                            If paraddIniFim("inRetificacao").Value = "B" Then
                                locVlrDescontado2013o += paraddIniFim("vlMensal").Value
                            End If
                        End If
                    End If
                ElseIf paraddIniFim("tpCalculo").Value = &H7 Then
                    Select Case paraddIniFim("cdVerba").Value
                        Case LocCdVerba13SlrINSS_111
                            If snpFuncionario("cdAgenteNocivo").Value > 4 Then
                                If paraddIniFim("inRetificacao").Value = "B" Then
                                    locVlrDescontado2013o += paraddIniFim("vlMensal").Value
                                End If
                            End If
                        Case LocCdVerbaBase13SlrINSS_124
                            locVlBaseInssDecimo += paraddIniFim("vlMensal").Value
                        Case LocCdVerbaBaseFgts13Slr_181
                            locVlBaseFgtsDecimo += paraddIniFim("vlMensal").Value
                        Case LocCdVerbaBINSS13Anterior_194
                            locVlremuneracao13 += paraddIniFim("vlMensal").Value
                    End Select
                End If
                ' Without this step the loop would read the same row forever.
                paraddIniFim.MoveNext()
            Loop

            ' The main recordset is closed only after a full pass. An exception jumps to the Catch
            ' with it still open.
            paraddIniFim.Close()

            ' Reset before each computation, so the day count reflects only the leave found below.
            LocNrDiasAfastamento = 0
            If (chkCompetencia13.Value Or VBLibrary.VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value)) Then
                ' Runs in 13th-salary mode or for a rescinded contract, and only when a maternity
                ' leave reason is configured (locCdAfastamentoMaternidade above 0).
                If locCdAfastamentoMaternidade > 0 Then
                    'Se a matrícula não for de Conselheiro Tutelar e o valor do salário-maternidade for > 0, tenta obter alguma informação de afastamento de maternidade.
                    If locVlTotalParcelaDecimo_1400 > 0 And snpFuncionario("IndConselheiroCI").Value <> 1 Then
                        'Se tiver salário-maternidade em Folha, considerar ele como totalidade referente a Remuneração.
                        locVlCampo5Reg12 += locVlTotalParcelaDecimo_1400
                        ' Verba 1400 totals go directly into both Reg12 field-5 accumulators, and
                        ' no day-based calculation is done.
                        locVlCampo5Reg12Agrupada += locVlTotalParcelaDecimo_1400
                    ElseIf locVlParcelaMediaDecimo > 0 Or locVlParcelaDecimo > 0 Then
                        'Se não, acumula o valor de afastamento com base no número de dias, para calcular a parcela do salário-maternidade nas folhas.
                        glbSQL = "SELECT distinct TOP 1 dtInicioAfastamento, dtFimAfastamento FROM HistoricoAfastamento "
                        ' Reads the most recent maternity leave of this contract, ordered by start
                        ' date.
                        glbSQL = glbSQL & "WHERE HistoricoAfastamento.cdMatricula = " & snpFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & " AND  HistoricoAfastamento.sqContrato = " & snpFuncionario("Sqcontrato").Value
                        glbSQL = glbSQL & " AND  HistoricoAfastamento.CdMotivoAfastamento = " & locCdAfastamentoMaternidade
                        glbSQL = glbSQL & " order by HistoricoAfastamento.dtInicioAfastamento desc "
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
                        If Not glbSnapShot.EOF Then
                            ' A leave without a valid end date leaves LocNrDiasAfastamento at 0,
                            ' so no share is computed.
                            If VBLibrary.VB6Methods.IsDate6(glbSnapShot("dtFimAfastamento").Value) Then
                                ' The days are clipped to the competence year. A leave starting on
                                ' day 1 of month 10 and ending in the next year counts day 1 of
                                ' month 10 through day 31 of month 12, which is 92 days. A leave
                                ' that starts before and ends after the year falls into this first
                                ' case, so its count runs from its own start date.
                                If VBLibrary.VB6Methods.CDate6(glbSnapShot("dtFimAfastamento").Value) > VBLibrary.VB6Methods.CDate6("31/12/" & Year(paraddCompetencia)) Then
                                    LocNrDiasAfastamento = VBLibrary.VB6VariantMethods.DateDiff6("d", glbSnapShot("dtInicioAfastamento").Value, "31/12/" & Year(paraddCompetencia), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                ElseIf VBLibrary.VB6Methods.CDate6(glbSnapShot("dtInicioAfastamento").Value) < VBLibrary.VB6Methods.CDate6("01/01/" & Year(paraddCompetencia)) Then
                                    ' A leave that started in an earlier year counts from day 1 of
                                    ' month 1 of the competence year through its end date, plus
                                    ' one.
                                    LocNrDiasAfastamento = VBLibrary.VB6VariantMethods.DateDiff6("d", "01/01/" & Year(paraddCompetencia), glbSnapShot("dtFimAfastamento").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                Else
                                    ' A leave inside the year counts both end days. Start and end
                                    ' on the same day gives 1.
                                    LocNrDiasAfastamento = VBLibrary.VB6VariantMethods.DateDiff6("d", glbSnapShot("dtInicioAfastamento").Value, glbSnapShot("dtFimAfastamento").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                End If
                            End If
                        End If
                        ' Reached whether or not a leave was found, so glbSnapShot is free for the
                        ' next user.
                        glbSnapShot.Close()
                        '===================================================================================
                        'Calcula a remuneração referente a folha de decimo
                        '===================================================================================
                        If LocNrDiasAfastamento > 1 And VBLibrary.VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                            If snpFuncionario("dtRescisao").Value > BuscaDataPagto13(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value) Then
                                ' The share is (parcel + average parcel) / 12 / 30 times the days.
                                ' Example: 2400 + 600 = 3000, divided by 12 is 250, divided by 30
                                ' is about 8.333, and times 92 days is about 766.67.
                                locVlTotalParcelaDecimo = ((locVlParcelaMediaDecimo + locVlParcelaDecimo) / 12 / 30) * LocNrDiasAfastamento
                                If snpFuncionario("IndConselheiroCI").Value <> 1 Then
                                    locVlCampo5Reg12 += locVlTotalParcelaDecimo
                                    locVlCampo5Reg12Agrupada += locVlTotalParcelaDecimo
                                End If
                            End If
                        End If
                    End If
                End If

            End If

            ' Marks the maternity leave as present (-1) when verba 1400 was found. This flag is
            ' never cleared by the method.
            If locVlTotalParcelaDecimo_1400 > 0 Then
                locAfastMaternidade = -1
            End If
            ' The withholding check that follows applies only in monthly mode.
            If chkCompetencia13.Value = 0 Then
                '== 31.08.0222. Sid 55694
                Select Case snpFuncionario("cdAgenteNocivo").Value
                    ' Agent codes 5 to 8 keep locVlrDescontado20 unchanged.
                    Case 5, 6, 7, 8
                    Case Else
                        If Not locAfastMaternidade3108 Then
                            If locVlTotalSalarioMaternidade > 0 Then
                                ' locVlrDescontado20 is zeroed when there is maternity pay, no
                                ' maternity flag or generated benefit is set, and
                                ' VerificarAfastamentoFuncionarioO3P3 returns False. That last
                                ' check uses the date typed in mskdtCompetencia, not
                                ' paraddCompetencia.
                                If Not locAfastMaternidade And Not locinGerouBeneficio And Not VerificarAfastamentoFuncionarioO3P3(snpFuncionario("cdMatricula").Value, snpFuncionario("SqContrato").Value, CDate(mskdtCompetencia.FormattedText), False, "") Then
                                    locVlrDescontado20 = 0
                                End If
                            End If
                        End If
                End Select
                '==
                If Month(paraddCompetencia) = 12 Then
                    If VBLibrary.VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                        If VBLibrary.VB6Methods.CDate6(snpFuncionario("dtRescisao").Value) > VBLibrary.VB6Methods.CDate6("20/12/2003") Then
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception shows the translated error and ends the routine. Accumulators keep
            ' whatever was summed before the failure.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
#End Region

End Class
