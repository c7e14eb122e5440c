' Runs the checks that must pass before the accounting movement is generated from a work table of
' payroll rows, querying ICEvento, ICLotacaoOrganograma, ICLocalContabil, Local and Verba for the
' current exercise year and month. The checks run in a fixed order. Missing or forbidden
' accounting events, an empty work table, a failed analytic-vacation check and TCE problems end
' the run with a message. The later category, location and verba checks are written to one printed
' report, which is opened by the first check that finds rows. Results go back through the class
' fields locinCriticaImpeditiva, locinSemRegistro and locInterrompe, not through the return value.
Imports VBLibrary
Imports SULibrary


Partial Public Class clsMovimentoContabil

    ''' <summary>
    ''' PTabelaWorkFicha is the name of the work table and is spliced directly into every SQL text.
    ''' PDataAte appears only in the report header, while PDataDe also feeds the TCE check and
    ''' VerbasSemIntegracao. POrganograma restricts the ICLotacaoOrganograma subqueries. The return
    ''' value is set to True at entry and is never changed, so callers must read the flags instead.
    ''' </summary>
    Private Function CriticasIniciais(ByVal PTabelaWorkFicha As String, ByVal PDataDe As String, ByVal PDataAte As String, ByVal PTipoIntegracao As Short, ByVal POrganograma As Short) As Short

        Dim linha As String
        Dim rsVerba As DAORecordset
        ' Loop index over GlbVerbasSemIntegracao, which is read from index 1 upward, not from 0.
        Dim insContadorVB As Short
        Dim insTpCalculo As Short
        ' Used as a flag that becomes True once supInicializaRelatorio has opened the critique
        ' report. Later sections then print a form feed instead of opening the report again, and
        ' the closing block knows there is a report to finalize.
        Dim linhaEm_Branco As Short
        Dim strSelect As String

        ' A 132-character buffer that supMontaLinha fills for each report line; the same buffer is
        ' reused for every line.
        linha = Space(132)
        ' The pointer is set back to default before the first two blocking messages and again once
        ' VerbasSemIntegracao has run.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' True is stored as -1 in this Short, and no path assigns anything else.
        CriticasIniciais = True

        ' Cleared so that a value from a previous run does not carry over. By contrast, this
        ' method only ever sets locinCriticaImpeditiva to True and never clears it, so the later
        ' "= 0" test also reflects whatever value it had on entry.
        locinSemRegistro = 0

        ' First blocking check: the period must have at least one event in ICEvento for
        ' locAnoExercicio and locMesExercicio, and TOP 1 is enough to test that.
        strSelect = "Select TOP 1 CDEVENTO from ICEvento"
        strSelect = strSelect & "   where nrAnoExercicio =" & locAnoExercicio
        strSelect = strSelect & "   and nrMesExercicio =" & locMesExercicio

        ' If this query cannot be opened, the whole body is skipped and the method ends with no
        ' flag set.
        If supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsVerba) = True Then

            If rsVerba.EOF Then

                supSMsgBox("Não foram encontradas as Verbas Contábeis.", 48)
                locinCriticaImpeditiva = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                rsVerba.Close()

                Exit Function

            End If

            rsVerba.Close()

            ' From exercise year 2013 on, any event of the period with cdTipoDespesa 5 or 45
            ' blocks the run. For earlier years this check is skipped. If the query fails to open,
            ' the method returns without setting any flag.
            If locAnoExercicio >= 2013 Then

                strSelect = "SELECT TOP 1 CDEVENTO FROM ICEvento WHERE cdTipoDespesa in (5,45)"
                strSelect = strSelect & " and nrAnoExercicio =" & locAnoExercicio
                strSelect = strSelect & " and nrMesExercicio =" & locMesExercicio

                If (Not supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsVerba)) Then

                    Exit Function

                End If

                If Not rsVerba.EOF Then

                    supSMsgBox("Foram encontradas verbas com Tipo de Registro 5 ou 45 que não podem ser utilizadas a partir de 2013.", 48)
                    locinCriticaImpeditiva = True
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    rsVerba.Close()

                    Exit Function

                End If

                rsVerba.Close()

            End If

            ' The calculation type for the whole run is taken from whichever work row comes first.
            ' It is read back through glbSnapShot because no recordset argument is passed.
            strSelect = "Select top 1 tpCalculo from " & PTabelaWorkFicha

            If supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) = True Then

                If Not glbSnapShot.EOF Then
                    insTpCalculo = CShort(glbSnapShot!tpCalculo.Value)
                End If

                glbSnapShot.Close()

                ' insTpCalculo stays 0 when the work table is empty. For example, no rows gives 0,
                ' which shows the "no records" message and sets both flags to -1; nothing else
                ' runs after this branch.
                If insTpCalculo = 0 Then

                    supSMsgBox("Não foram selecionados registros.", 48)
                    locinCriticaImpeditiva = True
                    locinSemRegistro = True

                Else

                    ' Only when the ICTipo option inFeriasAnaliticas is on and the calculation
                    ' type is 3 must the joined fichafinanceira rows contain at least one of the
                    ' listed verba codes. The join matches on matricula, contract, competence date
                    ' and calculation type.
                    If locContainerICTipo.FieldByName("inFeriasAnaliticas").AsBoolean = True And insTpCalculo = 3 Then

                        strSelect = "Select top 1 ff.cdverba  from " & PTabelaWorkFicha & " W "
                        strSelect += " inner join fichafinanceira ff"
                        strSelect += " on (ff.cdMatricula = w.cdmatricula and ff.sqContrato = w.sqcontrato and ff.dtCompetencia = w.dtcompetencia and ff.tpCalculo = w.tpcalculo)"
                        strSelect += " WHERE ff.CDVERBA IN ( 1453 , 1454 , 1455 , 1456 , 1457 , 1458 , 1459 , 1460 , 1461 )"

                        If supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma) = True Then

                            ' With no matching fichafinanceira row, the run is blocked and also
                            ' flagged as having no records. A failed query ends the method with no
                            ' flag set.
                            If glbSnapShot.EOF Then

                                supSMsgBox("Processo de Integração Contábil executado com a opção de 'Integra Férias Analíticas'. " & vbNewLine & "Para esta opção é necessário verbas de 'Liq. Férias' na Ficha Financeira de Férias." & vbNewLine & "Causa Provável: O cálculo de Férias foi realizado sem a opção de Integra Férias Analíticas' marcada.", 48)
                                locinCriticaImpeditiva = True
                                locinSemRegistro = True

                                Exit Function

                            End If

                        Else

                            Exit Function

                        End If

                    End If

                    ' TCE check: the factory object is created and initialised with PDataDe passed
                    ' in both date positions, "A" and the calculation type. Any non-blank text
                    ' returned by Critica blocks the run.
                    FactoryTriggerTCE_Initialize()

                    With locFactoryTriggerTCE

                        .Init(VB6Methods.Format6(PDataDe, "DD/MM/YYYY", 0, 0), 1, VB6Methods.Format6(PDataDe, "DD/MM/YYYY", 0, 0), "A", insTpCalculo)
                        Dim criticaTCE As String = locFactoryTriggerTCE.Critica()

                        If Trim(criticaTCE) <> "" Then

                            ' Text that starts with "Não" is shown as a complete message. Any
                            ' other text is treated as the list of pension fund codes and is
                            ' inserted into the standard message.
                            If Left(criticaTCE, 3) = "Não" Then
                                supSMsgBox(criticaTCE, 48)
                            Else
                                supSMsgBoxEx("Existem fundos de previdência que não possuem parametrização do tipo de fundo para o Tribunal de Contas." & vbCrLf & "Fundos de Previdência código: " & criticaTCE & ".", 48, "")
                            End If

                            locinCriticaImpeditiva = True

                            Exit Function

                        End If

                        ' Released only on the path that passes the check; the blocking path exits
                        ' with the object still assigned.
                        locFactoryTriggerTCE = Nothing

                    End With

                    ' Runs before any report section. The verbas-without-integration section
                    ' further down reads GlbVerbasSemIntegracao.
                    VerbasSemIntegracao(insTpCalculo, PDataDe, PTabelaWorkFicha)
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    ' Report section for the budget category (warning only, it sets no blocking
                    ' flag): it lists work rows whose economic category is absent from the
                    ' organogram's lotations. The extra column follows inReferencia: "V" adds the
                    ' employment link, "I" adds the indicator sequence, and any other value adds
                    ' nothing.
                    strSelect = "Select distinct cdVerba,cdCategoriaEconomica,cdLocalContabil "

                    If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                        strSelect = strSelect & ", cdVinculoEmpregaticio"
                    ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                        strSelect = strSelect & ", nrSequenciaIndicador"
                    End If

                    strSelect = strSelect & " From " & PTabelaWorkFicha
                    ' The budget category is taken as cdLotacao from its 43rd character to the
                    ' end. For example, a 50-character cdLotacao contributes its characters 43 to
                    ' 50 to the NOT IN list.
                    strSelect += " where cdCategoriaEconomica not in(Select mid(cdLotacao, 43 ,len(cdLotacao) ) from IcLotacaoOrganograma"

                    strSelect = strSelect & " where ICLotacaoOrganograma.cdOrganograma = " & POrganograma
                    strSelect = strSelect & "   and nrAnoExercicio =" & locAnoExercicio
                    strSelect = strSelect & "   and nrMesExercicio =" & locMesExercicio & ")"

                    If supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsVerba) = True Then

                        ' With no rows, the GoTo jumps past the report opening into the loop,
                        ' which does nothing at EOF. The report therefore stays unopened and
                        ' linhaEm_Branco stays 0.
                        If rsVerba.EOF Then

                            GoTo Processa_Verba_sem_Categoria_2

                        End If

                        ' The same header text, with company name, movement period and the
                        ' glbDtRef month, is repeated wherever a later section may be the first to
                        ' open the report. If opening fails, the method ends.
                        If Not supInicializaRelatorio(116, "<@ " & glbNomeEmpresa & "@><@ Movimento: " & PDataDe & " - " & PDataAte & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><1/6><SR>", Nothing) Then
                            Exit Function
                        End If

                        linhaEm_Branco = True

                        Call supMontaLinha(linha, "Verba Contábil com Categoria Econômica não encontrada no orçamento (Local Contábil e Referência)", 100, "D", 1)
                        Call supImprimeLinha(linha, "")

Processa_Verba_sem_Categoria_2:

                        While Not rsVerba.EOF

                            Call supMontaLinha(linha, rsVerba!cdverba.Value & " - " & rsVerba!cdCategoriaEconomica.Value, 80, "E", 10)
                            Call supImprimeLinha(linha, "")

                            rsVerba.MoveNext()

                        End While

                        rsVerba.Close()

                        ' Blocking section: it lists events of the period that the work table uses
                        ' and whose economic category is null or not registered in
                        ' ICCategoriaEconomica for the same period.
                        strSelect = "Select cdEvento, dsEvento from ICEvento"
                        strSelect = strSelect & "   where nrAnoExercicio =" & locAnoExercicio
                        strSelect = strSelect & "   and nrMesExercicio =" & locMesExercicio
                        strSelect += "   And (cdCategoriaEconomica Is Null  "
                        strSelect += "    or cdCategoriaEconomica not in(Select ICCAtegoriaEconomica.cdCategoriaEconomica from ICCAtegoriaEconomica"
                        strSelect = strSelect & "   where nrAnoExercicio =" & locAnoExercicio
                        strSelect = strSelect & "   and nrMesExercicio =" & locMesExercicio & "))"
                        ' For "V" or "I", the subquery keeps only work rows whose cdReferencia
                        ' equals the chosen reference column. For any other value it keeps every
                        ' verba in the work table.
                        strSelect += "   and cdEvento in(Select cdVerba from " & PTabelaWorkFicha

                        If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                            strSelect += " where cdReferencia = cdVinculoEmpregaticio"
                        ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                            strSelect += " where cdReferencia = nrSequenciaIndicador"
                        End If

                        strSelect += ")"

                        If Not supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsVerba) Then
                            Exit Function
                        End If

                        If rsVerba.EOF Then

                            GoTo Processa_Verba_sem_Categoria_3

                        End If

                        ' The first section that finds rows opens the report. Later sections start
                        ' on a new page by printing character 12, a form feed.
                        If linhaEm_Branco = False Then

                            If (Not supInicializaRelatorio(116, "<@ " & glbNomeEmpresa & "@><@ Movimento: " & PDataDe & " - " & PDataAte & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><1/6><SR>", Nothing)) Then
                                Exit Function
                            End If

                            linhaEm_Branco = True

                        Else

                            Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                        End If

                        supMontaLinha(linha, "Verba Contábil sem Categoria Econômica informada", 70, "D", 1)
                        supImprimeLinha(linha, "")

                        ' Set only when rows were found, because the GoTo taken on an empty result
                        ' jumps past it.
                        locinCriticaImpeditiva = True

Processa_Verba_sem_Categoria_3:

                        While Not rsVerba.EOF

                            supMontaLinha(linha, rsVerba!cdEvento.Value & " - " & rsVerba!dsEvento.Value, 80, "E", 10)
                            supImprimeLinha(linha, "")

                            rsVerba.MoveNext()

                        End While

                        Rem Local NÃO associado a Local Contábil

                        rsVerba.Close()

                        ' The location and verba sections run only when nothing blocking has been
                        ' flagged so far, including any value locinCriticaImpeditiva held on
                        ' entry.
                        If locinCriticaImpeditiva = 0 Then

                            strSelect = "Select distinct Local.cdLocal, dsLocal  "

                            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                                strSelect = strSelect & "," & PTabelaWorkFicha & ".cdVinculoEmpregaticio"
                            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                                strSelect = strSelect & "," & PTabelaWorkFicha & ".nrSequenciaIndicador"
                            End If

                            ' Blocking section: it lists work-table locations that have no
                            ' ICLocalContabil row for the period (matched on the reference column
                            ' for "V" or "I") and whose work row has a null cdLocalContabil.
                            strSelect = strSelect & " from " & PTabelaWorkFicha & ", Local"
                            strSelect = strSelect & " where Local.cdLocal = " & PTabelaWorkFicha & ".cdLocal"
                            strSelect += " and Local.cdLocal not in(Select cdLocal from ICLocalContabil"
                            strSelect = strSelect & " where nrAnoExercicio =" & locAnoExercicio
                            strSelect = strSelect & " and nrMesExercicio =" & locMesExercicio

                            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                                strSelect = strSelect & "  and  ICLocalContabil.cdReferencia = " & PTabelaWorkFicha & ".cdVinculoEmpregaticio"
                            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                                strSelect = strSelect & "  and  ICLocalContabil.cdReferencia = " & PTabelaWorkFicha & ".nrSequenciaIndicador"
                            End If

                            strSelect += ")"
                            strSelect = strSelect & " AND " & PTabelaWorkFicha & ".cdLocalContabil IS NULL"
                            strSelect += " ORDER BY Local.cdLocal "

                            If Not supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsVerba) Then
                                Exit Function
                            End If

                            If rsVerba.EOF Then
                                GoTo Processa_Local_Sem_Local_Contabil2
                            End If

                            If linhaEm_Branco = False Then

                                If (Not supInicializaRelatorio(116, "<@ " & glbNomeEmpresa & "@><@ Movimento: " & PDataDe & " - " & PDataAte & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><1/6><SR>", Nothing)) Then
                                    Exit Function
                                End If

                                linhaEm_Branco = True

                            Else

                                Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                            End If

                            supMontaLinha(linha, "Local de Trabalho sem Local Contábil informado", 70, "D", 1)
                            supImprimeLinha(linha, "")

                            locinCriticaImpeditiva = True

Processa_Local_Sem_Local_Contabil2:
                            While Not rsVerba.EOF

                                ' The printed extra column follows the same inReferencia choice as
                                ' the SELECT, so the field read here is present in the recordset.
                                If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then

                                    supMontaLinha(linha, rsVerba!cdlocal.Value & " - " & rsVerba!dsLocal.Value & " - Vínculo: " & rsVerba!cdVinculoEmpregaticio.Value, 80, "E", 10)

                                ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then

                                    supMontaLinha(linha, rsVerba!cdlocal.Value & " - " & rsVerba!dsLocal.Value & " - Indicador: " & rsVerba!nrSequenciaIndicador.Value, 80, "E", 10)

                                Else

                                    supMontaLinha(linha, rsVerba!cdlocal.Value & " - " & rsVerba!dsLocal.Value, 80, "E", 10)

                                End If

                                supImprimeLinha(linha, "")

                                rsVerba.MoveNext()

                            End While

                            rsVerba.Close()

                            ' Warning-only section: it lists locations with cdLocalDestino 0 whose
                            ' ICLocalContabil row for the period has cdLocalContabil 0. Unlike the
                            ' previous section, it leaves the blocking flag untouched.
                            strSelect = "Select distinct ICLocalContabil.cdLocal, dsLocal from Local,ICLocalContabil, " & PTabelaWorkFicha
                            strSelect += " where Local.cdLocalDestino = 0"
                            strSelect += " and ICLocalContabil.cdLocalContabil = 0"
                            strSelect = strSelect & "   and Local.cdLocal = " & PTabelaWorkFicha & ".cdLocal"
                            strSelect = strSelect & "   and ICLocalContabil.cdLocal = " & PTabelaWorkFicha & ".cdLocal"

                            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                                strSelect = strSelect & "  and  ICLocalContabil.cdReferencia = " & PTabelaWorkFicha & ".cdVinculoEmpregaticio"
                            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                                strSelect = strSelect & "  and  ICLocalContabil.cdReferencia = " & PTabelaWorkFicha & ".nrSequenciaIndicador"
                            End If

                            strSelect = strSelect & "   and nrAnoExercicio =" & locAnoExercicio
                            strSelect = strSelect & "   and nrMesExercicio =" & locMesExercicio

                            If Not supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsVerba) Then
                                Exit Function
                            End If

                            If rsVerba.EOF Then
                                GoTo Processa_Local_Sem_Local_Contabil3
                            End If

                            If linhaEm_Branco = False Then

                                If (Not supInicializaRelatorio(116, "<@ " & glbNomeEmpresa & "@><@ Movimento: " & PDataDe & " - " & PDataAte & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><1/6><SR>", Nothing)) Then
                                    Exit Function
                                End If

                                linhaEm_Branco = True

                            Else

                                Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                            End If

                            supMontaLinha(linha, "Locais Ativos(com funcionários) sem Local Contábil informado", 70, "D", 1)
                            supImprimeLinha(linha, "")

Processa_Local_Sem_Local_Contabil3:
                            While Not rsVerba.EOF

                                supMontaLinha(linha, rsVerba!cdlocal.Value & " - " & rsVerba!dsLocal.Value, 80, "E", 10)
                                supImprimeLinha(linha, "")

                                rsVerba.MoveNext()

                            End While

                            rsVerba.Close()

                            Rem Local associado a Local Contábil que não esta vinculada a lotação

                            strSelect = "Select distinct Local.cdLocal,dsLocal from Local,ICLocalContabil,"
                            ' Warning-only section: it lists locations with cdLocalDestino 0 and a
                            ' positive Local.cdLocalContabil whose ICLocalContabil accounting
                            ' location has no ICLotacaoOrganograma row for this organogram and
                            ' period.
                            strSelect = strSelect & PTabelaWorkFicha
                            strSelect += " where Local.cdLocalDestino = 0"
                            strSelect += "   and Local.cdLocalContabil > 0"
                            strSelect = strSelect & "   and Local.cdLocal = " & PTabelaWorkFicha & ".cdLocal"
                            strSelect = strSelect & "   and ICLocalContabil.cdLocal = " & PTabelaWorkFicha & ".cdLocal"

                            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                                strSelect = strSelect & "  and  ICLocalContabil.cdReferencia = " & PTabelaWorkFicha & ".cdVinculoEmpregaticio"
                            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                                strSelect = strSelect & "  and  ICLocalContabil.cdReferencia = " & PTabelaWorkFicha & ".nrSequenciaIndicador"
                            End If

                            strSelect = strSelect & "   and nrAnoExercicio =" & locAnoExercicio
                            strSelect = strSelect & "   and nrMesExercicio =" & locMesExercicio

                            strSelect = strSelect & "   and ICLocalContabil.cdLocalContabil not in("

                            strSelect = strSelect & " Select cdLocalContabil from ICLotacaoOrganograma"

                            strSelect = strSelect & " where ICLotacaoOrganograma.cdOrganograma = " & POrganograma
                            strSelect = strSelect & "   and ICLotacaoOrganograma.nrAnoExercicio =" & locAnoExercicio
                            strSelect = strSelect & "   and ICLotacaoOrganograma.nrMesExercicio =" & locMesExercicio

                            strSelect = strSelect & " and ICLotacaoOrganograma.cdLocalContabil = ICLocalContabil.cdLocalContabil)"

                            If Not supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsVerba) Then
                                Exit Function
                            End If

                            ' This section uses an If block instead of a GoTo, so its header and
                            ' loop run only when rows exist.
                            If rsVerba.EOF = False Then

                                If linhaEm_Branco = False Then

                                    If (Not supInicializaRelatorio(116, "<@ " & glbNomeEmpresa & "@><@ Movimento: " & PDataDe & " - " & PDataAte & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><1/6><SR>", Nothing)) Then
                                        Exit Function
                                    End If

                                    linhaEm_Branco = True

                                Else

                                    supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                                End If

                                supMontaLinha(linha, "Locais Ativos(com Funcionários) com local contábil não vinculados a Lotação", 80, "D", 1)
                                supImprimeLinha(linha, "")

                                While rsVerba.EOF = False
                                    supMontaLinha(linha, rsVerba!cdlocal.Value & " - " & rsVerba!dsLocal.Value, 80, "E", 10)
                                    supImprimeLinha(linha, "")
                                    rsVerba.MoveNext()
                                End While
                            End If

                            rsVerba.Close()

                            ' Warning-only section listing the GlbVerbasSemIntegracao entries; an
                            ' upper bound of 0 means there is nothing to report. The form feed
                            ' below is printed even when this section has just opened the report.
                            If VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1) > 0 Then
                                If linhaEm_Branco = False Then

                                    If (Not supInicializaRelatorio(116, "<@ " & glbNomeEmpresa & "@><@ Movimento: " & PDataDe & " - " & PDataAte & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><1/6><SR>", Nothing)) Then
                                        Exit Function
                                    End If

                                    linhaEm_Branco = True

                                End If

                                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                                supMontaLinha(linha, "Verbas sem Integração Contábil(Tipo de Processo 5)", 70, "D", 1)

                                ' These three fixed lines give the probable cause and are printed
                                ' directly, without going through supMontaLinha.
                                supImprimeLinha("Causa Provável: Toda Verba de Categoria: Provento, Desconto ou Vantagem deve fazer parte de uma", "")
                                supImprimeLinha("                Incidência que na Verba a Guia o Tipo de Processo esteja o 5-Integração Contábil(Folha)", "")
                                supImprimeLinha("                ou a própria Verba na Guia o Tipo de Processo esteja o 5-Integração Contábil(Folha)", "")

                                supImprimeLinha(linha, "")

                                For insContadorVB = 1 To VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1)

                                    supMontaLinha(linha, GlbVerbasSemIntegracao(insContadorVB).cdverba & "-" & GlbVerbasSemIntegracao(insContadorVB).dsVerba & "-" & GlbVerbasSemIntegracao(insContadorVB).dsCategoria, 55, "E", 10)
                                    supImprimeLinha(linha, "")

                                Next insContadorVB

                            End If


                            ' Warning-only section: it lists verbas used in the work table that
                            ' carry process type 5 in VerbaTipoProcesso but have no ICEvento entry
                            ' for the period.
                            strSelect = "SELECT A.cdverba, A.dsVerba FROM Verba A, VerbaTipoProcesso B"
                            strSelect += "   Where A.cdVerba = B.cdVerba"
                            strSelect += "   And B.cdTipoProcesso = 5"
                            strSelect = strSelect & "   And A.CdVerba In (SELECT DISTINCT(C.cdVerba) FROM " & PTabelaWorkFicha & " C WHERE C.cdVerba = B.cdVerba)"
                            strSelect += "   And A.CdVerba Not In (SELECT DISTINCT(cdEvento) FROM ICEvento  "
                            strSelect = strSelect & " WHERE nrAnoExercicio = " & locAnoExercicio
                            strSelect = strSelect & " and nrMesExercicio = " & locMesExercicio & ")"

                            If Not supCreateRecordset(strSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, rsVerba) Then
                                Exit Function
                            End If

                            If rsVerba.EOF = False Then

                                If linhaEm_Branco = False Then

                                    If (Not supInicializaRelatorio(116, "<@ " & glbNomeEmpresa & "@><@ Movimento: " & PDataDe & " - " & PDataAte & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><1/6><SR>", Nothing)) Then
                                        Exit Function
                                    End If

                                    linhaEm_Branco = True
                                End If

                                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                                supMontaLinha(linha, "Verbas não Vinculadas a Verba Contábil", 70, "D", 1)
                                supImprimeLinha(linha, "")
                                supImprimeLinha("Causa Provável: Verba Guia Processo tem o 5-Integração Contábil(Folha) e não tem a Verba Contábil", "")


                                While rsVerba.EOF = False

                                    supMontaLinha(linha, rsVerba!cdverba.Value & "-" & rsVerba!dsVerba.Value, 60, "E", 10)
                                    supImprimeLinha(linha, "")
                                    rsVerba.MoveNext()

                                End While

                            End If

                            rsVerba.Close()

                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        End If

                        ' Reached with a report open: the user is told to read it and the report
                        ' is finalized. If nothing blocking was found, the user then chooses
                        ' whether to go on.
                        If linhaEm_Branco = True Then
                            ' locInterrompe is reset only inside this block, so when no report was
                            ' opened it keeps its value from entry.
                            locInterrompe = 0
                            supSMsgBox("Verifique Relatório de Críticas.", 48)
                            Call supFinalizaRelatorio(Nothing)
                            If locinCriticaImpeditiva = 0 Then

                                ' 6 is the Yes answer (vbYes). Any other answer sets locInterrompe
                                ' and locinCriticaImpeditiva to -1. For example, when only warning
                                ' sections were printed and the user answers No, both flags end as
                                ' -1.
                                If supFMsgBox("Continua o processo de Geração do Movimento Contábil?", vbYesNo + vbQuestion, 0) <> 6 Then

                                    CriticasIniciais = True
                                    locInterrompe = True
                                    locinCriticaImpeditiva = True

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Function

End Class
