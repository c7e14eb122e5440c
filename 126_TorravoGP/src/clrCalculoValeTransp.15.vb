' Fills a grid with the distinct reference and discount months stored in MovimentoTransporte, and
' builds the date ranges for the Feriado, Ferias, Afastamento and Falta periods from the settings
' in InstalacaoValeTranspDistinto. The Enter handler of the discount-month field prefills it from
' stored movements. The Leave handler validates that field, checks whether the month's calculation
' is closed, keeps the apuração month in step, sets the apuração checkboxes and then calls Mostra.
' The form-level fields glfDtRefDesconto, glfDtApura, glfMostra and glfInCalculoFechado carry
' state between these steps, so the handlers depend on what the previous one left in them.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Class clrCalculoValeTransp

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Cleared to False in the Leave handler and set to True only when both
    ''' VerificaDataMovimentoFolha and VerificaCalculoFechadoVT return True; it is read back through
    ''' CBool.
    ''' </summary>
    Dim glfInCalculoFechado As Object


    ''' <summary>
    ''' carregarDoBancoDados only affects the final FraPeriodos visibility; every other step runs
    ''' the same for both values.
    ''' </summary>
    Private Sub Mostra(Optional ByVal carregarDoBancoDados As Boolean = False)
        ' Resets the period array to a single slot; the grid's row count is later tied to the
        ' array's upper bound, not its element count.
        ReDim glfMostra(0 To 0)
        TrgMostradata.Rows = 0

        ' The date is written month-first between # delimiters so the query reads it as a date
        ' literal. Rows come newest first, starting from the current glfDtRefDesconto; if the
        ' recordset cannot be created, nothing else runs and the grid stays empty.
        If Not supCreateRecordset("SELECT DISTINCT dtRefPeriodo, DtRefDesconto " & vbCrLf & _
                              "                         FROM MovimentoTransporte " & vbCrLf & _
                              "                        WHERE DtRefDesconto >= #" & Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0) & "# " & vbCrLf & _
                              "                     ORDER BY DtRefDesconto DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then Exit Sub

        ' Every row overwrites the two masked fields and glfDtApura/glfDtRefDesconto, so after the
        ' loop they hold the last row read. With descending order that is the oldest discount
        ' month at or after the starting value. For example, if the query returns month M+1 and
        ' then month M, the fields end on M.
        Do While Not snpWk.EOF
            IncluiNovaLinha()
            glfMostra(UBound6(glfMostra, 1)).campo2 = Format6(snpWk("DtRefPeriodo").Value, "mm/yyyy", 0, 0)
            glfMostra(UBound6(glfMostra, 1)).campo1 = Format6(snpWk("DtRefDesconto").Value, "mm/yyyy", 0, 0)
            ' Converts mm/yyyy to mmyyyy to fit the mask; the global is then rebuilt as the first
            ' day of that month.
            mskDtApura.Text = Format6(glfMostra(UBound6(glfMostra, 1)).campo2, "mmyyyy", 0, 0)
            glfDtApura = "01/" & mskDtApura.FormattedText
            mskDtRefDesconto.Text = Format6(glfMostra(UBound6(glfMostra, 1)).campo1, "mmyyyy", 0, 0)
            glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText

            ' Keeps the grid's row count and current row on the newest array entry, so the
            ' selection follows the last period added.
            TrgMostradata.Rows = UBound6(glfMostra, 1)
            TrgMostradata.RowIndex = UBound6(glfMostra, 1)
            snpWk.MoveNext()
        Loop

        snpWk.Close()
        Me.TrgMostradata.Refresh(0)
        ' Only the first settings record is read, since the code never moves past it.
        If Not supCreateRecordset("SELECT * " & vbCrLf & _
                              "                    FROM InstalacaoValeTranspDistinto", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpDistinto) Then Exit Sub

        ' Hidden by default; it stays hidden when the settings table is empty or either date is
        ' invalid.
        FraPeriodos.Visible = False
        If Not (snpDistinto.EOF) And IsDate6(glfDtRefDesconto) And IsDate6(glfDtApura) Then
            ' The base date is chosen by the setting: 0 uses glbDtRef, 1 uses glfDtRefDesconto,
            ' and any other value uses glfDtApura.
            If chkInFeriado.Value = 1 Then
                If snpDistinto("inFeriadoDtDistinto").Value = 0 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. atual
                    glfDtInicioPeriodo = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)   'Constantes
                ElseIf snpDistinto("inFeriadoDtDistinto").Value = 1 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. desconto
                    glfDtInicioPeriodo = Format6(glfDtRefDesconto, "dd/mm/yyyy", 0, 0)   'Constantes
                Else
                    glfDtInicioPeriodo = Format6(glfDtApura, "dd/mm/yyyy", 0, 0)  'Constantes
                End If
                ' A positive start day replaces the day of the base date. A MesAnt flag of -1
                ' (True) moves the month back one, and a MesSeg flag of -1 moves it forward.
                ' MesAnt is checked first, so it wins when both are set.
                If snpDistinto("NrDiaInicioFeriado").Value > 0 Then
                    If snpDistinto("inFeriadoDistintoMesAnt").Value = -1 Then
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioFeriado").Value & "/" & Format6(DateAdd6("m", -1, glfDtInicioPeriodo), "mm", 0, 0) & "/" & Format6(glfDtInicioPeriodo, "yyyy", 0, 0) 'Constantes
                    ElseIf snpDistinto("inFeriadoDistintoMesSeg").Value = -1 Then
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioFeriado").Value & "/" & Format6(DateAdd6("m", 1, glfDtInicioPeriodo), "mm", 0, 0) & "/" & Format6(glfDtInicioPeriodo, "yyyy", 0, 0) 'Constantes
                    Else
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioFeriado").Value & "/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0) 'Constantes
                    End If
                End If

                ' The end is one month after the start, minus a day. A start on day 15 ends on day
                ' 14 of the next month; a start on day 1 ends on the last day of the same month.
                glfDtFimPeriodo = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtInicioPeriodo)), "dd/mm/yyyy", 0, 0)
                ' The range is followed by a suffix naming which base date was used, chosen by the
                ' same setting as above.
                lblDtFeriado.Caption = Format6(glfDtInicioPeriodo, "DD/MM/YYYY", 0, 0) & " a " & glfDtFimPeriodo      'Constantes
                If snpDistinto("inFeriadoDtDistinto").Value = 0 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. atual
                    lblDtFeriado.Caption = lblDtFeriado.Caption & " - Dt.Ref.Folha"  'Constantes
                ElseIf snpDistinto("inFeriadoDtDistinto").Value = 1 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. desconto
                    lblDtFeriado.Caption = lblDtFeriado.Caption & " - Dt.Ref.Desc."  'Constantes
                Else
                    lblDtFeriado.Caption = lblDtFeriado.Caption & " - Dt.Apuração"  'Constantes
                End If
            End If
            ' Same derivation as the Feriado block, using the Ferias columns. It reuses
            ' glfDtInicioPeriodo/glfDtFimPeriodo, so those globals keep only the values of the
            ' last checked category.
            If chkInFerias.Value = 1 Then
                If snpDistinto("inFeriasDtDistinto").Value = 0 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. atual
                    glfDtInicioPeriodo = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)  'Constantes
                ElseIf snpDistinto("inFeriasDtDistinto").Value = 1 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. desconto
                    glfDtInicioPeriodo = Format6(glfDtRefDesconto, "dd/mm/yyyy", 0, 0)   'Constantes
                Else
                    glfDtInicioPeriodo = Format6(glfDtApura, "dd/mm/yyyy", 0, 0)  'Constantes
                End If
                If snpDistinto("NrDiaInicioFerias").Value > 0 Then
                    If snpDistinto("inFeriasDistintoMesAnt").Value = -1 Then
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioFerias").Value & "/" & Format6(DateAdd6("m", -1, glfDtInicioPeriodo), "mm/yyyy", 0, 0)
                    ElseIf snpDistinto("inFeriasDistintoMesSeg").Value = -1 Then
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioFerias").Value & "/" & Format6(DateAdd6("m", 1, glfDtInicioPeriodo), "mm/yyyy", 0, 0)
                    Else
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioFerias").Value & "/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                    End If
                End If

                glfDtFimPeriodo = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtInicioPeriodo)), "dd/mm/yyyy", 0, 0)
                lblDtFerias.Caption = Format6(glfDtInicioPeriodo, "DD/MM/YYYY", 0, 0) & " a " & glfDtFimPeriodo    'Constantes

                If snpDistinto("inFeriasDtDistinto").Value = 0 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. atual
                    lblDtFerias.Caption = lblDtFerias.Caption & " - Dt.Ref.Folha"  'Constantes
                ElseIf snpDistinto("inFeriasDtDistinto").Value = 1 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. desconto
                    lblDtFerias.Caption = lblDtFerias.Caption & " - Dt.Ref.Desc."  'Constantes
                Else
                    lblDtFerias.Caption = lblDtFerias.Caption & " - Dt.Apuração"  'Constantes
                End If
            End If
            ' Same derivation, using the Afastamento columns and label.
            If chkInAfastamento.Value = 1 Then
                If snpDistinto("inAfastamentoDtDistinto").Value = 0 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. atual
                    glfDtInicioPeriodo = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)  'Constantes
                ElseIf snpDistinto("inAfastamentoDtDistinto").Value = 1 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. desconto
                    glfDtInicioPeriodo = Format6(glfDtRefDesconto, "dd/mm/yyyy", 0, 0)   'Constantes
                Else
                    glfDtInicioPeriodo = Format6(glfDtApura, "dd/mm/yyyy", 0, 0)  'Constantes
                End If
                If snpDistinto("NrDiaInicioAfastamento").Value > 0 Then
                    If snpDistinto("inAfastamentoDistintoMesAnt").Value = -1 Then
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioAfastamento").Value & "/" & Format6(DateAdd6("m", -1, glfDtInicioPeriodo), "mm/yyyy", 0, 0)
                    ElseIf snpDistinto("inAfastamentoDistintoMesSeg").Value = -1 Then
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioAfastamento").Value & "/" & Format6(DateAdd6("m", 1, glfDtInicioPeriodo), "mm/yyyy", 0, 0)
                    Else
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioAfastamento").Value & "/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                    End If
                End If

                glfDtFimPeriodo = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtInicioPeriodo)), "dd/mm/yyyy", 0, 0)
                lblDtAfastamento.Caption = Format6(glfDtInicioPeriodo, "DD/MM/YYYY", 0, 0) & " a " & glfDtFimPeriodo      'Constantes

                If snpDistinto("inAfastamentoDtDistinto").Value = 0 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. atual
                    lblDtAfastamento.Caption = lblDtAfastamento.Caption & " - Dt.Ref.Folha"  'Constantes
                ElseIf snpDistinto("inAfastamentoDtDistinto").Value = 1 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. desconto
                    lblDtAfastamento.Caption = lblDtAfastamento.Caption & " - Dt.Ref.Desc."  'Constantes
                Else
                    lblDtAfastamento.Caption = lblDtAfastamento.Caption & " - Dt.Apuração"  'Constantes
                End If
            End If
            ' Same derivation for Falta; note that its columns are named with the plural Faltas.
            If chkInFalta.Value = 1 Then
                If snpDistinto("inFaltasDtDistinto").Value = 0 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. atual
                    glfDtInicioPeriodo = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)  'Constantes
                ElseIf snpDistinto("inFaltasDtDistinto").Value = 1 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. desconto
                    glfDtInicioPeriodo = Format6(glfDtRefDesconto, "dd/mm/yyyy", 0, 0)   'Constantes
                Else
                    glfDtInicioPeriodo = Format6(glfDtApura, "dd/mm/yyyy", 0, 0)  'Constantes
                End If
                If snpDistinto("NrDiaInicioFaltas").Value > 0 Then
                    If snpDistinto("inFaltasDistintoMesAnt").Value = -1 Then
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioFaltas").Value & "/" & Format6(DateAdd6("m", -1, glfDtInicioPeriodo), "mm/yyyy", 0, 0)
                    ElseIf snpDistinto("inFaltasDistintoMesSeg").Value = -1 Then
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioFaltas").Value & "/" & Format6(DateAdd6("m", 1, glfDtInicioPeriodo), "mm/yyyy", 0, 0)
                    Else
                        glfDtInicioPeriodo = snpDistinto("NrDiaInicioFaltas").Value & "/" & Format6(glfDtInicioPeriodo, "mm/yyyy", 0, 0)
                    End If
                End If

                glfDtFimPeriodo = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfDtInicioPeriodo)), "dd/mm/yyyy", 0, 0)
                lblDtFaltas.Caption = Format6(glfDtInicioPeriodo, "DD/MM/YYYY", 0, 0) & " a " & glfDtFimPeriodo      'Constantes

                If snpDistinto("inFaltasDtDistinto").Value = 0 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. atual
                    lblDtFaltas.Caption = lblDtFaltas.Caption & " - Dt.Ref.Folha"  'Constantes
                ElseIf snpDistinto("inFaltasDtDistinto").Value = 1 Then ' Data de base P/ Cálculo de Feriado é Dt.Ref. desconto
                    lblDtFaltas.Caption = lblDtFaltas.Caption & " - Dt.Ref.Desc."  'Constantes
                Else
                    lblDtFaltas.Caption = lblDtFaltas.Caption & " - Dt.Apuração"  'Constantes
                End If
            End If
            ' And binds tighter than OrElse. When loading from the database, the stored inDistinto
            ' flag decides; otherwise the optDistinto option decides.
            FraPeriodos.Visible = (carregarDoBancoDados AndAlso CBool(snpDistinto("inDistinto").Value)) OrElse Not carregarDoBancoDados And Me.optDistinto.Checked
        End If
    End Sub


    ''' <summary>
    ''' Refreshes glfDtApura from the apuração field on every entry, even when the discount field is
    ''' already filled and the handler leaves early.
    ''' </summary>
    Public Sub mskDtRefDesconto_Enter()
        Try
            glfDtApura = "01/" & mskDtApura.FormattedText 'Constante - Primeiro dia do mês.
            If mskDtRefDesconto.Text <> "" Then Exit Sub
            Dim snp As DAORecordset
            ' The query has no ORDER BY, so the row taken is whichever one the database returns
            ' first among months at or after glbDtRef.
            If Not supCreateRecordset("SELECT DISTINCT dtRefPeriodo, DtRefDesconto " & vbCrLf & _
                    "                        FROM MovimentoTransporte " & vbCrLf & _
                    "                       WHERE DtRefDesconto >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then Exit Sub
            If Not snp.EOF Then
                mskDtRefDesconto.Text = Format6(snp("DtRefDesconto").Value, "mmyyyy", 0, 0)
            End If
            snp.Close()
            ' If no stored movement exists, the discount month defaults to the apuração month.
            If mskDtRefDesconto.Text = "" Then mskDtRefDesconto.Text = mskDtApura.Text
        Catch ex As Exception
            ' Any exception is passed to the shared handler through the VB Err object rather than
            ' the caught exception.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the discount month, decides whether actions are allowed for it, and reloads the
    ''' grid only when the month changed.
    ''' </summary>
    Public Sub mskDtRefDesconto_Leave()
        Try
            ' Moving focus into the period grid skips all validation, so choosing a row is not
            ' blocked by the field.
            If Me.Form.ActiveControl6 Is TrgMostradata Then Exit Sub
            If Not supValidaCampo(CType(mskDtRefDesconto, Object)) Then Exit Sub
            ' An invalid date sends focus handling back to the field and stops before any state
            ' changes.
            If Not supValidaData(mskDtRefDesconto, Nothing) Then
                supVoltaCampo(CType(mskDtRefDesconto, Object))
                Exit Sub
            End If
            If mskDtRefDesconto.Text = "" Or mskDtRefDesconto.Text = "" Then
                supSMsgBox("Data inválida.", vbExclamation + vbOKOnly) 'Constante
                supVoltaCampo(CType(mskDtRefDesconto, Object))
                Exit Sub
            End If
            ' The buttons are enabled first; the closed-calculation check below may turn them off
            ' again.
            sbbButtonBar.Buttons("Calcula").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
            sbbButtonBar.Buttons("Seleciona").Enabled = True
            ' And binds tighter than Or. The apuração month follows the discount month when the
            ' discount month changed, or when the grid holds no rows and apuração is empty.
            If glfDtRefDesconto <> "01/" & mskDtRefDesconto.FormattedText Or UBound6(glfMostra, 1) = 0 And mskDtApura.Text = "" Then
                mskDtApura.Text = mskDtRefDesconto.Text
                glfDtApura = "01/" & mskDtRefDesconto.FormattedText
            End If
            ' The closure check only applies to months up to the payroll reference month.
            If CDate6(Format6("01/" & mskDtRefDesconto.FormattedText, "yyyymm", 0, 0)) <= CDate6(Format6(glbDtRef, "yyyymm", 0, 0)) Then
                glfInCalculoFechado = False
                If VerificaDataMovimentoFolha("01/" & mskDtRefDesconto.FormattedText, "") Then
                    If VerificaCalculoFechadoVT(True, "01/" & mskDtRefDesconto.FormattedText, True) Then glfInCalculoFechado = True
                End If
                ' For a closed month all three actions are disabled and the handler returns before
                ' glfDtRefDesconto or the grid is updated.
                If CBool(glfInCalculoFechado) Then
                    sbbButtonBar.Buttons("Calcula").Enabled = False
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                    sbbButtonBar.Buttons("Seleciona").Enabled = False
                    supSelecionaCampo(CType(mskDtRefDesconto, Object))
                    supVoltaCampo(CType(mskDtRefDesconto, Object))
                    Exit Sub
                End If
            End If
            ' Nothing changed and the grid already has rows, so the reload is skipped.
            If glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText And UBound6(glfMostra, 1) > 0 And mskDtApura.Text <> "" Then Exit Sub
            glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText
            ' The yyyy/mm strings are fixed width with the year first, so comparing them as text
            ' matches chronological order.
            If Format6(glfDtRefDesconto, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                supSMsgBox("Data de desconto não pode ser menor que a data de referência da folha.", vbExclamation + vbOKOnly)    'Constante

                supVoltaCampo(CType(mskDtRefDesconto, Object))
                Exit Sub
            End If
            ' With optEscala set, the apuração frame is enabled along with the checkbox of each
            ' checked category. Otherwise the frame and both checkboxes are disabled, and the
            ' checkbox of each checked category is forced on.
            If optEscala.Value Then
                FraPelaDtApuracao.Enabled = True
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Enabled = True
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Enabled = True
                End If
            Else
                FraPelaDtApuracao.Enabled = False
                chkInFeriasApura.Enabled = False
                chkInFeriadoApura.Enabled = False
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Value = 1
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Value = 1
                End If
            End If
            ' Called with the default False, so FraPeriodos visibility follows optDistinto rather
            ' than the stored flag.
            Mostra()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
