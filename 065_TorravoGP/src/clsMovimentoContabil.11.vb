' Generates the monthly accounting postings for the 13th-salary and vacation provisions, using the
' competence year and month held in locAnoExercicio and locMesExercicio. It first reads the eight
' provision and reversal verba codes from InstalacaoProvisao into snpWork, then makes two passes
' of the same shape: the 13th-salary pass over Periodo13sAquisicaoProvisao and the vacation pass
' over PeriodoAquisicaoProvisao. For each employee row, signed amounts are split into provision
' and reversal totals, and each total is written through GravaProvisaoFicha. snpWork stays open
' across both passes because every write reads its verba code from it.
Option Strict Off
Option Explicit On

Imports GP.Calculo
Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovimentoContabil

    ''' <summary>
    ''' Narrows the employees through dadosSelecaoFuncionario and posts four amounts per employee
    ''' and contract for each provision kind: the provision, the provision charges, the reversal and
    ''' the reversal charges. Every failed query or drop ends the whole method at once, so the
    ''' vacation pass never runs if the 13th-salary query fails.
    ''' </summary>
    Private Sub GravaProvisao(ByVal dadosSelecaoFuncionario As Seleciona)

        ' Unused in this method.
        Dim locNumRegTrabalhado As Short
        ' Running progress percentage shown on the panel. It is a Short, so each Double sum is
        ' rounded when stored.
        Dim locNumRegProcessado As Short
        ' Either "Funcionario" or the name of a temporary work table. The same value decides
        ' whether the SQL is rewritten and whether a table is dropped afterwards.
        Dim locNomeTabSort As String
        ' Slots 1 to 8 are used and slot 0 is never touched. campo1 holds the verba code, campo2
        ' the event and campo3 the economic category passed to GravaProvisaoFicha.
        Dim locCdEvento(8) As typQualquer

        ' Per-employee 13th-salary totals. They hold only non-negative values because negative
        ' inputs are flipped into the matching reversal total.
        Dim locVerbaProv As Double
        Dim locVerbaProvEncargos As Double
        Dim locVerbaReverProvisao As Double
        Dim locVerbaReverProvisaoEncargos As Double
        ' Per-employee vacation totals, filled the same way as the 13th-salary ones.
        Dim locVerbaProvFer As Double
        Dim locVerbaProvFerEncargos As Double
        Dim locVerbaReverProvisaoFer As Double
        Dim locVerbaReverProvisaoFerEncargos As Double
        ' Used first as the For counter over the eight event slots, then reset to the per-row
        ' progress step.
        Dim locPercentualIncremento As Double

        locNomeTabSort = ""

        glbSQL = "Select * from InstalacaoProvisao"
        ' supCreateRecordset signals success with True (-1), so Not of the result is 0 only on
        ' success. The installation row stays in snpWork, because its verba columns are read again
        ' on every write.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.STANDARD_RECORDSET, glbPlataforma, snpWork)) = 0 Then

            ' Slots 1 to 4 belong to the 13th salary (provision, charges, reversal, reversal
            ' charges) and slots 5 to 8 to vacation, in the same order.
            locCdEvento(1).campo1 = snpWork!cdVerbaProv13s.Value
            locCdEvento(2).campo1 = snpWork!cdVerbaProv13sEncargos.Value
            locCdEvento(3).campo1 = snpWork!cdVerbaRever13s.Value
            locCdEvento(4).campo1 = snpWork!cdVerbaRever13sEncargos.Value
            locCdEvento(5).campo1 = snpWork!cdVerbaProvFer.Value
            locCdEvento(6).campo1 = snpWork!cdVerbaProvFerEncargos.Value
            locCdEvento(7).campo1 = snpWork!cdVerbaReverFer.Value
            locCdEvento(8).campo1 = snpWork!cdVerbaReverFerEncargos.Value

            ' Each pass reads cdEvento and cdCategoriaEconomica from the first ICEvento row of the
            ' competence into one slot. With no row, campo2 and campo3 keep their default values.
            For locPercentualIncremento = 1 To 8
                glbSQL = "Select cdEvento,cdCategoriaEconomica from ICEvento"
                glbSQL = glbSQL & " where nrAnoExercicio = " & locAnoExercicio
                glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
                ' A failed lookup leaves the method before any posting is written.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.STANDARD_RECORDSET, glbPlataforma)) <> 0 Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    locCdEvento(locPercentualIncremento).campo2 = glbSnapShot!cdEvento.Value
                    locCdEvento(locPercentualIncremento).campo3 = glbSnapShot!cdCategoriaEconomica.Value
                End If
                glbSnapShot.Close()
            Next locPercentualIncremento

            ' The progress panel is touched only in the desktop environment, so the same routine
            ' can run without a screen.
            If supAmbienteDesktop() Then
                locPnlMensagem = "Aguarde... Gerando Dados da Provisão 13º Slr."
                locPnlMensagem.Refresh()
            End If

            '------------------------------------------------------------------------------------------
            'Atualiza Tabela Provisao de 13º Salário de acordo com a Seleção de Funcionários e Competência
            '------------------------------------------------------------------------------------------

            locNumRegProcessado = 0

            ' By default the selection filter is applied straight to the Funcionario table.
            locNomeTabSort = "Funcionario"

            ' A work table is needed when the selection's end month/year differs from glbDtRef, or
            ' when the assignment (inCedencia) or function (inFuncao) filters are on. Example:
            ' dtAte in 03/2024 with glbDtRef in 04/2024 produces "03/2024" <> "04/2024", so the
            ' work table is built.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
            dadosSelecaoFuncionario.inCedencia Or _
            dadosSelecaoFuncionario.inFuncao Then
                ' The table name is "Work4" followed by the timer value formatted to six digits,
                ' so that two runs at different moments use different tables.
                locNomeTabSort = "Work4" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locNomeTabSort, dadosSelecaoFuncionario, False, False, False)
            End If

            ' Selects every provision column plus two correlated values per row, both taken from
            ' FichaFinanceira for the same matricula, contract and competence equal to dtProvisao,
            ' with tpCalculo 9 and sqHabilitacao 1.
            glbSQL = "Select Periodo13sAquisicaoProvisao.*, "

            ' qtMensal2200 is the largest qtIntegral among verbas 2200 and 2250. It is NULL when
            ' neither exists.
            glbSQL = glbSQL & " (Select MAX(qtIntegral) as qtIntegral from FichaFinanceira"
            glbSQL = glbSQL & "  where FichaFinanceira.cdMatricula = Periodo13sAquisicaoProvisao.cdMatricula"
            glbSQL = glbSQL & "  and FichaFinanceira.sqContrato = Periodo13sAquisicaoProvisao.sqContrato"
            glbSQL = glbSQL & "  and FichaFinanceira.sqContrato = Periodo13sAquisicaoProvisao.sqContrato"
            glbSQL = glbSQL & "  and FichaFinanceira.dtCompetencia = dtProvisao"
            glbSQL = glbSQL & "  and tpCalculo = 9"
            glbSQL = glbSQL & "  and sqHabilitacao = 1"
            glbSQL = glbSQL & "  and cdVerba IN (2200,2250)) as qtMensal2200, "

            ' VLMensal1017 is the vlMensal of verba 1017. This scalar subquery expects at most one
            ' matching row.
            glbSQL = glbSQL & " (Select vlMensal from FichaFinanceira"
            glbSQL = glbSQL & "  where FichaFinanceira.cdMatricula = Periodo13sAquisicaoProvisao.cdMatricula"
            glbSQL = glbSQL & "  and FichaFinanceira.sqContrato = Periodo13sAquisicaoProvisao.sqContrato"
            glbSQL = glbSQL & "  and FichaFinanceira.sqContrato = Periodo13sAquisicaoProvisao.sqContrato"
            glbSQL = glbSQL & "  and FichaFinanceira.dtCompetencia = dtProvisao"
            glbSQL = glbSQL & "  and tpCalculo = 9"
            glbSQL = glbSQL & "  and sqHabilitacao = 1"
            glbSQL = glbSQL & "  and cdVerba = 1017) as VLMensal1017 "

            ' The join to Funcionario lets funSQLSelecao apply the employee selection. Only
            ' provisions dated in the competence month are kept.
            glbSQL = glbSQL & " from Funcionario, Periodo13sAquisicaoProvisao "
            glbSQL = glbSQL & " where year(dtProvisao) = " & locAnoExercicio
            glbSQL = glbSQL & " and month(dtProvisao) = " & locMesExercicio
            glbSQL = glbSQL & "  and Funcionario.cdMatricula = Periodo13sAquisicaoProvisao.cdMatricula"
            glbSQL = glbSQL & "  and Funcionario.sqContrato = Periodo13sAquisicaoProvisao.sqContrato"
            glbSQL = glbSQL & funSQLSelecao(locNomeTabSort, dadosSelecaoFuncionario)

            ' When a work table was built, the assembled SQL is rewritten to point at it instead
            ' of Funcionario.
            If locNomeTabSort <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locNomeTabSort, glbSQL)
            End If

            ' The provision rows are read from glbSnapShot. If this query fails, the method ends
            ' silently with nothing posted.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.STANDARD_RECORDSET, glbPlataforma)) = 0 Then

                If Not glbSnapShot.EOF Then
                    ' The step is the share of 100 that one row represents. Example: 4 rows give
                    ' 25, so the panel shows 25, 50, 75 and 100.
                    locPercentualIncremento = (100 / glbSnapShot.RecordCount)
                End If
                While Not glbSnapShot.EOF

                    ' Totals are reset for every row, so each employee and contract is posted on
                    ' its own.
                    locVerbaProv = 0
                    locVerbaProvEncargos = 0
                    locVerbaReverProvisao = 0
                    locVerbaReverProvisaoEncargos = 0

                    ' Negative monthly and adjustment values count as reversals in absolute value,
                    ' and zero or positive values count as provisions. Example: vlProv13sTrabMes =
                    ' -150 and vlAjusteProv13s = 40 give a reversal of 150 and a provision of 40.
                    ' FGTS and INSS amounts go to the charges totals in the same way.
                    If glbSnapShot!vlProv13sTrabMes.Value < 0 Then
                        locVerbaReverProvisao = locVerbaReverProvisao + (glbSnapShot!vlProv13sTrabMes.Value * -1)
                    Else
                        locVerbaProv = locVerbaProv + glbSnapShot!vlProv13sTrabMes.Value
                    End If

                    If glbSnapShot!vlProv13sTrabMesFGTS.Value < 0 Then
                        locVerbaReverProvisaoEncargos = locVerbaReverProvisaoEncargos + (glbSnapShot!vlProv13sTrabMesFGTS.Value * -1)
                    Else
                        locVerbaProvEncargos = locVerbaProvEncargos + glbSnapShot!vlProv13sTrabMesFGTS.Value
                    End If

                    If glbSnapShot!vlProv13sTrabMesINSS.Value < 0 Then
                        locVerbaReverProvisaoEncargos = locVerbaReverProvisaoEncargos + (glbSnapShot!vlProv13sTrabMesINSS.Value * -1)
                    Else
                        locVerbaProvEncargos = locVerbaProvEncargos + glbSnapShot!vlProv13sTrabMesINSS.Value
                    End If

                    If glbSnapShot!vlAjusteProv13s.Value < 0 Then
                        locVerbaReverProvisao = locVerbaReverProvisao + (glbSnapShot!vlAjusteProv13s.Value * -1)
                    Else
                        locVerbaProv = locVerbaProv + glbSnapShot!vlAjusteProv13s.Value
                    End If

                    If glbSnapShot!vlAjusteProv13sFGTS.Value < 0 Then
                        locVerbaReverProvisaoEncargos = locVerbaReverProvisaoEncargos + (glbSnapShot!vlAjusteProv13sFGTS.Value * -1)
                    Else
                        locVerbaProvEncargos = locVerbaProvEncargos + glbSnapShot!vlAjusteProv13sFGTS.Value
                    End If

                    If glbSnapShot!vlAjusteProv13sINSS.Value < 0 Then
                        locVerbaReverProvisaoEncargos = locVerbaReverProvisaoEncargos + (glbSnapShot!vlAjusteProv13sINSS.Value * -1)
                    Else
                        locVerbaProvEncargos = locVerbaProvEncargos + glbSnapShot!vlAjusteProv13sINSS.Value
                    End If

                    ' Amounts paid or lost in the month add to the reversal totals only when
                    ' positive; zero or negative values are ignored. Example: with the 150 above
                    ' and vlProv13sPagoMes = 200, the reversal becomes 350.
                    If glbSnapShot!vlProv13sPagoMes.Value > 0 Then
                        locVerbaReverProvisao = locVerbaReverProvisao + glbSnapShot!vlProv13sPagoMes.Value
                    End If

                    If glbSnapShot!vlProv13sPerdMes.Value > 0 Then
                        locVerbaReverProvisao = locVerbaReverProvisao + glbSnapShot!vlProv13sPerdMes.Value
                    End If

                    If glbSnapShot!vlProv13sPagoMesFGTS.Value > 0 Then
                        locVerbaReverProvisaoEncargos = locVerbaReverProvisaoEncargos + glbSnapShot!vlProv13sPagoMesFGTS.Value
                    End If

                    If glbSnapShot!vlProv13sPagoMesINSS.Value > 0 Then
                        locVerbaReverProvisaoEncargos = locVerbaReverProvisaoEncargos + glbSnapShot!vlProv13sPagoMesINSS.Value
                    End If

                    If glbSnapShot!vlProv13sPerdMesFGTS.Value > 0 Then
                        locVerbaReverProvisaoEncargos = locVerbaReverProvisaoEncargos + glbSnapShot!vlProv13sPerdMesFGTS.Value
                    End If

                    If glbSnapShot!vlProv13sPerdMesINSS.Value > 0 Then
                        locVerbaReverProvisaoEncargos = locVerbaReverProvisaoEncargos + glbSnapShot!vlProv13sPerdMesINSS.Value
                    End If

                    ' Four writes per row, even when a total is zero. Each passes the verba code
                    ' read directly from snpWork, the matching event slot, and the row's
                    ' qtMensal2200 and VLMensal1017.
                    GravaProvisaoFicha(glbSnapShot!cdMatricula.Value, glbSnapShot!Sqcontrato.Value, glbSnapShot!dtProvisao.Value, _
                    snpWork!cdVerbaProv13s.Value, locVerbaProv, glbSnapShot!qtMensal2200.Value, glbSnapShot!vlMensal1017.Value, _
                    locCdEvento(1).campo2, locCdEvento(1).campo3)

                    GravaProvisaoFicha(glbSnapShot!cdMatricula.Value, glbSnapShot!Sqcontrato.Value, glbSnapShot!dtProvisao.Value, _
                    snpWork!cdVerbaProv13sEncargos.Value, locVerbaProvEncargos, glbSnapShot!qtMensal2200.Value, glbSnapShot!vlMensal1017.Value, _
                    locCdEvento(2).campo2, locCdEvento(2).campo3)

                    GravaProvisaoFicha(glbSnapShot!cdMatricula.Value, glbSnapShot!Sqcontrato.Value, glbSnapShot!dtProvisao.Value, _
                    snpWork!cdVerbaRever13s.Value, locVerbaReverProvisao, glbSnapShot!qtMensal2200.Value, glbSnapShot!vlMensal1017.Value, _
                    locCdEvento(3).campo2, locCdEvento(3).campo3)

                    GravaProvisaoFicha(glbSnapShot!cdMatricula.Value, glbSnapShot!Sqcontrato.Value, glbSnapShot!dtProvisao.Value, _
                    snpWork!cdVerbaRever13sEncargos.Value, locVerbaReverProvisaoEncargos, glbSnapShot!qtMensal2200.Value, glbSnapShot!vlMensal1017.Value, _
                    locCdEvento(4).campo2, locCdEvento(4).campo3)

                    ' With 3 rows the step is 33.333. Rounding into the Short gives 33, then
                    ' 66.333 to 66, then 99.333 to 99, so the bar can stop short of 100.
                    locNumRegProcessado = locNumRegProcessado + locPercentualIncremento

                    If supAmbienteDesktop() Then
                        locPnlMensagem.FloodPercent = locNumRegProcessado
                        locPnlMensagem.Refresh()
                    End If

                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()

                ' The temporary table is dropped before the vacation pass, because that pass may
                ' build a fresh one under a new name.
                If locNomeTabSort <> "Funcionario" Then
                    glbSQL = "Drop Table " & locNomeTabSort
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DROP_TABLE, glbPlataforma)) <> 0 Then
                        Exit Sub
                    End If
                End If

                ' Relabels the panel and restarts the bar at zero for the vacation pass.
                If supAmbienteDesktop() Then
                    locPnlMensagem = "Aguarde... Gerando Dados da Provisão Férias"
                    locPnlMensagem.Refresh()
                    locPnlMensagem.FloodPercent = 0
                End If

                '------------------------------------------------------------------------------------------
                'Atualiza Tabela Provisao de Férias de acordo com a Seleção de Funcionários e Competência
                '------------------------------------------------------------------------------------------

                locNumRegProcessado = 0

                ' The work-table decision is made again with the same test, since the earlier
                ' table has already been dropped.
                locNomeTabSort = "Funcionario"

                If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
                dadosSelecaoFuncionario.inCedencia Or _
                dadosSelecaoFuncionario.inFuncao Then
                    locNomeTabSort = "Work4" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                    subTabWorkFuncionarioCriacao(locNomeTabSort, dadosSelecaoFuncionario, False, False, False)
                End If


                ' Same query shape as the 13th-salary pass, read from PeriodoAquisicaoProvisao
                ' instead.
                glbSQL = "Select PeriodoAquisicaoProvisao.*,"

                glbSQL = glbSQL & " (Select MAX(qtIntegral) as qtIntegral from FichaFinanceira"
                glbSQL = glbSQL & "  where FichaFinanceira.cdMatricula = PeriodoAquisicaoProvisao.cdMatricula"
                glbSQL = glbSQL & "  and FichaFinanceira.sqContrato = PeriodoAquisicaoProvisao.sqContrato"
                glbSQL = glbSQL & "  and FichaFinanceira.sqContrato = PeriodoAquisicaoProvisao.sqContrato"
                glbSQL = glbSQL & "  and FichaFinanceira.dtCompetencia = dtProvisao"
                glbSQL = glbSQL & "  and tpCalculo = 9"
                glbSQL = glbSQL & "  and sqHabilitacao = 1"
                glbSQL = glbSQL & "  and cdVerba IN (2200,2250)) as qtMensal2200, "

                glbSQL = glbSQL & " (Select vlMensal from FichaFinanceira"
                glbSQL = glbSQL & "  where FichaFinanceira.cdMatricula = PeriodoAquisicaoProvisao.cdMatricula"
                glbSQL = glbSQL & "  and FichaFinanceira.sqContrato = PeriodoAquisicaoProvisao.sqContrato"
                glbSQL = glbSQL & "  and FichaFinanceira.sqContrato = PeriodoAquisicaoProvisao.sqContrato"
                glbSQL = glbSQL & "  and FichaFinanceira.dtCompetencia = dtProvisao"
                glbSQL = glbSQL & "  and tpCalculo = 9"
                glbSQL = glbSQL & "  and sqHabilitacao = 1"
                glbSQL = glbSQL & "  and cdVerba = 1017) as VLMensal1017 "

                glbSQL = glbSQL & " from Funcionario, PeriodoAquisicaoProvisao "
                glbSQL = glbSQL & " where year(dtProvisao) = " & locAnoExercicio
                glbSQL = glbSQL & " and month(dtProvisao) = " & locMesExercicio
                glbSQL = glbSQL & "  and Funcionario.cdMatricula = PeriodoAquisicaoProvisao.cdMatricula"
                glbSQL = glbSQL & "  and Funcionario.sqContrato = PeriodoAquisicaoProvisao.sqContrato"
                glbSQL = glbSQL & funSQLSelecao(locNomeTabSort, dadosSelecaoFuncionario)

                If locNomeTabSort <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(locNomeTabSort, glbSQL)
                End If

                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.STANDARD_RECORDSET, glbPlataforma)) = 0 Then

                    ' Recomputes the step from the vacation row count. An empty result leaves the
                    ' old step, but the loop below then does not run.
                    If Not glbSnapShot.EOF Then
                        locPercentualIncremento = (100 / glbSnapShot.RecordCount)
                    End If
                    While Not glbSnapShot.EOF

                        locVerbaProvFer = 0
                        locVerbaProvFerEncargos = 0
                        locVerbaReverProvisaoFer = 0
                        locVerbaReverProvisaoFerEncargos = 0

                        ' Same sign split as the 13th-salary pass. Negative monthly or adjustment
                        ' values feed the vacation reversal totals, and positive paid or lost
                        ' values are added to them.
                        If glbSnapShot!vlProvFerMes.Value < 0 Then
                            locVerbaReverProvisaoFer = locVerbaReverProvisaoFer + (glbSnapShot!vlProvFerMes.Value * -1)
                        Else
                            locVerbaProvFer = locVerbaProvFer + glbSnapShot!vlProvFerMes.Value
                        End If

                        If glbSnapShot!vlProvFerMesFGTS.Value < 0 Then
                            locVerbaReverProvisaoFerEncargos = locVerbaReverProvisaoFerEncargos + (glbSnapShot!vlProvFerMesFGTS.Value * -1)
                        Else
                            locVerbaProvFerEncargos = locVerbaProvFerEncargos + glbSnapShot!vlProvFerMesFGTS.Value
                        End If

                        If glbSnapShot!vlProvFerMesINSS.Value < 0 Then
                            locVerbaReverProvisaoFerEncargos = locVerbaReverProvisaoFerEncargos + (glbSnapShot!vlProvFerMesINSS.Value * -1)
                        Else
                            locVerbaProvFerEncargos = locVerbaProvFerEncargos + glbSnapShot!vlProvFerMesINSS.Value
                        End If

                        If glbSnapShot!vlAjusteProvFer.Value < 0 Then
                            locVerbaReverProvisaoFer = locVerbaReverProvisaoFer + (glbSnapShot!vlAjusteProvFer.Value * -1)
                        Else
                            locVerbaProvFer = locVerbaProvFer + glbSnapShot!vlAjusteProvFer.Value
                        End If

                        If glbSnapShot!vlAjusteProvFerFGTS.Value < 0 Then
                            locVerbaReverProvisaoFerEncargos = locVerbaReverProvisaoFerEncargos + (glbSnapShot!vlAjusteProvFerFGTS.Value * -1)
                        Else
                            locVerbaProvFerEncargos = locVerbaProvFerEncargos + glbSnapShot!vlAjusteProvFerFGTS.Value
                        End If

                        If glbSnapShot!vlAjusteProvFerINSS.Value < 0 Then
                            locVerbaReverProvisaoFerEncargos = locVerbaReverProvisaoFerEncargos + (glbSnapShot!vlAjusteProvFerINSS.Value * -1)
                        Else
                            locVerbaProvFerEncargos = locVerbaProvFerEncargos + glbSnapShot!vlAjusteProvFerINSS.Value
                        End If

                        If glbSnapShot!vlProvFerPagoMes.Value > 0 Then
                            locVerbaReverProvisaoFer = locVerbaReverProvisaoFer + glbSnapShot!vlProvFerPagoMes.Value
                        End If

                        If glbSnapShot!vlProvFerPerdMes.Value > 0 Then
                            locVerbaReverProvisaoFer = locVerbaReverProvisaoFer + glbSnapShot!vlProvFerPerdMes.Value
                        End If

                        If glbSnapShot!vlProvFerPagoMesFGTS.Value > 0 Then
                            locVerbaReverProvisaoFerEncargos = locVerbaReverProvisaoFerEncargos + glbSnapShot!vlProvFerPagoMesFGTS.Value
                        End If

                        If glbSnapShot!vlProvFerPerdMesFGTS.Value > 0 Then
                            locVerbaReverProvisaoFerEncargos = locVerbaReverProvisaoFerEncargos + glbSnapShot!vlProvFerPerdMesFGTS.Value
                        End If

                        If glbSnapShot!vlProvFerPagoMesINSS.Value > 0 Then
                            locVerbaReverProvisaoFerEncargos = locVerbaReverProvisaoFerEncargos + glbSnapShot!vlProvFerPagoMesINSS.Value
                        End If

                        If glbSnapShot!vlProvFerPerdMesINSS.Value > 0 Then
                            locVerbaReverProvisaoFerEncargos = locVerbaReverProvisaoFerEncargos + glbSnapShot!vlProvFerPerdMesINSS.Value
                        End If

                        ' Vacation postings use slots 5 to 8 and the vacation verba columns of
                        ' snpWork, in the same order as the 13th-salary writes.
                        GravaProvisaoFicha(glbSnapShot!cdMatricula.Value, glbSnapShot!Sqcontrato.Value, glbSnapShot!dtProvisao.Value, _
                        snpWork!cdVerbaProvFer.Value, locVerbaProvFer, glbSnapShot!qtMensal2200.Value, glbSnapShot!vlMensal1017.Value, _
                        locCdEvento(5).campo2, locCdEvento(5).campo3)

                        GravaProvisaoFicha(glbSnapShot!cdMatricula.Value, glbSnapShot!Sqcontrato.Value, glbSnapShot!dtProvisao.Value, _
                        snpWork!cdVerbaProvFerEncargos.Value, locVerbaProvFerEncargos, glbSnapShot!qtMensal2200.Value, glbSnapShot!vlMensal1017.Value, _
                        locCdEvento(6).campo2, locCdEvento(6).campo3)

                        GravaProvisaoFicha(glbSnapShot!cdMatricula.Value, glbSnapShot!Sqcontrato.Value, glbSnapShot!dtProvisao.Value, _
                        snpWork!cdVerbaReverFer.Value, locVerbaReverProvisaoFer, glbSnapShot!qtMensal2200.Value, glbSnapShot!vlMensal1017.Value, _
                        locCdEvento(7).campo2, locCdEvento(7).campo3)

                        GravaProvisaoFicha(glbSnapShot!cdMatricula.Value, glbSnapShot!Sqcontrato.Value, glbSnapShot!dtProvisao.Value, _
                        snpWork!cdVerbaReverFerEncargos.Value, locVerbaReverProvisaoFerEncargos, glbSnapShot!qtMensal2200.Value, glbSnapShot!vlMensal1017.Value, _
                        locCdEvento(8).campo2, locCdEvento(8).campo3)

                        locNumRegProcessado = locNumRegProcessado + locPercentualIncremento

                        If supAmbienteDesktop() Then
                            locPnlMensagem.FloodPercent = locNumRegProcessado
                            locPnlMensagem.Refresh()
                        End If

                        glbSnapShot.MoveNext()
                    End While
                    glbSnapShot.Close()
                    ' snpWork can be closed only here, after the last write that reads its verba
                    ' columns.
                    snpWork.Close()

                    ' Drops the vacation work table, if one was built. A failed drop exits before
                    ' the panel is cleared.
                    If locNomeTabSort <> "Funcionario" Then
                        glbSQL = "Drop Table " & locNomeTabSort
                        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DROP_TABLE, glbPlataforma)) <> 0 Then
                            Exit Sub
                        End If
                    End If

                    ' Clears the label and resets the bar so the panel is blank once the postings
                    ' finish.
                    If supAmbienteDesktop() Then
                        locPnlMensagem.FloodPercent = 0
                        locPnlMensagem = ""
                        locPnlMensagem.Refresh()
                    End If
                End If
            End If
        End If
    End Sub

End Class
