' Backs an absence-entry grid. Absence rows are kept in LocMovimento and shown in trgMovimento;
' each row's situation decides which grid columns are editable, and ClassificaArray reorders the
' rows by a chosen column, flipping the direction on each call. subAddDiaFaltaMes adds days to
' per-month counters, and subVerificaLimiteFaltasMes checks those counters against a limit, so it
' only means something after the counters are filled. Work-scale rows from the Escala table feed
' ApuraHorasEscala, which totals scheduled hours over a run of days, and BuscaIndicadorEscala,
' which stores the scale's days-rule flag in glfInRegraFaltasDias.
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports GP.Comum
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio

Partial Public Class clrMovimentoFalta
    Inherits SUControlador
    ''' <summary>
    ''' Class-level recordset; ApuraHorasEscala declares a local of the same name, so it never
    ''' touches this field.
    ''' </summary>
    Private snfMovimento As VBLibrary.DAORecordset

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    ''' <summary>
    ''' Grid rows, read from index 1 upward by ClassificaArray; a last row with a blank CdAusencia
    ''' is treated as the empty entry row.
    ''' </summary>
    Private LocMovimento() As typFalta
    Private ArrayAnterior() As typFalta
    ''' <summary>
    ''' One-slot buffer that ClassificaArray swaps rows through via MoveArrayWork and MoveWorkArray.
    ''' </summary>
    Private ArrayWork() As typFalta
    Private glfPrimeiraVez As Short
    Private glfDataFolha As Object '5/nov/99
    Private glfDtRescisao As Object '6/jan/2000
    Private glfOrdem As Object '13/set/2000
    Private glfNrHorasDia As Double '06/02/2008
    Private glfCdFilial As Short '11/02/2009
    Private glfCdEscalaTrabalho As Short '30/06/2017
    ''' <summary>
    ''' glfColuna, glfColunaAnt, glfColunaF and glfClass steer ClassificaArray: glfColunaF picks the
    ''' compared field (1 to 5), glfClass is 1 for ascending and 2 for descending.
    ''' </summary>
    Private glfColunaFocu As Short '14/07/2015
    Private glfColunaAnt As Short '15/07/2015
    Private glfColuna As Short '14/07/2015
    Private glfColunaF As Short '14/07/2015
    Private glfClass As Short '14/07/2015
    Private glfInRegraFaltasDias As Boolean '19/12/2017
    Private glfObservacoes As SULibrary.clsContainer
    ''' <summary>
    ''' Grid column indexes whose Editable flag subHabilitaDesabilitaColunas switches per row.
    ''' </summary>
    Private Const COL_NRDIAS As Short = 6
    Private Const COL_HORASDIA As Short = 7
    Private Const COL_HORASNOT As Short = 8 '15/10/2013
    Private Const COL_HORASEXC_DIURNO As Short = 9 '15/10/2013
    Private Const COL_HORASEXC_NOTURNO As Short = 10 '15/10/2013

    Private GlfinPermiteFaltaAfastFerias As Short
    Public WithEvents trgMovimento As SUControls.ISUGrid

    Private Sub subHabilitaDesabilitaColunas(ByVal parnrLinha As Short)

        ' A situation of "D" (any case) allows editing only the day count; any other situation
        ' locks the day count and opens the four hour columns instead, so the two groups are never
        ' editable together.
        trgMovimento.Column(COL_NRDIAS).Editable = UCase(LocMovimento(parnrLinha).INSITUACAO) = "D"
        trgMovimento.Column(COL_HORASDIA).Editable = UCase(LocMovimento(parnrLinha).INSITUACAO) <> "D"
        trgMovimento.Column(COL_HORASNOT).Editable = UCase(LocMovimento(parnrLinha).INSITUACAO) <> "D" '15/10/2013
        trgMovimento.Column(COL_HORASEXC_DIURNO).Editable = UCase(LocMovimento(parnrLinha).INSITUACAO) <> "D" '15/10/2013
        trgMovimento.Column(COL_HORASEXC_NOTURNO).Editable = UCase(LocMovimento(parnrLinha).INSITUACAO) <> "D" '15/10/2013
    End Sub

    '23/maio/2005    
    Private Sub subVerificaLimiteFaltasMes(ByRef parMeses() As typMeses, ByVal parLimiteDiasMes As Short, _
                                        ByVal parAusencia As Short, ByVal parMesIni As Object, ByVal parMesFim As Short)
        Dim nrMes As Short

        ' Walks from the last month back to the first and stops at the first counter above the
        ' limit, so only one warning appears, naming the latest month that exceeds it.
        For nrMes = parMesFim To CShort(parMesIni) Step -1
            If Val(parMeses(nrMes).C1) > parLimiteDiasMes Then
                supSMsgBox("A quantidade limite de faltas mensal do mês de (" & MonthName(nrMes) & ") foi excedida. O limite para lançamento é de " & parLimiteDiasMes & " dia(s).", vbExclamation)
                Exit Sub
            End If
        Next
    End Sub

    ' 16/fev/2015
    Private Sub subAddDiaFaltaMes(ByRef parMeses() As typMeses, ByVal parLimiteDiasMes As Short, _
                                  ByVal pardtInicio As Date, ByVal PardtFim As Date, ByVal parAusencia As Short)

        Dim nrMesIni As Short
        Dim nrMesFim As Short
        Dim qtdDays As Integer
        Dim dtFim As Date
        Dim nrMes As Short
        Dim nrAno As Short

        ' Months and the year come from the start date only; every month touched is built with
        ' that year.
        nrMesIni = VB6VariantMethods.DatePart6("m", pardtInicio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        nrMesFim = VB6VariantMethods.DatePart6("m", PardtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        nrAno = VB6VariantMethods.DatePart6("yyyy", pardtInicio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

        ' Counts are inclusive: 10 to 12 of one month adds 3 days to that month's counter and
        ' records the absence code in C2.
        If nrMesIni = nrMesFim Then
            qtdDays = VB6VariantMethods.DateDiff6("d", pardtInicio, PardtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            parMeses(nrMesIni).C1 = Val(parMeses(nrMesIni).C1) + qtdDays
            parMeses(nrMesIni).C2 = CStr(parAusencia)
        ElseIf nrMesFim > nrMesIni Then
            dtFim = RetornaUltimoDiaMes(pardtInicio)
            qtdDays = VB6VariantMethods.DateDiff6("d", pardtInicio, dtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            parMeses(nrMesIni).C1 = Val(parMeses(nrMesIni).C1) + qtdDays
            parMeses(nrMesIni).C2 = CStr(parAusencia)
            For nrMes = nrMesIni + 1 To nrMesFim
                If nrMesFim = nrMes Then
                    dtFim = PardtFim
                Else
                    dtFim = RetornaUltimoDiaMes(VB6Methods.CDate6("01/0" & nrMes & "/" & nrAno))
                End If
                qtdDays = VB6VariantMethods.DateDiff6("d", New Date(nrAno, nrMes, 1), dtFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                parMeses(nrMes).C1 = Val(parMeses(nrMes).C1) + qtdDays
                parMeses(nrMes).C2 = CStr(parAusencia)
            Next
        End If

    End Sub

    ' 27/jul/2016
    Private Function ApuraHorasEscala(ByVal PcdEscala As Short, ByVal PDataDe As Date, ByVal PqtDias As Short) As Double


        Dim snfMovimento As DAORecordset
        Dim l_IndDe As Short
        Dim l_IndPara As Short
        Dim nrAuxDia As Short
        Dim l_IndAux As Short
        Dim nrAuxMes As Short
        Dim nrAuxAno As Short

        Dim indice As String

        Dim respind As Double
        Dim m_HrsDia() As Double
        Dim m_dtDe As Object
        Dim ValorHora As Object

        Dim mes_dtInicio As Object
        Dim mes_lastdia As Object
        Dim mes_qtDias As Object

        Dim l_ind As Short

        ApuraHorasEscala = 0


        Dim m_Dias() As Short
        ' Sized to the number of days in PDataDe's month, found as the day before the 1st of the
        ' next month, so indexes can be day numbers.
        ReDim m_Dias(Day(DateAdd("d", -1, DateAdd("m", 1, "01/" + Format(PDataDe, "MM/yyyy"))))) 'somente para gerar um array com o tamanho do ultimo mes

        ' Grows the array to Day + 30 when the start day plus 29 would pass the month end;
        ' starting on the 20th of a 31-day month gives 50 slots. The global glbItemSelect is
        ' overwritten as scratch here.
        If CShort(Day(PDataDe)) + 29 > UBound(m_Dias) Then
            glbItemSelect = UBound(m_Dias) + CShort(Day(PDataDe) + 30 - UBound(m_Dias))
            ReDim m_Dias(glbItemSelect)
        End If

        ' Looks for the scale's row dated the 1st of PDataDe's month; when none exists, the row
        ' dated 01/01/1900 is used instead. nrDias is the cycle length and dsConteudo the packed
        ' per-day content.
        If Not supCreateRecordset("SELECT TOP 1 * FROM Escala WHERE " & _
                                  " CdEscala = " & PcdEscala & _
                                  " and dtEscala = #" & VB6Methods.Format6(("01/" & Format(PDataDe, "MM/yyyy")), "mm/dd/yyyy", 0, 0) & "#", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpPadrao, glbPlataforma, snfMovimento) Then
            ' Returns 0 when a query cannot be opened.
            Exit Function
        End If

        If snfMovimento.EOF Then
            snfMovimento.Close()
            If Not supCreateRecordset("SELECT TOP 1 * FROM Escala WHERE " & _
                                    " CdEscala = " & PcdEscala & _
                                    " and dtEscala = #01/01/1900#", _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.snpPadrao, glbPlataforma, snfMovimento) Then
                Exit Function
            End If
            If Not snfMovimento.EOF Then
                l_IndDe = snfMovimento("nrDias").Value
                indice = snfMovimento("dsConteudo").Value
            End If
        Else
            l_IndDe = snfMovimento("nrDias").Value
            indice = snfMovimento("dsConteudo").Value
        End If


        snfMovimento.Close()

        nrAuxMes = Month(PDataDe)
        nrAuxAno = Year(PDataDe)
        mes_dtInicio = DateSerial(nrAuxAno, nrAuxMes, 1)
        mes_lastdia = DateSerial(nrAuxAno, nrAuxMes + 1, 1)

        l_indPara = CShort(l_IndDe)
        ' From here mes_qtDias holds the month number and mes_lastdia the year, as used to rebuild
        ' dates below.
        mes_qtDias = nrAuxMes
        mes_lastdia = nrAuxAno

        ValorHora = VB6Methods.Format6("01/" & mes_qtDias & "/" & mes_lastdia, "dd/mm/yyyy", 0, 0)
        m_dtDe = DateAdd("d", l_indPara, ValorHora)

        ' Steps forward from the 1st through at most nrDias days and stops on the first day whose
        ' serial date value is a multiple of the cycle length; that day starts cycle position 1.
        While CDate(m_dtDe) > CDate(ValorHora)
            nrAuxDia = Day(ValorHora)
            mes_qtDias = Month(ValorHora)
            mes_lastdia = Year(ValorHora)

            l_ind = CInt(VB6Support.DateToDouble6(DateSerial(mes_lastdia, mes_qtDias, nrAuxDia))) Mod l_indPara
            If l_ind < 0 Then l_ind += l_indPara


            If l_ind = 0 Then Exit While
            ValorHora = DateAdd("d", 1.0#, ValorHora)
        End While

        ValorHora = VB6Methods.Format6(nrAuxDia & "/" & mes_qtDias & "/" & mes_lastdia, "dd/mm/yyyy", 0, 0)

        ' Runs only if the forward search ended on a non-zero remainder, stepping back one day at
        ' a time until the remainder is zero.
        While l_ind <> 0
            ValorHora = DateAdd("d", -1.0#, ValorHora)

            nrAuxDia = Day(ValorHora)
            mes_qtDias = Month(ValorHora)
            mes_lastdia = Year(ValorHora)

            l_ind = CInt(VB6Support.DateToDouble6(DateSerial(mes_lastdia, mes_qtDias, nrAuxDia))) Mod l_indPara
            If l_ind < 0 Then l_ind += l_indPara
        End While

        l_indPara = CShort(l_IndDe)
        ' Days before the anchor day count down from the last cycle position: with a 4-day cycle
        ' anchored on day 3, day 2 gets 4 and day 1 gets 3.
        For nrAuxDia = Day(ValorHora) - 1 To 1 Step -1
            m_Dias(nrAuxDia) = l_indPara
            l_indPara = l_indPara - 1
        Next

        l_indPara = 1
        ' From the anchor day positions repeat 1 to nrDias through the whole array, past the month
        ' end if it was enlarged; in the same example days 3 to 7 get 1, 2, 3, 4, 1.
        For nrAuxDia = Day(ValorHora) To UBound(m_Dias)
            m_Dias(nrAuxDia) = l_indPara
            l_indPara = l_indPara + 1
            If l_indPara > l_IndDe Then l_indPara = 1
        Next

        ReDim m_HrsDia(l_IndDe)
        For l_IndAux = 1 To l_IndDe
            ' Each cycle day owns a 33-character block of dsConteudo; its hours are the 7
            ' characters starting at the block's 6th character, so day 2 reads characters 39 to
            ' 45. Blank blocks leave 0 hours.
            If Mid(indice, (l_IndAux * 33) - 32, 33) <> "" Then
                m_HrsDia(l_IndAux) = VB6Methods.Format6(Mid(indice, ((l_IndAux * 33) - 27), 7), "0.0000", 0, 0)
            End If

        Next

        respind = 0


        ' Sums the hours of the cycle position of each day from Day(PDataDe) onward, PqtDias days
        ' in all; the array sizing above keeps runs of up to 30 days in range.
        For l_IndAux = 1 To PqtDias
            respind = respind + m_HrsDia(m_Dias(Day(PDataDe) + (l_IndAux - 1)))
        Next


        ApuraHorasEscala = respind

    End Function

    Private Sub BuscaIndicadorEscala(ByVal PcdEscala)

        Dim snfIndicador As DAORecordset


        ' Reads only the default row dated 01/01/1900; if the query fails or finds nothing,
        ' glfInRegraFaltasDias keeps its previous value.
        If Not supCreateRecordset("SELECT TOP 1 * FROM Escala WHERE " & _
                      " CdEscala = " & Val(PcdEscala) & " and dtEscala = #01/01/1900#", _
                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                      TipoRecordset.snpPadrao, glbPlataforma, snfIndicador) Then
            Exit Sub
        End If


        If Not snfIndicador.EOF Then
            glfInRegraFaltasDias = CBool(snfIndicador("InRegraFaltasDias").Value)
        End If


        snfIndicador.Close()
    End Sub

    Private Sub ClassificaArray()


        ' Nothing to sort when only slot 0 exists.
        If VB6ArrayMethods.UBound6(LocMovimento, 1) = 0 Then Exit Sub
        Dim Y As Short
        Dim X As Short
        Dim TotArray As Short
        Dim QtArray As Short
        Dim IniArray As Short
        Dim FimArray As Short
        Dim Troca As Short
        Dim Achou As Boolean

        ' Drops a trailing entry row with a blank code so it stays out of the sort; Achou makes
        ' sure IncluiNovaLinha adds it back at the end.
        If Trim(LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).CdAusencia) = "" Then
            ReDim Preserve LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1) - 1)
            Achou = True
        End If
        ReDim ArrayWork(1)

        TotArray = VB6ArrayMethods.UBound6(LocMovimento, 1)
        ' Starting gap is half the row count rounded down, for example 3 for 5 rows.
        QtArray = Int((TotArray + 1) / 2)

        ' With no column set the order is ascending. Otherwise each call flips the direction, and
        ' it flips even when the column changes, so a new column starts opposite to the last order
        ' instead of resetting.
        If glfColuna = 0 Then
            glfClass = 1
        Else
            If glfColunaAnt = glfColuna Then
                If glfClass = 1 Then
                    glfClass = 2
                Else
                    glfClass = 1
                End If
            Else
                glfColunaAnt = glfColuna
                If glfClass = 1 Then
                    glfClass = 2
                Else
                    glfClass = 1
                End If
            End If
        End If

        ' Each pass compares rows a gap apart and swaps them when they are out of order; the gap
        ' shrinks by one per pass down to 1.
        Do While QtArray > 0
            IniArray = 1
            For Y = 1 To CShort((TotArray + 1) / QtArray) - 1
                FimArray = IniArray + QtArray - 1
                ' Caps the range so X + gap stays within the rows: with 5 rows and gap 3 only rows
                ' 1 and 2 are compared, with rows 4 and 5.
                If FimArray > TotArray - QtArray Then FimArray = TotArray - QtArray
                For X = IniArray To FimArray
                    Troca = 0
                    ' A row with a blank code is never the left side of a comparison.
                    If Trim(LocMovimento(X).CdAusencia) <> "" Then
                        If glfClass = 1 Then
                            Select Case glfColunaF
                                Case 1
                                    ' Codes compare as numbers with blank taken as 0; dates
                                    ' compare after conversion from their stored text; description
                                    ' and situation compare as text.
                                    If CDbl(If(LocMovimento(X).CdAusencia = "", 0, LocMovimento(X).CdAusencia)) > CDbl(If(LocMovimento(X + QtArray).CdAusencia = "", 0, LocMovimento(X + QtArray).CdAusencia)) Then
                                        Troca = -1
                                    End If
                                Case 2
                                    If LocMovimento(X).dsAusencia > LocMovimento(X + QtArray).dsAusencia Then '28/nov/2002
                                        Troca = -1
                                    End If
                                Case 3
                                    If LocMovimento(X).INSITUACAO > LocMovimento(X + QtArray).INSITUACAO Then
                                        Troca = -1
                                    End If
                                Case 4
                                    If VB6Methods.CDate6(LocMovimento(X).dtInicio) > VB6Methods.CDate6(LocMovimento(X + QtArray).dtInicio) Then
                                        Troca = -1
                                    End If
                                Case 5
                                    If VB6Methods.CDate6(LocMovimento(X).dtFim) > VB6Methods.CDate6(LocMovimento(X + QtArray).dtFim) Then
                                        Troca = -1
                                    End If
                            End Select
                        Else
                            Select Case glfColunaF
                                Case 1
                                    If CDbl(If(LocMovimento(X).CdAusencia = "", 0, LocMovimento(X).CdAusencia)) < CDbl(If(LocMovimento(X + QtArray).CdAusencia = "", 0, LocMovimento(X + QtArray).CdAusencia)) Then
                                        Troca = -1
                                    End If
                                Case 2
                                    If LocMovimento(X).dsAusencia < LocMovimento(X + QtArray).dsAusencia Then '28/nov/2002
                                        Troca = -1
                                    End If
                                Case 3
                                    If LocMovimento(X).INSITUACAO < LocMovimento(X + QtArray).INSITUACAO Then
                                        Troca = -1
                                    End If
                                Case 4
                                    If VB6Methods.CDate6(LocMovimento(X).dtInicio) < VB6Methods.CDate6(LocMovimento(X + QtArray).dtInicio) Then
                                        Troca = -1
                                    End If
                                Case 5
                                    If VB6Methods.CDate6(LocMovimento(X).dtFim) < VB6Methods.CDate6(LocMovimento(X + QtArray).dtFim) Then
                                        Troca = -1
                                    End If
                            End Select
                        End If
                        If Troca <> 0 Then
                            Troca = 0
                            MoveArrayWork(X)
                            MoveArrayArray(X, X + QtArray)
                            MoveWorkArray(X + QtArray)
                        End If
                    End If
                Next X
                IniArray = IniArray + QtArray
            Next Y
            QtArray = QtArray - 1
        Loop


        ' Puts back the blank entry row removed before sorting, then the grid is redrawn.
        If Achou Then IncluiNovaLinha()

        trgMovimento.Refresh(0)
    End Sub
End Class
