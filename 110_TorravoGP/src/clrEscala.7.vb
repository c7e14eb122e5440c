' Draws a monthly calendar whose day numbers are coloured by the situation of each day's position
' in a repeating cycle. Clicking a day moves the cycle grid to that day's position. The report
' prints a scale's cycle for a chosen month. A date's cycle position is its numeric date value
' modulo the cycle length (mskNrDias, 7 when blank or zero, in the calendar code), so positions do
' not restart on the 1st of each month. Form_Load sets NumMes/NumAno before EncheCal reads them,
' and Fig_MouseMove stores the pointer position that Fig_Click later turns into a day cell.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEscala
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Each day number is placed at cell day+offset, where the offset is the weekday of the 1st
    ''' (counted from Sunday) minus one; a month starting on Wednesday (weekday 4) puts day 1 in
    ''' cell 4. The colour comes from the cycle entry at that day's position, or, with no loaded
    ''' cycle, red for Sundays only.
    ''' </summary>
    Private Sub EncheCal()
        Dim locdt, dtFim As Date
        Dim locNrdias, ND, locFim, ldia, lStart As Short
        locdt = DateSerial(NumAno, NumMes, 1)
        dtFim = DateSerial(NumAno, NumMes + 1, 1)
        ' The number of days comes from the gap between the 1st of this month and the 1st of the
        ' next; DateSerial rolls month 13 into January of the next year, so December gives 31.
        locNrdias = CShort(VB6Support.DateToDouble6(dtFim) - VB6Support.DateToDouble6(locdt))
        lStart = VB6Support.Weekday6(locdt, vbSunday) - 1

        If Trim(Me.mskNrDias.Text) = "" Or Val(Me.mskNrDias.Text) = 0 Then
            ldia = 7
        Else
            ldia = CShort(Me.mskNrDias.Text)
        End If

        For ND = 1 To locNrdias
            ' Cycle position is the day's numeric value mod the cycle length; negative results are
            ' shifted into 0..ldia-1 so they can index LocEscala.
            locFim = CInt(VB6Support.DateToDouble6(DateSerial(NumAno, NumMes, ND))) Mod ldia

            If locFim < 0 Then
                locFim = locFim + ldia
            End If
            ' Resetting to black for each day keeps the previous day's colour from carrying over.
            If supAmbienteDesktop() Then CObj(Me.Fig0).ForeColor = VB6Support.FromOleColor6(0)
            ' An upper bound below 1 is treated as no cycle loaded, so only Sundays are
            ' highlighted.
            If VB6ArrayMethods.UBound6(LocEscala, 1) < 1 Then
                If VB6Support.Weekday6(DateSerial(NumAno, NumMes, ND), vbSunday) = 1 Then
                    If supAmbienteDesktop() Then CObj(Me.Fig0).ForeColor = System.Drawing.Color.Red
                End If
            Else
                If supAmbienteDesktop() Then
                    ' Situations other than these four turn Sundays red and otherwise keep the
                    ' black set above.
                    Select Case LocEscala(locFim).cdSituacao
                        Case "Repouso"
                            CObj(Me.Fig0).ForeColor = System.Drawing.Color.Red
                        Case "Trabalhado"
                            CObj(Me.Fig0).ForeColor = VB6Support.FromOleColor6(0)
                        Case "Compensado"
                            CObj(Me.Fig0).ForeColor = System.Drawing.Color.Blue
                        Case "Não Trabalhado"
                            CObj(Me.Fig0).ForeColor = VB6Support.FromOleColor6(&H8000)
                        Case Else
                            If VB6Support.Weekday6(DateSerial(NumAno, NumMes, ND), vbSunday) = 1 Then
                                CObj(Me.Fig0).ForeColor = System.Drawing.Color.Red
                            End If
                    End Select
                End If
            End If
            PoeNum(CShort(ND + lStart), ND)
        Next ND
        ' Leaves the drawing colour black for whatever draws next.
        CObj(Me.Fig0).ForeColor = VB6Support.FromOleColor6(0)
    End Sub

    ''' <summary>
    ''' Writes into each LocEscala entry's cdDia the date it stands for, starting from a day at
    ''' cycle position 0. With mskDtEscala empty and PDia zero it walks forward from the 1st to the
    ''' first such day; with PDia it walks back from that day to the latest such day on or before
    ''' it; with mskDtEscala filled it starts on the 1st.
    ''' </summary>
    Private Sub EscalaGridCalendario(ByVal PDia As Short)
        Dim locdt, dtFim, locCalend As Date
        Dim ldia As Short
        Dim locFim, Dia, Mes, Ano As Short
        locdt = DateSerial(NumAno, NumMes, 1)
        dtFim = DateSerial(NumAno, NumMes + 1, 1)
        If Trim(Me.mskNrDias.Text) = "" Or Val(Me.mskNrDias.Text) = 0 Then
            ldia = 7
        Else
            ldia = CShort(Me.mskNrDias.Text)
        End If
        Mes = NumMes
        Ano = NumAno
        locCalend = VB6Methods.CDate6(VB6Methods.Format6("01" & "/" & Mes & "/" & Ano, "dd/mm/yyyy", 0, 0))

        ' Bound for the forward search; ldia consecutive days cover every residue, so a position-0
        ' day is reached before it.
        dtFim = VB6VariantMethods.DateAdd6("d", ldia, locCalend)

        If Me.mskDtEscala.Text = "" Then
            If PDia = 0 Then
                While dtFim > locCalend
                    Dia = CShort(Day(locCalend))
                    Mes = CShort(Month(locCalend))
                    Ano = CShort(Year(locCalend))
                    locFim = CInt(VB6Support.DateToDouble6(DateSerial(Ano, Mes, Dia))) Mod ldia

                    If locFim < 0 Then
                        locFim = locFim + ldia
                    End If
                    If locFim = 0 Then
                        Exit While
                    End If
                    locCalend = VB6VariantMethods.DateAdd6("d", 1, locCalend)
                End While
            Else
                Dia = PDia
                ' No negative adjustment here; the backward loop below only tests for zero.
                locFim = CInt(VB6Support.DateToDouble6(DateSerial(Ano, Mes, Dia))) Mod ldia
            End If
            ' Both branches leave Dia/Mes/Ano on the chosen day, so the start date is rebuilt from
            ' them.
            locCalend = VB6Methods.CDate6(VB6Methods.Format6(Dia & "/" & Mes & "/" & Ano, "dd/mm/yyyy", 0, 0))

            ' With ldia 5 and PDia at position 3, this steps back three days to position 0.
            While locFim <> 0
                locCalend = VB6VariantMethods.DateAdd6("d", -1, locCalend)
                Dia = CShort(Day(locCalend))
                Mes = CShort(Month(locCalend))
                Ano = CShort(Year(locCalend))
                locFim = CInt(VB6Support.DateToDouble6(DateSerial(Ano, Mes, Dia))) Mod ldia

                If locFim < 0 Then
                    locFim = locFim + ldia
                End If
            End While
        End If
        ' Days outside NumMes are labelled "day/month", so a start on 29 April gives "29/4",
        ' "30/4", then "1", "2" and so on.
        For x = 0 To VB6ArrayMethods.UBound6(LocEscala, 1)

            If NumMes = Month(locCalend) Then
                LocEscala(x).cdDia = CStr(Day(locCalend))
            Else

                LocEscala(x).cdDia = CStr(Day(locCalend)) & "/" & CStr(Month(locCalend))
            End If

            locCalend = VB6VariantMethods.DateAdd6("d", 1, locCalend)
        Next
    End Sub

    ''' <summary>
    ''' The clicked cell comes from the last coordinates Fig_MouseMove stored, one unit per cell of
    ''' a seven-column grid; MouseX 2.4 and MouseY 1.2 give column 3, row 2, cell 10.
    ''' </summary>
    Private Sub Fig_Click(ByRef Index As Short)
        Dim CdDia As Short
        Dim locdt, dtFim As Date
        Dim locNrdias, locFim, lStartWeekday, locCdDia As Short
        Try
            x = Int(MouseX) + 1
            Y = Int(MouseY) + 1
            CdDia = x + (Y - 1) * 7

            locdt = DateSerial(NumAno, NumMes, 1)
            dtFim = DateSerial(NumAno, NumMes + 1, 1)
            locNrdias = CShort(VB6Support.DateToDouble6(dtFim) - VB6Support.DateToDouble6(locdt))
            lStartWeekday = VB6Support.Weekday6(locdt, vbSunday)

            ' The day is the cell minus the weekday of the 1st plus one; with the 1st on Wednesday
            ' (4), cell 10 is day 7. Cells before the 1st or past the last day beep and change
            ' nothing.
            locCdDia = (CdDia - lStartWeekday) + 1
            If CdDia < lStartWeekday Then
                Beep()
                Exit Sub
            End If

            If (CdDia - lStartWeekday) + 1 > locNrdias Then
                Beep()
                Exit Sub
            End If

            ' MarcaDia is called for the previously selected day first and then for the new one;
            ' NumDia is 0 on the first click after Form_Load.
            MarcaDia(NumDia)
            NumDia = locCdDia
            MarcaDia(NumDia)

            ' Without a cycle length the new day is marked but the grid is not moved.
            If Trim(Me.mskNrDias.Text) = "" Then Exit Sub

            Dim locDia As Short
            locDia = CShort(Me.mskNrDias.Text)
            locFim = CInt(VB6Support.DateToDouble6(DateSerial(NumAno, NumMes, NumDia))) Mod locDia

            If locFim < 0 Then
                locFim = locFim + locDia
            End If

            ' Relabels the grid from the cycle start on or before the clicked day, so the clicked
            ' day is entry locFim, shown in row locFim+1.
            EscalaGridCalendario(NumDia)

            Me.trgEscala.RowIndex = locFim + 1
            Me.trgEscala.ColumnIndex = 2
            Me.trgEscala.Refresh(0)
            supVoltaCampo(Me.trgEscala)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only stores the pointer position; Fig_Click depends on a move over the figure having
    ''' happened before the click.
    ''' </summary>
    Private Sub Fig_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try
            MouseX = x
            MouseY = Y
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub msknrDiaInicioPonto_Leave()
        Try
            If Not supValidaCampo(Me.msknrDiaInicioPonto) Then Exit Sub
            If Not supCampoPreenchido(Me.msknrDiaInicioPonto) Then Exit Sub

            ' A start day above 1 forces the previous-month option on and locks it; 1 or less only
            ' re-enables it and keeps its current value.
            If Val(Me.msknrDiaInicioPonto.Text) > 1 Then
                Me.chkInMesAntPonto.Value = 1
                Me.chkInMesAntPonto.Enabled = False
            Else
                Me.chkInMesAntPonto.Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Activate()
        Try

            ' Returns early while locPrimeiraVez is nonzero; Form_Load sets it to 0.
            If locPrimeiraVez Then Exit Sub

            If Trim(Me.mskCdEscala.Text) = "" Or Val(Me.mskCdEscala.Text) = 0 Then Exit Sub

            ' Loads the stored cycle text for this scale code and rebuilds the array through
            ' CarregaArray; a failed query resets the pointer and leaves LocDsConteudo unchanged.
            If Not supCreateRecordset("SELECT DsConteudo FROM Escala " &
                                      "WHERE CdEscala = " & CShort(Me.mskCdEscala.Text),
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.registro, glbPlataforma, SnpEscala) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not SnpEscala.EOF Then
                LocDsConteudo = SnpEscala("dsConteudo").Value & ""
                Call CarregaArray()
            End If
            SnpEscala.Close()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(MyBase.Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            locProcesso = False
            locPrimeiraVez = 0
            Me.panImpressao.Visible = False

            Call Limpa_Form()
            Call sequencia()
            Me.trgEscala.Column(3).HelpButton = True
            locDataCalendario = VB6Methods.CDate6(VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0))
            Me.lblMesAno.Caption = DescricaoMesAno()
            NumDia = Day(locDataCalendario)
            ' Zeroing the day leaves no day selected at start.
            NumDia = 0
            ' Month and year are set here because EncheCal, called below, reads NumMes and NumAno.
            NumMes = Month(locDataCalendario)
            NumAno = Year(locDataCalendario)
            Call DesenhaLinhas()
            Call EncheCal()

            VB6Methods.DoEvents6()

            ' Fills the three combos from clseSocialValida lists chosen by these keys.
            glfClsSocialValida = New clseSocialValida
            glfClsSocialValida.CarregaItensCombo(Me.cboRegimeJornada, "tpRegJor", "")
            glfClsSocialValida.CarregaItensCombo(Me.cboTipoJornada, "tpJornada", "")
            glfClsSocialValida.CarregaItensCombo(Me.cbotmpParc, "tmpParc", "")

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            eSocial_Desabilita_Botoes_CalculoFechado(Me.sbbButtonBar)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the scale whose code is in mskcdEscalaImp, or the lowest-coded one when that is 0,
    ''' listing every day of the month picked in cboMes for the current year.
    ''' </summary>
    Private Sub ImprimeEscala()
        Dim lNumeroDia, SemTrab As Short
        Dim PEspaco As String = ""

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' A failed report setup exits, and the Finally block still resets the pointer.
            If Not supInicializaRelatorio(88, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy@>", 0, 0), Nothing) Then Exit Sub
            SemTrab = True
            Dim locDataCalendario As Date
            Dim lSQL As String
            If Val(Me.mskcdEscalaImp.Text) = 0 Then
                lSQL = "SELECT TOP 1 * FROM Escala ORDER BY CdEscala"
            Else
                lSQL = "SELECT * FROM Escala WHERE CdEscala = " & CLng(Val(Me.mskcdEscalaImp.Text))
            End If

            If Not supCreateRecordset(lSQL,
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.registro, glbPlataforma, SnpEscala) Then
                Exit Sub
            End If

            While Not SnpEscala.EOF
                If glbRelatorioCancelado Then Exit While

                ' SemTrab marks the first scale; every later scale is preceded by a form feed (Chr
                ' 12).
                If Not SemTrab Then
                    supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                End If
                SemTrab = 0

                glbSaltouPagina = True

                supImprimeLinha("Escala: " & VB6Methods.Format6(SnpEscala("cdEscala").Value, "000", 0, 0) & " - " & SnpEscala("DsEscala").Value, "")
                supImprimeLinha("", "")
                PEspaco = Space(96)
                ' Monthly hours are daily hours × 30 and weekly hours are daily hours × 6, so 8
                ' hours a day prints 240.00 and 48.00.
                supMontaLinha(PEspaco, "Número de Horas Mensal  : " & VB6Methods.Format6(CDec(SnpEscala("nrHorasDia").Value * 30), "##0.00", 0, 0), 35, "E", 4)
                supImprimeLinha(PEspaco, "")
                PEspaco = Space(96)
                supMontaLinha(PEspaco, "Número de Horas Semanal : " & VB6Methods.Format6(CDec(SnpEscala("nrHorasDia").Value * 6), "##0.00", 0, 0), 35, "E", 4)
                supImprimeLinha(PEspaco, "")
                PEspaco = Space(96)
                supMontaLinha(PEspaco, "Número de Dias da Escala: " & VB6Methods.Format6(SnpEscala("NrDias").Value, "##0", 0, 0), 35, "E", 4)
                supImprimeLinha(PEspaco, "")
                supImprimeLinha("", "")
                PEspaco = Space(96)
                supMontaLinha(PEspaco, "Dia", 3, "E", 4)
                supMontaLinha(PEspaco, "Situação", 8, "E", 9)
                supMontaLinha(PEspaco, "Entrada", 7, "E", 34)
                supMontaLinha(PEspaco, "Intervalo", 9, "E", 43)
                supMontaLinha(PEspaco, "Saída", 5, "E", 54)
                supImprimeLinha(PEspaco, "")
                PEspaco = Space(96)
                supMontaLinha(PEspaco, "Das", 3, "E", 43)
                supMontaLinha(PEspaco, "Até", 3, "E", 49)
                supImprimeLinha(PEspaco, "")

                locDataCalendario = DateSerial(Year(Now), Me.cboMes.ListIndex + 1, 1)

                While Month(locDataCalendario) = Me.cboMes.ListIndex + 1
                    If glbRelatorioCancelado Then Exit While
                    If SnpEscala("NrDias").Value > 0 Then
                        ' This is a 1-based cycle position from the same day-number modulus the
                        ' calendar uses. dsConteudo holds one 33-character block per cycle day: a
                        ' situation letter followed by a 4-digit schedule code. Position 3 reads
                        ' the letter at character 67 and the code at characters 68–71.
                        lNumeroDia = (CInt(VB6Support.DateToDouble6(locDataCalendario)) Mod CInt(SnpEscala("NrDias").Value)) + 1
                    Else
                        lNumeroDia = 0
                    End If
                    PEspaco = Space(96)
                    supMontaLinha(PEspaco, VB6Methods.Format6(locDataCalendario, "dd", 0, 0), 2, "D", 4)
                    Select Case Mid(SnpEscala("dsConteudo").Value, (lNumeroDia * 33) - 32, 1)
                        Case "T" : supMontaLinha(PEspaco, "Trabalhado", 15, "E", 9)
                        Case "R" : supMontaLinha(PEspaco, "Repouso", 15, "E", 9)
                        Case "C" : supMontaLinha(PEspaco, "Compensado", 15, "E", 9)
                        Case "N" : supMontaLinha(PEspaco, "Não Trabalhado", 15, "E", 9)
                    End Select
                    ' A schedule code above 0 fetches entry, break and exit times; a failed lookup
                    ' closes the scale recordset and ends the report.
                    If Val(Mid(SnpEscala("dsConteudo").Value, (lNumeroDia * 33) - 31, 4)) > 0 Then
                        glbSQL = "SELECT * FROM Horario WHERE CdHorario = " & CLng(Val(Mid(SnpEscala("dsConteudo").Value, (lNumeroDia * 33) - 31, 4)))
                        If Not supCreateRecordset(glbSQL,
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.registro, glbPlataforma, snpHorario) Then
                            SnpEscala.Close()
                            Exit Sub
                        End If

                        supMontaLinha(PEspaco, VB6Methods.Format6(snpHorario("HrEntrada").Value, "00:00", 0, 0), 5, "E", 35)
                        supMontaLinha(PEspaco, VB6Methods.Format6(snpHorario("HrInicioIntervalo").Value, "00:00", 0, 0), 5, "E", 42)
                        supMontaLinha(PEspaco, VB6Methods.Format6(snpHorario("HrFimIntervalo").Value, "00:00", 0, 0), 5, "E", 48)
                        supMontaLinha(PEspaco, VB6Methods.Format6(snpHorario("hrSaida").Value, "00:00", 0, 0), 5, "E", 54)
                        snpHorario.Close()
                    End If
                    supImprimeLinha(PEspaco, "")

                    ' Adds one to the numeric date to reach the next day; the loop stops when the
                    ' month changes.
                    locDataCalendario = VB6Support.DoubleToDate6(VB6Support.DateToDouble6(locDataCalendario) + 1)
                End While
                ' When a specific code was entered, only that scale is printed.
                If Val(Me.mskcdEscalaImp.Text) > 0 Then Exit While
                SnpEscala.MoveNext()
            End While
            Call supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

End Class
