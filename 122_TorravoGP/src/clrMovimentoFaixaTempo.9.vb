' Drives an employee's time-band record screen and a per-level totals report. Leaving the
' band-code field looks the band up against the employee's movements. From the band's return and
' concession criteria, it labels the band and enables or disables the leave-days frame and the
' ordinance, payment-start and process fields. The leave-days grid is backed by the array
' LocDiasLicenca: Fetch reads its fields by column, row insert grows it, and row delete removes a
' row through ExcluiLinhaDiasLicenca and recomputes granted and balance days. The report helpers
' keep per-level state in locTabNiveis, filled from the current row of snpControleQuebra and
' printed only when employees were counted. Most handlers filter by glfcdMatricula and
' glfsqContrato, so these must be set first.
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUDELETA
Imports SULibrary.modSUGRID
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports Torravo.GP.modComum
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class clrMovimentoFaixaTempo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Prints the footer for one lotação level: the level's name and its employee count. Nothing is
    ''' printed when the level is deeper than the chosen totalization level or no employee was
    ''' counted at that level.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)

        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao OrElse locTabNiveis(Nivel).reglidos = 0 Then
            Exit Sub
        End If

        ' A page break is requested only when the current break level is within the page-break
        ' depth and glbSaltouPagina is not already set.
        If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
            locSaltarDePagina = -1
        End If

        ' Flags here use -1, the VB value of True; this raises the header flag for the printing
        ' routines.
        locImprimeCabecalho = -1

        ' A pending total gets one blank separator line, and the flag is cleared so the separator
        ' is not repeated.
        If locImprimeTotal Then
            supImprimeLinha("", "")
            locImprimeTotal = 0
        End If

        supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
        ' The count is placed after 58 spaces and formatted into the four-character "@@@@" field,
        ' so counts up to four digits line up in one column.
        supImprimeLinha((String6(58, " ") & "Número de Funcionários: " & Format6(locTabNiveis(Nivel).reglidos, "@@@@", 0, 0)), "")

    End Sub

    ''' <summary>
    ''' Appends an empty element to LocDiasLicenca while keeping the existing rows.
    ''' </summary>
    Private Sub IncluiNovaLinhaDiasLicenca()

        ReDim Preserve LocDiasLicenca(VB6ArrayMethods.UBound6(LocDiasLicenca, 1) + 1)

        ' The grid row count is the array's upper bound, not its length, so element 0 is not
        ' shown: with elements 0 to 3 the grid gets 3 rows. The totals loop in RowDelete likewise
        ' starts at 1.
        trgDiasLicenca.Rows = VB6ArrayMethods.UBound6(LocDiasLicenca, 1)
        trgDiasLicenca.Refresh(0)

    End Sub

    ''' <summary>
    ''' Resets one entry of locTabNiveis. A nonzero ZeraNivel blanks the level number, code and
    ''' name, while zero loads them from the current row of snpControleQuebra. In both cases the
    ''' employee counter restarts at 0.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)
        If ZeraNivel Then

            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""

        Else

            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' The display name is the lotação code passed through the mask in locMascara, then a
            ' hyphen, then the lotação name.
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        locTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Opens snpHistoricoFaixaTempo with history rows for the current employee contract and band
    ''' code, filtered by the period situation chosen in the option buttons.
    ''' </summary>
    Private Sub LeituraHistoricoFaixaTempo()

        glbSQL = "SELECT * FROM HistoricoFaixaTempo, HistoricoFaixaTempoConcessao"
        glbSQL = glbSQL & " WHERE HistoricoFaixaTempo.CdMatricula = " & glfcdMatricula
        glbSQL = glbSQL & " AND HistoricoFaixaTempo.SqContrato = " & glfsqContrato
        ' Val turns an empty or non-numeric band code into 0.
        glbSQL = glbSQL & " AND HistoricoFaixaTempo.CdFaixa = " & Val(mskcdFaixaTempo.Text)

        ' Finds the index of the first selected option among the four situation buttons.
        For i = 0 To 3
            If OptInSituacaoPeriodo(i).Value Then
                Exit For
            End If

        Next
        glbSQL = glbSQL & " AND HistoricoFaixaTempo.InSituacao = """
        ' The situation code is the first letter of the chosen option's caption, upper-cased. A
        ' caption starting with "L" is stored as "C" instead. The value is wrapped in double
        ' quotes inside the SQL text.
        glbSQL = glbSQL & UCase(If(VB.Left(OptInSituacaoPeriodo(i).Text, 1) = "L", "C", VB.Left(OptInSituacaoPeriodo(i).Text, 1))) & """"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.IsSecondaryDynaset, _
            glbPlataforma, snpHistoricoFaixaTempo) Then

            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' On entering the band-code field with an empty or zero code, pre-fills it with a band code
    ''' already linked to the employee's contract.
    ''' </summary>
    Public Sub mskCdFaixaTempo_Enter()

        Try
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            If Val(mskcdFaixaTempo.Text) = 0 Then
                ' Without a current employee matrícula the query has nothing to filter on, so no
                ' code is suggested.
                If glfcdMatricula = "" Then
                    Exit Sub
                End If
                glbSQL = "SELECT Distinct HistoricoFaixaTempo.cdfaixa"
                glbSQL = glbSQL & " FROM HistoricoFaixaTempo"

                glbSQL = glbSQL & " WHERE   HistoricoFaixaTempo.cdMatricula = " & glfcdMatricula
                glbSQL = glbSQL & " AND   HistoricoFaixaTempo.sqContrato = " & glfsqContrato
                ' No target recordset is passed here; the result is read from glbSnapShot below.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.IsSecondaryDynaset, glbPlataforma) Then

                    Exit Sub
                End If
                ' Only the first distinct code returned is used. When none exists, the field stays
                ' as it was.
                If glbSnapShot.EOF = False Then
                    mskcdFaixaTempo.Text = glbSnapShot("cdFaixa").Value
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the band code on leaving the field, loads the band's settings and adjusts the
    ''' dependent controls.
    ''' </summary>
    Public Sub mskCdFaixaTempo_Leave()

        Try
            If Not supValidaCampo(mskcdFaixaTempo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdFaixaTempo) Then
                Exit Sub
            End If
            ' A code that evaluates to 0 is treated as not entered and leaves the screen
            ' unchanged.
            If Val(mskcdFaixaTempo.Text) = 0 Then
                Exit Sub
            End If
            If mskcdFaixaTempo.Text = "" Then
                Call supSMsgBox("Informe a Faixa de Tempo.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskcdFaixaTempo)
                Exit Sub
            End If

            ' Falls back to the global employee and contract when the form has none, so the query
            ' below has values to filter on.
            If glfcdMatricula = "" And glbCdMatricula <> "" And glbCdMatricula <> "0" Then
                glfcdMatricula = glbCdMatricula
                glfsqContrato = glbSqContrato
            End If
            glbSQL = "SELECT FT.cdVerbaFaixa, FT.dsFaixa, FT.InRetorno, FT.InCriterioConcessao, FT.nrCiclosAbonar,"
            glbSQL = glbSQL & " FT.CdAfastamento, FT.InCriterioInicio, FT.dtInicioFaixa, FT.InPagamentoPecunia, FT.nrDiasLicenca, "
            glbSQL = glbSQL & " FT.dtFimFaixa FROM FaixaTempo FT , MovimentoFaixaTempo "
            glbSQL = glbSQL & " WHERE FT.CdFaixa = " & Val(mskcdFaixaTempo.Text)
            glbSQL = glbSQL & " and (MovimentoFaixaTempo.cdMatricula = " & glfcdMatricula
            glbSQL = glbSQL & " AND MovimentoFaixaTempo.sqContrato = " & glfsqContrato & ") "
            glbSQL = glbSQL & " AND FT.cdFaixa = MovimentoFaixaTempo.cdFaixa "

            ' Because of the join with MovimentoFaixaTempo, a band with no movement for this
            ' contract also returns no rows and gets the "not registered" message.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.IsSecondaryDynaset, glbPlataforma, snpFaixaTempo) Then

                Exit Sub
            End If
            If snpFaixaTempo.EOF Then
                Call supSMsgBox("Faixa de Tempo não cadastrada.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskcdFaixaTempo)
                Exit Sub
            End If
            GlfInPagamentoPecunia = snpFaixaTempo("InPagamentoPecunia").Value
            ' A band with a positive number of leave days is flagged as a licença-prêmio band.
            locFaixaEhLicenccaPremio = snpFaixaTempo("nrDiasLicenca").Value > 0
            mskcdFaixaTempo.Description = snpFaixaTempo("dsFaixa").Value
            ' The return-type letter adds a suffix to the description: D for leave/abono days, P
            ' for number of periods, F and C for function and position band progression, and V for
            ' pay-item progression. Any other letter leaves the description unchanged.
            If snpFaixaTempo("inRetorno").Value = "D" Then
                mskcdFaixaTempo.Description = mskcdFaixaTempo.Description & " (Dias Licença/Abono)"
            Else
                If snpFaixaTempo("inRetorno").Value = "P" Then
                    mskcdFaixaTempo.Description = mskcdFaixaTempo.Description & " (Número de Períodos)"
                Else
                    If snpFaixaTempo("inRetorno").Value = "F" Then
                        mskcdFaixaTempo.Description = mskcdFaixaTempo.Description & " (Progressão Fxa Função)"
                    Else
                        If snpFaixaTempo("inRetorno").Value = "C" Then
                            mskcdFaixaTempo.Description = mskcdFaixaTempo.Description & " (Progressão Fxa Cargo)"
                        Else
                            If snpFaixaTempo("inRetorno").Value = "V" Then
                                mskcdFaixaTempo.Description = mskcdFaixaTempo.Description & " (Progressão Verba)"
                            End If
                        End If
                    End If
                End If
            End If
            ' The leave-days frame is disabled only for return types P and F. Every other type,
            ' including C and V, keeps it enabled.
            If snpFaixaTempo("inRetorno").Value = "P" Or snpFaixaTempo("inRetorno").Value = "F" Then
                frmDiasLicenca.Enabled = False
            Else
                frmDiasLicenca.Enabled = True
            End If
            ' The ordinance, payment-start and process fields are editable only when the
            ' concession criterion is "P".
            If snpFaixaTempo("inCriterioConcessao").Value <> "P" Then
                msknrPortaria.Enabled = False
                mskdtInicioPagto.Enabled = False
                msknrProcesso.Enabled = False
            Else
                msknrPortaria.Enabled = True
                mskdtInicioPagto.Enabled = True
                msknrProcesso.Enabled = True
            End If
            ' Once the code is accepted, the band-code field and the lookup button are locked.
            mskcdFaixaTempo.Enabled = False
            CmdBotaoConsultaEspecifica.Enabled = False
            LocInConfirmaCancela = 0
            ' The previous-periods value below is read only when an employee is on screen.
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If
            glbSQL = "SELECT nrPeriodosAnteriorGP FROM MovimentoFaixaTempo"
            glbSQL = glbSQL & " WHERE CdMatricula = " & glfcdMatricula
            glbSQL = glbSQL & " AND SqContrato = " & glfsqContrato
            glbSQL = glbSQL & " AND CdFaixa = " & Val(mskcdFaixaTempo.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.IsSecondaryDynaset, glbPlataforma, SnpPeriodoAnteriorInicioGP) Then

                Exit Sub
            End If
            ' With no movement row, the label keeps its earlier caption; a null or empty count
            ' clears it.
            If Not SnpPeriodoAnteriorInicioGP.EOF Then
                If Not IsNullOrEmpty(SnpPeriodoAnteriorInicioGP("nrPeriodosAnteriorGP").Value) Then
                    lbPeriodoAnteriorGP.Caption = Str6(SnpPeriodoAnteriorInicioGP("nrPeriodosAnteriorGP").Value)
                Else
                    lbPeriodoAnteriorGP.Caption = ""
                End If
            End If
            SnpPeriodoAnteriorInicioGP.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the payment-start date on leaving the field. An empty value is accepted.
    ''' </summary>
    Public Sub mskdtInicioPagto_Leave()

        Try
            If Not supValidaCampo(mskdtInicioPagto) Then
                Exit Sub
            End If

            If mskdtInicioPagto.Text = "" Then
                Exit Sub
            End If

            If Not IsDate6(mskdtInicioPagto.Text) Then
                Call supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskdtInicioPagto)
                Exit Sub
            End If
            ' Dates are compared as "yyyy/mm" strings. With a four-digit year and a two-digit
            ' month, text order matches calendar order, and the day is ignored, so any day in the
            ' payroll month passes. The warning does not return focus, so the earlier date is
            ' kept.
            If Format6(mskdtInicioPagto.Text, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                Call supSMsgBox("Data de início de pagamento não deve ser menor que da Data da Folha.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the period start date and then refreshes the history read.
    ''' </summary>
    Public Sub mskdtInicioPeriodo_Leave()

        Try
            ' Validation is skipped when focus moves to one of the four period navigation buttons,
            ' so navigation is not blocked by the date field.
            If Me.Form.ActiveControl6 Is cmdPrimeiroPeriodoFxTpo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPeriodoAnteriorFxTpo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdProximoPeriodoFxTpo Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoPeriodoFxTpo Then Exit Sub
            ' An empty start date is accepted without refreshing the history.
            If mskdtInicioPeriodo.Text = "" Then Exit Sub
            If Not supValidaData(mskdtInicioPeriodo, mskdtInicioPeriodo) Then
                supVoltaCampo(mskdtInicioPeriodo)
                Exit Sub
            End If
            If Not IsDate6(mskdtInicioPeriodo.Text) Then
                supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtInicioPeriodo)
                Exit Sub
            End If
            ' Only a non-empty date that passes both checks reaches the history refresh.
            AtualizaLeituraHistoricoFaixaTempo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrPortaria_Leave()

        Try
            ' Only the validation call runs here; its Boolean result is not checked.
            supValidaCampo(msknrPortaria)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Each of the four situation buttons routes to the same shared handler.
    ''' </summary>
    Public Sub OptInSituacaoPeriodo_000_Click()
        OptInSituacaoPeriodo_Click()
    End Sub

    Public Sub OptInSituacaoPeriodo_001_Click()
        OptInSituacaoPeriodo_Click()
    End Sub

    Public Sub OptInSituacaoPeriodo_002_Click()
        OptInSituacaoPeriodo_Click()
    End Sub

    Public Sub OptInSituacaoPeriodo_003_Click()
        OptInSituacaoPeriodo_Click()
    End Sub

    ''' <summary>
    ''' Changing the period situation re-runs the start-date button action. This happens only with a
    ''' nonzero matrícula on screen and while the period has no end date.
    ''' </summary>
    Private Sub OptInSituacaoPeriodo_Click()

        Try
            If Val(txtCdMatricula.Text) = 0 Then Exit Sub
            If Trim(mskdtFimPeriodo.Text) <> "" Then Exit Sub

            Call mskdtInicioPeriodo_ButtonClick()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 8, 10 and 11 are passed over by sending TAB, so the cursor does not rest on them,
    ''' and the row is redrawn.
    ''' </summary>
    Public Sub trgDiasLicenca_ColumnChange()
        Try
            If trgDiasLicenca.ColumnIndex = 8 Or trgDiasLicenca.ColumnIndex = 10 Or trgDiasLicenca.ColumnIndex = 11 Then
                modRotinas.SendKeys("{TAB}", False)
                trgDiasLicenca.Refresh(trgDiasLicenca.RowIndex)
                Exit Sub
            End If

            ' An array with upper bound 0 has no grid rows, so nothing more is done.
            If VB6ArrayMethods.UBound6(LocDiasLicenca, 1) = 0 Then Exit Sub

            ' After a row deletion the cursor moves back to column 2, and the deletion flag is
            ' cleared so this happens only once.
            If locExcluiLinhaDiasLicenca = True Then
                trgDiasLicenca.ColumnIndex = 2
                locExcluiLinhaDiasLicenca = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each cell's text from LocDiasLicenca by column. The mapping is not one-to-one:
    ''' column 6 shows campo7, column 7 shows campo8, column 9 shows campo12 and column 10 shows
    ''' campo16. Columns 1, 5, 6, 7 and 9 are trimmed.
    ''' </summary>
    Public Sub trgDiasLicenca_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDiasLicenca.Fetch

        Try
            Select Case Col

                Case 1
                    Value = Trim(LocDiasLicenca(Row).campo1)

                Case 2
                    Value = LocDiasLicenca(Row).campo2

                Case 3
                    Value = LocDiasLicenca(Row).campo3

                Case 4
                    Value = LocDiasLicenca(Row).campo4

                Case 5
                    Value = Trim(LocDiasLicenca(Row).campo5)

                Case 6
                    Value = Trim(LocDiasLicenca(Row).campo7)

                Case 7
                    Value = Trim(LocDiasLicenca(Row).campo8)

                Case 8
                    If LocDiasLicenca(Row).campo1 = "" Or Val(LocDiasLicenca(Row).campo1 = "") = 0 Then
                        Value = ""
                    Else

                        If locUtilizaAtoLegal Then
                            Value = " "
                        Else
                            Value = ""
                        End If
                    End If

                Case 9
                    Value = Trim(LocDiasLicenca(Row).campo12)

                Case 11
                    If LocDiasLicenca(Row).campo12 = "" Or Val(LocDiasLicenca(Row).campo12 = "") = 0 Then
                        Value = ""
                    Else

                        If locUtilizaAtoLegal Then
                            Value = " "
                        Else
                            Value = ""
                        End If
                    End If

                Case 10
                    Value = LocDiasLicenca(Row).campo16

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgDiasLicenca_Enter()

        Try
            supTGGotFocus(trgDiasLicenca)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A new row is added only when the current row already has a start date and granted days are
    ''' still below the leave total. With 90 leave days and 60 granted a row is added; with 90
    ''' granted it is not.
    ''' </summary>
    Public Sub trgDiasLicenca_RowInsert(Row As Integer)
        Try
            If LocDiasLicenca(trgDiasLicenca.RowIndex).campo2 <> "" And Val(msknrDiasConcedidos.Text) < Val(msknrDiasLicenca.Text) Then
                Call IncluiNovaLinhaDiasLicenca()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes a leave row and recomputes the totals. Row 0, and any row without a valid start
    ''' date, is ignored.
    ''' </summary>
    Public Sub trgDiasLicenca_RowDelete(ByVal Row As Integer)
        Try

            If trgDiasLicenca.RowIndex <= 0 Then Exit Sub

            If IsDate6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2) Then

                If Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    ' Deleting a grant that starts before the payroll month asks for confirmation,
                    ' with No as the default button.
                    If supFMsgBox("Data de Início de Concessão menor que a Data de Competência. Confirma Exclusão?", vbYesNo + vbQuestion + vbDefaultButton2, 7) = vbNo Then
                        Exit Sub
                    End If
                End If

                ' Rows of type "T" first go through ExcluiLinhaReverterTS, before the row itself
                ' is removed.
                If LocDiasLicenca(trgDiasLicenca.RowIndex).campo5 = "T" Then
                    Call ExcluiLinhaReverterTS()
                End If
                Call ExcluiLinhaDiasLicenca()
                LocExclGrid = -1
                LocNrDiasConceder = 0
                LocNrDiasInterrompidos = 0
                ' Totals are rebuilt from index 1 over the array as ExcluiLinhaDiasLicenca leaves
                ' it. Granted days are the sum of campo3 less the sum of interrupted days in
                ' campo16. For example, rows of 30 and 30 days with 10 interrupted give 50
                ' granted, and with 90 leave days the balance is 40.
                For w1NrVezesFaixaTempo As Short = 1 To VB6ArrayMethods.UBound6(LocDiasLicenca, 1)
                    LocNrDiasConceder += Val(LocDiasLicenca(w1NrVezesFaixaTempo).campo3)
                    LocNrDiasInterrompidos += Val(LocDiasLicenca(w1NrVezesFaixaTempo).campo16)
                Next
                LocNrDiasConceder -= LocNrDiasInterrompidos
                msknrDiasConcedidos.Text = LocNrDiasConceder
                msknrSaldoDias.Text = Val(msknrDiasLicenca.Text) - msknrDiasConcedidos.Text
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks typing by zeroing KeyAscii in two cases. The first is a non-"T" row whose start month
    ''' equals the payroll month while LocInCalculoFechado is set. The second is any row with a
    ''' positive campo15.
    ''' </summary>
    Public Sub trgDiasLicenca_KeyPress(ByRef KeyAscii As Short)

        Try
            If LocDiasLicenca(trgDiasLicenca.RowIndex).campo5 <> "T" AndAlso (Format6(LocDiasLicenca(trgDiasLicenca.RowIndex).campo2, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) And LocInCalculoFechado) Then
                KeyAscii = 0
            End If

            If Val(LocDiasLicenca(trgDiasLicenca.RowIndex).campo15) > 0 Then
                KeyAscii = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
