' Validates and saves the rows of the function-movement grid held in LocMovimentoSeq, comparing
' them with the earlier snapshot in ArrayAnterior. GravaSeleciona works in stages. It counts
' vacancies, validates every row, writes audit-log lines from the earlier values and checks
' whether a closed payroll calculation blocks the save. It then writes history, salary-history and
' vacation changes inside one transaction. Any check that fails calls supVoltaCampo on
' trgMovimentoSeleciona and leaves the sub before the transaction starts; any failure inside the
' transaction throws, rolls back and reports through supTrataErro. The sub shares state with the
' rest of the class through locContador, glbRetorno, glbParametro, glbSQL and the glbSnapShot and
' snpWork recordsets.
Imports GP.Dominio
Imports SUControls.SUControlGrid
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoFuncao
    Inherits SULibrary.SUControlador
    Private Sub GravaSeleciona()
        Dim locDeletaCalculo As Short
        Dim i As Integer

        ' locContador is a class-level counter that every loop below reuses, so it is reset here
        ' and again before each later loop.
        locContador = 0
        SULibrary.modSULIB.supVoltaCampo(trgMovimentoSeleciona)

        ' Indexes start at 1, so element 0 of LocMovimentoSeq is never visited by this or any
        ' later loop.
        For locContador = 1 To VB6ArrayMethods.UBound6(LocMovimentoSeq, 1)
            ' Only filled rows (campo1 not blank and not "0") take part, and rows whose campo25 is
            ' "Sim" are left out of the vacancy count.
            If Trim(LocMovimentoSeq(locContador).campo1) <> "" And LocMovimentoSeq(locContador).campo1 <> "0" AndAlso LocMovimentoSeq(locContador).campo25 <> "Sim" Then
                SULibrary.modSULIB.glbRetorno = BuscaInformacaoFuncionario(LocMovimentoSeq(locContador).campo1, LocMovimentoSeq(locContador).campo2, "cdCargo")
                ' The employee's stored cdCargo is compared with the cargo typed in mskCargo, so
                ' only rows that would move someone into that cargo add an occupied vacancy.
                If Val(SULibrary.modSULIB.glbRetorno) <> mskCargo.Text Then
                    ' Rows whose campo20 is not a date are never counted. Example with glbDtRef in
                    ' 2024: campo20 10/03/2024 counts; campo20 10/03/2023 with campo21 31/12/2024
                    ' counts; with campo21 31/12/2023 it does not; with campo21 blank (open-ended)
                    ' it counts.
                    If VB6Methods.IsDate6(LocMovimentoSeq(locContador).campo20) Then
                        If Year(LocMovimentoSeq(locContador).campo20) = Year(glbDtRef) Then
                            i = i + 1
                        Else
                            If VB6Methods.IsDate6(LocMovimentoSeq(locContador).campo21) Then
                                If Year(LocMovimentoSeq(locContador).campo21) = Year(glbDtRef) Then
                                    i = i + 1
                                End If
                            Else
                                i = i + 1
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' ConsiteVagasOcupadasCargoGeral returns a status in the first character and a message
        ' from the second character on.
        SULibrary.modSULIB.glbRetorno = ConsiteVagasOcupadasCargoGeral(mskCargo.Text, i)

        ' Status "0" goes straight on. Status "1" shows the message and blocks the save. Any other
        ' status asks the user to confirm, and only a reply of 6 continues.
        If Mid(SULibrary.modSULIB.glbRetorno, 1, 1) <> "0" Then
            If Mid(SULibrary.modSULIB.glbRetorno, 1, 1) = "1" Then
                SULibrary.modSULIB.supSMsgBox(Mid(SULibrary.modSULIB.glbRetorno, 2), 48)
                supVoltaCampo(trgMovimentoSeleciona)
                Exit Sub
            Else
                If supFMsgBox(Mid(SULibrary.modSULIB.glbRetorno, 2) & "Deseja gravar ?", 36, 0) <> 6 Then
                    supVoltaCampo(trgMovimentoSeleciona)
                    Exit Sub
                End If
            End If
        End If

        ' Second pass: per-row validation. Each failing check points trgMovimentoSeleciona at the
        ' offending row and column before the message, then returns without saving anything.
        For locContador = 1 To VB6ArrayMethods.UBound6(LocMovimentoSeq, 1)
            ' The value "0" in columns 3, 7, 11 and 15 means nothing was chosen, so each of these
            ' columns is mandatory.
            If LocMovimentoSeq(locContador).campo3 = "0" Then
                trgMovimentoSeleciona.RowIndex = locContador
                trgMovimentoSeleciona.ColumnIndex = 3
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(trgMovimentoSeleciona)
                Exit Sub
            End If
            If LocMovimentoSeq(locContador).campo7 = "0" Then
                trgMovimentoSeleciona.RowIndex = locContador
                trgMovimentoSeleciona.ColumnIndex = 7
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(trgMovimentoSeleciona)
                Exit Sub
            End If
            If LocMovimentoSeq(locContador).campo11 = "0" Then
                trgMovimentoSeleciona.RowIndex = locContador
                trgMovimentoSeleciona.ColumnIndex = 11
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(trgMovimentoSeleciona)
                Exit Sub
            End If
            If LocMovimentoSeq(locContador).campo15 = "0" Then
                trgMovimentoSeleciona.RowIndex = locContador
                trgMovimentoSeleciona.ColumnIndex = 15
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(trgMovimentoSeleciona)
                Exit Sub
            End If

            ' When campo3 is "2", campo4 and campo5 must also be filled. These two checks exit
            ' without moving the grid cell.
            If LocMovimentoSeq(locContador).campo3 = "2" Then
                If LocMovimentoSeq(locContador).campo4 = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    Exit Sub
                End If
                If LocMovimentoSeq(locContador).campo5 = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    Exit Sub
                End If
            End If

            ' Verificar_Intervalos_Grid_Seq returns "OK" only when the row's date interval does
            ' not clash; any other text aborts the save.
            locMsg = Verificar_Intervalos_Grid_Seq(locContador)
            If locMsg <> "OK" Then
                supSMsgBox("Existe conflito entre os Intervalos (Grade).", 48)
                Exit Sub
            End If
            ' A nonzero campo28 requires valid start and end dates in campo30 and campo31, both
            ' inside the row's campo20 to campo21 period. The dates are compared as yyyy/mm/dd
            ' strings, which sort like dates. Example: period 01/02/2024–31/12/2024 with campo30
            ' 15/01/2024 gives "2024/01/15" < "2024/02/01", so the start date is rejected.
            If Val(LocMovimentoSeq(locContador).campo28) > 0 Then
                If Not VB6Methods.IsDate6(LocMovimentoSeq(locContador).campo30) Or Not VB6Methods.IsDate6(LocMovimentoSeq(locContador).campo31) Then
                    trgMovimentoSeleciona.RowIndex = locContador
                    trgMovimentoSeleciona.ColumnIndex = 30
                    SULibrary.modSULIB.supSMsgBox("Data Início/Fim Fundo de Previdência inválida.", 48)
                    supVoltaCampo(trgMovimentoSeleciona)
                    Exit Sub
                ElseIf Not (VB6Methods.Format6(LocMovimentoSeq(locContador).campo30, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "yyyy/mm/dd", 0, 0) And VB6Methods.Format6(LocMovimentoSeq(locContador).campo30, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(LocMovimentoSeq(locContador).campo21, "yyyy/mm/dd", 0, 0)) Then
                    trgMovimentoSeleciona.RowIndex = locContador
                    trgMovimentoSeleciona.ColumnIndex = 30
                    SULibrary.modSULIB.supSMsgBox("Data Início Fundo de Previdência inválida.", 48)
                    supVoltaCampo(trgMovimentoSeleciona)
                    Exit Sub
                ElseIf Not (VB6Methods.Format6(LocMovimentoSeq(locContador).campo31, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "yyyy/mm/dd", 0, 0) And VB6Methods.Format6(LocMovimentoSeq(locContador).campo31, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(LocMovimentoSeq(locContador).campo21, "yyyy/mm/dd", 0, 0)) Then
                    trgMovimentoSeleciona.RowIndex = locContador
                    trgMovimentoSeleciona.ColumnIndex = 31
                    SULibrary.modSULIB.supSMsgBox("Data Fim Fundo de Previdência inválida.", 48)
                    supVoltaCampo(trgMovimentoSeleciona)
                    Exit Sub
                End If
            End If
            ' The TpINSS of the row's VinculoEmpregaticio decides whether the fund dates are
            ' required. For "E", "T" or "2" both dates must be valid, and the error points at
            ' column 28.
            If Val(LocMovimentoSeq(locContador).campo27) > 0 Then
                glbParametro = BuscaDescricao("VinculoEmpregaticio", Val(LocMovimentoSeq(locContador).campo27), "cdVinculoEmpregaticio", "TpINSS", "")
                Select Case glbParametro
                    Case "E", "T", "2"
                        If Not VB6Methods.IsDate6(LocMovimentoSeq(locContador).campo30) Or Not VB6Methods.IsDate6(LocMovimentoSeq(locContador).campo31) Then
                            trgMovimentoSeleciona.RowIndex = locContador
                            trgMovimentoSeleciona.ColumnIndex = 28
                            SULibrary.modSULIB.supSMsgBox("Informe os dados do Fundo de Previdência.", 48)
                            supVoltaCampo(trgMovimentoSeleciona)
                            Exit Sub
                        End If
                End Select
            End If
        Next

        ' Third pass: one audit entry per row with a non-empty campo1. The values come from
        ' ArrayAnterior at the same index, so the log records the state before the edit, and
        ' ArrayAnterior must have an entry at every index of LocMovimentoSeq.
        locContador = 0
        For locContador = 1 To VB6ArrayMethods.UBound6(LocMovimentoSeq, 1)
            If LocMovimentoSeq(locContador).campo1 <> "" Then
                locDescricaoLog = "ALT MOVIMENTO FUNÇÃO" & "- Matrícula:" & ArrayAnterior(locContador).campo1
                locDescricaoLog = locDescricaoLog & " ;Contrato:" & ArrayAnterior(locContador).campo2
                locDescricaoLog = locDescricaoLog & " ;Situação:" & ArrayAnterior(locContador).campo3
                locDescricaoLog = locDescricaoLog & " ;Matrícula Títular:" & ArrayAnterior(locContador).campo4
                locDescricaoLog = locDescricaoLog & " ;Seq. Cont. Títular:" & ArrayAnterior(locContador).campo5
                locDescricaoLog = locDescricaoLog & " ;Nome Títular:" & ArrayAnterior(locContador).campo6
                locDescricaoLog = locDescricaoLog & " ;Função:" & ArrayAnterior(locContador).campo7
                locDescricaoLog = locDescricaoLog & " ;Desc. Função:" & ArrayAnterior(locContador).campo8
                locDescricaoLog = locDescricaoLog & " ;Nível:" & ArrayAnterior(locContador).campo9
                locDescricaoLog = locDescricaoLog & " ;Função Cargo:" & ArrayAnterior(locContador).campo10
                locDescricaoLog = locDescricaoLog & " ;Local:" & ArrayAnterior(locContador).campo11
                locDescricaoLog = locDescricaoLog & " ;Local CCheque:" & ArrayAnterior(locContador).campo12
                locDescricaoLog = locDescricaoLog & " ;Motivo:" & ArrayAnterior(locContador).campo15
                locDescricaoLog = locDescricaoLog & " ;Est. Salarial:" & ArrayAnterior(locContador).campo16
                locDescricaoLog = locDescricaoLog & " ;Grupo Fx. Salarial:" & ArrayAnterior(locContador).campo17
                locDescricaoLog = locDescricaoLog & " ;Seq. Fx. Salarial:" & ArrayAnterior(locContador).campo18
                locDescricaoLog = locDescricaoLog & " ;Seq. Fx. Sal. Limite:" & ArrayAnterior(locContador).campo19
                locDescricaoLog = locDescricaoLog & " ;Data Limite:" & ArrayAnterior(locContador).campo20
                locDescricaoLog = locDescricaoLog & " ;Data Fim:" & ArrayAnterior(locContador).campo21

                SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
            End If
        Next

        ' Fourth pass: stops at the first row where both campo3 and campo18 are empty, treating it
        ' as the end of the filled rows.
        locContador = 0
        For locContador = 1 To VB6ArrayMethods.UBound6(LocMovimentoSeq, 1)
            If LocMovimentoSeq(locContador).campo3 = "" And LocMovimentoSeq(locContador).campo18 = "" Then
                Exit For
            End If
            ' If any row's period touches payroll movement, locDeletaCalculo is set to -1 for the
            ' whole save. If VerificaCalculoFechado reports a closed calculation, the save is
            ' abandoned before any write.
            If VerificaDataMovimentoFolha(LocMovimentoSeq(locContador).campo20, LocMovimentoSeq(locContador).campo21) Then
                locDeletaCalculo = -1
                If VerificaCalculoFechado(-1, 9) Then Exit Sub
            End If
        Next

        Dim locCtTotal As Integer

        ' Every write from here on runs in one transaction. Any exception inside it rolls back
        ' through the Catch, so either all rows are saved or none.
        Try
            supBeginTrans()

            locContador = 0
            locCtTotal = 0
            ' The progress window is created before the loops and always destroyed in Finally,
            ' even when the save fails.
            InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
            ' One clsHistorico instance handles both the deletions and the saves below, so date
            ' ranges registered in the deletion loop are added before the save loop adds its own.
            glfHistorico = New clsHistorico

            Dim listaAnterior = ArrayAnterior.ToList()
            Dim listaMovimentoSeq = LocMovimentoSeq.ToList()
            ' listaAlterados holds the earlier rows that List.Contains does not find among the
            ' current ones, that is, rows that were edited or removed since the snapshot.
            Dim listaAlterados = (From c In listaAnterior Where Not listaMovimentoSeq.Contains(c)).ToList()

            ' Each such row has its history record deleted by Uid, using the command
            ' "type|Servico_Exclui|GRAVA|uid". A failed call clears glfHistorico and throws, so
            ' the transaction rolls back.
            For Each itmAnterior In listaAlterados

                glfHistorico.AdicionaItemArrayDataMovimentoContrato(itmAnterior.campo20, itmAnterior.campo21)

                If Not glfHistorico.Servico(enuTipoHistorico.H_MovimentoContrato & "|" & enuH_ServicoClasseHistorico.Servico_Exclui & "|GRAVA|" & itmAnterior.Uid.ToString, Nothing) Then
                    glfHistorico = Nothing
                    Throw New Exception(glbMensagemErroODBC)
                End If
            Next
            ' Fifth pass: the actual save. locCtTotal feeds the progress text as "n de total",
            ' where total is the upper bound of the array.
            For locContador = 1 To VB6ArrayMethods.UBound6(LocMovimentoSeq, 1)
                locCtTotal = locCtTotal + 1

                InstanciaProgressoAtualiza("", locCtTotal, " de " & VB6ArrayMethods.UBound6(LocMovimentoSeq, 1), "", 0)
                ' Blank or "0" registrations are skipped here, but they still advance the progress
                ' counter.
                If Trim(LocMovimentoSeq(locContador).campo1) <> "" And LocMovimentoSeq(locContador).campo1 <> "0" Then

                    ' The row's period is registered with the history object in dd/mm/yyyy form
                    ' before its record is written. A false return aborts the transaction.
                    If Not glfHistorico.AdicionaItemArrayDataMovimentoContrato(VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "dd/mm/yyyy", 0, 0), VB6Methods.Format6(LocMovimentoSeq(locContador).campo21, "dd/mm/yyyy", 0, 0)) Then
                        glfHistorico = Nothing
                        Throw New Exception(glbMensagemErroODBC)
                    End If
                    With glfHistorico
                        ' Hyphens are removed before Val, so a registration typed as "123-4"
                        ' becomes 1234.
                        .matricula = Val(LocMovimentoSeq(locContador).campo1.Replace("-", ""))
                        .Seq_Contrato = Val(LocMovimentoSeq(locContador).campo2)
                        ' The record is a positional, pipe-separated string with no field names,
                        ' so inserting, removing or reordering a field shifts every field after
                        ' it. CShort throws on non-numeric or out-of-range text, which rolls the
                        ' whole save back.
                        locString = ""
                        locString = locString & CShort(LocMovimentoSeq(locContador).campo7)
                        locString = locString & "|" & CShort(TrataNulo(LocMovimentoSeq(locContador).campo9, "V"))
                        locString = locString & "|" & SULibrary.modSULIB.supDuplicaAspas(TrataNulo(LocMovimentoSeq(locContador).campo10, "S"))
                        locString = locString & "|" & CShort(LocMovimentoSeq(locContador).campo11)
                        ' Fixed zero placeholders are sent here and in the two fields after the
                        ' end date, and they keep the positions of the fields that follow.
                        locString = locString & "|0"
                        locString = locString & "|" & CShort(LocMovimentoSeq(locContador).campo15)
                        locString = locString & "|" & Val(TrataNulo(LocMovimentoSeq(locContador).campo18, "V"))
                        locString = locString & "|" & Val(TrataNulo(LocMovimentoSeq(locContador).campo19, "V"))
                        locString = locString & "|" & Val(LocMovimentoSeq(locContador).campo16)
                        locString = locString & "|" & Val(TrataNulo(LocMovimentoSeq(locContador).campo17, "V"))
                        locString = locString & "|" & VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "dd/mm/yyyy", 0, 0)
                        locString = locString & "|" & VB6Methods.Format6(LocMovimentoSeq(locContador).campo21, "dd/mm/yyyy", 0, 0)
                        locString = locString & "|" & 0
                        locString = locString & "|" & 0
                        locString = locString & "|" & LocMovimentoSeq(locContador).campo14
                        locString = locString & "|" & Val(LocMovimentoSeq(locContador).campo3)
                        locString = locString & "|" & Val(LocMovimentoSeq(locContador).campo4)
                        locString = locString & "|" & Val(LocMovimentoSeq(locContador).campo5)
                        locString = locString & "|" & SULibrary.modSULIB.supDuplicaAspas(LocMovimentoSeq(locContador).campo23)
                        ' Only an exact "S" (after trimming) is passed on; anything else,
                        ' including blank, is sent as "N".
                        locString = locString & "|" & If(Trim(LocMovimentoSeq(locContador).campo24) = "S", LocMovimentoSeq(locContador).campo24, "N")
                        locString = locString & "|" & Val(LocMovimentoSeq(locContador).campo26)
                        locString = locString & "|" & Val(LocMovimentoSeq(locContador).campo27)
                        locString = locString & "|" & Val(LocMovimentoSeq(locContador).campo28)
                        locString = locString & "|" & Val(LocMovimentoSeq(locContador).campo29)
                        ' An invalid or empty fund date is sent as the literal NULO rather than an
                        ' empty field, so the position count stays the same.
                        If VB6Methods.IsDate6(LocMovimentoSeq(locContador).campo30) Then
                            locString = locString & "|" & VB6Methods.Format6(LocMovimentoSeq(locContador).campo30, "dd/mm/yyyy", 0, 0)
                        Else
                            locString = locString & "|NULO"
                        End If
                        If VB6Methods.IsDate6(LocMovimentoSeq(locContador).campo31) Then
                            locString = locString & "|" & VB6Methods.Format6(LocMovimentoSeq(locContador).campo31, "dd/mm/yyyy", 0, 0)
                        Else
                            locString = locString & "|NULO"
                        End If
                        locString = locString & "|" & Val(LocMovimentoSeq(locContador).campo12)
                        ' The row's Uid is the last field, matching the Uid the deletion loop used
                        ' for the earlier version of the same row.
                        locString = locString & "|" & LocMovimentoSeq(locContador).Uid.ToString

                        ' The integration check and insert use the form-level LoccdMatricula and
                        ' mskSqContrato, not the registration and contract of the current row.
                        If locPossuiIntegracaoEDUSoft AndAlso objEDUSoftIntegracao.EhFuncionarioValidoParaControle(LoccdMatricula, mskSqContrato.Text) Then
                            objEDUSoftIntegracao.InserirControlole(enuAlteracaoCadastralEduSoft.enuAlteracao, LoccdMatricula, mskSqContrato.Text)
                        End If

                        ' Servico_Grava with "SIM" writes the record. A failure clears
                        ' glfHistorico and throws into the rollback.
                        If Not .Servico(enuTipoHistorico.H_MovimentoContrato & "|" & enuH_ServicoClasseHistorico.Servico_Grava & "|SIM|" & locString, Nothing) Then
                            glfHistorico = Nothing
                            Throw New Exception(glbMensagemErroODBC)
                        End If

                    End With

                    ' This finds an existing function-movement salary-history record
                    ' (inMovtoFuncao = -1) for the same cargo and function whose start matches
                    ' campo20 or whose validity matches campo21. Dates go in mm/dd/yyyy between #
                    ' marks, and supDuplicaAspas doubles the quotes inside the quoted function
                    ' code.
                    glbSQL = "Select * from HistoricoSalarial"
                    glbSQL = glbSQL & " where cdMatricula =" & Val(LocMovimentoSeq(locContador).campo1)
                    glbSQL = glbSQL & "   and sqContrato =" & CShort(LocMovimentoSeq(locContador).campo2)
                    glbSQL = glbSQL & "   and cdCargo =" & CShort(LocMovimentoSeq(locContador).campo7)
                    glbSQL = glbSQL & "   and cdFuncaoCargo = """ & SULibrary.modSULIB.supDuplicaAspas(TrataNulo(LocMovimentoSeq(locContador).campo10, "S")) & """"
                    glbSQL = glbSQL & "   and inMovtoFuncao = -1"
                    glbSQL = glbSQL & "   and (dtInicioValidadeSalario =#" & VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "    or  dtValidade =#" & VB6Methods.Format6(LocMovimentoSeq(locContador).campo21, "mm/dd/yyyy", 0, 0) & "#)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma) Then Throw New Exception(glbMensagemErroODBC)

                    ' The default history date is the first day of campo20's month: campo20
                    ' 15/03/2024 gives "01/03/2024".
                    glbParametro = "01/" & VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "mm/yyyy", 0, 0)

                    ' Only the first matching record is read. If its final date differs from
                    ' campo21, its own dtHistorico replaces the default. DtFinalValidade is
                    ' checked when dtValidade is a date, and dtFinalValidadeSalario otherwise.
                    If Not glbSnapShot.EOF Then
                        If VB6Methods.IsDate6(glbSnapShot("dtValidade").Value) Then
                            If CStr(glbSnapShot("DtFinalValidade").Value) <> LocMovimentoSeq(locContador).campo21 Then
                                glbParametro = glbSnapShot("dtHistorico").Value
                            End If
                        Else
                            If CStr(glbSnapShot("dtFinalValidadeSalario").Value) <> LocMovimentoSeq(locContador).campo21 Then
                                glbParametro = glbSnapShot("dtHistorico").Value
                            End If
                        End If

                    End If
                    glbSnapShot.Close()

                    ' The first group holds both campo20 >= ref and campo20 < ref, so the update
                    ' depends on the last clause. campo20 must not be later than one day before
                    ' the same day of the month after glbDtRef. For glbDtRef 01/05/2024 that limit
                    ' is 31/05/2024, so campo20 20/05/2024 updates cdLocalCCheque.
                    If (VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Or VB6Methods.Format6(LocMovimentoSeq(locContador).campo21, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Or VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0)) And VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "yyyy/mm/dd", 0, 0) Then
                        glbSQL = "Update Funcionario set cdLocalCCheque =" & CInt(Val(LocMovimentoSeq(locContador).campo12))
                        glbSQL = glbSQL & " where cdMatricula =" & Val(LocMovimentoSeq(locContador).campo1)
                        glbSQL = glbSQL & "   and sqContrato =" & CShort(LocMovimentoSeq(locContador).campo2)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Edit, glbPlataforma) Then Throw New Exception(glbMensagemErroODBC)
                    End If

                    ' The salary history is generated from glbParametro as its date, the motive in
                    ' mskMotivoSal and the upper-cased first letter of cboPagamento. A false
                    ' return rolls everything back.
                    If Not GeraHistoricoSalarial(Val(LocMovimentoSeq(locContador).campo1), CShort(LocMovimentoSeq(locContador).campo2), glbParametro, Val(mskMotivoSal.Text), Val(LocMovimentoSeq(locContador).campo9), "", Val(mskMotivoSal.Text), 0, Val(LocMovimentoSeq(locContador).campo18), Val(LocMovimentoSeq(locContador).campo17), Val(LocMovimentoSeq(locContador).campo16), LocMovimentoSeq(locContador).campo20, LocMovimentoSeq(locContador).campo21, True, UCase(Mid(cboPagamento.Text, 1, 1)), 0, 7, True, 0, False) Then Throw New Exception(glbMensagemErroODBC)

                    ' This finds the acquisition periods ending inside the row's campo20 to
                    ' campo21 range and totals the vacation and bonus days already granted.
                    ' Because of the LEFT JOIN, TotalDias is Null when nothing has been granted
                    ' yet.
                    LocDtFimPeriodo = ""
                    glbSQL = "SELECT PeriodoAquisicao.DtInicioPeriodo,dtFimPeriodo,nrDiasFeriasDireito,"
                    glbSQL = glbSQL & " sum(nrDiasFeriasConcedidas + nrDiasAbonoConcedidas) As TotalDias"
                    glbSQL = glbSQL & " From PeriodoAquisicao"
                    glbSQL = glbSQL & " LEFT JOIN PeriodoConcessao"
                    glbSQL = glbSQL & " ON PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo"
                    glbSQL = glbSQL & " AND PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
                    glbSQL = glbSQL & " AND (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula"
                    glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato)"
                    glbSQL = glbSQL & " Where (PeriodoAquisicao.cdMatricula  =" & Val(LocMovimentoSeq(locContador).campo1)
                    glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato  =" & CShort(LocMovimentoSeq(locContador).campo2)
                    glbSQL = glbSQL & " and (PeriodoAquisicao.dtFimPeriodo Between #" & VB6Methods.Format6(LocMovimentoSeq(locContador).campo20, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(LocMovimentoSeq(locContador).campo21, "mm/dd/yyyy", 0, 0) & "#))"
                    glbSQL = glbSQL & " group by PeriodoAquisicao.DtInicioPeriodo,dtFimPeriodo,nrDiasFeriasDireito"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma, snpWork) Then Throw New Exception(glbMensagemErroODBC)

                    ' Only the first period returned is examined. It is kept in LocDtFimPeriodo
                    ' when nothing has been granted, or when the granted days fall short of
                    ' qtDiasFerias for the row's vacation type (for example, 20 granted against 30
                    ' allowed).
                    If Not snpWork.EOF Then
                        glbSQL = "Select qtDiasFerias from InstalacaoFerias,InstalacaoAusenciaFerias"
                        glbSQL = glbSQL & " where InstalacaoFerias.cdTipoFerias = " & Val(LocMovimentoSeq(locContador).campo26)
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.SqAusencia = 1"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma) Then Throw New Exception(glbMensagemErroODBC)
                        If Not glbSnapShot.EOF Then
                            If IsNull(snpWork("TotalDias").Value) Then
                                LocDtFimPeriodo = snpWork("dtFimPeriodo").Value
                            Else
                                If snpWork("TotalDias").Value < glbSnapShot("QtDiasFerias").Value Then
                                    LocDtFimPeriodo = snpWork("dtFimPeriodo").Value
                                End If
                            End If
                        End If
                        glbSnapShot.Close()
                    End If
                    snpWork.Close()

                    ' LocDtFimPeriodo was reset to "" above, so this runs only when a period was
                    ' picked. The period is retagged only when campo26 differs from the employee's
                    ' current cdTipoFerias.
                    If VB6Methods.IsDate6(LocDtFimPeriodo) Then
                        glbParametro = BuscaInformacaoFuncionario(LocMovimentoSeq(locContador).campo1, LocMovimentoSeq(locContador).campo2, "cdTipoFerias")
                        If Val(LocMovimentoSeq(locContador).campo26) <> Val(glbParametro) Then
                            glbSQL = "Update PeriodoAquisicao set cdTipoFerias =" & Val(LocMovimentoSeq(locContador).campo26)
                            glbSQL = glbSQL & " where cdMatricula =" & Val(LocMovimentoSeq(locContador).campo1)
                            glbSQL = glbSQL & " and sqContrato =" & CShort(LocMovimentoSeq(locContador).campo2)
                            glbSQL = glbSQL & " and PeriodoAquisicao.dtFimPeriodo = #" & VB6Methods.Format6(LocDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Edit, glbPlataforma) Then Throw New Exception(glbMensagemErroODBC)
                            '---------------------------
                            '--- Atualizando Funcionario
                            '---------------------------
                            glbSQL = "Select * from Funcionario"
                            glbSQL = glbSQL & " where cdMatricula =" & Val(LocMovimentoSeq(locContador).campo1)
                            glbSQL = glbSQL & "   and sqContrato =" & Val(LocMovimentoSeq(locContador).campo2)
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, glbPlataforma, sncFuncionario) Then Throw New Exception(glbMensagemErroODBC)

                            ' A period that ended in an earlier month than glbDtRef sets
                            ' glcDataCalculo to that month's first day: end 10/02/2024 with ref
                            ' 01/05/2024 gives "01/02/2024". Otherwise glcDataCalculo is glbDtRef.
                            If VB6Methods.Format6(LocDtFimPeriodo, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                glcDataCalculo = "01/" & VB6Methods.Format6(LocDtFimPeriodo, "mm/yyyy", 0, 0)
                            Else
                                glcDataCalculo = glbDtRef
                            End If
                            AtualizaPeriodoFerias(LocMovimentoSeq(locContador).campo1, LocMovimentoSeq(locContador).campo2)
                            sncFuncionario.Close()
                        End If
                    End If

                    ' locDeletaCalculo is a Short set to -1 by the fourth pass, and any nonzero
                    ' value counts as True. Once set by one row, the calculation for glbDtRef is
                    ' deleted for every saved row.
                    If locDeletaCalculo Then
                        DeletaCalculoMatricula(0, CDbl(LocMovimentoSeq(locContador).campo1.Replace("-", "")), CDbl(LocMovimentoSeq(locContador).campo2), glbDtRef, 9, 1, False, False, False, 0, True, 0)
                    End If

                End If
            Next

            ' The commit happens only after every row is written, and the form is cleared only
            ' after a successful commit.
            supCommitTrans()

            supLimpaForm(MyBase.Form)
        Catch ex As Exception
            ' Rollback runs only when a transaction is actually open (glbInTransacao). Errors are
            ' then passed to supTrataErro with the current Err object.
            If glbInTransacao Then supRollback()
            modRotinas.supTrataErro(Err, Nothing)
        Finally
            InstanciaProgressoDestroi()
        End Try
    End Sub
End Class
