' Computes day counts for an employee over a date range. Calcula_NroDias_Padrao_INSS turns a start
' and end date into a count that uses 365-day years and 30-day months. CTS_BuscaDias runs three
' queries (interval records flagged 'N', interval records flagged 'S', and frequency absences),
' each filtered on a flag column chosen by an indicator. It clips each record to the requested
' window, sums the days and returns three totals by reference. Every query goes through the shared
' glbSQL string and the global database settings, and each one overwrites glbSQL.
Imports SULibrary
Imports VBLibrary

Partial Public Module modDOCUMENT

#Region "GetnumeroDias "

    ''' <summary>
    ''' Returns 0 when either date is invalid, because the result is never assigned then. Example:
    ''' 15/03/2020 to 10/05/2021 gives 1 year and 2 months; the day borrow makes that 1 month and
    ''' 30-15+10=25 days, so the result is 365+30+25=420.
    ''' </summary>
    Public Function Calcula_NroDias_Padrao_INSS(PDataInicio As String, PDataFim As String, PdtRescisao As Object) As Short

        Dim nrDias As Object
        Dim nrAnos As Object
        Dim nrMeses As Object
        Dim nrDiasResto As Object

        If VB6Methods.IsDate6(PDataInicio) AndAlso VB6Methods.IsDate6(PDataFim) Then

            ' A full calendar year needs this early return. On the general path, 01/01 to 31/12
            ' becomes 11 months plus 30 days, rolls over to 12 months and yields 360 instead of
            ' 365.
            If VB6Methods.Format6(PDataInicio, "dd/mm") = "01/01" And VB6Methods.Format6(PDataFim, "dd/mm") = "31/12" _
                  And Year(PDataInicio) = Year(PDataFim) Then
                Return 365
            End If

            nrAnos = Year(PDataFim) - Year(PDataInicio)

            ' When the end month comes before the start month, one year is borrowed, e.g. Nov to
            ' Feb gives 12-11+2=3 months.
            If Month(PDataInicio) > Month(PDataFim) Then
                nrAnos = nrAnos - 1
                nrMeses = 12 - Month(PDataInicio) + Month(PDataFim)
            Else
                nrMeses = Month(PDataFim) - Month(PDataInicio)
            End If

            If nrMeses > 11 Then
                nrAnos = nrAnos + 1
                nrMeses = nrMeses - 12
            End If

            ' When the end day comes before the start day, one month is borrowed as 30 days,
            ' whatever the real month length.
            If Day(PDataInicio) > Day(PDataFim) Then
                nrMeses = nrMeses - 1
                nrDiasResto = 30 - Day(PDataInicio) + Day(PDataFim)
            ElseIf PdtRescisao = PDataFim Then 'Para o Fim do Período de Afastamento 
                nrDiasResto = Day(PDataFim) - Day(PDataInicio) + 1
            Else
                nrDiasResto = Day(PDataFim) - Day(PDataInicio)
            End If

            ' A leftover of 30 days or more becomes one month. E.g. 01/03 to 31/03 with the
            ' inclusive rule gives 31, so 1 month and 1 day.
            If nrDiasResto > 29 Then
                nrMeses = nrMeses + 1
                nrDiasResto = nrDiasResto - 30
            End If

            nrDias = 0
            ' Only positive year and month counts add days; leftover days are always added.
            If nrAnos > 0 Then
                nrDias = 365 * nrAnos
            End If

            If nrMeses > 0 Then
                nrDias = nrDias + nrMeses * 30
            End If

            nrDias = nrDias + nrDiasResto

            Calcula_NroDias_Padrao_INSS = nrDias

        End If

    End Function

    ''' <summary>
    ''' Results come back only through the three ByRef arguments. If any query fails to open, the
    ''' sub exits and those arguments keep whatever values the caller passed in.
    ''' </summary>
    Private Sub CTS_BuscaDias(PMatricula As Object, PContrato As Object, _
                              PDataI As String, PDataF As String, PIndicador As Short, _
                              ByRef NrDiasAfastamento As Short, _
                              ByRef nrDiasPerdeAfastamento As Short, _
                              ByRef nrDiasPerdeAusencia As Short)

        Dim rsCTS As DAORecordset
        ' These accumulators start at 0. Their totals are assigned to Short outputs at the end, so
        ' a sum above the Short range would fail at that point.
        Dim nrDias, nrDiasAtual, nrDiasDescFeriasIRRF As Integer
        Dim wCampo As String = ""
        Dim wDataInicio, wDataFim As String
        Dim wdescontar As Short
        Dim wCdFilial As Short, wCdEscala As Short, wlocal As String

        ' The indicator picks the flag column that all three queries filter on.
        Select Case PIndicador
            Case 1
                wCampo = "InPerdeValeTransporte"
            Case 2
                wCampo = "InPerdeTempoServico"
            Case 3
                wCampo = "InPerdeFerias"
            Case 4
                wCampo = "InPerde13Sal"
            Case 5
                wCampo = "InPerdeAdiantamento"
        End Select

        wDataInicio = ""
        wDataFim = ""

        '-busca a filial
        wCdFilial = Val(BuscaInformacaoFuncionario(PMatricula, PContrato, "cdFilial"))
        '-busca a escala
        wCdEscala = Val(BuscaInformacaoFuncionario(PMatricula, PContrato, "cdEscalaTrabalho"))

        ' The returned value is expected in the form "local@flag". A flag of "0" clears the branch
        ' code before the day counting, and only the text before '@' is kept as the location.
        wlocal = BuscaInstalacaoFeriado(PMatricula, PContrato, wCdFilial)
        If Mid(wlocal, InStr(wlocal, "@") + 1) = "0" Then
            wCdFilial = 0
        End If
        wlocal = Mid(wlocal, 1, InStr(wlocal, "@") - 1)

        '-Afastamento com Remuneração
        glbSQL = "Select HistoricoAfastamentoIntervalo.* From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & PContrato & ")"
        ' A record matches if it starts in the window, ends in the window, is open-ended and
        ' started by the window's end, or ends after the window but started by its end. Dates are
        ' written as mm/dd/yyyy inside # literals.
        glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#))"
        ' The two tables are joined in the WHERE clause on absence code and interval sequence,
        ' together with the flag test.
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & "   and  " & wCampo & " = 'N')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, rsCTS) Then Exit Sub

        Do While Not rsCTS.EOF

            wDataInicio = rsCTS!dtInicioIntervalo.Value
            ' Dates are compared as yyyy/mm/dd strings so that text order matches date order. A
            ' start before the window is clipped to PDataI.
            If VB6Methods.Format6(rsCTS!dtInicioIntervalo.Value, "yyyy/mm/dd") < VB6Methods.Format6(PDataI, "yyyy/mm/dd") Then wDataInicio = PDataI
            ' An interval without a valid end date, or one ending after the window, is cut at
            ' PDataF.
            If Not VB6Methods.IsDate6(rsCTS!dtFimIntervalo.Value) Then
                wDataFim = PDataF
            ElseIf VB6Methods.Format6(rsCTS!dtFimIntervalo.Value, "yyyy/mm/dd") > VB6Methods.Format6(PDataF, "yyyy/mm/dd") Then
                wDataFim = PDataF
            Else
                wDataFim = rsCTS!dtFimIntervalo.Value
            End If

            ' Each clipped interval is counted by BuscaDiasFaltaAfast with mode 6, using the
            ' branch, schedule and location found above.
            nrDias = nrDias + BuscaDiasFaltaAfast(wDataInicio, wDataFim, wCdFilial, wCdEscala, 6, wlocal)
            rsCTS.MoveNext()

        Loop

        rsCTS.Close()

        '-Afastamento Sem Remuneração
        glbSQL = "Select HistoricoAfastamentoIntervalo.* From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & PContrato & ")"
        ' Same overlap query as above, but matching flag 'S'; its days go to the second total.
        glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#))"
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & "   and  " & wCampo & " = 'S')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, rsCTS) Then Exit Sub

        Do While Not rsCTS.EOF

            wDataInicio = rsCTS!dtInicioIntervalo.Value
            If VB6Methods.Format6(rsCTS!dtInicioIntervalo.Value, "yyyy/mm/dd") < VB6Methods.Format6(PDataI, "yyyy/mm/dd") Then wDataInicio = PDataI
            If Not VB6Methods.IsDate6(rsCTS!dtFimIntervalo.Value) Then
                wDataFim = PDataF
            ElseIf VB6Methods.Format6(rsCTS!dtFimIntervalo.Value, "yyyy/mm/dd") > VB6Methods.Format6(PDataF, "yyyy/mm/dd") Then
                wDataFim = PDataF
            Else
                wDataFim = rsCTS!dtFimIntervalo.Value
            End If

            nrDiasDescFeriasIRRF = nrDiasDescFeriasIRRF + BuscaDiasFaltaAfast(wDataInicio, wDataFim, wCdFilial, wCdEscala, 6, wlocal)
            rsCTS.MoveNext()

        Loop

        rsCTS.Close()

        '-Ausências
        glbSQL = "Select MovimentoFrequencia.* From MovimentoFrequencia, Ausencia "
        glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula =" & PMatricula
        glbSQL = glbSQL & "    and MovimentoFrequencia.SqContrato =" & PContrato & ")"
        ' Unlike the interval queries, absences match only when their start or end falls inside
        ' the window. No open-ended case is checked.
        glbSQL = glbSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & "     or (MovimentoFrequencia.DtFim Between #" & VB6Methods.Format6(PDataI, "mm/dd/yyyy") & "# and #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy") & "#))"
        glbSQL = glbSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
        glbSQL = glbSQL & "   and MovimentoFrequencia.cdAusencia > 0"
        glbSQL = glbSQL & "   and  " & wCampo & " = 'S')"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, rsCTS) Then Exit Sub

        Do While Not rsCTS.EOF

            wDataInicio = rsCTS!dtInicio.Value
            wDataFim = rsCTS!dtFim.Value
            ' -1 marks an absence that lies wholly inside the window. Such an absence uses its
            ' stored nrDias as is.
            wdescontar = -1

            If VB6Methods.Format6(rsCTS!dtInicio.Value, "yyyy/mm/dd") < VB6Methods.Format6(PDataI, "yyyy/mm/dd") Then
                wDataInicio = PDataI
                wdescontar = 0
            End If

            If VB6Methods.Format6(rsCTS!dtFim.Value, "yyyy/mm/dd") > VB6Methods.Format6(PDataF, "yyyy/mm/dd") Then
                wDataFim = PDataF
                wdescontar = 0
            End If

            ' If either end was clipped, the stored count no longer applies, so the clipped span
            ' is recounted with mode 7.
            If wdescontar <> 0 Then
                nrDiasAtual = nrDiasAtual + rsCTS!nrDias.Value

            Else
                nrDiasAtual = nrDiasAtual + BuscaDiasFaltaAfast(wDataInicio, wDataFim, wCdFilial, wCdEscala, 7, wlocal)

            End If

            rsCTS.MoveNext()
        Loop

        rsCTS.Close()

        ' The outputs are: days from records flagged 'N', days from records flagged 'S', and
        ' absence days.
        NrDiasAfastamento = nrDias
        nrDiasPerdeAfastamento = nrDiasDescFeriasIRRF
        nrDiasPerdeAusencia = nrDiasAtual

    End Sub

#End Region

End Module
