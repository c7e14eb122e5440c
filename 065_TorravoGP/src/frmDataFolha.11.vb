' Handles the button bar of a form that manages calculation enablements (HabilitacaoCalculo) and
' their payment dates for one competence month. The row arrays locArrayHabilitacaoCalculo and
' locArrayDataPagamento carry the grid rows: campo1 is the sheet type text, campo2 the enablement
' sequence, campo4 the status and campo12 the complementary parametrization. Every query builds
' its competence as "01/" plus the text of mskDataCompetencia, so the month field must be filled
' before any handler runs. glbSQL and glbSnapShot are shared globals that each step overwrites, so
' a step must finish reading glbSnapShot before the next query replaces it. Exclui deletes data
' inside one transaction, Grava validates and then calls Grava(), cmdLibera releases the monthly
' calculation, and Limpa resets the screen.
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDataFolha
    Inherits frmBase


    ''' <summary>
    ''' Works only on the last row of locArrayHabilitacaoCalculo (its UBound), so the most recent
    ''' calculation is the only one that can be deleted. It runs the checks first, then asks for
    ''' confirmation, then deletes the enablement, its payment dates, the per-registration
    ''' calculations and, except for Mensal, the variable movements. All of these run in one
    ''' transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim RecDadosServCenso As VBLibrary.DAORecordset

        ' An empty type on the last row means no calculation is registered yet, so there is
        ' nothing to delete.
        If locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "" Then
            Call supSMsgBox("Não existe cálculo para exclusão.", vbExclamation + vbOKOnly)
            Call supVoltaCampo(trgHabilitacaoCalculo)
            Exit Sub
        End If

        ' A calculation that is fully closed ("Encerrado(Total)") is reported the same way as a
        ' missing one and cannot be removed.
        If locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Encerrado(Total)" Then
            Call supSMsgBox("Não existe cálculo para exclusão.", vbExclamation + vbOKOnly)
            Call supVoltaCampo(trgHabilitacaoCalculo)
            Exit Sub
        End If

        If locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "Complementar" Then
            'consistir se a folha complementar ja afetou o financeiro
            glbSQL = "Select dtCompetencia "
            glbSQL = glbSQL & " From DATAPAGAMENTO"
            ' The competence field holds month/year, so "01/" is prefixed to make a full day-first
            ' date. It is then rewritten month-first inside # delimiters as a date literal. For
            ' example, month 03 becomes day 01 of month 03, written with the month first.
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " And tpCalculo = 10"
            glbSQL = glbSQL & " And sqHabilitacao = " & Val(locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo2)
            ' Any complementary payment row (tpCalculo 10) dated before glbDtRef means the sheet
            ' already reached the financial side, and the deletion is refused.
            glbSQL = glbSQL & " And DtPagamento < #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

            ' If the query fails, the handler exits without a message, and no recordset is left
            ' open to close.
            If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, RecDadosServCenso) Then
                Exit Sub
            End If

            ' The recordset is closed on both branches before the next query reuses glbSQL.
            If Not RecDadosServCenso.EOF Then
                Call supSMsgBox("Não é permitido excluir Folha Complementar com Data de Pagamento menor que a Data de Competência.", vbExclamation + vbOKOnly)
                RecDadosServCenso.Close()
                Exit Sub
            Else
                RecDadosServCenso.Close()
            End If


            'consistir se a folha complementar que ja afetou o financeiro
            glbSQL = "SELECT * "
            glbSQL = glbSQL & " FROM  HabilitacaoCalculo"
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and HabilitacaoCalculo.tpCalculo = 10"
            glbSQL = glbSQL & "   and sqHabilitacao = " & Val(locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo2)

            ' The snapshot lands in glbSnapShot. Its inTransitaFolhaComp and inPagaCompJuntoFolha
            ' flags decide whether the complementary sheet depends on the monthly one.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenSnapShot, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                'se esta transitando ou juntando, checar se tem calculo da matricula na mensal pronto ou encerrado
                If glbSnapShot("inTransitaFolhaComp").Value = -1 Or glbSnapShot("inPagaCompJuntoFolha").Value = -1 Then
                    ' Here the competence is passed day-first as text, unlike the month-first
                    ' literals in the SQL. The sequence is converted with Val and then CInt.
                    If funTemMatriculaCalculadaFolhaComplementarTransitaouPagaFolhaMensal(VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "dd/mm/yyyy", 0, 0), CInt(Val(locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo2))) Then
                        ' Only when some registration is already calculated and the monthly
                        ' calculation (type 9) is closed is the deletion blocked, because removing
                        ' the complementary enablement would change a closed monthly sheet.
                        If VerificaCalculoFechado(0, 9) Then
                            Call supSMsgBox("Cálculo Total da Folha Mensal fechado." & Chr(13) & Chr(10) & _
                                            "Não é possível excluir a habilitação de folha complementar, pois a mesma transita na folha mensal. ", vbExclamation + vbOKOnly)
                            Call supVoltaCampo(Me.trgHabilitacaoCalculo)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        ' If the user answers No, the handler ends without touching any data.
        If supFMsgBox("Confirma a exclusão do Cálculo " & locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1 & "?", vbQuestion + vbYesNo, 0) = vbYes Then

            ' The SEFIP warning is shown only for the monthly sheet, before any deletion begins.
            If locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "Mensal" Then
                subEmiteAdvertenciaSEFIPGerada()
            End If

            ' The error handler is armed only after confirmation, so errors raised during the
            ' earlier checks are not routed to Exclui_Exception.
            On Error GoTo Exclui_Exception

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Permission is checked before supBeginTrans, so a refused user leaves no open
            ' transaction.
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' From here to supCommitTrans, every DELETE and UPDATE belongs to one transaction, so
            ' the enablement and its dependent rows are committed together.
            supBeginTrans()

            'exclui habilitacao validada
            glbSQL = "DELETE * FROM HabilitacaoCalculo"
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo2)
            ' The text type is mapped to its numeric code: Adiantamento is 8, Mensal is 9 and
            ' Complementar is 10. The same mapping is repeated in every query below, and all
            ' copies must stay in step.
            glbSQL = glbSQL & " AND   tpCalculo = "
            Select Case locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1
                Case "Adiantamento"
                    glbSQL = glbSQL & " 8"
                Case "Mensal"
                    glbSQL = glbSQL & " 9"
                Case "Complementar"
                    glbSQL = glbSQL & " 10"
            End Select

            ' An action query is run through supCreateRecordset with a dynamic recordset type. A
            ' False result jumps to the error label instead of continuing.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenDynamic, glbPlataforma) Then
                GoTo Exclui_Exception
            End If

            'gera log
            supLogAtualizacao(sbbButtonBar.Menu, "EXC HabilitacaoCalculo-tpCalculo:" & locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1 & " ;sqHabilitacao:" & locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo2 & " ;Data:" & VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0))

            'exclui data de pagamento validada
            glbSQL = "DELETE * FROM DataPagamento"
            ' Payment dates are deleted with the same competence, sequence and type filter as the
            ' enablement itself.
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo2)
            glbSQL = glbSQL & " AND   tpCalculo = "
            Select Case locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1
                Case "Adiantamento"
                    glbSQL = glbSQL & " 8"
                Case "Mensal"
                    glbSQL = glbSQL & " 9"
                Case "Complementar"
                    glbSQL = glbSQL & " 10"
            End Select

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenDynamic, glbPlataforma) Then
                GoTo Exclui_Exception
            End If

            'delecao do calculo por matricula
            glbSQL = "SELECT cdPessoa,cdMatricula,sqContrato FROM Funcionario"
            ' The EXISTS subquery picks each employee that has FichaFinanceira rows for this
            ' competence, sequence and type. Each of these employees has calculated data that must
            ' be removed individually.
            glbSQL = glbSQL & " WHERE Exists "
            glbSQL = glbSQL & " (SELECT cdMatricula FROM FichaFinanceira"
            glbSQL = glbSQL & " WHERE FichaFinanceira.cdMatricula = Funcionario.cdMatricula "
            glbSQL = glbSQL & " AND   FichaFinanceira.sqContrato = Funcionario.sqContrato "
            glbSQL = glbSQL & " AND   FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND   FichaFinanceira.sqHabilitacao = " & Val(locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo2)
            glbSQL = glbSQL & " AND   FichaFinanceira.tpCalculo = "
            Select Case locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1
                Case "Adiantamento"
                    glbSQL = glbSQL & " 8"
                Case "Mensal"
                    glbSQL = glbSQL & " 9"
                Case "Complementar"
                    glbSQL = glbSQL & " 10"
            End Select
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenSnapShot, glbPlataforma) Then
                GoTo Exclui_Exception
            End If

            ' The type code is recomputed into the global glbParametro on every pass because
            ' DeletaCalculoMatricula receives it as text.
            While Not glbSnapShot.EOF
                Select Case locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1
                    Case "Adiantamento"
                        glbParametro = "8"
                    Case "Mensal"
                        glbParametro = "9"
                    Case "Complementar"
                        glbParametro = "10"
                End Select

                ' Each employee's calculation is deleted using the person, registration and
                ' contract from the snapshot, together with the competence text and the enablement
                ' sequence. The remaining flags are fixed for this caller.
                DeletaCalculoMatricula(glbSnapShot("cdPessoa").Value, glbSnapShot("cdMatricula").Value, glbSnapShot("Sqcontrato").Value, "01/" & Me.mskDataCompetencia.FormattedText, glbParametro, locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo2, False, False, False, 0, True, 0)

                glbSnapShot.MoveNext()
            End While

            ' The employee snapshot is closed only after the loop has consumed every row.
            glbSnapShot.Close()

            'Deleção de Tabelas nao usadas para calculo mensal
            If locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1 <> "Mensal" Then
                'movimento variavel
                glbSQL = "DELETE * FROM MovimentoVariavel"
                ' Variable movements are deleted only for Adiantamento and Complementar.
                ' Adiantamento filters them by glbDtRef, while Complementar filters them by the
                ' screen's competence.
                glbSQL = glbSQL & " WHERE tpCalculo ="
                Select Case locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo1
                    Case "Adiantamento"
                        glbSQL = glbSQL & " 8"
                        glbSQL = glbSQL & " AND MovimentoVariavel.dtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    Case "Complementar"
                        glbSQL = glbSQL & " 10"
                        glbSQL = glbSQL & " AND MovimentoVariavel.dtCompetencia =#" & VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                End Select

                glbSQL = glbSQL & " AND sqHabilitacao = " & Val(locArrayHabilitacaoCalculo(VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)).campo2)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenDynamic, glbPlataforma) Then
                    GoTo Exclui_Exception
                End If
            End If

            ' There is no WHERE clause, so inCalculoOk is set to "S" on every SegurancaVerba row.
            ' The value is wrapped in Chr(34) quotes after supDuplicaAspas.
            glbSQL = "UPDATE SegurancaVerba SET "
            glbSQL = glbSQL & "inCalculoOk = " & Chr(34) & supDuplicaAspas("S") & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenDynamic, glbPlataforma) Then
                GoTo Exclui_Exception
            End If

            ' The commit happens only after all the statements succeed, and the form is then
            ' cleared so the deleted row is not shown.
            supCommitTrans()
            supLimpaForm(Me)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

Exclui_Exception:
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' supVerificaErro chooses the recovery path. A result of 1 retries the failing
            ' statement, 2 skips it, 3 leaves the handler and 4 clears the form. Any other value
            ' falls through to End Sub.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    Resume Next
                Case 3
                    Exit Sub
                Case 4
                    supLimpaForm(Me)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Validates the grid and the dates in order, stopping at the first failure with a message and
    ''' refocusing the field. Only when every check passes and the user is authorized does it call
    ''' Grava().
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Try
            Dim locDataPagamento As Boolean

            ' The flag becomes True if at least one enablement row has a type. Here it is used
            ' only to detect an entirely empty grid.
            For locContador = 0 To VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)
                If locArrayHabilitacaoCalculo(locContador).campo1 <> "" Then
                    locDataPagamento = True
                End If
            Next

            If locDataPagamento = False Then
                Call supSMsgBox("Informe o tipo de folha.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(trgHabilitacaoCalculo)
                Exit Sub
            End If

            ' The double negation means the save stops when the selected row's trimmed status
            ' equals "Encerrado(Total)".
            If Not Trim(locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo4) <> "Encerrado(Total)" Then
                Call supSMsgBox("Cálculo já está encerrado.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(trgHabilitacaoCalculo)
                Exit Sub
            End If

            If Trim(locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo1) = "" Then
                Call supSMsgBox("Informe o tipo de folha.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(trgHabilitacaoCalculo)
                Exit Sub
            End If

            If mskDataCompetencia.Text <> "" Then
                ' The month/year text is completed with day 01 before IsDate6 checks it. An empty
                ' field is caught by the Else branch instead.
                If Not VB6Methods.IsDate6(VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)) Then
                    Call supSMsgBox("Data inválida " & mskDataCompetencia.Text & ".", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(trgHabilitacaoCalculo)
                    Exit Sub
                End If
            Else
                Call supSMsgBox("Informe a data de competência.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(trgHabilitacaoCalculo)
                Exit Sub
            End If

            ' The flag is reset and reused to track whether any payment date row exists.
            locDataPagamento = False

            'consiste preenchimento das datas de pagamento
            glbSQL = ""
            ' In this loop glbSQL is used as a message buffer. Each invalid date overwrites it, so
            ' only the last invalid date found is reported.
            For locContador = 0 To VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)
                If locArrayDataPagamento(locContador).campo1 <> "" Then
                    locDataPagamento = True
                    If Not VB6Methods.IsDate6(locArrayDataPagamento(locContador).campo3) Then
                        glbSQL = "Data de Pagamento inválida " & locArrayDataPagamento(locContador).campo3
                    End If
                End If
            Next

            If glbSQL <> "" Then
                Call supSMsgBox(glbSQL, vbExclamation + vbOKOnly)
                Exit Sub
            End If

            If locDataPagamento = False Then
                Call supSMsgBox("Informe a data de pagamento!", vbExclamation + vbOKOnly)
                ' Focus moves to the payment grid only when that grid is enabled.
                If Me.trgDataPagamento.Enabled Then
                    Call supVoltaCampo(trgDataPagamento)
                End If
                Exit Sub
            End If

            'se a habilitação já estiver encerrada nao altera
            If trgHabilitacaoCalculo.RowIndex > VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1) Then
                Exit Sub
            End If

            If Trim(locArrayHabilitacaoCalculo(trgHabilitacaoCalculo.RowIndex).campo4) = "Encerrado(Total)" Then
                Call supSMsgBox("Cálculo já está encerrado.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(trgHabilitacaoCalculo)
                Exit Sub
            End If

            'verificar se esta liberando o calculo de uma folha complementar que juntou na mensal e nao gerou SEFIP de complementar para completar
            For locContador = 1 To VB6ArrayMethods.UBound6(locArrayHabilitacaoCalculo, 1)
                ' Starting at index 1, every complementary row must have a parametrization. An
                ' empty campo12, or one equal to "-1", counts as not chosen.
                If UCase(locArrayHabilitacaoCalculo(locContador).campo1) = "COMPLEMENTAR" Then
                    If locArrayHabilitacaoCalculo(locContador).campo12 = "" Or locArrayHabilitacaoCalculo(locContador).campo12 = "-1" Then
                        Call supSMsgBox("Informe a Parametrização da Folha Complementar.", vbExclamation + vbOKOnly)
                        Me.trgHabilitacaoCalculo.RowIndex = locContador
                        Call supVoltaCampo(trgHabilitacaoCalculo)
                        Exit Sub
                    Else
                        ' When the new complementary sheet fails the SEFIP validation, saving is
                        ' blocked only if some registration at this competence still lacks a
                        ' correction filing.
                        If Not funValidaNovaFolhaComplementarSEFIP(CShort(Val(locArrayHabilitacaoCalculo(locContador).campo2))) Then
                            If funMatriculasCompSemRetificacao("=", VB6Methods.CDate6("01/" & mskDataCompetencia.FormattedText)).Count > 0 Then
                                Call supSMsgBox("Para criar uma nova Habilitação de Folha Complementar, é necessário gerar e atualizar a SEFIP Retificadora anterior.", vbExclamation + vbOKOnly)
                                Me.trgHabilitacaoCalculo.RowIndex = locContador
                                Call supVoltaCampo(trgHabilitacaoCalculo)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Next

            ' Authorization is checked last, so users see validation messages before any
            ' permission refusal.
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If

            Grava()
        Catch ex As Exception
            ' The error is reported through the Err object rather than the caught exception.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdLibera_Click() Handles cmdLibera.Click

        Try

            ' The handler proceeds only when the button itself holds keyboard focus. A click
            ' raised while focus is elsewhere is ignored.
            If GetFocus() <> cmdLibera.hWnd Then
                Exit Sub
            End If

            If supFMsgBox("Confirma Liberação do Cálculo?", vbQuestion + vbYesNo, 0) = vbNo Then
                Exit Sub
            End If

            ' The SEFIP warning appears before the confirmation is acted on and before the
            ' progress window opens.
            subEmiteAdvertenciaSEFIPGerada()

            Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
            Call InstanciaProgressoAtualiza("", "Aguarde...", "Atualizando tabelas de habilitação do cálculo mensal.", " ", 0)
            ' Yielding here lets the progress window paint before the update runs.
            VB6Methods.DoEvents6()


            ' The update marks only the monthly enablement (type 9, sequence 1) at glbDtRef with
            ' situation 'H', and blanks its filtering option.
            glbSQL = "UPDATE HabilitacaoCalculo"
            glbSQL = glbSQL & " SET HabilitacaoCalculo.inSituacao = 'H'"
            glbSQL = glbSQL & ", inOpcaoFiltragem = ' '"
            glbSQL = glbSQL & " WHERE HabilitacaoCalculo.dtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND tpCalculo = 9"
            glbSQL = glbSQL & " AND sqHabilitacao = 1"

            ' On failure the progress window is destroyed before the handler exits, so it is not
            ' left open.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rsOpenDynamic, glbPlataforma) Then
                Call InstanciaProgressoDestroi()
                Exit Sub
            End If

            Call InstanciaProgressoDestroi()
            ' Saving is disabled before the form closes, so the released calculation cannot be
            ' saved again from this instance.
            Me.sbbButtonBar.ButtonEnabled("Grava") = False

            Call supFechaForm()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Clears the form, then selects the competence field and gives it focus, because every other
    ''' handler depends on that field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Call Limpa_form()

            Call supSelecionaCampo(mskDataCompetencia)
            Call supVoltaCampo(mskDataCompetencia)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
