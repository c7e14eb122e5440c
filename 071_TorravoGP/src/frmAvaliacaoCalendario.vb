' Displays a twelve-month calendar for one year, with one picture box per month whose index is the
' month number minus one, and marks dates taken from ArrayCalendarioAvaliacao. Entry 0 of that
' array supplies the employee caption and a start date that gets its own mark and tooltip; entries
' 1 onward supply Tipo, a valid date range and Obs, which drive the day colors, the tooltips and
' the marked days. Every year change goes through Leitura and MontaCalendario, which clear each
' box, draw the 7x6 grid, print and color the day numbers, then invert the marked cells. The flag
' locMontandoCalendario is -1 during that redraw so the mouse handlers ignore events. Mouse moves
' store the pointer position, which both the tooltip and the click-based range selection turn back
' into a day of the month.
Option Explicit On

Imports VB = VBLibrary
Imports SU = SULibrary

Public Class frmAvaliacaoCalendario

#Region "Variaveis de modulo"
    ''' <summary>
    ''' Closed in Form_Unload, where a failing Close is passed over by the error handler.
    ''' </summary>
    Dim dynFeriado As VB.DAORecordset

    ''' <summary>
    ''' Form_Load sets this to -1 so that only the first Form_Paint calls supLimpaForm and then
    ''' resets it to 0.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' The year on display, set by MontaCalendario; every DateSerial in the form builds its dates
    ''' from it.
    ''' </summary>
    Dim locNumAno As Short
    ''' <summary>
    ''' Day of the month under the pointer, set as a side effect by MostraObservacao and
    ''' picFig_Click.
    ''' </summary>
    Dim locNumDia As Short
    ''' <summary>
    ''' Pointer position in the month box's scale units, where one unit is one cell, stored by
    ''' picFig_MouseMove; clicks use the position from the latest move.
    ''' </summary>
    Dim locMouseX
    Dim locMouseY
    Dim locDataCalendario
    ''' <summary>
    ''' Form_Load sets this to 366; picFig_Click beeps and does nothing while it is 0.
    ''' </summary>
    Dim locLimite
    Dim locCdFilial As Short
    ''' <summary>
    ''' -1 while MontaCalendario is redrawing and 0 afterwards; the tooltip and click code act only
    ''' when it is 0.
    ''' </summary>
    Dim locMontandoCalendario As Short
    Dim LocInclui As Short
    ''' <summary>
    ''' Selected range as dd/mm/yyyy strings: both empty, only the start set, or both set.
    ''' </summary>
    Dim locDataInicio As String
    Dim LocDataFim As String
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        picFig = New VB.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {picFig_011, picFig_010, picFig_009, picFig_008, picFig_007, picFig_006, picFig_005, picFig_004, picFig_003, picFig_002, picFig_001, picFig_000})
        lblnmMesDia = New VB.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblnmMesDia_011, lblnmMesDia_010, lblnmMesDia_009, lblnmMesDia_008, lblnmMesDia_007, lblnmMesDia_006, lblnmMesDia_005, lblnmMesDia_004, lblnmMesDia_003, lblnmMesDia_002, lblnmMesDia_001, lblnmMesDia_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Prints every day number of month pIndice+1 in its cell, colored by
    ''' EncheCalAvaliacaoValidaCor, then resets the pen to OLE color 0 so the next day starts from
    ''' black.
    ''' </summary>
    Private Sub EncheCalAvaliacao(ByVal pIndice)

        Dim locHojeNumerico As Integer
        Dim locUltimoDiaNumerico As Integer
        Dim locUltDia As Short
        Dim locDiaSemana As Integer


        locHojeNumerico = CInt(VB.VB6Support.DateToDouble6(DateSerial(locNumAno, CInt(pIndice + 1), 1)))
        ' Month length is the first of the next month minus the first of this month. For example,
        ' February 2024 gives 29. DateSerial rolls month 13 into January of the next year, so
        ' December yields 31.
        locUltimoDiaNumerico = CInt(VB.VB6Support.DateToDouble6(DateSerial(locNumAno, CInt(pIndice + 2), 1)) - locHojeNumerico)
        locUltDia = CShort(locUltimoDiaNumerico)
        ' Zero-based weekday of day 1, with Sunday as 0, so day j lands in cell j plus this
        ' offset. For example, a month starting on Wednesday puts day 1 in cell 4.
        locDiaSemana = VB.VB6Support.Weekday6(VB.VB6Support.DoubleToDate6(CDbl(locHojeNumerico)), 1) - 1

        Dim j As Short
        For j = 1 To locUltDia

            picFig(pIndice).ForeColor = VB.VB6Support.FromOleColor6(EncheCalAvaliacaoValidaCor(VB.VB6Methods.Format6(j, "00", 0, 0) & "/" & VB.VB6Methods.Format6(pIndice + 1, "00", 0, 0) & "/" & VB.VB6Methods.Format6(locNumAno, "0000", 0, 0)))
            PoeNum(CShort(j + locDiaSemana), j, pIndice)
            picFig(pIndice).ForeColor = VB.VB6Support.FromOleColor6(0)

        Next
    End Sub

    ''' <summary>
    ''' Returns the OLE color for a date: 255, 16711680 or 16711935 for Tipo 1, 2 or 3 of the first
    ''' entry from index 1 whose valid range contains the date, and 0 otherwise. Entry 0 is never
    ''' checked.
    ''' </summary>
    Private Function EncheCalAvaliacaoValidaCor(ByVal parData As String) As Double

        Dim contador As Short

        EncheCalAvaliacaoValidaCor = 0
        For contador = 1 To VB.VB6ArrayMethods.UBound6(ArrayCalendarioAvaliacao, 1)
            If ArrayCalendarioAvaliacao(contador).Tipo = 4 Then Continue For
            ' Both sides are formatted as yyyy/mm/dd so that string comparison follows date order;
            ' dd/mm/yyyy strings would not.
            If VB.VB6Methods.Format6(parData, "yyyy/mm/dd", 0, 0) >= VB.VB6Methods.Format6(ArrayCalendarioAvaliacao(contador).DataInicioValida, "yyyy/mm/dd", 0, 0) And VB.VB6Methods.Format6(parData, "yyyy/mm/dd", 0, 0) <= VB.VB6Methods.Format6(ArrayCalendarioAvaliacao(contador).DataFimValida, "yyyy/mm/dd", 0, 0) Then
                Select Case ArrayCalendarioAvaliacao(contador).Tipo
                    Case 1
                        Return 255
                    Case 2
                        Return 16711680
                    Case 3
                        Return 16711935
                End Select
                ' A matching entry with any other Tipo still ends the scan with 0, so later
                ' entries cannot color that day.
                Exit Function
            End If

        Next
    End Function

    ''' <summary>
    ''' Converts the pointer into a cell and day, and returns the tooltip text for it. For example,
    ''' x=2.4 and y=1.7 give column 3, row 2, cell 10; in a month whose day 1 falls on Tuesday
    ''' (weekday 3), that cell is day 8.
    ''' </summary>
    Private Function MostraObservacao(ByVal parIndex As Short) As String

        VB.VB6Methods.DoEvents6()

        ' While the calendar is being drawn the result is left unassigned, so no text is shown.
        If locMontandoCalendario = 0 Then

            MostraObservacao = ""
            Dim parColuna As Integer
            Dim parLinha As Integer
            Dim parCasa As Integer
            Dim locHojeNumerico As Double
            Dim locDataDaCasa As Date
            Dim locUltimoDia As Double
            Dim locDiaSemana As Integer
            Dim locDia As Integer
            Dim locDataCasa As String


            parColuna = CInt(Int(locMouseX) + 1)
            parLinha = CInt(Int(locMouseY) + 1)

            parCasa = parColuna + (parLinha - 1) * 7

            locDataDaCasa = DateSerial(locNumAno, parIndex + 1, 1)

            locHojeNumerico = VB.VB6Support.DateToDouble6(DateSerial(locNumAno, parIndex + 2, 1)) - VB.VB6Support.DateToDouble6(locDataDaCasa)
            locUltimoDia = locHojeNumerico

            ' This is one-based with Sunday as 1, unlike the zero-based offset used in
            ' EncheCalAvaliacao, hence the +1 in locDia below.
            locDiaSemana = VB.VB6Support.Weekday6(locDataDaCasa, 1)

            locDia = parCasa - locDiaSemana + 1

            locDataCasa = ""

            ' Cells before day 1 or after the last day produce empty text.
            If parCasa >= locDiaSemana AndAlso parCasa - locDiaSemana + 1 <= locUltimoDia Then

                locNumDia = CShort(locDia)

                locDataCasa = VB.VB6Methods.Format6(locNumDia, "00", 0, 0) & "/" & VB.VB6Methods.Format6(parIndex + 1, "00", 0, 0) & "/" & VB.VB6Methods.Format6(locNumAno, "0000", 0, 0)

                ' Entry 0's start date takes priority over every range entry.
                If VB.VB6Methods.Format6(locDataCasa, "yyyy/mm/dd", 0, 0) = VB.VB6Methods.Format6(ArrayCalendarioAvaliacao(0).DataInicio, "yyyy/mm/dd", 0, 0) Then
                    MostraObservacao = "Data de Admissão " & VB.VB6Methods.Format6(locDataCasa, "dd/mm/yyyy", 0, 0)
                Else

                    Dim contador As Short
                    ' The first entry from index 1 (skipping Tipo 4) whose valid range holds the
                    ' day supplies the text: Tipo 10 shows Obs alone, any other Tipo appends its
                    ' DataInicio and DataFim.
                    For contador = 1 To VB.VB6ArrayMethods.UBound6(ArrayCalendarioAvaliacao, 1)
                        If ArrayCalendarioAvaliacao(contador).Tipo = 4 Then Continue For
                        If VB.VB6Methods.Format6(locDataCasa, "yyyy/mm/dd", 0, 0) >= VB.VB6Methods.Format6(ArrayCalendarioAvaliacao(contador).DataInicioValida, "yyyy/mm/dd", 0, 0) And VB.VB6Methods.Format6(locDataCasa, "yyyy/mm/dd", 0, 0) <= VB.VB6Methods.Format6(ArrayCalendarioAvaliacao(contador).DataFimValida, "yyyy/mm/dd", 0, 0) Then
                            If ArrayCalendarioAvaliacao(contador).Tipo = 10 Then
                                MostraObservacao = ArrayCalendarioAvaliacao(contador).Obs
                                Exit For
                            Else
                                MostraObservacao = ArrayCalendarioAvaliacao(contador).Obs & " De " & ArrayCalendarioAvaliacao(contador).DataInicio & " Até " & ArrayCalendarioAvaliacao(contador).DataFim
                                Exit For
                            End If
                        End If
                    Next
                End If

            End If

        End If

    End Function
    ''' <summary>
    ''' Moves the year back by one and redraws; CDbl of a non-numeric year throws and reaches
    ''' supTrataErro.
    ''' </summary>
    Private Sub cmdAnoAnterior_Click() Handles cmdAnoAnterior.Click

        Try
            If Not SU.supCampoPreenchido(mskAno) Then
                Exit Sub
            End If
            mskAno.Text = CStr(CDbl(mskAno.Text) - 1)

            Call Leitura()


        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub Form_Deactivate()

        Try
            VB.VB6Methods.Unload6(Me)
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the previous-year button: it decrements the year and redraws.
    ''' </summary>
    Private Sub mskAno_ButtonClick() Handles mskAno.ButtonClick

        Try
            If Not SU.supCampoPreenchido(mskAno) Then
                Exit Sub
            End If
            mskAno.Text = CStr(CDbl(mskAno.Text) - 1)

            Call Leitura()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Prints the form. It first rejects an empty or zero year, then swaps the input controls for a
    ''' year label and an image on a white background, and restores the screen layout with a silver
    ''' background afterwards.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime()

        If Val(mskAno.Text) = 0 Then
            Call SU.supSMsgBox("Ano inválido.", MsgBoxStyle.Exclamation)
            Call SU.supVoltaCampo(mskAno)
            Exit Sub
        End If

        lblAnoImprime.Caption = mskAno.Text
        lblAnoImprime.Visible = True
        imagem1.Visible = True
        mskAno.Visible = False
        cmdProximoAno.Visible = False
        Me.BackColor = System.Drawing.Color.White


        Dim ErrNum As Integer
        ' Aponta erro interno
        On Error Resume Next

        Me.PrintForm()
        ErrNum = Err.Number
        If ErrNum > 0 Then
            VB.VB6Methods.MsgBox6("Ocorreu Erro na Impressão!", MsgBoxStyle.OkOnly, Nothing)
        End If

        ' Clears the error so later code does not see the print failure.
        Err.Number = 0

        lblAnoImprime.Visible = False
        imagem1.Visible = False
        mskAno.Visible = True
        cmdProximoAno.Visible = True

        Me.BackColor = System.Drawing.Color.Silver

    End Sub

    ''' <summary>
    ''' Empties and unlocks the year field; MontaCalendario then falls back to the year of glbDtRef
    ''' because Val of an empty text is 0.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa()
        Try
            mskAno.Text = ""
            mskAno.Enabled = True

            'Chamada(s) Remota(s) Efetuada(s)
            Dim ChamadasRemotas(0) As Object

            Call MontaCalendario()

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub cmdProximoAno_Click() Handles cmdProximoAno.Click

        Try
            If Not SU.supCampoPreenchido(mskAno) Then
                Exit Sub
            End If
            ' Same path as the previous-year button, with +1.
            mskAno.Text = CStr(CDbl(mskAno.Text) + 1)

            Call Leitura()

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Rescales the box to 7 units wide and 6 tall so one unit is one cell, which PoeNum, MarcaDia
    ''' and the mouse code rely on. Only the inner lines are drawn: verticals at 1 to 6 and
    ''' horizontals at 1 to 5.
    ''' </summary>
    Private Sub DesenhaLinhas(ByVal pIndice)

        Dim contColuna, ContLinha
        picFig(pIndice).Scale(0, 0, 7, 6)
        picFig(pIndice).DrawMode = VB.VBRUN.DrawModeConstants.vbXorPen
        'DESENHAR AS COLUNAS DO CALENDÁRIO
        For contColuna = 1 To 6
            picFig(pIndice).Line(VB.VBRUN.GraphicsOptions.None, contColuna, 0, contColuna, 6, Nothing)
        Next
        For ContLinha = 1 To 5
            picFig(pIndice).Line(VB.VBRUN.GraphicsOptions.None, 0, ContLinha, 7, ContLinha, Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Uses the same layout as EncheCalAvaliacao but colors only Sundays red, with no lookup in
    ''' ArrayCalendarioAvaliacao.
    ''' </summary>
    Private Sub EncheCal(ByVal pIndice)

        Dim contador As Short
        Dim locHojeNumerico As Integer
        Dim locUltimoDiaNumerico As Integer
        Dim locUltDia As Short
        Dim locDiaSemana As Integer


        locHojeNumerico = CInt(VB.VB6Support.DateToDouble6(DateSerial(locNumAno, CInt(pIndice + 1), 1)))
        locUltimoDiaNumerico = CInt(VB.VB6Support.DateToDouble6(DateSerial(locNumAno, CInt(pIndice + 2), 1)) - locHojeNumerico)
        locUltDia = CShort(locUltimoDiaNumerico)
        locDiaSemana = VB.VB6Support.Weekday6(VB.VB6Support.DoubleToDate6(CDbl(locHojeNumerico)), 1) - 1


        For contador = 1 To locUltDia


            ' Weekday 1 with Sunday as the first day means the date is a Sunday.
            If VB.VB6Support.Weekday6(DateSerial(locNumAno, CInt(pIndice + 1), contador), 1) = 1 Then
                'Cor = vermelho
                Me.picFig(pIndice).ForeColor = System.Drawing.Color.Red
            End If

            PoeNum(CShort(contador + locDiaSemana), contador, pIndice)
            picFig(pIndice).ForeColor = VB.VB6Support.FromOleColor6(0)


        Next

    End Sub

    ''' <summary>
    ''' Sets the year from glbSQL and the caption from entry 0's Obs. It then lays out labels and
    ''' boxes as two rows of six, placing the first of each row directly and passing each group of
    ''' six to ColocaObjetos, and draws the calendar.
    ''' </summary>
    Private Sub Form_Load()

        Dim locObjeto() As Object 'ARRAY PARA PASSAR NO COLOCAOBJETOS


        Try


            Call ajustaPropriedadesPadrao(Me)

            locDataInicio = ""
            LocDataFim = ""

            mskAno.Text = CStr(Year(CDate(SU.glbSQL)))


            lblFuncionario.Caption = ArrayCalendarioAvaliacao(0).Obs

            locLimite = 366
            locPrimeiraVez = -1


            Dim nI As Short
            For nI = 0 To 5
                If nI = 0 Then
                    ReDim locObjeto(0)
                    lblnmMesDia(nI).Top = 450
                    lblnmMesDia(nI).Left = 60
                Else
                    ' The array grows by one slot per control, so each group holds exactly six
                    ' items, indices 0 to 5.
                    ReDim Preserve locObjeto(VB.VB6ArrayMethods.UBound6(locObjeto, 1) + 1)
                End If
                locObjeto(nI) = lblnmMesDia(nI)
            Next
            Call ColocaObjetos(locObjeto)

            For nI = 6 To 11
                If nI = 6 Then
                    ReDim locObjeto(0)
                    lblnmMesDia(nI).Top = 2250
                    lblnmMesDia(nI).Left = 60
                Else
                    ReDim Preserve locObjeto(VB.VB6ArrayMethods.UBound6(locObjeto, 1) + 1)
                End If
                ' Subtracting 6 restarts the second group at index 0.
                locObjeto(nI - 6) = lblnmMesDia(nI)
            Next
            Call ColocaObjetos(locObjeto)


            '---------------------------------------
            ' Monta Grade das Repetidas
            '---------------------------------------
            Dim nX As Short
            For nX = 0 To 5
                If nX = 0 Then
                    ReDim locObjeto(0)
                    picFig(nX).Top = 900
                    picFig(nX).Left = 60
                Else
                    ReDim Preserve locObjeto(VB.VB6ArrayMethods.UBound6(locObjeto, 1) + 1)
                End If

                locObjeto(nX) = picFig(nX)
            Next
            Call ColocaObjetos(locObjeto)

            For nX = 6 To 11
                If nX = 6 Then
                    ReDim locObjeto(0)
                    picFig(nX).Top = 2715
                    picFig(nX).Left = 60
                Else
                    ReDim Preserve locObjeto(VB.VB6ArrayMethods.UBound6(locObjeto, 1) + 1)
                End If

                locObjeto(nX - 6) = picFig(nX)
            Next
            Call ColocaObjetos(locObjeto)

            Call MontaCalendario()
            ' Leitura runs MontaCalendario a second time and also locks the year field.
            Call Leitura()

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()
        Try


            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                Call SU.supLimpaForm(Me)
            End If


        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The recordset is closed when the form unloads.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error GoTo ErrorHandler
        ' Sub-rotina padrão do SQTemp para encerrar o Recordset
        dynFeriado.Close()

ErrorHandler:
        Resume Next

    End Sub

    ''' <summary>
    ''' Locks the year field, then redraws; editing starts again only after sbbButtonBar_Limpa
    ''' re-enables it.
    ''' </summary>
    Private Sub Leitura()
        mskAno.Enabled = False

        Call MontaCalendario()

    End Sub

    ''' <summary>
    ''' Inverts the cell of day pDia in month pIndice+1. For example, if day 1 is a Thursday
    ''' (weekday 5), day 10 gives position 14, column 7, week 2, which is a Saturday. Because
    ''' vbInvert is used, inverting the same cell twice restores it.
    ''' </summary>
    Private Sub MarcaDia(ByVal pIndice As Short, ByVal pDia As Short)

        Dim locDiaSemana, locDia, locSemana, locDiaX, locDiaY As Object
        locDiaSemana = VB.VB6Support.Weekday6(CDate(DateSerial(locNumAno, pIndice + 1, 1)), 1) + pDia - 1
        locDia = CInt(locDiaSemana - 1) Mod 7 + 1
        locSemana = (locDiaSemana - 1) \ 7 + 1
        locDiaX = ((locDia - 1) * Me.picFig(pIndice).ScaleWidth) / 7
        locDiaY = ((locSemana - 1) * Me.picFig(pIndice).ScaleHeight) / 6
        Dim locXF, locYF
        locXF = locDiaX + (Me.picFig(pIndice).ScaleWidth / 7)
        locYF = locDiaY + (Me.picFig(pIndice).ScaleHeight / 6)
        Me.picFig(pIndice).DrawMode = VB.VBRUN.DrawModeConstants.vbInvert
        Me.picFig(pIndice).Line(VB.VBRUN.GraphicsOptions.BF, locDiaX, locDiaY, locXF, locYF, QBColor(10))


    End Sub

    ''' <summary>
    ''' Redraws all twelve months for the chosen year. It then marks entry 0's start date and each
    ''' Tipo 10 entry's start date, but only when that date falls in the displayed year.
    ''' </summary>
    Private Sub MontaCalendario()

        Dim cont As Short

        locMontandoCalendario = -1
        If Val(mskAno.Text) = 0 Then
            ' Building the date as 01/01/yyyy makes the parse independent of day and month order.
            locDataCalendario = "01" & "/" & "01" & "/" & CStr(Year(CDate(glbDtRef)))
        Else
            locDataCalendario = "01" & "/" & "01" & "/" & mskAno.Text
        End If
        locNumAno = CShort(Year(CDate(locDataCalendario)))

        For cont = 0 To 11
            ' Cls comes first because the grid is drawn with an Xor pen, which would erase lines
            ' already on the box.
            picFig(cont).Cls()
            Call DesenhaLinhas(cont)
        Next

        For cont = 0 To 11
            Call EncheCalAvaliacao(cont)
        Next
        ' Subtracting 1 from the month gives the box index.
        If Year(CDate(ArrayCalendarioAvaliacao(0).DataInicio)) = locNumAno Then
            'Marcação da data de admissão.
            Call MarcaDia(Month(CDate(ArrayCalendarioAvaliacao(0).DataInicio)) - 1, CShort(VB.VB6Methods.Format6(ArrayCalendarioAvaliacao(0).DataInicio, "dd", 0, 0)))

        End If

        ' Only the start date of each Tipo 10 entry is marked. If two marks fall on the same day,
        ' the two inversions cancel out.
        For cont = 1 To VB.VB6ArrayMethods.UBound6(ArrayCalendarioAvaliacao, 1)

            If ArrayCalendarioAvaliacao(cont).Tipo = 10 Then
                If Year(CDate(ArrayCalendarioAvaliacao(cont).DataInicio)) = locNumAno Then
                    Call MarcaDia(Month(CDate(ArrayCalendarioAvaliacao(cont).DataInicio)) - 1, CShort(VB.VB6Methods.Format6(ArrayCalendarioAvaliacao(cont).DataInicio, "dd", 0, 0)))

                End If
            End If

        Next

        ' Sub-rotina padrão do SQTemp para deixar Pronto para Leitura
        locMontandoCalendario = 0

    End Sub

    Private Sub mskAno_Enter() Handles mskAno.Enter

        Try

            'Formata a data como ano atual
            If mskAno.Text = "____" Then
                mskAno.Text = CStr(Year(Now))
            Else
                If mskAno.Text = "" Then ' Este coloca automático a data de hoje.
                    mskAno.Text = CStr(Year(Now))
                End If
            End If


        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskAno_Leave() Handles mskAno.Leave

        Try
            ' se botao proximo ano estiver com foco, não realimenta o calendario tres vezes
            ' entra na leitura somente uma vez. melhora muito a performance
            If (Me.ActiveControl6 Is cmdProximoAno) Then
                Exit Sub
            End If

            If Not SU.supValidaCampo(mskAno) Then
                Exit Sub
            End If

            If Not SU.supCampoPreenchido(mskAno) Then
                Exit Sub
            End If

            Call Leitura()

        Catch e As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Range selection: the first click sets the start, the second sets the end and swaps the two
    ''' if it is earlier, and a click after both are set starts a new range. Clicks outside the
    ''' month's days beep.
    ''' </summary>
    Private Sub picFig_Click(ByRef Index As Short)

        Dim parColuna As Integer
        Dim parLinha As Integer
        Dim parCasa As Integer
        Dim locHojeNumerico As Double
        Dim locDataDaCasa As Date
        Dim locUltimoDia As Double
        Dim locDiaSemana As Integer
        Dim locDia As Integer
        Dim locDataCasa As String

        locDataCasa = ""

        Try

            VB.VB6Methods.DoEvents6()

            If locMontandoCalendario = 0 Then

                If locLimite = 0 Then
                    Beep()
                    Exit Sub
                End If

                parColuna = CInt(Int(locMouseX) + 1)
                parLinha = CInt(Int(locMouseY) + 1)

                ' Uses the same cell-to-day mapping as MostraObservacao.
                parCasa = parColuna + (parLinha - 1) * 7

                locDataDaCasa = DateSerial(locNumAno, Index + 1, 1)

                locHojeNumerico = VB.VB6Support.DateToDouble6(DateSerial(locNumAno, Index + 2, 1)) - VB.VB6Support.DateToDouble6(locDataDaCasa)
                locUltimoDia = locHojeNumerico

                locDiaSemana = VB.VB6Support.Weekday6(locDataDaCasa, 1)

                locDia = parCasa - locDiaSemana + 1

                If parCasa < locDiaSemana Then
                    Beep()
                    Exit Sub

                ElseIf parCasa - locDiaSemana + 1 > locUltimoDia Then
                    Beep()
                    Exit Sub
                End If

                locNumDia = CShort(locDia)

                locDataCasa = VB.VB6Methods.Format6(locNumDia, "00", 0, 0) & "/" & VB.VB6Methods.Format6(Index + 1, "00", 0, 0) & "/" & VB.VB6Methods.Format6(locNumAno, "0000", 0, 0)

                If locDataInicio <> "" And LocDataFim <> "" Then
                    locDataInicio = ""
                    LocDataFim = ""
                End If

                If locDataInicio = "" Then
                    locDataInicio = locDataCasa
                Else
                    ' Compared as yyyy/mm/dd strings so that the order is chronological.
                    If VB.VB6Methods.Format6(locDataCasa, "yyyy/mm/dd", 0, 0) < VB.VB6Methods.Format6(locDataInicio, "yyyy/mm/dd", 0, 0) Then
                        LocDataFim = locDataInicio
                        locDataInicio = locDataCasa
                    Else
                        LocDataFim = locDataCasa
                    End If
                End If


                lblCalculaData.Caption = "De: " & locDataInicio & " Até " & LocDataFim

                If LocDataFim <> "" Then
                    ' The day count includes both ends. For example, 05/03 to 07/03 gives 3 dias.
                    lblCalculaData.Caption = lblCalculaData.Caption & " = " & CStr(VB.VB6VariantMethods.DateDiff6("d", locDataInicio, LocDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) & " dias"
                End If

            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Stores the pointer in cell units and rebuilds the tooltip on every move.
    ''' </summary>
    Private Sub picFig_MouseMove(ByRef Index As Short, ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            locMouseX = x
            locMouseY = Y

            picFig(Index).ToolTipText = MostraObservacao(Index)

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Centers a number in cell pQuadrado, numbered 1 to 42 row by row. For example, cell 10 is
    ''' column 3, row 2, with its center at (2.5, 1.5); half the text width and height is subtracted
    ''' from that center.
    ''' </summary>
    Private Sub PoeNum(ByVal pQuadrado As Short, ByVal pNum As Short, ByVal pIndice As Short)

        Dim pStr As String
        Dim x, y As Short

        pStr = LTrim(VB.VB6Methods.Str6(pNum))
        x = (pQuadrado - 1) Mod 7 + 1
        y = (pQuadrado - 1) \ 7 + 1

        picFig(pIndice).CurrentX = CSng(x - 0.5 - picFig(pIndice).TextWidth(pStr) / 2)
        picFig(pIndice).CurrentY = CSng(y - 0.5 - picFig(pIndice).TextHeight(pStr) / 2)
        picFig(pIndice).PrintLine(pStr)

    End Sub

End Class
