' Compares the fixed-movement rows of one registration and contract in MovimentoFixo with the
' copies held in a temporary table, and writes change-log entries for what differs. Both sets are
' opened in the same order, and their row counts pick the case. More rows in the temporary table
' means exclusions, which also remove linked MovimentoAtoLegal rows and, for some verbas, run
' follow-up work. Fewer means inclusions, and equal counts mean field-by-field alterations.
' Because a row found only in the temporary table is logged as excluded, that table must hold the
' rows as they stood before the edit.
Imports SALIB
Imports SULibrary.modSUDateTime
Imports SULibrary.modSUGrid
Imports SULibrary.modSULIB
Imports SULibrary.modSUSHorizontalGrid
Imports SULibrary.modSUSQL
Imports SULibrary.modSUVariaveisGenericas
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

#Region "Procedimentos Privados"

    ''' <summary>
    ''' Writes the exclusion, inclusion and alteration logs for one registration and contract.
    ''' Besides its parameters it reads and overwrites class state: glbSQL, locContador,
    ''' locDescricaoLog, locSQL, snpWork, and the "#"-delimited lists locVerbasExcluidas and
    ''' locVerbasIncluidas. Every failed query returns at once, and failures during an exclusion
    ''' also drop the temporary table through DestroiTabelaTemp.
    ''' </summary>
    Private Sub GravaLog(ByVal parMatricula As Integer, ByVal parSqContrato As Short, ByVal parNomeTabelaTemp As String)
        Dim rsLog, rstemp As DAORecordset

        ' rsLog holds the current MovimentoFixo rows. The ORDER BY matches the one on the
        ' temporary table, so the two sets are walked in the same verba and start-date order.
        glbSQL = "SELECT * FROM MovimentoFixo "
        glbSQL = glbSQL & " WHERE cdMatricula = " & parMatricula
        glbSQL = glbSQL & " AND sqContrato = " & parSqContrato
        glbSQL = glbSQL & " ORDER BY cdVerba, DtInicioMovto"

        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, rsLog) Then Exit Sub

        ' rstemp holds the same registration and contract read from the temporary table named by
        ' the caller. Its size compared with rsLog decides which of the blocks below run.
        glbSQL = "SELECT * FROM " & parNomeTabelaTemp
        glbSQL = glbSQL & " WHERE cdMatricula = " & parMatricula
        glbSQL = glbSQL & " AND sqContrato = " & parSqContrato
        glbSQL = glbSQL & " ORDER BY cdVerba, DtInicioMovto"

        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, rstemp) Then Exit Sub

        'Verificar se houve exclusao
        If rstemp.RecordCount > rsLog.RecordCount Then
            ' First exclusion pass. Each temporary row is looked up in MovimentoFixo, and one with
            ' no match is treated as deleted.
            rstemp.MoveFirst()

            ' locContador numbers the log entries of this pass, starting at 1, and is passed as
            ' text to GravaLogCadastroAtualizacao.
            locContador = 0
            Do While Not rstemp.EOF
                locContador += 1

                ' The DAO filter matches on start date, registration, contract, verba and
                ' calculation type together. The date is written as #mm/dd/yyyy# because Jet date
                ' literals are read month-first, and that format keeps only the day, not the time.
                rsLog.Filter = "DtInicioMovto=#" & Format6(rstemp("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "# AND cdMatricula = " & rstemp("cdMatricula").Value & " AND sqContrato = " & rstemp("sqContrato").Value & " AND CdVerba = " & rstemp("cdVerba").Value & " AND TpCalculo = " & rstemp("tpCalculo").Value
                ' Opening a recordset from a filtered DAO recordset returns only the rows that
                ' pass the filter, so EOF here means MovimentoFixo has no matching row.
                Dim rslJaExcluidas As DAORecordset = rsLog.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                ' Logs only a row with no match whose verba is not found in locVerbasExcluidas.
                ' The list is searched for "#" & verba & "#", so with verba 12 the list must hold
                ' "#12#" to skip it. A list holding only "#120#" does not count as a hit.
                If rslJaExcluidas.EOF And InStr(1, locVerbasExcluidas, "#" & rstemp("cdVerba").Value & "#") = 0 Then
                    'Atualiza o Log de Alteração
                    locDescricaoLog = ""
                    ' Builds a readable description of the deleted row from the temporary table's
                    ' values, each field separated by " ;".
                    locDescricaoLog = "EXC MOVIMENTO FIXO - Matrícula:" & rstemp("cdMatricula").Value
                    locDescricaoLog = locDescricaoLog & " ;Contrato:" & rstemp("sqContrato").Value
                    locDescricaoLog = locDescricaoLog & " ;Verba:" & rstemp("cdVerba").Value
                    locDescricaoLog = locDescricaoLog & " ;Valor Ant.:" & rstemp("vlAnterior").Value
                    locDescricaoLog = locDescricaoLog & " ;Valor:" & rstemp("vlMovimento").Value
                    locDescricaoLog = locDescricaoLog & " ;Data Início Movto:" & rstemp("dtInicioMovto").Value
                    locDescricaoLog = locDescricaoLog & " ;Data Início Validade:" & rstemp("dtInicioValidade").Value
                    locDescricaoLog = locDescricaoLog & " ;Data Fim Validade:" & rstemp("DtFinalValidade").Value
                    locDescricaoLog = locDescricaoLog & " ;Ocorrências:" & rstemp("nrOcorrencia").Value
                    locDescricaoLog = locDescricaoLog & " ;Ocorrido:" & rstemp("NrOcorrido").Value
                    locDescricaoLog = locDescricaoLog & " ;Suspenso:" & rstemp("inSuspenso").Value
                    locDescricaoLog = locDescricaoLog & " ;Incidência:" & rstemp("inIncidencia").Value
                    locDescricaoLog = locDescricaoLog & " ;Férias:" & rstemp("inFerias").Value
                    locDescricaoLog = locDescricaoLog & " ;13ºSlr:" & rstemp("in13Slr").Value
                    locDescricaoLog = locDescricaoLog & " ;Considera Valor Integral:" & rstemp("inVlIntegralProp").Value

                    ' supLogAtualizacao receives the menu of the form's button bar together with
                    ' the description. The detailed entry is written right after by
                    ' GravaLogCadastroAtualizacao with action "EXC".
                    supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                    'Grava LogModificação
                    GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "EXC", CStr(locContador), LoccdMatricula & " " & rstemp("cdMatricula").Value, "", "cdVerba = " & rstemp("cdVerba").Value & " Valor:" & rstemp("vlMovimento").Value, "")
                    ' Looks for legal-act movements of type 6 for this contract and validity start
                    ' date, whose cdReferencia holds the verba as a quoted string. supDuplicaAspas
                    ' doubles any embedded quotes, and TrataNulo turns a null verba into text
                    ' first.
                    glbSQL = "Select * FROM MovimentoAtoLegal "
                    glbSQL = glbSQL & " WHERE (CdMatricula = " & rstemp("cdMatricula").Value & " AND SqContrato = " & rstemp("sqContrato").Value & ")"
                    glbSQL = glbSQL & " AND dtInicioValidade =#" & Format6(rstemp("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND cdReferencia = " & Chr(34) & supDuplicaAspas(TrataNulo(rstemp("cdVerba").Value, "S")) & Chr(34)
                    glbSQL = glbSQL & " and cdTipoMovimentoAto = 6"

                    ' This call has no output recordset, and the result is read from glbSnapShot
                    ' below. On failure the temporary table is dropped before supVerificaErro
                    ' decides the next step.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        DestroiTabelaTemp(parNomeTabelaTemp)
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        ' supVerificaErro's result picks recovery. 1 runs Resume, 2 clears the
                        ' form with supLimpaForm and leaves, and any other value just leaves.
                        Select Case supVerificaErro(Err)
                            Case 1
                                Resume
                            Case 2
                                supLimpaForm(Form)
                                Exit Sub
                            Case Else
                                Exit Sub
                        End Select
                    End If

                    ' A confirmation is asked only when a linked legal-act movement exists. With
                    ' none, the delete below still runs and finds nothing to remove.
                    If Not glbSnapShot.EOF Then
                        ' Answering anything but Yes ends the whole procedure, so later rows of
                        ' every pass are not logged.
                        If supFMsgBox("Houve alteração de data no movimento, confirma exclusão deste movimento de atos legais?", vbYesNo + vbQuestion, 0) <> vbYes Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            glbSnapShot.Close()
                            Exit Sub
                        End If
                    End If
                    ' glbSnapShot is closed on the path that goes on, and also inside the refusal
                    ' branch above before leaving.
                    glbSnapShot.Close()

                    ' The DELETE matches SqMovimento to the numeric value of the verba, while the
                    ' lookup above matched cdReferencia to the verba as text. Both are limited to
                    ' type 6 and the same validity start date.
                    glbSQL = "DELETE FROM MovimentoAtoLegal "
                    glbSQL = glbSQL & " WHERE (CdMatricula = " & rstemp("cdMatricula").Value & " AND SqContrato = " & rstemp("sqContrato").Value & ")"
                    glbSQL = glbSQL & " AND dtInicioValidade =#" & Format6(rstemp("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND SqMovimento = " & Val(rstemp("cdVerba").Value)
                    glbSQL = glbSQL & " and cdTipoMovimentoAto = 6"

                    ' The DELETE runs through supCreateRecordset in a different mode from the
                    ' SELECT above and uses the same error recovery.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        DestroiTabelaTemp(parNomeTabelaTemp)
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Select Case supVerificaErro(Err)
                            Case 1
                                Resume
                            Case 2
                                supLimpaForm(Form)
                                Exit Sub
                            Case Else
                                Exit Sub
                        End Select
                    End If

                    ' The follow-up work for certain verbas runs inside a transaction, committed
                    ' after the verba branches.
                    supBeginTrans()
                    ' CShort turns the verba into a number for the compare, so a verba outside the
                    ' Short range or not numeric raises an error here.
                    If CShort(rstemp("cdVerba").Value) = 1003 Then

                        ' For verba 1003 the employee row is read to supply the cargo, level,
                        ' function, salary band and payment type passed to GeraHistoricoSalarial.
                        locSQL = "Select * from Funcionario"
                        locSQL &= " where cdMatricula =" & rstemp("cdMatricula").Value
                        locSQL &= " and sqContrato =" & rstemp("sqContrato").Value
                        If Not supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC,
                        2, glbPlataforma, snpWork) Then
                            DestroiTabelaTemp(parNomeTabelaTemp)
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Select Case supVerificaErro(Err)
                                Case 1 : Resume
                                Case 2 : supLimpaForm(Form) : Exit Sub
                                Case Else : Exit Sub
                            End Select
                        End If

                        ' The history is generated for LoccdMatricula and the contract typed in
                        ' mskSqContrato, at date glbDtRef, with locMotivo as the reason. The row's
                        ' own registration and contract are not used here. A False result goes
                        ' through the same error recovery as a failed query.
                        If Not GeraHistoricoSalarial(LoccdMatricula, mskSqContrato.Text, glbDtRef, snpWork("cdCargo").Value, snpWork("nrNivelCargo").Value, snpWork("cdFuncaoCargo").Value,
                                                 locMotivo, 0, snpWork("nrSequenciaFaixa").Value, snpWork("cdGrupoFaixaSalarial").Value, snpWork("cdEstruturaSalarial").Value,
                                                 "", "", False, snpWork("tpPagamento").Value, 0, 6, False, 0, False) Then
                            DestroiTabelaTemp(parNomeTabelaTemp)
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Select Case supVerificaErro(Err)
                                Case 1 : Resume
                                Case 2 : supLimpaForm(Form) : Exit Sub
                                Case Else : Exit Sub
                            End Select
                        End If

                        ' snpWork is closed only when both calls above succeed.
                        snpWork.Close()
                    ElseIf CShort(rstemp("cdVerba").Value) = 1280 Then

                        ' For verba 1280, reads the MovimentoFuncao rows of the contract whose
                        ' dtInicio to dtFim range covers the deleted row's validity start date.
                        locSQL = "Select * from MovimentoFuncao"
                        locSQL &= " where cdMatricula =" & rstemp("cdMatricula").Value
                        locSQL &= " and sqContrato =" & rstemp("sqContrato").Value
                        ' Uses the same month-first # literal as the filters, so the BETWEEN
                        ' compares dates, not text.
                        locSQL &= " and #" & Format6(rstemp("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim"
                        If Not supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC,
                        2, glbPlataforma, snpWork) Then
                            DestroiTabelaTemp(parNomeTabelaTemp)
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Select Case supVerificaErro(Err)
                                Case 1 : Resume
                                Case 2 : supLimpaForm(Form) : Exit Sub
                                Case Else : Exit Sub
                            End Select
                        End If

                        snpWork.Close()

                    End If


                    ' Commits even when the verba is neither 1003 nor 1280 and nothing ran inside
                    ' the transaction.
                    supCommitTrans()
                End If
                ' The per-row snapshot is closed before moving on, whether or not the row was
                ' logged.
                rslJaExcluidas.Close()
                rstemp.MoveNext()
            Loop
        End If

        'Verificiar se houve inclusao
        If rstemp.RecordCount < rsLog.RecordCount Then
            ' Inclusion pass, the mirror of the first. Each MovimentoFixo row is looked up in the
            ' temporary table, and the counter restarts at 1.
            locContador = 0
            rsLog.MoveFirst()
            Do While Not rsLog.EOF
                locContador += 1

                ' Same five-field match as the exclusion filter, but applied to rstemp with
                ' rsLog's values.
                rstemp.Filter = "DtInicioMovto=#" & Format6(rsLog("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "# AND cdMatricula = " & rsLog("cdMatricula").Value & " AND sqContrato = " & rsLog("sqContrato").Value & " AND CdVerba = " & rsLog("cdVerba").Value & " AND TpCalculo = " & rsLog("tpCalculo").Value
                Dim rslOK As DAORecordset = rstemp.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                ' Unlike the exclusion pass, a row is logged only when its verba is found in
                ' locVerbasIncluidas as "#" & verba & "#". An unmatched row whose verba is not
                ' listed produces no entry.
                If rslOK.EOF And InStr(1, locVerbasIncluidas, "#" & rsLog("cdVerba").Value & "#") > 0 Then
                    'Atualiza o Log de Alteração
                    locDescricaoLog = ""
                    ' The description takes every value from the new MovimentoFixo row.
                    locDescricaoLog = "INC MOVIMENTO FIXO - Matrícula:" & rsLog("cdMatricula").Value
                    locDescricaoLog = locDescricaoLog & " ;Contrato:" & rsLog("sqContrato").Value
                    locDescricaoLog = locDescricaoLog & " ;Verba:" & rsLog("cdVerba").Value
                    locDescricaoLog = locDescricaoLog & " ;Valor Ant.:" & rsLog("vlAnterior").Value
                    locDescricaoLog = locDescricaoLog & " ;Valor:" & rsLog("vlMovimento").Value
                    locDescricaoLog = locDescricaoLog & " ;Data Início Movto:" & rsLog("dtInicioMovto").Value
                    locDescricaoLog = locDescricaoLog & " ;Data Início Validade:" & rsLog("dtInicioValidade").Value
                    locDescricaoLog = locDescricaoLog & " ;Data Fim Validade:" & rsLog("DtFinalValidade").Value
                    locDescricaoLog = locDescricaoLog & " ;Ocorrências:" & rsLog("nrOcorrencia").Value
                    locDescricaoLog = locDescricaoLog & " ;Ocorrido:" & rsLog("NrOcorrido").Value
                    locDescricaoLog = locDescricaoLog & " ;Suspenso:" & rsLog("inSuspenso").Value
                    locDescricaoLog = locDescricaoLog & " ;Incidência:" & rsLog("inIncidencia").Value
                    locDescricaoLog = locDescricaoLog & " ;Férias:" & rsLog("inFerias").Value
                    locDescricaoLog = locDescricaoLog & " ;13ºSlr:" & rsLog("in13Slr").Value
                    locDescricaoLog = locDescricaoLog & " ;Considera Valor Integral:" & rsLog("inVlIntegralProp").Value

                    ' The "INC" entry puts registration and contract in the key argument and the
                    ' verba and value in the last argument, with the value formatted as "0.00".
                    ' For example, 1500 becomes "1500.00".
                    supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                    'Grava LogModificação
                    GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "INC", CStr(locContador), rsLog("cdMatricula").Value & " " & rsLog("sqContrato").Value, "", "", "cdVerba = " & rsLog("cdVerba").Value & " Valor: " & Format6(rsLog("vlMovimento").Value, "0.00", 0, 0))
                End If
                ' The snapshot is closed on every iteration, whether or not the row was logged.
                rslOK.Close()
                rsLog.MoveNext()
            Loop
        End If


        ' Second exclusion pass under the same count test. It logs every unmatched temporary row
        ' regardless of locVerbasExcluidas and does no legal-act or verba follow-up. Its entries
        ' use the same argument layout as the inclusion pass, with the value formatted as "0.00".
        If rstemp.RecordCount > rsLog.RecordCount Then
            locContador = 0
            rstemp.MoveFirst()
            Do While Not rstemp.EOF
                locContador += 1

                ' Same five-field filter as the first exclusion pass, restarting the counter at 1.
                rsLog.Filter = "DtInicioMovto=#" & Format6(rstemp("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "# AND cdMatricula = " & rstemp("cdMatricula").Value & " AND sqContrato = " & rstemp("sqContrato").Value & " AND CdVerba = " & rstemp("cdVerba").Value & " AND TpCalculo = " & rstemp("tpCalculo").Value
                Dim rslJaExcluidas As DAORecordset = rsLog.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                ' EOF means no MovimentoFixo row shares this row's date, registration, contract,
                ' verba and calculation type.
                If rslJaExcluidas.EOF Then
                    'Atualiza o Log de Alteração
                    locDescricaoLog = ""
                    ' The description is built from the temporary row, the same way as in the
                    ' first exclusion pass.
                    locDescricaoLog = "EXC MOVIMENTO FIXO - Matrícula:" & rstemp("cdMatricula").Value
                    locDescricaoLog = locDescricaoLog & " ;Contrato:" & rstemp("sqContrato").Value
                    locDescricaoLog = locDescricaoLog & " ;Verba:" & rstemp("cdVerba").Value
                    locDescricaoLog = locDescricaoLog & " ;Valor Ant.:" & rstemp("vlAnterior").Value
                    locDescricaoLog = locDescricaoLog & " ;Valor:" & rstemp("vlMovimento").Value
                    locDescricaoLog = locDescricaoLog & " ;Data Início Movto:" & rstemp("dtInicioMovto").Value
                    locDescricaoLog = locDescricaoLog & " ;Data Início Validade:" & rstemp("dtInicioValidade").Value
                    locDescricaoLog = locDescricaoLog & " ;Data Fim Validade:" & rstemp("DtFinalValidade").Value
                    locDescricaoLog = locDescricaoLog & " ;Ocorrências:" & rstemp("nrOcorrencia").Value
                    locDescricaoLog = locDescricaoLog & " ;Ocorrido:" & rstemp("NrOcorrido").Value
                    locDescricaoLog = locDescricaoLog & " ;Suspenso:" & rstemp("inSuspenso").Value
                    locDescricaoLog = locDescricaoLog & " ;Incidência:" & rstemp("inIncidencia").Value
                    locDescricaoLog = locDescricaoLog & " ;Férias:" & rstemp("inFerias").Value
                    locDescricaoLog = locDescricaoLog & " ;13ºSlr:" & rstemp("in13Slr").Value
                    locDescricaoLog = locDescricaoLog & " ;Considera Valor Integral:" & rstemp("inVlIntegralProp").Value

                    ' Writes a second exclusion record for this row, after the first pass may
                    ' already have logged it.
                    supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                    'Grava LogModificação
                    GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "EXC", CStr(locContador), rstemp("cdMatricula").Value & " " & rstemp("sqContrato").Value, "", "", "cdVerba = " & rstemp("cdVerba").Value & " Valor: " & Format6(rstemp("vlMovimento").Value, "0.00", 0, 0))
                End If
                ' The snapshot is closed on every iteration, whether or not the row was logged.
                rslJaExcluidas.Close()
                rstemp.MoveNext()
            Loop
        End If

        ' With equal, non-zero counts, each MovimentoFixo row is paired with a temporary row and
        ' compared field by field. With both sets empty, nothing is logged.
        If (rstemp.RecordCount = rsLog.RecordCount) And rsLog.RecordCount > 0 Then
            ' Each flag is set by CompararValoresGeracaoLogs for one field. The code treats 1 as
            ' "this field changed", and locAlteracao as "some field changed".
            Dim locDtInicioMovtoAtu As Short
            Dim locVlMovimentoAtu As Short
            Dim locDtInicioValidadeAtu As Short
            Dim locDtFinalValidadeAtu As Short
            Dim locVlAnteriorAtu As Short
            Dim locinVlIntegralPropAtu As Short
            Dim locin13SlrAtu As Short
            Dim locinFeriasAtu As Short
            Dim locinIncidenciaAtu As Short
            Dim locinSuspensoAtu As Short
            Dim locnrOcorrenciaAtu As Short
            Dim locNrOcorrido As Short
            Dim locTpCalculo As Short
            Dim locAlteracao As Short
            Dim locvlSimulado As Short
            Dim locDtInicioSimulado As Short
            Dim locCdVerba As Short
            ' locContador starts at 0 once for the whole pass and is not reset per row, so entry
            ' numbers keep rising across rows and changed fields.
            rsLog.MoveFirst()
            locContador = 0

            Do While Not rsLog.EOF
                ' Every flag and the description are cleared per row, so a change found on one row
                ' is not carried into the next.
                locDtInicioMovtoAtu = 0
                locVlMovimentoAtu = 0
                locDtInicioValidadeAtu = 0
                locDtFinalValidadeAtu = 0
                locVlAnteriorAtu = 0
                locinVlIntegralPropAtu = 0
                locin13SlrAtu = 0
                locinFeriasAtu = 0
                locinIncidenciaAtu = 0
                locinSuspensoAtu = 0
                locnrOcorrenciaAtu = 0
                locNrOcorrido = 0
                locTpCalculo = 0
                locDescricaoLog = ""
                locAlteracao = 0
                locvlSimulado = 0
                locDtInicioSimulado = 0
                locCdVerba = 0
                ' The first match ignores the calculation type, so a row whose tpCalculo changed
                ' is still paired and reported as an alteration.
                rstemp.Filter = "DtInicioMovto=#" & Format6(rsLog("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "# AND cdMatricula = " & rsLog("cdMatricula").Value & " AND sqContrato = " & rsLog("sqContrato").Value & " AND CdVerba = " & rsLog("cdVerba").Value & " "
                Dim rslJaExcluidas As DAORecordset = rstemp.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                'nao ta achando registro na tabela temporaria
                If rslJaExcluidas.EOF Then
                    ' When no temporary row has the same verba, the search is widened to start
                    ' date, registration and contract only. This pairs a row whose verba was
                    ' changed, and the verba compare below then flags it.
                    rslJaExcluidas.Close()
                    ' If several temporary rows share that date, the comparison uses the first row
                    ' of the widened snapshot.
                    rstemp.Filter = "DtInicioMovto=#" & Format6(rsLog("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "# AND cdMatricula = " & rsLog("cdMatricula").Value & " AND sqContrato = " & rsLog("sqContrato").Value & " "
                    rslJaExcluidas = rstemp.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                End If

                ' A MovimentoFixo row with no temporary row even by date is skipped without any
                ' log in this pass.
                If Not rslJaExcluidas.EOF Then

                    ' Each call compares one field of the old temporary row with the same field of
                    ' the MovimentoFixo row and updates the field's flag and locAlteracao.
                    CompararValoresGeracaoLogs(rslJaExcluidas, "dtInicioMovto", rsLog, "dtInicioMovto", locAlteracao, locDtInicioMovtoAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "tpCalculo", rsLog, "tpCalculo", locAlteracao, locTpCalculo)

                    ' dtInicioMovto is compared a second time here, with the same flag as above.
                    CompararValoresGeracaoLogs(rslJaExcluidas, "dtInicioMovto", rsLog, "dtInicioMovto", locAlteracao, locDtInicioMovtoAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "vlMovimento", rsLog, "vlMovimento", locAlteracao, locVlMovimentoAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "nrOcorrencia", rsLog, "nrOcorrencia", locAlteracao, locnrOcorrenciaAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "NrOcorrido", rsLog, "NrOcorrido", locAlteracao, locNrOcorrido)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "vlSimulado", rsLog, "vlSimulado", locAlteracao, locvlSimulado)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "dtInicioSimulado", rsLog, "dtInicioSimulado", locAlteracao, locDtInicioSimulado)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "dtInicioValidade", rsLog, "dtInicioValidade", locAlteracao, locDtInicioValidadeAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "DtFinalValidade", rsLog, "DtFinalValidade", locAlteracao, locDtFinalValidadeAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "vlAnterior", rsLog, "vlAnterior", locAlteracao, locVlAnteriorAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "inVlIntegralProp", rsLog, "inVlIntegralProp", locAlteracao, locinVlIntegralPropAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "in13Slr", rsLog, "in13Slr", locAlteracao, locin13SlrAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "inFerias", rsLog, "inFerias", locAlteracao, locinFeriasAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "inIncidencia", rsLog, "inIncidencia", locAlteracao, locinIncidenciaAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "inSuspenso", rsLog, "inSuspenso", locAlteracao, locinSuspensoAtu)
                    CompararValoresGeracaoLogs(rslJaExcluidas, "cdVerba", rsLog, "cdVerba", locAlteracao, locCdVerba)

                    ' A row with no differing field writes nothing, neither the description nor
                    ' any detailed entry.
                    If locAlteracao = 1 Then
                        locDescricaoLog = ""
                        ' The description starts with the identifying fields and then gets only
                        ' the changed fields, showing their old values from the temporary row.
                        locDescricaoLog = "ALT MOVIMENTO FIXO - Matrícula:" & rslJaExcluidas("cdMatricula").Value
                        locDescricaoLog = locDescricaoLog & " ;Contrato:" & rslJaExcluidas("sqContrato").Value
                        locDescricaoLog = locDescricaoLog & " ;Verba:" & rslJaExcluidas("cdVerba").Value

                        ' Each changed field gets its own "ALT" entry with its own counter value.
                        ' Old and new values come from funGetConcatVerbaConteudo, called with the
                        ' verba and the value from each side.
                        If locVlAnteriorAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Valor Ant.:" & rslJaExcluidas("vlAnterior").Value
                            locContador += 1
                            ' The key is "registration contract". The field name and the old and
                            ' new verba/value pairs tell which column changed.
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "vlAnterior", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("vlAnterior").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("vlAnterior").Value)))
                        End If

                        ' The movement value follows the same pattern. For example, with two
                        ' changed fields on a row where locContador was 3, this entry and the next
                        ' get 4 and 5.
                        If locVlMovimentoAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Valor:" & rslJaExcluidas("vlMovimento").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "VlMovimento", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("vlMovimento").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("vlMovimento").Value)))
                        End If

                        If locDtInicioMovtoAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Data Início Movto:" & rslJaExcluidas("dtInicioMovto").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "DtInicioMovto", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("dtInicioMovto").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("dtInicioMovto").Value)))
                        End If

                        If locDtInicioValidadeAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Data Início Validade:" & rslJaExcluidas("dtInicioValidade").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "DtInicioValidade", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("dtInicioValidade").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("dtInicioValidade").Value)))
                        End If

                        If locDtFinalValidadeAtu = 1 Then  'AMIN00236 - 01/03/2019
                            locDescricaoLog = locDescricaoLog & " ;Data Fim Validade:" & rslJaExcluidas("DtFinalValidade").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "DtFinalValidade", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("DtFinalValidade").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("DtFinalValidade").Value)))
                        End If

                        If locnrOcorrenciaAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Ocorrências:" & rslJaExcluidas("nrOcorrencia").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "NrOcorrencia", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("nrOcorrencia").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("nrOcorrencia").Value)))
                        End If

                        If locNrOcorrido = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Ocorrido:" & rslJaExcluidas("NrOcorrido").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "NrOcorrido", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("NrOcorrido").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("NrOcorrido").Value)))
                        End If

                        If locinSuspensoAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Suspenso:" & rslJaExcluidas("inSuspenso").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "InSuspenso", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("inSuspenso").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("inSuspenso").Value)))
                        End If

                        If locinIncidenciaAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Incidência:" & rslJaExcluidas("inIncidencia").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "inIncidencia", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("inIncidencia").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("inIncidencia").Value)))
                        End If

                        If locinFeriasAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Férias:" & rslJaExcluidas("inFerias").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "inFerias", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("inFerias").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("inFerias").Value)))
                        End If

                        If locin13SlrAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;13ºSlr:" & rslJaExcluidas("in13Slr").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "in13Slr", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("in13Slr").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("in13Slr").Value)))
                        End If

                        If locinVlIntegralPropAtu = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Considera Valor Integral:" & rslJaExcluidas("inVlIntegralProp").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "inVlIntegralProp", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), CStr(rslJaExcluidas("inVlIntegralProp").Value)), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), CStr(rsLog("inVlIntegralProp").Value)))
                        End If
                        ' For a changed verba, both sides are passed with an empty content, so the
                        ' entry records only the old and new verba codes.
                        If locCdVerba = 1 Then
                            locDescricaoLog = locDescricaoLog & " ;Verba:" & rslJaExcluidas("cdVerba").Value
                            locContador += 1
                            GravaLogCadastroAtualizacao(TabelaAtualizacao.MovimentoFixo, "ALT", CStr(locContador), rslJaExcluidas("cdMatricula").Value & " " & rslJaExcluidas("sqContrato").Value, "cdVerba", funGetConcatVerbaConteudo(CStr(rslJaExcluidas("cdVerba").Value), ""), funGetConcatVerbaConteudo(CStr(rsLog("cdVerba").Value), ""))
                        End If

                        ' One summary entry per changed row goes to supLogAtualizacao, after all
                        ' of that row's per-field entries.
                        supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                    End If
                End If

                ' Closes whichever snapshot was last opened for this row, including the widened
                ' one.
                rslJaExcluidas.Close()
                rsLog.MoveNext()
            Loop
        End If

        ' Both source recordsets are closed once every pass has run. The early exits above leave
        ' before reaching this.
        rstemp.Close()
        rsLog.Close()
    End Sub
#End Region


End Class
