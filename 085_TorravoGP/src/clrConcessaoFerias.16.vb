' Handles the vacation-dates grid of the vacation-grant screen: deleting a row, keystrokes,
' leaving the grid and changing rows. All of these read the shared, 1-based GlbProgramacaoFerias
' array, usually at trgDataFerias.RowIndex, along with the locConcessaoCalculada flags. RowDelete
' and KeyPress run the same interrupted-vacation check. RowDelete refuses by exiting early, while
' KeyPress also zeroes KeyAscii. RowDelete asks funUltimoExcluido about the locExcluiFicha array
' and sizes that array before calling excluilinha. RowChange refreshes the receipt form and then
' enables or disables its fields, and every handler sends exceptions to supTrataErro.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.DAO
Imports System.Data.Odbc
Imports GP.Comum
Imports GP.Dominio

Partial Public Class clrConcessaoFerias
    Inherits SUControlador

    ''' <summary>
    ''' Deletion is refused by a plain Exit Sub. Row picks the row matched in the month loop below,
    ''' while the earlier checks read trgDataFerias.RowIndex.
    ''' </summary>
    Public Sub trgDataFerias_RowDelete(ByVal Row As Integer)
        Dim locDtAtual As String
        locDtAtual = ""
        Try
            ' While the save button is disabled, this handler deletes nothing.
            If sbbButtonBar.Buttons("Grava").Enabled = False Then
                Exit Sub
            End If
            ' The interruption lookup runs only when there are unpaid balance days, and a positive
            ' count blocks the deletion.
            If locnrDiasSaldoSemRemuner > 0 Then
                If VerificaInterrupcaoFerias(LoccdMatricula, mskSqContrato.Text, mskNrPeriodo.Text, GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao) > 0 Then
                    Call supSMsgBox("Período com férias interrompidas.", vbExclamation)
                    Exit Sub
                End If
            End If
            Dim locSituacao As Short
            ' Hierarchy checks apply only to rows flagged "N"; other rows skip them. The payment
            ' date passed is DtPagamento when it parses as a date, otherwise DtPgtoFolha.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inNovoRegistro = "N" Then
                locSituacao = HierarquiaConcessaoFeriasMaior(CLng(LoccdMatricula), CShort(mskSqContrato.Text), GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, IIf(IsDate(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento), GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento, GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha))
                ' When there are exactly two rows and both start in the same month and year, the
                ' first row cannot be deleted.
                If VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1) = 2 And trgDataFerias.RowIndex = 1 Then
                    If VB6Methods.Format6(GlbProgramacaoFerias(1).dtInicioConcessao, "mmyyyy", 0, 0) = VB6Methods.Format6(GlbProgramacaoFerias(2).dtInicioConcessao, "mmyyyy", 0, 0) Then
                        Call supSMsgBox("Existe período de férias posterior com dependência.", vbExclamation)
                        Exit Sub
                    End If
                End If
                If GlbProgramacaoFerias(trgDataFerias.RowIndex).inTemDoisPeriodos <> locSituacao Then
                    ' The HierarquiaConcessaoFeriasMostra prompt is skipped when the last queued
                    ' deletion's inTemDoisPeriodos is one more than this row's; a False result
                    ' cancels the deletion.
                    If funUltimoExcluido() <> GlbProgramacaoFerias(trgDataFerias.RowIndex).inTemDoisPeriodos + 1 Then
                        If HierarquiaConcessaoFeriasMostra(CLng(LoccdMatricula), CShort(mskSqContrato.Text), GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, mskNrPeriodo.Text, IIf(IsDate(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento), GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento, GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha)) = False Then
                            Exit Sub
                        End If
                    End If
                End If
            End If

            Dim lIntMaior As Boolean
            Dim InNrAchados As Short
            lIntMaior = False
            InNrAchados = 0
            locDtAtual = VB6Methods.Format6(GlbProgramacaoFerias(Row).dtInicioConcessao, Nothing, 0, 0)
            ' Counts the rows whose start falls in the same month and year as row Row. lIntMaior
            ' is overwritten on every match, so it reflects only the last matching row. Dates
            ' formatted as yyyymmdd compare as strings in date order.
            For x = 1 To VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)
                If VB6Methods.Format6(GlbProgramacaoFerias(x).dtInicioConcessao, "mmyyyy", 0, 0) = VB6Methods.Format6(locDtAtual, "mmyyyy", 0, 0) Then
                    InNrAchados = InNrAchados + 1
                    If locConcessaoCalculada(Row) And (VB6Methods.Format6(locDtAtual, "yyyymmdd", 0, 0) >= (VB6Methods.Format6(GlbProgramacaoFerias(x).dtInicioConcessao, "yyyymmdd", 0, 0))) Then
                        lIntMaior = True
                    Else
                        lIntMaior = False
                    End If
                End If
            Next

            ' Example with two calculated rows starting on day 5 and day 20 of one month. Deleting
            ' the day-5 row: the last match is day 20, "…05" >= "…20" fails, so lIntMaior is False
            ' with two matches and the deletion stops. Deleting the day-20 row: it compares with
            ' itself, lIntMaior becomes True and the deletion continues.
            If locConcessaoCalculada(Row) And InNrAchados = 2 And Not lIntMaior Then
                Exit Sub
            End If
            ' locExcluiFicha is sized to the row count only while its upper bound is 0, so this
            ' method never resizes it once it has entries.
            If UBound(locExcluiFicha) = 0 Then
                ReDim locExcluiFicha(VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1))
            End If
            If Not excluilinha() Then
            End If
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the inTemDoisPeriodos of the last entry in locExcluiFicha, skipping index 0. It
    ''' returns 0 when the upper bound is 0, because the loop then never runs.
    ''' </summary>
    Private Function funUltimoExcluido() As Integer
        Dim x As Integer
        Dim RetInPeriodos As Integer
        For x = 1 To UBound(locExcluiFicha)
            RetInPeriodos = locExcluiFicha(x).inTemDoisPeriodos
        Next
        funUltimoExcluido = RetInPeriodos
    End Function

    Public Sub trgDataFerias_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Setting KeyAscii to 0 swallows the key, and each refusal below does the same.
            If VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1) = 0 Then
                Exit Sub
            End If
            ' Calculated rows accept no keystrokes at all.
            If locConcessaoCalculada(trgDataFerias.RowIndex) Then
                KeyAscii = 0
                Exit Sub
            End If

            If locConcessaoCalculada(trgDataFerias.RowIndex) AndAlso (GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value <> "F" And Trim(GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado) = "") Then
                KeyAscii = 0
                Exit Sub
            End If
            If locnrDiasSaldoSemRemuner > 0 Then
                If VerificaInterrupcaoFerias(LoccdMatricula, mskSqContrato.Text, mskNrPeriodo.Text, GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao) > 0 Then
                    Call supSMsgBox("Período com férias interrompidas.", vbExclamation)
                    KeyAscii = 0
                    Exit Sub
                End If
            End If

            ' For rows in situation "C", Return and Tab pass through untouched so the user can
            ' still navigate.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value = "C" Then
                If KeyAscii = Keys.Return Or KeyAscii = Keys.Tab Then
                    Exit Sub
                End If
                ' Dates formatted as yyyy/mm/dd compare as strings in date order, so a start
                ' earlier than glbDtRef locks the row.
                If VB6Methods.Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                    Call supSMsgBox("A data de início de concessão é menor que data da folha." & Chr(13) & Space(13) & "Alteração não permitida.", vbExclamation)
                    KeyAscii = 0
                    Exit Sub
                End If

                ' For a row not yet altered, the first key asks whether to delete its financial
                ' record, and declining swallows the key.
                If Trim(GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado) = "" Then
                    If supFMsgBox("Funcionário COM Ficha Financeira de Férias. Confirma exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
                        ' Deletes the calculation filed under the first day of the start month,
                        ' for the period number typed in mskNrPeriodo.
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, "01/" & VB6Methods.Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "mm/yyyy", 0, 0), 3, Val(mskNrPeriodo.Text), False, False, False, 0, True, 0)
                        ' When the payment date, payroll payment date or start date falls in
                        ' glbDtRef's month, the calculation at glbDtRef is deleted too.
                        If VB6Methods.Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPgtoFolha, "yyyy/mm", 0, 0) = VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Or VB6Methods.Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).DtPagamento, "yyyy/mm", 0, 0) = VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Or VB6Methods.Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) = VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                        End If
                    Else
                        KeyAscii = 0
                    End If
                End If
            End If
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgDataFerias_Leave()
        Try
            ' Validation is skipped when focus moves to optLotacao.
            If MyBase.Form.ActiveControl6 Is optLotacao Then
                Exit Sub
            End If
            Call supValidaCampo(trgDataFerias)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgDataFerias_RowChange() Handles trgDataFerias.RowChange
        Try
            If VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1) = 0 Then
                Exit Sub
            End If
            ' Rows that start in a month before glbDtRef's show no receipt. Rows without a valid
            ' start date go on to the refresh.
            If VB6Methods.IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao) Then
                If VB6Methods.Format6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    Exit Sub
                End If
            End If

            glbFrmReciboConcessao = False
            glfClrReciboConcessao.Form.Visible = False
            ' The receipt form stays hidden while MostraReciboFerias fills it and is shown again
            ' afterwards.
            Call MostraReciboFerias()
            glfClrReciboConcessao.Form.Visible = True
            glbFrmReciboConcessao = False
            ' When VerificaPeriodoAnterior returns -1 the receipt fields are disabled; any other
            ' value enables them.
            If VerificaPeriodoAnterior(LoccdMatricula, mskSqContrato.Text, GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao, False, mskNrPeriodo.Text, trgDataFerias.RowIndex, GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas) = -1 Then
                Call Desabilita_Campos(glfClrReciboConcessao.Form)
            Else
                Call Habilita_Campos(glfClrReciboConcessao.Form)
            End If
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
