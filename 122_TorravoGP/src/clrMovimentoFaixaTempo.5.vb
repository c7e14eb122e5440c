' Saves the licence period shown on the form as one atomic write: it validates the grid of
' concession rows, updates the period's HistoricoFaixaTempo record, then deletes and re-inserts
' its concession and payment rows. For each row, the concession form decides what else is written:
' an afastamento, a service-time reversal, a parcel, or a MovimentoVariavel entry. The logic lives
' in one method of the SUControlador-derived class. It reads shared form state: LocDiasLicenca
' (current grid), LocDiasLicencaAnt (grid as loaded), snpFaixaTempo (band settings such as
' inCriterioConcessao, cdAfastamento and cdVerbaFaixa) and the globals glfcdMatricula,
' glfsqContrato and glbDtRef. After the writes it logs differences between the two grids, commits,
' and clears the form.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Support
Imports GP.Comum.modComum
Imports VBLibrary.VBRUN
Imports SULibrary

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Imports GP.DAO.modDAO
Imports GP.Dominio.modDominio

Partial Public Class clrMovimentoFaixaTempo
    Inherits SUControlador

    ''' <summary>
    ''' Handles the toolbar's save action. Grid columns map to table columns as the INSERT below
    ''' shows: campo2 is the concession start, campo3 the days, campo4 the end, campo5 the form code
    ''' (B, F, T, P or C), campo7 the average-payment flag, campo8 the function-movement flag and
    ''' campo12 the interruption date. All writes after supBeginTrans share one transaction, except
    ''' where a missing scale-hours value rolls back and abandons the save.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Dim intPesq As Short
        Dim i As Short
        Dim strSQL As String
        Dim locCompetencia As String
        Dim strCompetencia As String
        ' Habilitação sequence stamped on MovimentoVariavel rows; a zero lookup result is replaced
        ' by 1 before use.
        Dim bytSqHab As Short
        ' Set to True (-1 in a Short) when a grid row in the reference month already has a
        ' positive value from BuscaValorFicha. It later forces a closed-calculation check, a
        ' confirmation prompt and a DeletaCalculoMatricula call for the reference month.
        Dim bytExclVarPagto As Short
        Dim dblHoras As Double
        Dim dblVlPagtoDia As Double
        Dim intCdVerbaD As Short
        ' Becomes True when any concession starts before the period end. While True, the UPDATE
        ' leaves inSituacao unchanged instead of setting it to "F".
        Dim intVerifCalcFechado As Integer
        ' Reused by both log passes: True means no matching row was found in the other grid, so
        ' the row is logged as removed or added.
        Dim flgExclusao As Short

        Dim intCdEscala As Short

        Dim strConc As String


        ' First validation pass. It runs before glfcdMatricula and glfsqContrato are re-read from
        ' the text boxes below, so it uses whatever values those globals already hold.
        For i = 1 To UBound6(LocDiasLicenca, 1)
            ' And binds tighter than Or, so the test reads (campo5 <> "T" Or (campo6 not empty And
            ' campo6 <> "T")) And (start month equals the reference month). Only rows in the month
            ' of glbDtRef are checked against the ficha.
            If (LocDiasLicenca(i).campo5 <> "T" Or LocDiasLicenca(i).campo6 <> "" And LocDiasLicenca(i).campo6 <> "T") And Format6(LocDiasLicenca(i).campo2, "mm/yyyy") = Format6(glbDtRef, "mm/yyyy") Then
                If BuscaValorFicha("B", "VM", glfcdMatricula, glfsqContrato, "01/" & Format6(LocDiasLicenca(i).campo2, "mm/yyyy"), 9, 1, 1013, " ") > 0 Then
                    bytExclVarPagto = True
                End If
            End If
            ' The empty branch skips the form-code check for rows with no start date, and for
            ' every row when linhaSelecionada is 1. Any other row whose campo5 is not one of B, F,
            ' T, P or C stops the save and puts focus on column 5 of the grid.
            If LocDiasLicenca(i).campo2 = "" Or linhaSelecionada = 1 Then
            ElseIf Trim(LocDiasLicenca(i).campo5) <> "B" And LocDiasLicenca(i).campo5 <> "F" And LocDiasLicenca(i).campo5 <> "T" And LocDiasLicenca(i).campo5 <> "P" And Trim(LocDiasLicenca(i).campo5) <> "C" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(trgDiasLicenca)
                trgDiasLicenca.ColumnIndex = 5
                Exit Sub
            End If
            ' For removal-type rows ("F"), VerificaSaidas gets the period and the band's
            ' afastamento code. Any non-empty message it returns blocks the save.
            If LocDiasLicenca(i).campo5 = "F" Then
                locMsg = VerificaSaidas(CInt(glfcdMatricula), glfsqContrato, LocDiasLicenca(i).campo2, LocDiasLicenca(i).campo4, CShort(snpFaixaTempo("cdAfastamento").Value))
                If locMsg <> "" Then
                    supSMsgBox(locMsg, vbExclamation)
                    Exit Sub
                End If
            End If
        Next

        ' Only from here on do runtime errors jump to trata_erro_grava. Errors in the loop above
        ' are not routed there.
        On Error GoTo trata_erro_grava


        If supCampoPreenchido(txtCdMatricula) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskSqContrato) = False Then
            Exit Sub
        End If

        ' A matrícula typed with a check digit is rebuilt by dropping the second-to-last
        ' character, so the hyphen must sit just before the final digit. Example: "12345-6"
        ' (length 7) gives Mid(1,5) "12345" plus "6", so 123456. A hyphen anywhere else is left in
        ' the text and CDbl raises an error.
        If InStr(txtCdMatricula.Text, "-") Then
            glfcdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)))
        Else
            glfcdMatricula = CDbl(Trim(txtCdMatricula.Text))
        End If

        glfsqContrato = CShort(mskSqContrato.Text)

        ' The whole save sits inside this If. When the period start is not a valid date, nothing
        ' is written and control falls through to proximo, which clears the form.
        If IsDate6(mskdtInicioPeriodo.Text) Then


        ' Under criterion "P", the portaria number and the payment start date must be given
        ' together. A portaria without a date, or a date without a portaria, stops the save at the
        ' missing field.
        If snpFaixaTempo("inCriterioConcessao").Value = "P" Then
            'valida data portaria
            If Val(msknrPortaria.Text) > 0 Then
                If IsDate6(mskdtInicioPagto.Text) = False Then
                    supSMsgBox("Falta informar a Data de Início do Pagamento.", vbExclamation)
                    supVoltaCampo(mskdtInicioPagto)
                    Exit Sub
                End If
            Else
                If IsDate6(mskdtInicioPagto.Text) = True Then
                    supSMsgBox("Falta informar Portaria.", vbExclamation)
                    supVoltaCampo(msknrPortaria)
                    Exit Sub
                End If
            End If

        End If

        ' Second validation pass. Every dated row needs a form code. A "C" row with campo15 at
        ' zero, dated in the reference month, needs an open complementary payroll habilitação for
        ' the month before.
        For i = 1 To UBound6(LocDiasLicenca, 1)
            If Trim(LocDiasLicenca(i).campo2) <> "" And Trim(LocDiasLicenca(i).campo5) = "" Then
                supSMsgBox("Falta informar a Forma de Concessão.", vbExclamation)
                supVoltaCampo(trgDiasLicenca)
                Exit Sub
            ElseIf LocDiasLicenca(i).campo5 = "C" And Val(LocDiasLicenca(i).campo15) = 0 Then
                If Format6(LocDiasLicenca(i).campo2, "mm/yyyy") = Format6(glbDtRef, "mm/yyyy") Then
                    ' The lookup month is the first day of the row's month moved back one month. A
                    ' concession in month M therefore checks month M-1.
                    bytSqHab = BuscaHabilitacaoFolhaComplem(DateAdd6("m", -1, "01/" & Format6(LocDiasLicenca(i).campo2, "mm/yyyy")))
                    If bytSqHab = 0 Then
                        supSMsgBox("Não foi encontrado uma habilitação de folha complementar aberta para o mês anterior, opção movimento variável sem encargos.", vbExclamation)
                        supVoltaCampo(trgDiasLicenca)
                        Exit Sub
                    End If
                End If
            End If

            ' Flags rows that start before the period end. The flag drives the inSituacao handling
            ' in the UPDATE below.
            If CDate6(LocDiasLicenca(i).campo2) < CDate6(mskdtFimPeriodo.Text) Then
                intVerifCalcFechado = True
            End If

        Next i
        ' When the ficha already holds a value, a closed month blocks the save outright. Otherwise
        ' the user must confirm that the ficha will be removed.
        If bytExclVarPagto Then
            If LocInCalculoFechado Then
                supSMsgBox("O cálculo do mês está fechado.", vbExclamation)
                Exit Sub
            Else
                If supFMsgBox("Excluir a Ficha Financeira?", vbQuestion + vbYesNo, 0) = vbNo Then Exit Sub
            End If
        End If
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' The authorization check comes after the hourglass is set, so a refusal exits with the
        ' hourglass pointer still showing.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
            Exit Sub
        End If
        ' Loads the period's existing record by matrícula, contract, band code and period start.
        ' Dates are sent as #mm/dd/yyyy# literals whatever the display format. The recordset stays
        ' open so that its key values and nrSequencia can feed the later UPDATE, DELETE and INSERT
        ' statements.
        strSQL = "SELECT * FROM HistoricoFaixaTempo"
        strSQL = strSQL & " WHERE HistoricoFaixaTempo.CdMatricula = " & glfcdMatricula
        strSQL = strSQL & " AND HistoricoFaixaTempo.SqContrato = " & CStr(glfsqContrato)
        strSQL = strSQL & " AND HistoricoFaixaTempo.CdFaixa = " & Val(mskcdFaixaTempo.Text)
        strSQL = strSQL & " AND HistoricoFaixaTempo.DtInicioPeriodo = #" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy") & "#"


        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_INTERATIVO, glbPlataforma, snpHistoricoFaixaTempo) Then
            Exit Sub
        End If

        'abre transacao
        Call supBeginTrans()
        ' Only an existing period record is updated, and its payment rows are cleared. Concession
        ' rows are deleted further down whether or not the record exists.
        If Not (snpHistoricoFaixaTempo.EOF) Then
            strSQL = "UPDATE HistoricoFaixaTempo SET "

            ' Three ways to build the SET list. Under criterion "P" with a payment date and no
            ' grid exclusion, it writes portaria, payment date and day counts. Under "P"
            ' otherwise, with Linhas at zero, it blanks portaria and payment date and zeroes the
            ' days; with Linhas non-zero it writes the same fields as the first case. Any other
            ' criterion writes only the day counts.
            If snpFaixaTempo("inCriterioConcessao").Value = "P" Then
                If IsDate6(mskdtInicioPagto.Text) And Not LocExclGrid Then
                    strSQL = strSQL & "nrPortaria = " & Val(msknrPortaria.Text)
                    strSQL = strSQL & ", dtInicioPgto = #" & Format6(mskdtInicioPagto.Text, "mm/dd/yyyy") & "#"
                    If Not intVerifCalcFechado Then
                        ' inSituacao is written as "F" only when no concession starts before the
                        ' period end.
                        strSQL = strSQL & ", inSituacao = """ & supDuplicaAspas("F") & """"
                    End If
                    strSQL = strSQL & " ,NrDiasConcedidos = " & Val(msknrDiasConcedidos.Text)
                    strSQL = strSQL & " ,Nr_Saldo_Dias = " & Val(msknrSaldoDias.Text)

                Else
                    If Linhas = 0 Then
                        strSQL = strSQL & " dtInicioPgto = null"

                        If Not intVerifCalcFechado Then
                            strSQL = strSQL & ", inSituacao = """ & supDuplicaAspas("F") & """"
                        End If
                        strSQL = strSQL & ", nrPortaria = null"
                        strSQL = strSQL & ", NrDiasConcedidos = 0"
                    Else
                        strSQL = strSQL & " nrPortaria = " & Val(msknrPortaria.Text)
                        strSQL = strSQL & ", dtInicioPgto = #" & Format6(mskdtInicioPagto.Text, "mm/dd/yyyy") & "#"
                        If Not intVerifCalcFechado Then
                            strSQL = strSQL & ", inSituacao = """ & supDuplicaAspas("F") & """"
                        End If
                        strSQL = strSQL & " ,NrDiasConcedidos = " & Val(msknrDiasConcedidos.Text)
                        strSQL = strSQL & " ,Nr_Saldo_Dias = " & Val(msknrSaldoDias.Text)
                    End If
                End If
            Else
                strSQL = strSQL & "NrDiasConcedidos = " & Val(msknrDiasConcedidos.Text)
                strSQL = strSQL & " ,Nr_Saldo_Dias = " & Val(msknrSaldoDias.Text)
            End If

            ' These fields are appended to all three SET variants, so each variant must leave the
            ' list ready for a leading comma.
            strSQL = strSQL & ", nrProcesso = """ & supDuplicaAspas(msknrProcesso.Text) & """"
            strSQL = strSQL & ", ID_ATO_TIPO_MOV = " & Val(GlfID_Ato_Legal_Faixa_Tempo)

            ' The WHERE clause takes its key from the loaded record rather than from the form, so
            ' the row read above is the row updated.
            strSQL &= " WHERE cdMatricula = " & snpHistoricoFaixaTempo("cdMatricula").Value
            strSQL &= " AND sqContrato = " & snpHistoricoFaixaTempo("Sqcontrato").Value
            strSQL &= " AND cdFaixa = " & snpHistoricoFaixaTempo("cdFaixa").Value
            strSQL = strSQL & " AND dtInicioPeriodo = #" & Format6(snpHistoricoFaixaTempo("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
            ' Action statements go through supCreateRecordset in RC_EXCLUSIVO mode. A False result
            ' jumps to the error handler instead of continuing half-written.
            If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                GoTo trata_erro_grava
            End If
            ' Payment rows for this period and sequence are removed so that the insert loop can
            ' rebuild them from the grid.
            strSQL = "DELETE * FROM HistoricoFaixaTempoPagto"
            strSQL = strSQL & " WHERE HistoricoFaixaTempoPagto.CdMatricula = " & glfcdMatricula
            strSQL = strSQL & " AND HistoricoFaixaTempoPagto.SqContrato = " & CStr(glfsqContrato)
            strSQL = strSQL & " AND HistoricoFaixaTempoPagto.CdFaixa = " & Val(mskcdFaixaTempo.Text)
            strSQL &= " AND HistoricoFaixaTempoPagto.nrSequencia = " & snpHistoricoFaixaTempo("nrSequencia").Value
            strSQL = strSQL & " AND HistoricoFaixaTempoPagto.dtInicioperiodo =#" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                GoTo trata_erro_grava
            End If
        End If
        ' Concession rows for the period are always rebuilt: delete everything, then insert one
        ' row per filled grid line. Grid rows removed by the user therefore disappear from the
        ' table.
        strSQL = "DELETE * FROM HistoricoFaixaTempoConcessao"
        strSQL = strSQL & " WHERE HistoricoFaixaTempoConcessao.CdMatricula = " & glfcdMatricula
        strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.SqContrato = " & CStr(glfsqContrato)
        strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.CdFaixa = " & Val(mskcdFaixaTempo.Text)
        strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.dtInicioperiodo =#" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy") & "#"

        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
            GoTo trata_erro_grava
        End If

        ' Called between the bulk deletes and the re-inserts, inside the open transaction.
        DeletaAlteracoesExclusaoGridLicenca()


        ' Only grid rows with both a start date and a day count are written. Other rows are
        ' ignored in the insert pass.
        For i = 1 To UBound6(LocDiasLicenca, 1)
            If LocDiasLicenca(i).campo2 <> "" And LocDiasLicenca(i).campo3 <> "" Then

                strSQL = "INSERT INTO HistoricoFaixaTempoConcessao ("
                strSQL = strSQL + "CdMatricula, "
                strSQL = strSQL + "sqContrato, "
                strSQL = strSQL + "cdFaixa, "
                strSQL = strSQL + "dtInicioPeriodo, "
                strSQL = strSQL + "DtInicioConcessao, "
                strSQL = strSQL + "NrDiasConcedidos, "
                strSQL = strSQL + "dtFimConcessao, "
                strSQL = strSQL + "inFormaConcessao, "
                strSQL = strSQL + "inPagtoMedia, "
                strSQL = strSQL + "inMovimentoFuncao, "
                strSQL = strSQL + "id_Ato_Tipo_Mov, "
                strSQL = strSQL + "Dt_interrLic, "
                strSQL = strSQL + "Id_Ato_Tipo_Mov_InterrLic, "
                strSQL = strSQL + "NR_DIAS_INTERRLIC) "
                strSQL = strSQL + "VALUES ("
                strSQL = strSQL + glfcdMatricula
                strSQL = strSQL & ", " & CStr(glfsqContrato)
                strSQL = strSQL & ", " & Val(mskcdFaixaTempo.Text)
                strSQL = strSQL & ", #" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy") & "#"
                strSQL = strSQL & ", #" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                strSQL = strSQL & ", " & Val(LocDiasLicenca(i).campo3)
                strSQL = strSQL & ", #" & Format6(LocDiasLicenca(i).campo4, "mm/dd/yyyy") & "#"
                strSQL = strSQL & ", """ & supDuplicaAspas(LocDiasLicenca(i).campo5) & """"
                strSQL = strSQL & ", """ & supDuplicaAspas(LocDiasLicenca(i).campo7) & """"
                strSQL = strSQL & ", """ & supDuplicaAspas(LocDiasLicenca(i).campo8) & """"
                ' Optional columns become SQL null when empty: act ids when Val is not positive,
                ' the interruption date when it is not a valid date.
                If Val(LocDiasLicenca(i).campo11) > 0 Then
                    strSQL = strSQL & ", """ & supDuplicaAspas(LocDiasLicenca(i).campo11) & """"
                Else
                    strSQL = strSQL & ", null"
                End If
                If IsDate6(LocDiasLicenca(i).campo12) Then
                    strSQL = strSQL & ", #" & Format6(LocDiasLicenca(i).campo12, "mm/dd/yyyy") & "#"
                Else
                    strSQL = strSQL & ", null"
                End If
                If Val(LocDiasLicenca(i).campo13) > 0 Then
                    strSQL = strSQL & ", """ & supDuplicaAspas(LocDiasLicenca(i).campo13) & """"
                Else
                    strSQL = strSQL & ", null"
                End If

                ' NR_DIAS_INTERRLIC takes Val(campo16), so an empty cell is stored as 0, not null.
                strSQL = strSQL & ", " & Val(LocDiasLicenca(i).campo16)
                strSQL = strSQL + ")"

                If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                    GoTo trata_erro_grava
                End If
                ' Called after each concession insert with the table name, in the same
                ' transaction.
                DeletaFiltroResultado(glfcdMatricula, glfsqContrato, "HistoricoFaixaTempoConcessao", 0)

                ' Each concession also gets a payment row carrying the loaded record's
                ' nrSequencia. The payment start date and portaria come from the form and are the
                ' same for every row.
                strSQL = "INSERT INTO HistoricoFaixaTempoPagto ("
                strSQL = strSQL + "CdMatricula, "
                strSQL = strSQL + "sqContrato, "
                strSQL = strSQL + "cdFaixa, "
                strSQL = strSQL + "nrSequencia, "
                strSQL = strSQL + "dtInicioPeriodo, "
                strSQL = strSQL + "DtInicioConcessao, "
                strSQL = strSQL + "NrDiasConcedidos, "
                strSQL = strSQL + "dtFimConcessao, "
                strSQL = strSQL + "inFormaConcessao,"
                strSQL = strSQL + "dtInicioPgto,"
                strSQL = strSQL + "nrPortaria) "
                strSQL = strSQL + "VALUES ("
                strSQL = strSQL + glfcdMatricula
                strSQL = strSQL & ", " & CStr(glfsqContrato)
                strSQL = strSQL & ", " & Val(mskcdFaixaTempo.Text)
                strSQL &= ", " & snpHistoricoFaixaTempo("nrSequencia").Value
                strSQL = strSQL & ", #" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy") & "#"
                strSQL = strSQL & ", #" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                strSQL = strSQL & ", " & Val(LocDiasLicenca(i).campo3)
                strSQL = strSQL & ", #" & Format6(LocDiasLicenca(i).campo4, "mm/dd/yyyy") & "#"
                strSQL = strSQL & ", """ & supDuplicaAspas(LocDiasLicenca(i).campo5) & """"
                If IsDate6(mskdtInicioPagto.Text) Then
                    strSQL = strSQL & ", #" & Format6(mskdtInicioPagto.Text, "mm/dd/yyyy") & "#"
                Else
                    strSQL = strSQL & ", null"
                End If
                ' The portaria goes in as a quoted string after TrataNulo, while the UPDATE above
                ' writes it as a number.
                strSQL = strSQL & ", """ & supDuplicaAspas(TrataNulo(msknrPortaria.Text, "S")) & """"
                strSQL = strSQL + ")"

                If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                    GoTo trata_erro_grava
                End If
                'inclui afastamento
                If LocDiasLicenca(i).campo5 = "F" Or LocDiasLicenca(i).campo5 = "T" Then
                    If LocDiasLicenca(i).campo5 = "F" Then
                        ' The afastamento with the same start date and motive is deleted first,
                        ' along with its interval rows, so a re-save replaces it instead of
                        ' duplicating it.
                        strSQL = "DELETE * FROM HistoricoAfastamento"
                        strSQL = strSQL & " WHERE HistoricoAfastamento.CdMatricula = " & glfcdMatricula
                        strSQL = strSQL & " AND HistoricoAfastamento.SqContrato = " & CStr(glfsqContrato)
                        strSQL = strSQL & " AND HistoricoAfastamento.DtInicioAfastamento = #" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                        strSQL &= " AND cdMotivoAfastamento = " & snpFaixaTempo("cdAfastamento").Value
                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                            GoTo trata_erro_grava
                        End If
                        strSQL = "DELETE FROM HistoricoAfastamentoIntervalo"
                        strSQL = strSQL & " WHERE HistoricoAfastamentoIntervalo.CdMatricula = " & glfcdMatricula
                        strSQL = strSQL & " AND HistoricoAfastamentoIntervalo.SqContrato = " & CStr(glfsqContrato)
                        strSQL = strSQL & " AND HistoricoAfastamentoIntervalo.DtInicioAfastamento = #" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                        strSQL &= " AND cdAfastamento = " & snpFaixaTempo("cdAfastamento").Value
                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                            GoTo trata_erro_grava
                        End If
                        ' The afastamento ends at the interruption date when one is set, otherwise
                        ' at the concession end. A licence interrupted early therefore records the
                        ' shorter absence.
                        If IsDate6(LocDiasLicenca(i).campo12) Then
                            LocDtFimConcessaoInterrupcao = LocDiasLicenca(i).campo12
                        Else
                            LocDtFimConcessaoInterrupcao = LocDiasLicenca(i).campo4
                        End If
                        strSQL = "INSERT INTO HistoricoAfastamento ("
                        strSQL = strSQL + "CdMatricula, "
                        strSQL = strSQL + "sqContrato, "
                        strSQL = strSQL + "dtInicioAfastamento, "
                        strSQL = strSQL + "dtFimAfastamento, "
                        strSQL = strSQL + "CdMotivoAfastamento, "
                        strSQL = strSQL + "dsObservacao, "
                        strSQL = strSQL + "dtGravacao, "
                        strSQL = strSQL + "cdCID, "
                        strSQL = strSQL + "inParticipaSEFIP, "
                        strSQL = strSQL + "cdEspecieBeneficioINSS, "
                        strSQL = strSQL + "nrBeneficioINSS) "
                        strSQL = strSQL + "VALUES ("
                        strSQL = strSQL + glfcdMatricula
                        strSQL = strSQL & ", " & CStr(glfsqContrato)
                        strSQL = strSQL & ", #" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                        strSQL = strSQL & ", #" & Format6(LocDtFimConcessaoInterrupcao, "mm/dd/yyyy") & "#"
                        strSQL &= ", " & snpFaixaTempo("cdAfastamento").Value
                        strSQL = strSQL & ", ''"
                        ' dtGravacao is stamped with the current date. The other descriptive
                        ' columns are filled with empty strings or zeros.
                        strSQL = strSQL & ", #" & Format6(Now, "mm/dd/yyyy") & "#"
                        strSQL = strSQL & ", ''"
                        strSQL = strSQL & ", 0"
                        strSQL = strSQL & ", 0"
                        strSQL = strSQL & ", 0"
                        strSQL = strSQL + ")"

                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                            GoTo trata_erro_grava
                        End If

                        ' Interval rows are written through the helper with the same dates and
                        ' motive. A False return is treated like a failed statement.
                        If Not GravaHistoricoAfastamentoIntervalos(CDbl(glfcdMatricula), glfsqContrato, LocDiasLicenca(i).campo2, LocDtFimConcessaoInterrupcao, CShort(snpFaixaTempo("cdAfastamento").Value)) Then
                            GoTo trata_erro_grava
                        End If

                    Else
                        'deleta o tempo de serviço
                        strSQL = "Delete * from HISTORICO_TEMPO_SERVICO_REV_FAIXA"
                        strSQL = strSQL & " WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO in("
                        strSQL = strSQL & " Select PKID from HISTORICO_TEMPO_SERVICO_REVERSAO"
                        strSQL = strSQL & " WHERE HISTORICO_TEMPO_SERVICO_REVERSAO.CD_MATRICULA = " & glfcdMatricula
                        strSQL = strSQL & " AND HISTORICO_TEMPO_SERVICO_REVERSAO.SQ_CONTRATO = " & CStr(glfsqContrato)
                        strSQL = strSQL & " AND HISTORICO_TEMPO_SERVICO_REVERSAO.DT_DE = #" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                        strSQL = strSQL & " AND CD_TIPO_MOVIMENTO = 1)"

                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                            GoTo trata_erro_grava
                        End If

                        strSQL = "DELETE * FROM HISTORICO_TEMPO_SERVICO_REVERSAO"
                        strSQL = strSQL & " WHERE HISTORICO_TEMPO_SERVICO_REVERSAO.CD_MATRICULA = " & glfcdMatricula
                        strSQL = strSQL & " AND HISTORICO_TEMPO_SERVICO_REVERSAO.SQ_CONTRATO = " & CStr(glfsqContrato)
                        strSQL = strSQL & " AND HISTORICO_TEMPO_SERVICO_REVERSAO.DT_DE = #" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                        strSQL = strSQL & " AND CD_TIPO_MOVIMENTO = 1"

                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                            GoTo trata_erro_grava
                        End If

                        ' Fetches person, employment-link, harmful-agent, job title and CPF values
                        ' for the reversal row. This fetch exits the sub on failure rather than
                        ' going to the error handler.
                        strSQL = " SELECT F.cdMatricula, P.cdPessoa, F.cdVinculoEmpregaticio, F.cdAgenteNocivo, C.dsCargo, P.NrCpf "
                        strSQL = strSQL & " FROM PESSOA AS P, FUNCIONARIO AS F, CARGO AS C "
                        strSQL = strSQL & " WHERE F.cdMatricula = " & glfcdMatricula
                        strSQL = strSQL & " AND F.SqContrato = " & CStr(glfsqContrato)
                        strSQL = strSQL & " AND F.CdPessoa = P.CdPessoa  "
                        strSQL = strSQL & " AND F.cdCargo = C.cdCargo "

                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_INTERATIVO, glbPlataforma, SnpReverteTempoServico) Then
                            Exit Sub
                        End If

                        ' CD_TIPO_MOVIMENTO 1 must match the value used by the deletes above and
                        ' the re-read below, or a later save would not find and replace this row.
                        strSQL = " INSERT INTO HISTORICO_TEMPO_SERVICO_REVERSAO ( "
                        strSQL = strSQL & " CD_PESSOA, "
                        strSQL = strSQL & " DT_DE, "
                        strSQL = strSQL & " DT_ATE, "
                        strSQL = strSQL & " CD_MATRICULA, "
                        strSQL = strSQL & " SQ_CONTRATO, "
                        strSQL = strSQL & " CD_TIPO_MOVIMENTO, "
                        strSQL = strSQL & " CD_TIPO_EMPRESA, "
                        strSQL = strSQL & " CD_VINCULO_EMPREGATICIO, "
                        strSQL = strSQL & " CD_AGENTE_NOCIVO, "
                        strSQL = strSQL & " NM_CARGO, "
                        strSQL = strSQL & " NM_EMPRESA, "
                        strSQL = strSQL & " NR_INSCRICAO, "
                        strSQL = strSQL & " TP_INSCRICAO, "
                        strSQL = strSQL & " DS_SITUACAO, "
                        strSQL = strSQL & " IN_SITUACAO) "
                        strSQL = strSQL & " VALUES ( "
                        strSQL = strSQL & SnpReverteTempoServico("cdPessoa").Value
                        strSQL = strSQL & ", #" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                        strSQL = strSQL & ", #" & Format6(LocDiasLicenca(i).campo4, "mm/dd/yyyy") & "#"
                        strSQL = strSQL & ", " & glfcdMatricula
                        strSQL = strSQL & ", " & CStr(glfsqContrato)
                        strSQL = strSQL & ", 1"
                        strSQL = strSQL & ", 0 "
                        strSQL &= ", " & SnpReverteTempoServico("cdVinculoEmpregaticio").Value
                        strSQL &= ", " & SnpReverteTempoServico("cdAgenteNocivo").Value
                        ' The job title has its single quotes doubled, and a null becomes an empty
                        ' string through the & "" concatenation.
                        strSQL &= ", '" & Replace(SnpReverteTempoServico("DsCargo").Value & "", "'", "''") & "'"
                        strSQL = strSQL & ", ' 1' "
                        strSQL &= ", " & SnpReverteTempoServico("nrCPF").Value
                        strSQL = strSQL & ", 2 "
                        strSQL = strSQL & ", 'S' "
                        strSQL = strSQL & ", 0 "
                        strSQL = strSQL & ")"

                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                            GoTo trata_erro_grava
                        End If

                        ' The new row is read back by its natural key to get its generated PKID.
                        ' The query's result is read through glbSnapShot, not a named recordset.
                        strSQL = "Select * from HISTORICO_TEMPO_SERVICO_REVERSAO"
                        strSQL &= " where CD_PESSOA =" & SnpReverteTempoServico("cdPessoa").Value
                        strSQL = strSQL & " and DT_DE =#" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                        strSQL = strSQL & " and CD_MATRICULA =" & glfcdMatricula
                        strSQL = strSQL & " and SQ_CONTRATO =" & CStr(glfsqContrato)
                        strSQL = strSQL & " and CD_TIPO_MOVIMENTO = 1"

                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_INTERATIVO, glbPlataforma) Then
                            GoTo trata_erro_grava
                        End If

                        If Not (glbSnapShot.EOF) Then

                            ' Links a single band row (CD_FAIXA 0) to the reversal just inserted.
                            ' This happens only when the read-back found it.
                            strSQL = "INSERT INTO HISTORICO_TEMPO_SERVICO_REV_FAIXA ("
                            strSQL = strSQL & " FK_HISTORICO_TEMPO_SERVICO_REVERSAO,"
                            strSQL = strSQL & " CD_FAIXA,"
                            strSQL = strSQL & " IN_SITUACAO"
                            strSQL = strSQL & " )"
                            strSQL = strSQL & " Values ("
                            strSQL &= glbSnapShot("PKID").Value & ","
                            strSQL = strSQL & " 0,"
                            strSQL = strSQL & " 0"
                            strSQL = strSQL & ")"

                            If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                                GoTo trata_erro_grava
                            End If
                        End If

                        glbSnapShot.Close()
                        SnpReverteTempoServico.Close()

                    End If

                Else

                    ' Competence is the first day of the concession's month. A start on day 15 of
                    ' month M gives day 01 of M, formatted mm/dd/yyyy for the SQL literal.
                    locCompetencia = Format6("01/" & Format6(LocDiasLicenca(i).campo2, "mm/yyyy"), "mm/dd/yyyy")
                    bytSqHab = 1
                    ' "B" posts to the concession month with calculation type 9 and habilitação 1.
                    ' "C" posts to the previous month with type 10 and the open complementary
                    ' habilitação. "P" uses neither value, only locCompetencia.
                    If LocDiasLicenca(i).campo5 = "B" Then
                        strCompetencia = Format6("01/" & Format6(LocDiasLicenca(i).campo2, "mm/yyyy"), "mm/dd/yyyy")
                        intCdVerbaD = 9
                        bytSqHab = 1
                    ElseIf LocDiasLicenca(i).campo5 = "C" Then
                        strCompetencia = Format6(DateAdd6("m", -1, "01/" & Format6(LocDiasLicenca(i).campo2, "mm/yyyy")), "mm/dd/yyyy")
                        intCdVerbaD = 10
                        bytSqHab = BuscaHabilitacaoFolhaComplem(DateAdd6("m", -1, "01/" & Format6(LocDiasLicenca(i).campo2, "mm/yyyy")))
                    End If
                    ' A missing complementary habilitação (0) falls back to 1 so that the key is
                    ' never zero.
                    If bytSqHab = 0 Then
                        bytSqHab = 1
                    End If

                    If LocDiasLicenca(i).campo5 = "P" Then

                        ' Parcels for this concession from its competence month onward are deleted
                        ' and one parcel is inserted. Earlier months' parcels are kept.
                        strSQL = "Delete * from HIST_TEMPO_SERVICO_PARCELA"
                        strSQL = strSQL & " where CD_MATRICULA =" & glfcdMatricula
                        strSQL = strSQL & " and SQ_CONTRATO =" & CStr(glfsqContrato)
                        strSQL = strSQL & " and CD_FAIXA =" & Val(mskcdFaixaTempo.Text)
                        strSQL = strSQL & " and DT_INICIO_PERIODO =#" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy") & "#"
                        strSQL = strSQL & " and DT_INICIO_CONCESSAO =#" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#"
                        strSQL = strSQL & " and DT_COMPETENCIA >=#" & locCompetencia & "#"

                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                            GoTo trata_erro_grava
                        End If

                        strSQL = "INSERT INTO HIST_TEMPO_SERVICO_PARCELA ("
                        strSQL = strSQL & "   CD_MATRICULA,"
                        strSQL = strSQL & "   SQ_CONTRATO,"
                        strSQL = strSQL & "   CD_FAIXA,"
                        strSQL = strSQL & "   DT_INICIO_PERIODO,"
                        strSQL = strSQL & "   DT_INICIO_CONCESSAO,"
                        strSQL = strSQL & "   DT_COMPETENCIA,"
                        strSQL = strSQL & "   VL_MENSAL,"
                        strSQL = strSQL & "   NR_HORAS,"
                        strSQL = strSQL & "   NR_DIAS_ABONO,"
                        strSQL = strSQL & "   VL_MONTANTE,"
                        strSQL = strSQL & "   VL_SALDO,"
                        strSQL = strSQL & "   VL_PARCELA,"
                        strSQL = strSQL & "   IN_SITUACAO"
                        strSQL = strSQL & "   )"
                        strSQL = strSQL & "Values ("
                        strSQL = strSQL & glfcdMatricula & ","
                        strSQL = strSQL & CStr(glfsqContrato) & ","
                        strSQL = strSQL & Val(mskcdFaixaTempo.Text) & ","
                        strSQL = strSQL & "#" & Format6(mskdtInicioPeriodo.Text, "mm/dd/yyyy") & "#,"
                        strSQL = strSQL & "#" & Format6(LocDiasLicenca(i).campo2, "mm/dd/yyyy") & "#,"
                        strSQL = strSQL & "#" & locCompetencia & "#,"
                        strSQL = strSQL & 0 & ","
                        ' The monthly hours come from the employee's work scale. A scale with zero
                        ' hours rolls back everything written so far, shows a message and jumps to
                        ' proximo. The save is abandoned, not just the row.
                        intCdEscala = BuscaInformacaoFuncionario(glfcdMatricula, CStr(glfsqContrato), "cdEscalaTrabalho")
                        dblHoras = funEscalaHorasMes(intCdEscala)
                        If dblHoras = 0 Then
                            Call supRollback()
                            supSMsgBox("Não foi possível gerar o movimento variável, verifique o número de horas mensais da escala " & CStr(intCdEscala) & ".", vbExclamation)
                            GoTo proximo
                        Else
                            If Val(dblHoras) = 0 Or Val(LocDiasLicenca(i).campo3) = 0 Then
                                dblVlPagtoDia = (0)
                            Else
                                ' Value = hours/30 with 0.00009 added before cutting to 4 places,
                                ' times the days, cut to 2 places (taking TruncaDecimal as
                                ' cutting). With 200 hours: 6.66666+0.00009=6.66675, so 6.6667.
                                ' Times 10 days gives 66.667, so 66.66. An exact 180 hours stays
                                ' 6.0000.
                                dblVlPagtoDia = TruncaDecimal(dblHoras / 30 + 0.00009, 4)
                                dblVlPagtoDia = dblVlPagtoDia * Val(LocDiasLicenca(i).campo3)
                                dblVlPagtoDia = TruncaDecimal(dblVlPagtoDia, 2)
                            End If
                        End If

                        ' In column order, VL_MENSAL gets 0, NR_HORAS gets the computed value,
                        ' NR_DIAS_ABONO gets the days, and the three amount columns get 0 with
                        ' IN_SITUACAO 'S'.
                        strSQL = strSQL & supConverteNumeroFormatoAmericano(dblVlPagtoDia) & ","
                        strSQL = strSQL & Val(LocDiasLicenca(i).campo3) & ","
                        strSQL = strSQL & 0 & ","
                        strSQL = strSQL & 0 & ","
                        strSQL = strSQL & 0 & ","
                        strSQL = strSQL & "'S'"

                        strSQL = strSQL & ")"
                    Else
                        'deleta variavel para tratar possiveis retificacoes
                        strSQL = "DELETE * FROM MovimentoVariavel"
                        strSQL = strSQL & " WHERE CdMatricula = " & glfcdMatricula
                        strSQL = strSQL & " AND SqContrato = " & CStr(glfsqContrato)
                        strSQL = strSQL & " AND TpCalculo =" & intCdVerbaD
                        strSQL = strSQL & " AND dtCompetencia = #" & strCompetencia & "#"
                        strSQL = strSQL & " AND sqHabilitacao =" & bytSqHab
                        strSQL &= " AND CdVerba = " & snpFaixaTempo("cdVerbaFaixa").Value
                        ' sqMovimento is built as text: band code, then nrSequencia, then an
                        ' eight-digit yyyymmdd date. Band 3 with sequence 2 gives "32" followed by
                        ' the date digits. The delete takes its date from campo17.
                        strSQL = strSQL & " AND sqMovimento = " & Val(mskcdFaixaTempo.Text) & CStr(snpHistoricoFaixaTempo("nrSequencia").Value) & Format6(LocDiasLicenca(i).campo17, "yyyymmdd")
                        strSQL = strSQL & " AND InRetificacao = 'B'"

                        If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                            GoTo trata_erro_grava
                        End If

                        strSQL = "INSERT INTO MovimentoVariavel ("
                        strSQL = strSQL + "CdMatricula, "
                        strSQL = strSQL + "SqContrato, "
                        strSQL = strSQL + "TpCalculo, "
                        strSQL = strSQL + "sqHabilitacao, "
                        strSQL = strSQL + "sqIntegracao, "
                        strSQL = strSQL + "cdverba, "
                        strSQL = strSQL + "inRetificacao, "
                        strSQL = strSQL + "SqMovimento, "
                        strSQL = strSQL + "DtCompetencia, "
                        strSQL = strSQL + "vlMovimento, "
                        strSQL = strSQL + "vlComplemento) "
                        strSQL = strSQL + "VALUES ("
                        strSQL = strSQL + glfcdMatricula
                        strSQL = strSQL & ", " & CStr(glfsqContrato)
                        strSQL = strSQL & ", " & intCdVerbaD
                        strSQL = strSQL & ", " & bytSqHab
                        strSQL = strSQL & ", " & 0
                        strSQL &= ", " & snpFaixaTempo("cdVerbaFaixa").Value
                        strSQL = strSQL & ", """ & supDuplicaAspas("B") & """"
                        ' The inserted sqMovimento uses campo2's date in the same band-code and
                        ' sequence pattern.
                        strSQL = strSQL & ", " & Val(mskcdFaixaTempo.Text) & CStr(snpHistoricoFaixaTempo("nrSequencia").Value) & Format6(LocDiasLicenca(i).campo2, "yyyymmdd")
                        strSQL = strSQL & ", #" & strCompetencia & "#"

                        intCdEscala = BuscaInformacaoFuncionario(glfcdMatricula, CStr(glfsqContrato), "cdEscalaTrabalho")

                        dblHoras = funEscalaHorasMes(intCdEscala)
                        If dblHoras = 0 Then
                            Call supRollback()
                            supSMsgBox("Não foi possível gerar o movimento variável, verifique o número de horas mensais da escala " & CStr(intCdEscala) & ".", vbExclamation)
                            GoTo proximo
                        Else
                            If Val(dblHoras) = 0 Or Val(LocDiasLicenca(i).campo3) = 0 Then
                                dblVlPagtoDia = (0)
                            Else
                                dblVlPagtoDia = TruncaDecimal(dblHoras / 30 + 0.00009, 4)
                                dblVlPagtoDia = dblVlPagtoDia * Val(LocDiasLicenca(i).campo3)
                                dblVlPagtoDia = TruncaDecimal(dblVlPagtoDia, 2)
                            End If
                        End If

                        strSQL = strSQL & ", " & supConverteNumeroFormatoAmericano(dblVlPagtoDia)
                        ' vlComplemento holds the day count as text, for example "10 Dias", with
                        ' quotes doubled.
                        strSQL = strSQL & ", '" & Replace(LocDiasLicenca(i).campo3, "'", "''") & " Dias'"

                        strSQL = strSQL + ")"


                        ' For a "C" row with campo15 at zero, the calculation of the month before
                        ' glbDtRef is removed for type 10 and the habilitação in campo14.
                        If intCdVerbaD = 10 And Val(LocDiasLicenca(i).campo15) = 0 Then

                            Call DeletaCalculoMatricula(
                                  BuscaInformacaoFuncionario(glfcdMatricula, CStr(glfsqContrato), "cdPessoa"),
                                  glfcdMatricula,
                                  glfsqContrato, DateAdd6("m", -1, glbDtRef),
                                  10,
                                  Val(LocDiasLicenca(i).campo14),
                                  False, False, False, 0, True, 0)

                        End If
                    End If

                    ' Runs whichever INSERT the branch above built, either the parcel or the
                    ' MovimentoVariavel row.
                    If Not supCreateRecordset(strSQL, SQL_SNAPSHOT, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RC_EXCLUSIVO, glbPlataforma) Then
                        GoTo trata_erro_grava
                    End If
                End If
            End If
        Next

        'log
        For i = 1 To UBound6(LocDiasLicencaAnt, 1)
            flgExclusao = True
            For intPesq = 1 To UBound6(LocDiasLicenca, 1)
                If LocDiasLicenca(intPesq).campo2 = LocDiasLicencaAnt(i).campo2 And LocDiasLicenca(intPesq).campo5 = LocDiasLicencaAnt(i).campo5 Then
                    flgExclusao = False
                    If LocDiasLicenca(intPesq).campo8 <> LocDiasLicencaAnt(i).campo8 Then
                        ' Flag values "0" are shown as "Não" and anything else as "Sim" in the log
                        ' text.
                        Call GravaLogCadastroAtualizacao(CStr(12), "ALT", CStr(1), glfcdMatricula & " " & glfsqContrato, " Movto Função: ", If(LocDiasLicencaAnt(i).campo8 = "0", "Não", "Sim"), "; Início Período: " & mskdtInicioPeriodo.Text & "; Ini. Conc.: " & LocDiasLicencaAnt(i).campo2 & "; Movto de Contr.:" & If(LocDiasLicenca(intPesq).campo8 = "0", "Não", "Sim"))
                    End If
                    If LocDiasLicenca(intPesq).campo3 <> LocDiasLicencaAnt(i).campo3 Then
                        Call GravaLogCadastroAtualizacao(CStr(12), "ALT", CStr(1), glfcdMatricula & " " & glfsqContrato, " Dias: ", LocDiasLicencaAnt(i).campo3, "; Início Período: " & mskdtInicioPeriodo.Text & "; Ini. Conc.: " & LocDiasLicencaAnt(i).campo2 & "; Dias: " & LocDiasLicenca(intPesq).campo3)
                    End If
                    If LocDiasLicenca(intPesq).campo7 <> LocDiasLicencaAnt(i).campo7 Then
                        Call GravaLogCadastroAtualizacao(CStr(12), "ALT", CStr(1), glfcdMatricula & " " & glfsqContrato, " Pagto Média: ", BuscaDescricaoPagtoMedia(LocDiasLicencaAnt(i).campo7), "; Início Período: " & mskdtInicioPeriodo.Text & "; Ini. Conc.: " & LocDiasLicencaAnt(i).campo2 & "; Pagto Média: " & BuscaDescricaoPagtoMedia(LocDiasLicenca(intPesq).campo7))
                    End If
                    If LocDiasLicenca(intPesq).campo12 <> LocDiasLicencaAnt(i).campo12 Then
                        Call GravaLogCadastroAtualizacao(CStr(12), "ALT", CStr(1), glfcdMatricula & " " & glfsqContrato, " Data de Interrupção: ", LocDiasLicencaAnt(i).campo12, "; Início Período: " & mskdtInicioPeriodo.Text & "; Ini. Conc.: " & LocDiasLicencaAnt(i).campo2 & "; Data de Interrupção: " & LocDiasLicenca(intPesq).campo12)
                    End If
                    If LocDiasLicenca(intPesq).campo5 <> LocDiasLicencaAnt(i).campo5 Then
                        strConc = BuscaDescricaoFormaConcessao(LocDiasLicenca(intPesq).campo5)
                        Call GravaLogCadastroAtualizacao(CStr(12), "ALT", CStr(1), glfcdMatricula & " " & glfsqContrato, " Forma de Conc.: ", LocDiasLicencaAnt(i).campo5, "; Início Período: " & mskdtInicioPeriodo.Text & "; Ini. Conc.: " & LocDiasLicencaAnt(i).campo2 & "; Forma Conc.: " & LocDiasLicenca(intPesq).campo5)

                    End If
                End If
            Next
            ' The exclusion entry carries all the old row's values. The contract-movement flag
            ' appears only when GlfInPagamentoPecunia is set.
            If flgExclusao Then
                strConc = BuscaDescricaoFormaConcessao(LocDiasLicencaAnt(i).campo5)

                Call GravaLogCadastroAtualizacao(CStr(12), "EXC", CStr(1), glfcdMatricula & " " & glfsqContrato, " ", "", " Início Período: " & mskdtInicioPeriodo.Text & "; Ini. Conc.: " & LocDiasLicencaAnt(i).campo2 & "; Dias: " & LocDiasLicencaAnt(i).campo3 & "; Forma Conc.:" & strConc & "; Pagto Média: " & BuscaDescricaoPagtoMedia(LocDiasLicencaAnt(i).campo7) & If(GlfInPagamentoPecunia, "; Movto de Contr.:" & If(LocDiasLicencaAnt(i).campo8 = "0", "Não", "Sim"), "") & "; Data de Interrupção: " & LocDiasLicencaAnt(i).campo12)
            End If
        Next i
        ' Dated current rows with no match in the loaded grid are logged as "INC" with their full
        ' values.
        For intPesq = 1 To UBound6(LocDiasLicenca, 1)
            flgExclusao = True
            If IsDate6(LocDiasLicenca(intPesq).campo2) Then
                For i = 1 To UBound6(LocDiasLicencaAnt, 1)
                    If LocDiasLicenca(intPesq).campo2 = LocDiasLicencaAnt(i).campo2 And LocDiasLicenca(intPesq).campo5 = LocDiasLicencaAnt(i).campo5 Then
                        flgExclusao = False
                    End If
                Next
                If flgExclusao Then
                    strConc = BuscaDescricaoFormaConcessao(LocDiasLicenca(intPesq).campo5)
                    Call GravaLogCadastroAtualizacao(CStr(12), "INC", CStr(1), glfcdMatricula & " " & glfsqContrato, " ", "", " Início Período: " & mskdtInicioPeriodo.Text & "; Ini. Conc.: " & LocDiasLicenca(intPesq).campo2 & "; Dias: " & LocDiasLicenca(intPesq).campo3 & "; Forma Conc.:" & strConc & "; Pagto Média: " & BuscaDescricaoPagtoMedia(LocDiasLicenca(intPesq).campo7) & If(GlfInPagamentoPecunia, "; Movto de Contr.:" & If(LocDiasLicenca(intPesq).campo8 = "0", "Não", "Sim"), "") & "; Data de Interrupção: " & LocDiasLicenca(intPesq).campo12)
                End If
            End If
        Next

        ' After the user confirmed removing the ficha, the reference month's calculation is
        ' deleted for type 9 and habilitação 1, before the commit.
        If bytExclVarPagto Then
            DeletaCalculoMatricula(
                BuscaInformacaoFuncionario(glfcdMatricula, CStr(glfsqContrato), "cdPessoa"),
                glfcdMatricula, glfsqContrato, glbDtRef, 9, 1,
                False, False, False, 0, True, 0)
        End If


        'fecha transacao
        supCommitTrans()

        ' Closed only on the path that committed. Every exit through proximo, including the
        ' no-date path, clears the form.
        snpHistoricoFaixaTempo.Close()

    End If

proximo:
    supLimpaForm(MyBase.Form)
    Screen6.MousePointer = MousePointerConstants.vbDefault
    Exit Sub

trata_erro_grava:
    ' supVerificaErro decides the outcome. Result 1 retries the failing statement with Resume.
    ' Result 2 clears the form and restores the pointer.
    Select Case supVerificaErro(VB.Err)
        Case 1
            Resume
        Case 2
            Call supLimpaForm(MyBase.Form)
            Screen6.MousePointer = MousePointerConstants.vbDefault
    End Select
End Sub
End Class
