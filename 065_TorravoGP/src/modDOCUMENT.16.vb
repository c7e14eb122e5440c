' Breaks a period into years, months and days and returns the parts as "@"-separated strings or
' stores them in module-level fields. subCalculaTempoAnosMesesDias reads glfdtInicioPeriodo,
' glfdtFimPeriodo and glfNrDiasCalcular and writes glfNrAnos, glfNrMeses and glfnrDias. When the
' INSS flag is set, it hands the work to RetornaDataFimINSS; otherwise it steps through calendar
' dates itself. Two schemes appear: fixed 365-day years with 30-day months, and real calendar
' stepping with DateAdd6/DateDiff6 where the final partial month is counted inclusively.
' RetornaDiasCorridos offers both schemes and puts a total day count in front of the parts.
Imports SULibrary.modSULIB
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods

Partial Public Module modDOCUMENT
    
    ''' <summary>
    ''' Fills glfNrAnos, glfNrMeses and glfnrDias, so the period fields must be set before the call;
    ''' any exception is shown to the user rather than raised.
    ''' </summary>
    Private Sub subCalculaTempoAnosMesesDias(ByVal parContagemDiasPadraoINSS As Boolean)
        Try
            If parContagemDiasPadraoINSS = True Then
                ' In INSS mode, only the start date and day count matter and the end date is
                ' ignored. Years and months come from two supRetiraRetorno calls in that order,
                ' and days from glbItemSelect after them.
                glbItemSelect = RetornaDataFimINSS(glfdtInicioPeriodo, Null6, glfNrDiasCalcular, "dtFim")
                glfNrAnos = Val(supRetiraRetorno())
                glfNrMeses = Val(supRetiraRetorno())
                glfnrDias = Val(CStr(glbItemSelect))
            Else
                ' Calendar mode finds whole years, then whole months after the last anniversary,
                ' then the leftover days. Example: from 2020-01-15 to 2022-03-10 gives 26 months,
                ' so 2 years; from 2022-01-15 that is 2 more months, trimmed below to 1.
                glfNrMeses = DateDiff6("m", glfdtInicioPeriodo, glfdtFimPeriodo)
                glfNrAnos = (glfNrMeses \ 12)
                Dim dtComparacao As Date = DateAdd6("yyyy", glfNrAnos, glfdtInicioPeriodo)
                glfNrMeses = DateDiff6("m", dtComparacao, glfdtFimPeriodo)
                dtComparacao = DateAdd6("m", glfNrMeses, dtComparacao)
                ' The "yyyy/mm/dd" strings sort in date order. If adding the months passes the end
                ' date, one month is taken back; in the example 2022-03-15 becomes 2022-02-15.
                If Format6(dtComparacao, "yyyy/mm/dd") > Format6(glfdtFimPeriodo, "yyyy/mm/dd") Then
                    dtComparacao = DateAdd6("m", -1, dtComparacao)
                    glfNrMeses -= 1
                    ' A value of -1 means even the anniversary lies past the end. The count is
                    ' then redone against the end minus one month. Example: 2020-03-20 to
                    ' 2021-03-10 ends as 0 years and 11 months from 2021-02-20.
                    If glfNrMeses = -1 Then
                        glfNrMeses = DateDiff6("m", glfdtInicioPeriodo, DateAdd6("m", -1, glfdtFimPeriodo))
                        glfNrAnos = (glfNrMeses \ 12)
                        dtComparacao = DateAdd6("yyyy", glfNrAnos, glfdtInicioPeriodo)
                        glfNrMeses = DateDiff6("m", dtComparacao, DateAdd6("m", -1, glfdtFimPeriodo))
                        dtComparacao = DateAdd6("m", glfNrMeses, dtComparacao)
                    End If
                End If

                ' A zero day count forces zero days whatever the dates are.
                If glfNrDiasCalcular = 0 Then
                    glfnrDias = 0
                Else
                    ' Both ends are counted. From 2022-02-15 to 2022-03-10 this gives 23+1 = 24
                    ' days, so the first example ends as 2 years, 1 month and 24 days.
                    glfnrDias = (DateDiff6("d", dtComparacao, glfdtFimPeriodo)) + 1
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' pRetorna chooses the mode. "dtFim" splits pNrDias, "nrDias" compares two dates by their
    ''' parts, and any other value returns an empty string.
    ''' </summary>
    Public Function RetornaDataFimINSS(ByVal pDtIni, ByVal PdtFim, ByVal pNrDias, ByVal pRetorna) As String

        '---------------------------------------------------------------------
        'Objetivo  : Retornar periodo em anos@meses@dias para eSocial
        '---------------------------------------------------------------------

        Dim nrDia, nrMes, nrAno, resto, prMes, prAno As Double
        Dim frDtIni, frDtFim As String

        nrDia = 0
        nrMes = 0
        nrAno = 0

        resto = 0
        prMes = 0
        prAno = 0

        frDtIni = ""
        frDtFim = ""

        RetornaDataFimINSS = ""

        If pRetorna = "dtFim" Then
            RetornaDataFimINSS = "Null"
            ' Only the type of pDtIni is checked, and its value is not used. With a non-date or a
            ' count of 0 or less, the result stays "Null". Example: 800 days gives 2 years (730),
            ' 2 months (60) and 10 days, so "2@2@10".
            If IsDate6(pDtIni) And Val(pNrDias) > 0 Then
                prAno = Int(pNrDias / 365)
                prMes = Int((pNrDias - (prAno * 365)) / 30)
                nrDia = pNrDias - ((prAno * 365) + (prMes * 30))
                RetornaDataFimINSS = prAno & "@" & prMes & "@" & nrDia
            End If
        ElseIf pRetorna = "nrDias" Then
            RetornaDataFimINSS = ""
            ' Year, month and day fields are subtracted separately, borrowing 12 months for a year
            ' and 30 days for a month. Example: 2020-05-20 to 2021-03-10 gives 0 years, 10 months,
            ' then 9 months and 30-20+10 = 20 days.
            If IsDate6(pDtIni) And IsDate6(PdtFim) Then
                nrAno = Year(PdtFim) - Year(pDtIni)
                If Month(pDtIni) > Month(PdtFim) Then
                    nrAno = nrAno - 1
                    nrMes = 12 - Month(pDtIni) + Month(PdtFim)
                Else
                    nrMes = Month(PdtFim) - Month(pDtIni)
                End If
                If nrAno < 0 Then
                    nrAno = 0
                End If
                If nrMes < 0 Then
                    nrMes = 0
                End If
                Do While nrMes > 11
                    nrAno = nrAno + 1
                    nrMes = nrMes - 12
                Loop
                If nrAno < 0 Then
                    nrAno = 0
                End If
                If nrMes < 0 Then
                    nrMes = 0
                End If
                If Day(pDtIni) > Day(PdtFim) Then
                    nrMes = nrMes - 1
                    nrDia = 30 - Day(pDtIni) + Day(PdtFim)
                Else
                    nrDia = Day(PdtFim) - Day(pDtIni)
                End If
                If nrDia < 0 Then
                    nrAno = 0
                End If
                If nrMes < 0 Then
                    nrMes = 0
                End If
                ' A difference of exactly 30 days, such as the 1st to the 31st, becomes one more
                ' month.
                If nrDia > 29 Then
                    nrMes = nrMes + 1
                    nrDia = nrDia - 30
                End If
                If nrDia < 0 Then
                    nrAno = 0
                End If
                If nrAno > 0 Then
                    resto = nrAno * 365
                End If
                If nrMes > 0 Then
                    resto = resto + (nrMes * 30)
                End If
                If nrDia > 0 Then
                    resto = resto + nrDia
                End If
                ' resto equals nrDia only when no years or months are left. In that case the day
                ' part is reported as 0.
                If resto = nrDia Then
                    nrDia = 0
                End If
                RetornaDataFimINSS = "null"
                RetornaDataFimINSS = nrAno & "@" & nrMes & "@" & nrDia
            End If
        End If
    End Function
    ''' <summary>
    ''' PTipo 1 uses the 30-day/365-day field arithmetic, and any other value uses calendar
    ''' stepping. Both return total@years@months@days, and non-dates give an empty string.
    ''' </summary>
    Public Function RetornaDiasCorridos(ByVal pDtIni, ByVal PdtFim, ByVal PTipo) As String

        '---------------------------------------------------------------------
        'Objetivo  : retornar a diferenca em dias corridos entre duas datas
        '---------------------------------------------------------------------

        Dim nrDia, nrMes, nrAno, resto As Double
        Dim frDtIni As String

        nrDia = 0
        nrMes = 0
        nrAno = 0

        resto = 0

        frDtIni = ""

        RetornaDiasCorridos = ""

        If IsDate6(PdtFim) And IsDate6(pDtIni) Then
            If PTipo = 1 Then
                nrAno = Year(PdtFim) - Year(pDtIni)
                If Month(pDtIni) > Month(PdtFim) Then
                    nrAno = nrAno - 1
                    nrMes = 12 - Month(pDtIni) + Month(PdtFim)
                Else
                    nrMes = Month(PdtFim) - Month(pDtIni)
                End If
                If nrAno < 0 Then
                    nrAno = 0
                End If
                If nrMes < 0 Then
                    nrMes = 0
                End If
                Do While nrMes > 11
                    nrAno = nrAno + 1
                    nrMes = nrMes - 12
                Loop
                If nrAno < 0 Then
                    nrAno = 0
                End If
                If nrMes < 0 Then
                    nrMes = 0
                End If
                If Day(pDtIni) > Day(PdtFim) Then
                    nrMes = nrMes - 1
                    nrDia = 30 - Day(pDtIni) + Day(PdtFim)
                Else
                    nrDia = Day(PdtFim) - Day(pDtIni)
                End If
                If nrDia < 0 Then
                    nrAno = 0
                End If
                If nrMes < 0 Then
                    nrMes = 0
                End If
                If nrDia > 29 Then
                    nrMes = nrMes + 1
                    nrDia = nrDia - 30
                End If
                If nrDia < 0 Then
                    nrAno = 0
                End If
                If nrAno > 0 Then
                    resto = nrAno * 365
                End If
                If nrMes > 0 Then
                    resto = resto + (nrMes * 30)
                End If
                If nrDia > 0 Then
                    resto = resto + nrDia
                End If
                If resto = nrDia Then
                    nrDia = 0
                End If
                ' resto here is the 365/30 total. For 2020-05-20 to 2021-03-10 the result is
                ' "290@0@9@20".
                RetornaDiasCorridos = resto & "@" & nrAno & "@" & nrMes & "@" & nrDia
            Else
                ' Years are split off only when there are more than 12 months, so a span of
                ' exactly 12 months is kept as 12 months.
                resto = DateDiff6("m", pDtIni, PdtFim)
                If resto > 12 Then
                    nrAno = resto \ 12
                End If
                If nrAno > 0 Then
                    frDtIni = DateAdd6("yyyy", nrAno, pDtIni)
                Else
                    frDtIni = pDtIni
                End If
                resto = DateDiff6("m", frDtIni, PdtFim)
                frDtIni = DateAdd6("m", (resto), frDtIni)
                ' This uses the same overshoot step-back and end-minus-one-month fallback as the
                ' calendar branch of subCalculaTempoAnosMesesDias.
                If Format6(frDtIni, "yyyy/mm/dd") > Format6(PdtFim, "yyyy/mm/dd") Then
                    frDtIni = DateAdd6("m", (-1), frDtIni)
                    resto = resto - 1
                    If resto = -1 Then
                        resto = DateDiff6("m", pDtIni, DateAdd6("m", (-1), PdtFim))
                        nrAno = resto \ 12
                        frDtIni = DateAdd6("yyyy", nrAno, pDtIni)
                        resto = DateDiff6("m", frDtIni, DateAdd6("m", (-1), PdtFim))
                        frDtIni = DateAdd6("m", resto, frDtIni)
                    End If
                End If
                nrMes = resto
                nrDia = DateDiff6("d", frDtIni, PdtFim) + 1
                ' Both day counts include both ends. When the whole span is shorter than a month,
                ' days are zeroed and only the total remains, except for a one-day span:
                ' 2021-03-05 to 2021-03-10 gives "6@0@0@0", while a single day gives "1@0@0@1".
                resto = DateDiff6("d", pDtIni, PdtFim) + 1
                If resto = nrDia AndAlso nrDia <> 1 Then
                    nrDia = 0
                End If
                RetornaDiasCorridos = resto & "@" & nrAno & "@" & nrMes & "@" & nrDia
            End If
        End If

    End Function
End Module
