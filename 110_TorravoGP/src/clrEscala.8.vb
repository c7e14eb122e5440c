' Loads one row of the Escala table into the form's text boxes, checkboxes, option buttons and
' combo boxes, and keeps the field-by-field entry in order. A row is keyed by a code plus a month
' date, and the date 01/01/1900 marks the row that has no month. The code and month Leave handlers
' validate their field, lock it and then call LeituraEscala, which reads through the shared
' SnpEscala recordset. The day-count handler rebuilds the LocEscala grid through CarregaArray and
' marks the selected day on the Fig0 calendar through NumDia, NumAno and NumMes. Limpa_Form
' returns all of this state to blank for a new entry.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports SUComboBox

Partial Public Class clrEscala
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Reads in two passes over SnpEscala. The first pass reads the 01/01/1900 row for the code and
    ''' only supplies the description. The second pass reads the row for the typed month. When that
    ''' row exists, its description replaces the first one and every other field is loaded. When it
    ''' doesn't, only the buttons and the code field change.
    ''' </summary>
    Private Sub LeituraEscala()
        Try
            ' Reset first so that a code with no row for the month leaves zero here, not the
            ' previous record's value.
            LocNrHorasDia = 0

            Dim LocEscalaSql As String

            LocEscalaSql = "SELECT TOP 1 * FROM Escala WHERE "
            ' CShort raises an error on empty text or a value beyond Short range, which sends
            ' control to the Catch block.
            LocEscalaSql = LocEscalaSql & " CdEscala = " & CStr(CShort(mskCdEscala.Text))
            LocEscalaSql = LocEscalaSql & " and dtEscala = #01/01/1900#"

            If Not supCreateRecordset(LocEscalaSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnpEscala) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not SnpEscala.EOF Then
                txtDsEscala.Text = SnpEscala("DsEscala").Value
            End If

            ' Closed here because the same variable receives the second query's recordset.
            SnpEscala.Close()

            LocEscalaSql = "SELECT TOP 1 * FROM Escala WHERE "
            LocEscalaSql = LocEscalaSql & " CdEscala = " & CStr(CShort(mskCdEscala.Text))

            ' The mask holds only month and year, so "01/" is prepended to test a full date.
            If VB6Methods.IsDate6("01" & "/" & mskDtEscala.FormattedText) Then
                ' Formatted as mm/dd/yyyy because the #...# literal in the SQL is read
                ' month-first. An invalid or blank month falls back to the sentinel row, so the
                ' second query then repeats the first one.
                LocEscalaSql = LocEscalaSql & " and dtEscala = #" & VB6Methods.Format6("01/" & mskDtEscala.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            Else
                LocEscalaSql = LocEscalaSql & " and dtEscala = #" & "01/01/1900#"
            End If

            If Not supCreateRecordset(LocEscalaSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnpEscala) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Saving is allowed whether or not a row is found, so a new code or month can be
            ' stored. Delete is enabled only for an existing row.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

            If Not SnpEscala.EOF Then

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)

                ' The sentinel date is shown as an empty month field. Any other date is shown as
                ' mmyyyy to fit the mask.
                If SnpEscala("DtEscala").Value = "01/01/1900" Then
                    mskDtEscala.Clear()
                Else
                    mskDtEscala.Text = VB6Methods.Format6(SnpEscala("DtEscala").Value, "mmyyyy", 0, 0)
                End If

                txtDsEscala.Text = SnpEscala("DsEscala").Value
                mskNrDias.Enabled = True
                mskNrDias.Text = SnpEscala("NrDias").Value
                ' Appending "" turns a Null column into an empty string.
                LocDsConteudo = SnpEscala("dsConteudo").Value & ""
                LocNrHorasDia = SnpEscala("nrHorasDia").Value

                If SnpEscala("InAjusteMes30Dias").Value = True Then
                    chkInAjusteMes30Dias.Value = 1
                Else
                    chkInAjusteMes30Dias.Value = 0
                End If

                ' InHorario 1 and 2 select the first two option buttons. Any other value selects
                ' optHorario2.
                If SnpEscala("InHorario").Value = 1 Then
                    optHorario0.Value = True
                ElseIf SnpEscala("InHorario").Value = 2 Then
                    optHorario1.Value = True
                Else
                    optHorario2.Value = True
                End If

                If SnpEscala("InAjusteFev30Dias").Value = True Then
                    chkinAjusteFev30Dias.Value = 1
                Else
                    chkinAjusteFev30Dias.Value = 0
                End If

                If SnpEscala("InJornadaMensal").Value Then
                    optInJornadaCiclo.Value = True
                Else
                    optInJornadaMovtoEscala.Value = True
                End If

                ' Null and -1 both select optHorasEscalaFalta. Any other stored value selects
                ' optHorasPadraoDiaFalta.
                If IsNull(SnpEscala("InRegraFaltasDias").Value) Then
                    optHorasEscalaFalta.Value = True
                Else
                    If SnpEscala("InRegraFaltasDias").Value = -1 Then
                        optHorasEscalaFalta.Value = True
                    Else
                        optHorasPadraoDiaFalta.Value = True
                    End If

                End If

                If SnpEscala("InAjusteHorasJornada").Value = True Then
                    chkInAjusteHorasJornada.Value = 1
                Else
                    chkInAjusteHorasJornada.Value = 0
                End If

                msknrDiaInicioFalta.Text = SnpEscala("NrDiaInicioFalta").Value


                If SnpEscala("InMesAntFalta").Value = True Then
                    chkInMesAntFalta.Value = 1
                Else
                    chkInMesAntFalta.Value = 0
                End If

                msknrDiaInicioPonto.Text = SnpEscala("NrDiaInicioPonto").Value


                If SnpEscala("InMesAntPonto").Value = True Then
                    chkInMesAntPonto.Value = 1
                Else
                    chkInMesAntPonto.Value = 0
                End If


                ' Concatenates four values with no separator. The first comes from the text box
                ' through Val, so a blank gives "0". Example: start day 5, checkbox on, ponto day
                ' 10, checkbox off gives "51100".
                LocStringParametrosEscala = CStr(Val(msknrDiaInicioFalta.Text)) & chkInMesAntFalta.Value & SnpEscala("NrDiaInicioPonto").Value & chkInMesAntPonto.Value

                ' A value made only of spaces is stored as an empty string. Any other value is
                ' kept as is, spaces included.
                If Trim(SnpEscala("dsRevezamento").Value) = "" Then
                    txtdsRevezamento.Text = Trim(SnpEscala("dsRevezamento").Value)
                Else
                    txtdsRevezamento.Text = SnpEscala("dsRevezamento").Value
                End If

                If SnpEscala("inContaDiasNaoTrabalhados").Value = True Then
                    chkContaDiasNaoTrabalhados.Value = 1
                Else
                    chkContaDiasNaoTrabalhados.Value = 0
                End If

                ' A combo is positioned by ItemData only when the stored code is positive, or for
                ' tmpParc when it isn't Null. Otherwise it keeps its current selection, which
                ' Limpa_Form sets to -1.
                If Val(SnpEscala("CdRegimeJornada").Value) > 0 Then
                    glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboRegimeJornada, CStr(Val(SnpEscala("CdRegimeJornada").Value)))
                End If
                If Val(SnpEscala("CdTpRegJor").Value) > 0 Then
                    glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboTipoJornada, CStr(Val(SnpEscala("CdTpRegJor").Value)))
                End If
                If IsNull(SnpEscala("tmpParc").Value) = False Then
                    glfClsSocialValida.DefinirComboBoxIndexPorItemData(cbotmpParc, CStr(Val(SnpEscala("tmpParc").Value)))
                End If

                ' The day grid is rebuilt from the loaded values before the grid is enabled.
                CarregaArray()
                trgEscala.Enabled = True

            End If

            ' The code is locked after every read, whether or not a row was found. Only Limpa_Form
            ' unlocks it.
            mskCdEscala.Enabled = False
            ' Runs after the Grava and Exclui buttons were set above, so it has the last word on
            ' them.
            Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            SnpEscala.Close()

        Catch excerro As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Later assignments win. The three adjustment checkboxes are first set to 0 and then to 1, so
    ''' a cleared form starts with them checked and with optInJornadaCiclo selected.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            mskCdEscala.Clear()
            mskDtEscala.Clear()
            ' Gets the same sentinel date that marks rows with no month.
            mskData.Text = "01/01/1900"
            txtDsEscala.Clear()
            txtHrMensal.Clear()
            txtHrSemanal.Clear()
            txtHrMensal.Clear()
            txtHrAdicNoturnoMensal.Clear()
            txtHrExcDiurnaMensal.Clear()
            txtHrExcNoturnaMensal.Clear()
            mskNrDias.Clear()
            txtdsRevezamento.Clear()
            chkContaDiasNaoTrabalhados.Value = 0

            mskNrDias.Enabled = True
            txtDsEscala.Enabled = True
            chkInAjusteMes30Dias.Value = 0
            chkinAjusteFev30Dias.Value = 0
            chkInAjusteHorasJornada.Value = 0

            txtHrMensal.Enabled = True
            txtHrAdicNoturnoMensal.Enabled = True
            txtHrExcDiurnaMensal.Enabled = True
            txtHrExcNoturnaMensal.Enabled = True

            optHorario0.Value = True

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            chkInAjusteMes30Dias.Value = 1
            chkinAjusteFev30Dias.Value = 1
            chkInAjusteHorasJornada.Value = 1
            optInJornadaCiclo.Value = True

            txtHrSemanal.Enabled = False
            mskCdEscala.Enabled = True
            mskDtEscala.Enabled = True
            trgEscala.Enabled = False
            optInJornadaCiclo.Value = True
            optInJornadaMovtoEscala.Value = False

            chkInAjusteMes30Dias.Enabled = True
            chkinAjusteFev30Dias.Enabled = True
            chkInAjusteHorasJornada.Enabled = True
            optInJornadaCiclo.Enabled = True
            optInJornadaMovtoEscala.Enabled = True

            msknrDiaInicioFalta.Clear()
            chkInMesAntFalta.Value = 0
            chkInMesAntFalta.Enabled = True

            msknrDiaInicioPonto.Clear()
            chkInMesAntPonto.Value = 0
            chkInMesAntPonto.Enabled = True

            optHorario0.Enabled = True
            optHorario1.Enabled = True
            optHorario2.Enabled = True

            ' The array is reset to one element, and the grid's row count comes from its upper
            ' bound, 0, so the grid shows no rows.
            ReDim LocEscala(0)
            trgEscala.Rows = VB6ArrayMethods.UBound6(LocEscala, 1)
            trgEscala.Refresh(0)
            trgEscala.Clear()

            LocDsConteudo = ""
            ' NumDia 0 means no day is selected. MarcaDia returns at once for 0.
            NumDia = 0
            optHorasPadraoDiaFalta.Value = True
            cboRegimeJornada.ListIndex = -1
            cboTipoJornada.ListIndex = -1
            cbotmpParc.ListIndex = -1

        Catch excErro As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Highlights day PDia on the calendar in Fig0 after Atualiza_Calendario has redrawn it. The
    ''' calendar is a 7-column by 6-row grid with Sunday in the first column.
    ''' </summary>
    Private Sub MarcaDia(ByVal PDia As Short)

        If PDia = 0 Then Exit Sub

        Dim LocCoord1 As Object = Nothing
        Dim LocCoord2 As Object = Nothing
        Dim LocCoord3 As Object = Nothing
        Dim LocCoord4 As Object = Nothing
        Dim LocX1 As Object = Nothing
        Dim LocY1 As Object = Nothing

        Atualiza_Calendario()

        '''' Pegar o ponto de origem do quadrado na figura.
        Dim LocDiaFigura As Short = VB6Support.Weekday6(DateSerial(NumAno, NumMes, 1), Microsoft.VisualBasic.FirstDayOfWeek.Sunday) + PDia - 1
        ' LocDiaFigura is the 1-based cell index: the weekday of the 1st (Sunday = 1) plus PDia -
        ' 1. Example: with the 1st on a Wednesday (4) and PDia 10, the index is 13. That gives
        ' column (12 Mod 7) + 1 = 6 and row 12 \ 7 + 1 = 2.
        LocX1 = (LocDiaFigura - 1) Mod 7 + 1
        LocY1 = (LocDiaFigura - 1) \ 7 + 1

        ' The box is drawn only on desktop. Elsewhere the method just refreshes the calendar.
        If supAmbienteDesktop() = True Then
            LocCoord1 = ((LocX1 - 1) * Fig0.ScaleWidth / 7)
            LocCoord2 = ((LocY1 - 1) * Fig0.ScaleHeight / 6)
            LocCoord3 = LocCoord1 + (Fig0.ScaleWidth / 7)
            LocCoord4 = LocCoord2 + (Fig0.ScaleHeight / 6)

            ' DrawMode 7 is the XOR pen. The filled white box inverts the cell, and drawing it
            ' again over the same cell restores the original.
            Fig0.DrawMode = 7
            Fig0.Line(VBRUN.GraphicsOptions.BF, LocCoord1, LocCoord2, LocCoord3, LocCoord4, QBColor(15))
        End If

    End Sub

    ''' <summary>
    ''' Leaving the field toward the four navigation buttons or the button bar skips the lookup
    ''' entirely.
    ''' </summary>
    Public Sub mskCdEscala_Leave()

        Try

            If Not supValidaCampo(mskCdEscala) Then Exit Sub

            ' Empty and zero are both rejected, and focus returns to the field.
            If mskCdEscala.Text = "" Or Val(mskCdEscala.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskCdEscala)
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdProximoEscala Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdEscalaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroEscala Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoEscala Then Exit Sub
            If Me.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            ' No date filter, so every month stored for this code is returned.
            If Not supCreateRecordset("SELECT * FROM Escala WHERE " & " CdEscala = " & CStr(CShort(mskCdEscala.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnpEscala) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not SnpEscala.EOF Then
                ' The description and month are shown here only when the code has exactly one row.
                ' A code with no rows gets optHorasPadraoDiaFalta as its default.
                If SnpEscala.RecordCount = 1 Then
                    txtDsEscala.Text = SnpEscala("DsEscala").Value
                    If SnpEscala("DtEscala").Value = "01/01/1900" Then
                        mskDtEscala.Clear()
                    Else
                        mskDtEscala.Text = VB6Methods.Format6(SnpEscala("DtEscala").Value, "mmyyyy", 0, 0)
                    End If
                End If
            Else
                optHorasPadraoDiaFalta.Value = True
            End If

            SnpEscala.Close()

            ' Runs for existing and new codes alike.
            LeituraEscala()

        Catch excErro As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Val gives 0 for blank or non-numeric text. That case is normalized to "0" and labelled
    ''' "Todas" without a query. Any other code must exist, and its description goes to the label.
    ''' </summary>
    Public Sub mskcdEscalaImp_Leave()

        Try

            If Val(mskcdEscalaImp.Text) = 0 Then
                mskcdEscalaImp.Text = "0"
                lblEscalaImp.Caption = "Todas"
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT DsEscala FROM Escala WHERE CdEscala = " & CStr(CLng(Val(mskcdEscalaImp.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnpEscala) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If SnpEscala.EOF Then
                SnpEscala.Close()
                supSMsgBox("Escala inválida.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdEscalaImp)
                Exit Sub
            End If

            lblEscalaImp.Caption = SnpEscala("DsEscala").Value

            SnpEscala.Close()

        Catch excErro As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A blank month skips every check and goes straight to locking and loading. A filled month
    ''' must pass IsDate6, ValidaData and ValidaMesAno in that order, and each failure sends focus
    ''' back to the field.
    ''' </summary>
    Public Sub mskDtEscala_Leave()

        Try

            If Not supValidaCampo(mskDtEscala) Then Exit Sub

            If mskDtEscala.Text <> "" Then

                If Not VB6Methods.IsDate6("01/" & mskDtEscala.FormattedText) Then
                    supSMsgBox("Data inválida " & mskDtEscala.FormattedText & ".", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskDtEscala)
                    Exit Sub
                End If

                If Not ValidaData(mskDtEscala) Then
                    mskDtEscala.Clear()
                    supVoltaCampo(mskDtEscala)
                    Exit Sub
                End If

                If Not ValidaMesAno(mskDtEscala.FormattedText) Then
                    supVoltaCampo(mskDtEscala)
                    Exit Sub
                End If

                ' Counts the days in the month as the 1st plus one month minus one day, as a day
                ' difference plus 1. Example: for a 30-day month, the 1st and the 30th differ by
                ' 29, and adding 1 gives 30.
                mskNrDias.Text = CStr(VB6VariantMethods.DateDiff6("d", "01/" & mskDtEscala.FormattedText, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtEscala.FormattedText)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)

                ' This call passes no recordset, and the result is read from glbSnapShot. When a
                ' row exists for the code and month, its description is shown and the adjustment
                ' and schedule options are locked.
                If Not supCreateRecordset("Select * from Escala where cdEscala =" & CStr(CLng(Val(mskCdEscala.Text))) & " and DtEscala = #" & VB6Methods.Format6("01/" & mskDtEscala.FormattedText, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    txtDsEscala.Text = glbSnapShot("DsEscala").Value
                    chkInAjusteMes30Dias.Enabled = False
                    chkinAjusteFev30Dias.Enabled = False
                    chkInAjusteHorasJornada.Enabled = False
                    optInJornadaCiclo.Enabled = False
                    optInJornadaMovtoEscala.Enabled = False
                    optHorario0.Enabled = False
                    optHorario1.Enabled = False
                    optHorario2.Enabled = False
                End If

                glbSnapShot.Close()

                ' The description is locked whenever a month was entered, whether or not the row
                ' existed.
                txtDsEscala.Enabled = False

            End If

            ' Locked in every case. Only Limpa_Form re-enables it.
            mskDtEscala.Enabled = False

            LeituraEscala()
            ' LeituraEscala calls CarregaArray only when a row is found, so this call also builds
            ' the grid for a new month.
            CarregaArray()

        Catch excErro As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub msknrDiaInicioFalta_Leave()

        Try

            If Not supValidaCampo(msknrDiaInicioFalta) Then Exit Sub

            If Not supCampoPreenchido(msknrDiaInicioFalta) Then Exit Sub

            ' A start day above 1 forces the previous-month checkbox on and locks it. A start day
            ' of 1 or less unlocks it but keeps its value.
            If Val(msknrDiaInicioFalta.Text) > 1 Then
                chkInMesAntFalta.Value = 1
                chkInMesAntFalta.Enabled = False
            Else
                chkInMesAntFalta.Enabled = True
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' With a valid month, the day count comes from the calendar and a Tab moves focus on, so the
    ''' value isn't typed by hand.
    ''' </summary>
    Public Sub mskNrDias_Enter()

        Try

            If VB6Methods.IsDate6("01/" & mskDtEscala.FormattedText) Then
                mskNrDias.Text = CStr(VB6VariantMethods.DateDiff6("d", "01/" & mskDtEscala.FormattedText, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtEscala.FormattedText)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub mskNrDias_Leave()

        Try

            If Not supValidaCampo(mskNrDias) Then Exit Sub

            ' Accepted range is 1 to 365 inclusive.
            If Val(mskNrDias.Text) < 1 Or Val(mskNrDias.Text) > 365 Then
                supSMsgBox("Número de dias da escala deve ser entre 1 e 365.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskNrDias)
                Exit Sub
            End If

            ' Cleared before the grid is rebuilt so that no stale day stays selected.
            NumDia = 0
            CarregaArray()
            trgEscala.Enabled = True

            ' RowIndex 0 means no grid row is current, so nothing is marked and the enable logic
            ' below is skipped.
            If trgEscala.RowIndex = 0 Then Exit Sub

            ' A cdDia containing "/" is not a plain day number. NumDia stays 0, and the method
            ' returns before the field-lock step.
            If InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") > 0 Then
                NumDia = 0
                Exit Sub
            End If

            NumDia = CShort(LocEscala(trgEscala.RowIndex - 1).cdDia)
            MarcaDia(NumDia)

            ' A valid month fixes the day count, so the field is locked. Without a month, it stays
            ' editable.
            If VB6Methods.IsDate6("01/" & mskDtEscala.FormattedText) Then
                mskNrDias.Enabled = False
            Else
                mskNrDias.Enabled = True
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
