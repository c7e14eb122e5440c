' Rebuilds the monthly vacation-provision rows in PeriodoAquisicaoProvisao for one employee
' contract over the months chosen in mskDtDe and mskdtAte. GravaProvisaoFerias first deletes the
' rows in that month range. It then reads the matching PeriodoAquisicao rows and walks each one
' month by month, computing acquired and lost days, base values, averages, and paid and
' provisioned amounts with their FGTS and INSS shares. Each month's values are appended to an
' INSERT whose VALUES order must match its column list. Later months ask BuscaValorProvAntFer for
' the previous month's stored columns to derive month deltas, so months are written in ascending
' order. Working state is shared through class-level members such as sncFuncionario, glbSnapShot,
' glbParametro and the per-type arrays indexed by LocSqAvo.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class clrProvisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' PMatricula and PContrato are concatenated unquoted into every query, so they must hold
    ''' numbers. PDataDe and PDataAte select periods and can seed the first provision month, while
    ''' the months that get deleted and rebuilt come from mskDtDe and mskdtAte. PFev30Dias only
    ''' turns on the extra February avo check. PCalculo is not read here. Any supCreateRecordset
    ''' that returns False ends the method immediately, so months inserted before that point stay in
    ''' the table.
    ''' </summary>
    Private Sub GravaProvisaoFerias(PMatricula As Object, PContrato As Object, PDataDe As Object, PDataAte As Object, PCalculo As Object, Optional PFev30Dias As Boolean = False)
        Dim LocNrDiasFerias As Double, LocVlFeriasPagoTerco As Double, LocvlProvFeriasAdq As Double, LocvlProvFeriasAdqFGTS As Double, LocvlProvFeriasAdqINSS As Double
        Dim RecPeriodoAquisicao As DAORecordset
        Dim LocContador As Short, LocNR_DiasFeriasUtilizados As Short
        Dim LocNrAvo As Short, LocNrAvoFerias As Short
        Dim LocAvoFerias As Double
        Dim LocNrDiasAusencia As Short
        Dim LocNrDiasAusenciaPerdido As Double, LocNrDiasAfastamento As Double, LocNrDiasAfastadoPerdido As Double, LocNrDiasAusenciaAux As Double, LocNrDiasAfastamentoAux As Double
        Dim LocVlFeriasPagoMes As Double, LocvlMedia As Double, LocvlMediaTercoFerias As Double
        Dim LocvlProvFeriasAnt As Double, LocvlProvFeriasAntFGTS As Double, LocvlProvFeriasAntINSS As Double
        Dim LocvlProvFeriasPagoAdq As Double, LocvlProvFeriasPagoAdqFGTS As Double, LocvlProvFeriasPagoAdqINSS As Double
        Dim LocvlProvFeriasPagoAnt As Double, LocvlProvFeriasPagoAntFGTS As Double, LocvlProvFeriasPagoAntINSS As Double
        Dim LocVlProvFeriasPagoMes As Double, LocVlProvFeriasPagoMesFGTS As Double, LocVlProvFeriasPagoMesINSS As Double
        Dim LocvlProvFeriasPerdAnt As Double, LocvlProvFeriasPerdAntFGTS As Double, LocvlProvFeriasPerdAntINSS As Double
        Dim LocvlProvFeriasPerdAdq As Double, LocvlProvFeriasPerdAdqFGTS As Double, LocvlProvFeriasPerdAdqINSS As Double
        Dim LocNrDiasPerdidos As Double, LocNrDiasFeriasGozadas As Double
        Dim LocdtFimPerAquisito As String = ""
        Dim LocSqAvo As Short
        Dim LocvlAjusteProvFer As Double, LocvlAjusteProvFerFGTS As Double, LocvlAjusteProvFerINSS As Double, LocvlAuxiliar As Double
        Dim LocdtProvisao As String = ""
        Dim LocSQLInsert As String = ""
        Dim stLabelCaption As String = ""
        ' Filled by LeituraFeriasGozadas in each month. Only a value above zero triggers the
        ' proration that adds part of the monthly cost to the paid amount.
        Dim LocNrDiasRateio As Double
        ' Holds the transfer date only in the month of a transfer whose inServicoDestino is "L",
        ' and stays empty otherwise. When it holds a date, that month copies last month's
        ' provision instead of recomputing it, and its month deltas are taken against zero.
        Dim LocdtTransfDestino As String = ""
        ' Clears the rows that are about to be rebuilt, so a rerun over the same months leaves no
        ' duplicates. The range runs from the first day of the mskDtDe month to the last day of
        ' the mskdtAte month. For example, 03/2024 to 05/2024 deletes dtProvisao from #03/01/2024#
        ' to #05/31/2024#. The month before the range is kept and is later read as the "previous
        ' month" for the first rebuilt month.
        glbSQL = "Delete * from PeriodoAquisicaoProvisao"
        glbSQL = glbSQL & " where (cdMatricula = " & PMatricula
        glbSQL = glbSQL & "   and sqContrato = " & PContrato & ")"
        glbSQL = glbSQL & "   and dtProvisao between #" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        ' Last-day-of-month idiom used throughout: build "01/" plus the month, add one month, then
        ' subtract one day. For example, 01/02/2024 becomes 01/03/2024 and then 29/02/2024, so
        ' leap years and 30-day months come out right without a table.
        glbSQL = glbSQL & "   and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskdtAte.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
        ' The delete runs through the dynaset path. If it fails, nothing is rebuilt and no period
        ' is read.
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, modSUSQL.glbPlataforma) Then
            Exit Sub
        End If
        ' The matricula and contract filter applies to every alternative. A period is kept when it
        ' spans PDataDe through PDataAte or starts exactly on PDataDe (AND binds tighter than OR
        ' there). It is also kept when a concession of it starts or ends inside the month range,
        ' starts after the first day of the mskdtAte month, or straddles that range. Other keeps:
        ' it has no concession at all, or it still has a vacation balance with a positive sum of
        ' acquisition balance, programmed days and programmed abono days.
        glbSQL = "Select * from PeriodoAquisicao "
        glbSQL = glbSQL & " where PeriodoAquisicao.cdMatricula = " & PMatricula
        glbSQL = glbSQL & "   and PeriodoAquisicao.sqContrato = " & PContrato
        glbSQL = glbSQL & "   and ((dtInicioPeriodo <= #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and dtFimPeriodo >= #" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "    or dtInicioPeriodo = #" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "    or exists(Select PeriodoConcessao.cdMatricula from PeriodoConcessao"
        glbSQL = glbSQL & "     where PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula "
        glbSQL = glbSQL & "       and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato "
        glbSQL = glbSQL & "       and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo "
        glbSQL = glbSQL & "       and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo"
        glbSQL = glbSQL & "       and (PeriodoConcessao.dtInicioConcessao between #" & VB6Methods.Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskdtAte.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "        or PeriodoConcessao.dtFimConcessao between #" & VB6Methods.Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskdtAte.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "        or PeriodoConcessao.dtInicioConcessao > #" & VB6Methods.Format6("01/" & mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "        or (PeriodoConcessao.dtFimConcessao > #" & VB6Methods.Format6("01/" & mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "        and PeriodoConcessao.dtInicioConcessao < #" & VB6Methods.Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#)))"
        glbSQL = glbSQL & "    or not exists(Select PeriodoConcessao.cdMatricula from PeriodoConcessao"
        glbSQL = glbSQL & "     where PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
        glbSQL = glbSQL & "       and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
        glbSQL = glbSQL & "       and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
        glbSQL = glbSQL & "       and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo)"
        glbSQL = glbSQL & " or (NrDiasSaldoFeriasPeriodo > 0"
        glbSQL = glbSQL & " AND (NrDiasSaldoAquisicao + NrDiasFeriasProgramadas + NrDiasAbonoProgramadas) > 0))"

        ' A snapshot is enough because the period rows are only read. Its RecordCount feeds the "x
        ' de N" progress text.
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.DBOpenSnapshot, modSUSQL.glbPlataforma, RecPeriodoAquisicao) Then
            Exit Sub
        End If
        ' The original caption is kept, so each period replaces the suffix instead of piling
        ' counters onto the text.
        stLabelCaption = pnlExecucao.Caption
        Dim LocDataAux As Object = Nothing

        While Not RecPeriodoAquisicao.EOF
            LocContador = LocContador + 1
            If supAmbienteDesktop() Then
                ' The caption is repainted only in the desktop environment. Refresh makes the
                ' count visible while the loop keeps the thread busy.
                pnlExecucao.Caption = stLabelCaption & " => Férias (" & LocContador & " de " & RecPeriodoAquisicao.RecordCount & ")"
                pnlExecucao.Refresh()
            End If

            ' Cancelling stops at the next period and keeps the rows already inserted. The inner
            ' month loop also tests the same flag.
            If glbRelatorioCancelado Then Exit While
            ' Chooses the first provision month for this period. When LocdtInicioProvisao falls in
            ' the mskDtDe month, the month walk starts at the period's own start date; otherwise
            ' it starts at PDataDe. The "mm/yyyy" strings are compared only for equality, which is
            ' why their non-sortable order does not matter here.
            If VB6Methods.Format6(LocdtInicioProvisao, "mm/yyyy", 0, 0) = VB6Methods.Format6("01/" & mskDtDe.FormattedText, "mm/yyyy", 0, 0) Then
                LocdtProvisao = RecPeriodoAquisicao("dtInicioPeriodo").Value
            Else
                LocdtProvisao = PDataDe
            End If

            ' With locExcluiProvisão non-zero, every period is skipped, so the run only deletes
            ' the month range.
            If locExcluiProvisão = 0 Then

                ' Periods are provisioned only when dtPrescricao is null or not earlier than the
                ' starting provision date. The "YYYYMMDD" strings sort like dates: for example,
                ' "20240115" >= "20240101" passes.
                If IsNull(RecPeriodoAquisicao("dtPrescricao").Value) OrElse VB6Methods.Format6(RecPeriodoAquisicao("dtPrescricao").Value, "YYYYMMDD", 0, 0) >= VB6Methods.Format6(VB6Methods.CDate6(LocdtProvisao), "YYYYMMDD", 0, 0) Then

                    ' One pass per provision month. The loop ends in several cases: the period
                    ' starts after the current month, an earlier adjustment has settled it, the
                    ' month is past dismissal or past mskdtAte, or the concession end has been
                    ' passed.
                    Do While Not glbRelatorioCancelado
                        ' The "yyyy/mm" strings compare lexicographically in date order because
                        ' the year comes first and both parts are zero-padded, so "2023/12" <
                        ' "2024/01". A period that starts after the current month gets no row for
                        ' it.
                        If VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) > VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) Then Exit Do

                        ' With no vacation balance left, the newest earlier row of this period is
                        ' read. If it carried any non-zero adjustment, the period was already
                        ' settled, so no further months are written for it.
                        If RecPeriodoAquisicao("NrDiasSaldoFeriasPeriodo").Value = 0 Then
                            glbSQL = "Select vlAjusteProvFer, vlAjusteProvFerFGTS, vlAjusteProvFerINSS from PeriodoAquisicaoProvisao"
                            glbSQL = glbSQL & " where cdMatricula =" & RecPeriodoAquisicao("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqContrato =" & RecPeriodoAquisicao("sqContrato").Value
                            glbSQL = glbSQL & "   and nrPeriodo =" & RecPeriodoAquisicao("NrPeriodo").Value
                            glbSQL = glbSQL & "   and dtInicioPeriodo =#" & VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & "   and dtProvisao < #" & VB6Methods.Format6(LocdtProvisao, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & "   order by dtProvisao Desc"
                            If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.DBOpenSnapshot, modSUSQL.glbPlataforma) Then Exit Sub
                            If Not glbSnapShot.EOF Then
                                If glbSnapShot("vlAjusteProvFer").Value <> 0 Or
                                    glbSnapShot("vlAjusteProvFerFGTS").Value <> 0 Or
                                    glbSnapShot("vlAjusteProvFerINSS").Value <> 0 Then
                                    glbSnapShot.Close()
                                    Exit Do
                                End If
                            End If
                            glbSnapShot.Close()
                        End If

                        ' Months after the dismissal month get no row; the dismissal month itself
                        ' is still provisioned.
                        If VB6Methods.IsDate6(sncFuncionario("dtRescisao").Value) Then
                            If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) Then Exit Do
                        End If

                        ' The employee's type is the default, and the period's cdTipoFerias
                        ' replaces it only when it is positive. LocSqAvo then indexes every
                        ' per-type array below (months of acquisition, day counts, percentages,
                        ' average types).
                        LocSqAvo = sncFuncionario("cdTipoFerias").Value
                        If Not IsNull(RecPeriodoAquisicao("cdTipoFerias").Value) Then
                            If RecPeriodoAquisicao("cdTipoFerias").Value > 0 Then
                                LocSqAvo = RecPeriodoAquisicao("cdTipoFerias").Value
                            End If
                        End If

                        LocdtTransfDestino = ""
                        If VB6Methods.IsDate6(sncFuncionario("dtTransfDestino").Value) Then
                            If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) = VB6Methods.Format6(sncFuncionario("dtTransfDestino").Value, "yyyy/mm", 0, 0) And sncFuncionario("inServicoDestino").Value = "L" Then
                                LocdtTransfDestino = sncFuncionario("dtTransfDestino").Value
                            End If
                        End If

                        ' The day threshold comes from regime "C" or "E". For any other regime the
                        ' value left from the previous pass is kept.
                        If sncFuncionario("tpRegimeContrato").Value = "C" Then
                            LocNR_DiasFeriasUtilizados = LocNR_DIASMESCELETISTA(LocSqAvo)
                        ElseIf sncFuncionario("tpRegimeContrato").Value = "E" Then
                            LocNR_DiasFeriasUtilizados = LocNR_DIASMESESTATUTARIO(LocSqAvo)
                        End If

                        ' The statement has 52 columns. Values are appended below in the same
                        ' order, interleaved with the calculations, so moving a step that appends
                        ' a value shifts every following column.
                        LocSQLInsert = "INSERT INTO PeriodoAquisicaoProvisao "
                        LocSQLInsert = LocSQLInsert & "(cdMatricula, "
                        LocSQLInsert = LocSQLInsert & "sqContrato,"
                        LocSQLInsert = LocSQLInsert & "nrPeriodo, "
                        LocSQLInsert = LocSQLInsert & "dtInicioPeriodo, "
                        LocSQLInsert = LocSQLInsert & "dtProvisao, "
                        LocSQLInsert = LocSQLInsert & "dtFimPeriodo, "
                        LocSQLInsert = LocSQLInsert & "dtInicioSuspensao, "
                        LocSQLInsert = LocSQLInsert & "dtFimSuspensao, "
                        LocSQLInsert = LocSQLInsert & "nrDiasFeriasDireito, "
                        LocSQLInsert = LocSQLInsert & "nrDiasAdquiridos, "
                        LocSQLInsert = LocSQLInsert & "nrDiasAusencia, "
                        LocSQLInsert = LocSQLInsert & "nrDiasPerdAusencia, "
                        LocSQLInsert = LocSQLInsert & "nrDiasPerdAusenAbonado, "
                        LocSQLInsert = LocSQLInsert & "nrDiasAfastamento, "
                        LocSQLInsert = LocSQLInsert & "nrDiasPerdAfastamento, "
                        LocSQLInsert = LocSQLInsert & "nrDiasPerdAfastAbonado, "
                        LocSQLInsert = LocSQLInsert & "vlBaseFerias, "
                        LocSQLInsert = LocSQLInsert & "vlBaseFeriasMedia, "
                        LocSQLInsert = LocSQLInsert & "vlBaseFerias1Terco, "
                        LocSQLInsert = LocSQLInsert & "vlBaseMedia1Terco, "
                        LocSQLInsert = LocSQLInsert & "vlFeriasPago, "
                        LocSQLInsert = LocSQLInsert & "vlFeriasPagoMedia, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerAdq, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerAdqFGTS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerAdqINSS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPagoAnt, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPagoAntFGTS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPagoAntINSS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPagoMes, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPagoMesFGTS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPagoMesINSS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPagoAdq, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPagoAdqFGTS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPagoAdqINSS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPerdAnt, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPerdAntFGTS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPerdAntINSS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPerdAdq, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPerdAdqFGTS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPerdAdqINSS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPerdMes, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerPerdMesFGTS,"
                        LocSQLInsert = LocSQLInsert & "vlProvFerPerdMesINSS,"
                        LocSQLInsert = LocSQLInsert & "vlProvFerAnt, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerAntFGTS, "
                        LocSQLInsert = LocSQLInsert & "vlProvFerAntINSS, "
                        LocSQLInsert = LocSQLInsert & "vlProvferMes, "
                        LocSQLInsert = LocSQLInsert & "vlProvferMesFGTS, "
                        LocSQLInsert = LocSQLInsert & "vlProvferMesINSS, "
                        LocSQLInsert = LocSQLInsert & "vlAjusteProvFer, "
                        LocSQLInsert = LocSQLInsert & "vlAjusteProvFerFGTS, "
                        LocSQLInsert = LocSQLInsert & "vlAjusteProvFerINSS "
                        LocSQLInsert = LocSQLInsert & ") VALUES ("
                        LocSQLInsert = LocSQLInsert & RecPeriodoAquisicao("cdMatricula").Value & ", "
                        LocSQLInsert = LocSQLInsert & RecPeriodoAquisicao("sqContrato").Value & ", "
                        LocSQLInsert = LocSQLInsert & RecPeriodoAquisicao("NrPeriodo").Value & ", "
                        LocSQLInsert = LocSQLInsert & "#" & VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        ' dtProvisao is always stored as the first of its month, whatever day
                        ' LocdtProvisao holds. For example, 15/03/2024 is stored as #03/01/2024#.
                        ' This matches the range the delete above clears.
                        LocSQLInsert = LocSQLInsert & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#, "
                        LocSQLInsert = LocSQLInsert & "#" & VB6Methods.Format6(RecPeriodoAquisicao("dtFimPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        ' A missing or non-date suspension start or end is written as SQL null,
                        ' and the column count stays the same.
                        If VB6Methods.IsDate6(RecPeriodoAquisicao("DtInicioSuspensao").Value) Then
                            LocSQLInsert = LocSQLInsert & "#" & VB6Methods.Format6(RecPeriodoAquisicao("DtInicioSuspensao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        Else
                            LocSQLInsert = LocSQLInsert & "null,"
                        End If
                        If VB6Methods.IsDate6(RecPeriodoAquisicao("DtFimSuspensao").Value) Then
                            LocSQLInsert = LocSQLInsert & "#" & VB6Methods.Format6(RecPeriodoAquisicao("DtFimSuspensao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                        Else
                            LocSQLInsert = LocSQLInsert & "null,"
                        End If
                        ' supConverteNumeroFormatoAmericano is applied to every number so the
                        ' decimal separator suits the SQL text regardless of the regional
                        ' settings.
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(RecPeriodoAquisicao("NrDiasFeriasDireito").Value) & ", "
                        LocNrAvo = VB6VariantMethods.DateDiff6("m", RecPeriodoAquisicao("dtInicioPeriodo").Value, RecPeriodoAquisicao("dtFimPeriodo").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        LocNrAvoFerias = 0
                        ' Effective end of acquisition. It is the period end, but an open
                        ' suspension (a start date with no end date) moves it to the last day of
                        ' the current provision month. Such a period therefore never counts as
                        ' finished before the month it is in.
                        LocdtFimPerAquisito = RecPeriodoAquisicao("dtFimPeriodo").Value
                        If VB6Methods.IsDate6(RecPeriodoAquisicao("DtInicioSuspensao").Value) AndAlso Not VB6Methods.IsDate6(RecPeriodoAquisicao("DtFimSuspensao").Value) Then
                            LocdtFimPerAquisito = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, LocdtProvisao))
                        End If
                        ' A period that ended in an earlier month gets the full avos at once. For
                        ' example, a period ending 2024/02, provisioned for 2024/04, gets
                        ' LocqtMesesAquisicao(LocSqAvo).
                        If VB6Methods.Format6(LocdtFimPerAquisito, "yyyy/mm", 0, 0) < VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) Then LocNrAvoFerias = LocqtMesesAquisicao(LocSqAvo)

                        If VB6Methods.IsDate6(RecPeriodoAquisicao("DtInicioSuspensao").Value) And Not VB6Methods.IsDate6(RecPeriodoAquisicao("DtFimSuspensao").Value) Then
                            LocNrAvo = LocqtMesesAquisicao(LocSqAvo)
                        ElseIf LocNrAvo > LocqtMesesAquisicao(LocSqAvo) Then
                            LocNrAvo = LocqtMesesAquisicao(LocSqAvo)
                        End If

                        ' For a period still running, glbParametro becomes the reference date up
                        ' to which avos are counted.
                        If LocNrAvoFerias = 0 Then
                            ' If there is a dismissal in the current month, the reference is the
                            ' dismissal date. A dismissal in another month uses the month's last
                            ' day, and months after it were already excluded above.
                            If VB6Methods.IsDate6(sncFuncionario("dtRescisao").Value) Then
                                If VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0) Then
                                    glbParametro = sncFuncionario("dtRescisao").Value
                                Else
                                    glbParametro = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0)))
                                End If
                            Else
                                If VB6Methods.IsDate6(RecPeriodoAquisicao("DtInicioSuspensao").Value) Then
                                    ' Suspension cases. A suspension starting after the month ends
                                    ' leaves the month's last day as the reference. The other
                                    ' branches pull the reference back by the suspended days
                                    ' falling in this month.
                                    If VB6Methods.Format6(RecPeriodoAquisicao("DtInicioSuspensao").Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))), "yyyy/mm/dd", 0, 0) Then
                                        glbParametro = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0)))
                                    ElseIf Not VB6Methods.IsDate6(RecPeriodoAquisicao("DtFimSuspensao").Value) Then
                                        ' Open suspension: the days from its start to the month
                                        ' end, inclusive, are subtracted from the month end. For
                                        ' example, start 10/05 and month end 31/05 give 21 + 1 =
                                        ' 22 days, and 31/05 minus 22 is 09/05, the day before the
                                        ' suspension.
                                        glbParametro1 = VB6VariantMethods.DateDiff6("d", RecPeriodoAquisicao("DtInicioSuspensao").Value, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                        glbParametro = VB6VariantMethods.DateAdd6("d", glbParametro1 * -1, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))))
                                    ElseIf VB6Methods.Format6(RecPeriodoAquisicao("DtFimSuspensao").Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))), "yyyy/mm/dd", 0, 0) Then
                                        ' A closed suspension that ends after this month uses its
                                        ' own start date as the reference.
                                        glbParametro = RecPeriodoAquisicao("DtInicioSuspensao").Value
                                    Else
                                        ' A suspension closed within or before this month
                                        ' subtracts its inclusive length from the month end. For
                                        ' example, 05/05 to 14/05 is 10 days, and 31/05 minus 10
                                        ' is 21/05.
                                        glbParametro1 = VB6VariantMethods.DateDiff6("d", RecPeriodoAquisicao("DtInicioSuspensao").Value, RecPeriodoAquisicao("DtFimSuspensao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                        glbParametro = VB6VariantMethods.DateAdd6("d", glbParametro1 * -1, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))))
                                    End If
                                Else
                                    ' With no dismissal and no suspension, avos count to the last
                                    ' day of the provision month.
                                    glbParametro = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0)))
                                End If
                            End If

                            ' Even a running period gets the full avos when its effective end
                            ' month is before the reference month.
                            If VB6Methods.Format6(LocdtFimPerAquisito, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbParametro, "yyyy/mm", 0, 0) Then
                                LocNrAvoFerias = LocqtMesesAquisicao(LocSqAvo)
                            ElseIf VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(glbParametro, "yyyy/mm", 0, 0) Then
                                ' In the period's first month, one avo is granted when the
                                ' inclusive day count reaches LocNR_DiasFeriasUtilizados. For
                                ' example, start 10/05 and reference 31/05 give 21 + 1 = 22 days:
                                ' a threshold of 15 grants 1 avo, and a threshold of 30 grants
                                ' none.
                                If Month(CDate(RecPeriodoAquisicao("dtInicioPeriodo").Value)) = 2 And
                                    Month(CDate(glbParametro)) = 3 Then
                                    If VB6VariantMethods.DateDiff6("d", RecPeriodoAquisicao("dtInicioPeriodo").Value, glbParametro, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 2 >= LocNR_DiasFeriasUtilizados Then
                                        LocNrAvoFerias = 1
                                    End If
                                Else
                                    If VB6VariantMethods.DateDiff6("d", RecPeriodoAquisicao("dtInicioPeriodo").Value, glbParametro, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 >= LocNR_DiasFeriasUtilizados Then
                                        LocNrAvoFerias = 1
                                    End If
                                End If
                            Else
                                ' Later months delegate to CalculaAvosFerias. It receives the
                                ' reference date, the period start, the dismissal date, the months
                                ' of acquisition and the day threshold.
                                LocNrAvoFerias = CalculaAvosFerias(glbParametro, RecPeriodoAquisicao("dtInicioPeriodo").Value, sncFuncionario("dtRescisao").Value, LocqtMesesAquisicao(LocSqAvo), LocNR_DiasFeriasUtilizados)
                                ' Periods starting on day 17 get a one-avo correction. One avo is
                                ' removed when the reference is a 31st and the start month has no
                                ' 31st day. One avo is added when the start month has 31 days and
                                ' either the reference is in the month after the start or the
                                ' reference month has no 31st day.
                                If Day(CDate(RecPeriodoAquisicao("dtInicioPeriodo").Value)) = 17 Then
                                    If Day(CDate(glbParametro)) = 31 And Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "mm/yyyy", 0, 0)))) <> 31 Then
                                        LocNrAvoFerias = LocNrAvoFerias - 1
                                    ElseIf Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "mm/yyyy", 0, 0)))) = 31 And
                                        (Month(VB6VariantMethods.DateAdd6("M", 1, RecPeriodoAquisicao("dtInicioPeriodo").Value)) = Month(CDate(glbParametro)) Or
                                        Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(glbParametro, "mm/yyyy", 0, 0)))) <> 31) Then
                                        LocNrAvoFerias = LocNrAvoFerias + 1
                                    End If
                                End If
                                ' With PFev30Dias and a February reference below 12 avos, the last
                                ' month of acquisition is rebuilt on the start's day through
                                ' AchaDataValida. One more avo is added when that month is not
                                ' after February's month and the inclusive day count from it to
                                ' the reference reaches LocqtMesesAquisicao. A February-to-March
                                ' pair is excluded.
                                If PFev30Dias And Month(CDate(glbParametro)) = 2 And LocNrAvoFerias < 12 Then
                                    LocDataAux = VB6VariantMethods.DateAdd6("M", -1, VB6VariantMethods.DateAdd6("M", LocqtMesesAquisicao(LocSqAvo), RecPeriodoAquisicao("dtInicioPeriodo").Value))
                                    If VB6Methods.Format6(LocDataAux, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glbParametro, "yyyy/mm", 0, 0) Then
                                        LocDataAux = AchaDataValida(Day(CDate(RecPeriodoAquisicao("dtInicioPeriodo").Value)) & "/" & VB6Methods.Format6(LocDataAux, "mm/yyyy", 0, 0))
                                        If Not (Month(CDate(LocDataAux)) = 2 And Month(CDate(glbParametro)) = 3) Then
                                            If VB6VariantMethods.DateDiff6("d", LocDataAux, glbParametro, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 >= LocqtMesesAquisicao(LocSqAvo) Then
                                                LocNrAvoFerias = LocNrAvoFerias + 1
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' funBuscaDiasAdquiridos turns the avos into acquired days. The days
                        ' already taken start from the period's NrDiasSaldoFeriasPeriodo.
                        LocAvoFerias = funBuscaDiasAdquiridos(RecPeriodoAquisicao, LocqtMesesAquisicao(LocSqAvo), LocqtMesesAquisicao(LocSqAvo), LocNrAvoFerias)
                        LocNrDiasFeriasGozadas = RecPeriodoAquisicao("NrDiasSaldoFeriasPeriodo").Value

                        ' Adds the granted days and abono days of every concession of this period
                        ' that starts after the current month ends.
                        glbSQL = "Select * from PeriodoConcessao"
                        glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & "   and sqContrato=" & sncFuncionario("sqContrato").Value
                        glbSQL = glbSQL & "   and nrPeriodo =" & RecPeriodoAquisicao("NrPeriodo").Value
                        glbSQL = glbSQL & "   and dtInicioPeriodo = #" & VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & "   and dtInicioConcessao > #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.DBOpenSnapshot, modSUSQL.glbPlataforma) Then Exit Sub
                        Do While Not glbSnapShot.EOF
                            LocNrDiasFeriasGozadas = LocNrDiasFeriasGozadas + (glbSnapShot("NrDiasFeriasConcedidas").Value + glbSnapShot("NrDiasAbonoConcedidas").Value)
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()

                        ' When nothing has been taken, the acquired days become the full right if
                        ' no days were lost to afastamento; otherwise they are only capped at it.
                        ' For example, a right of 30 with 32 computed gives 30.
                        If LocNrDiasFeriasGozadas = 0 Then
                            If RecPeriodoAquisicao("nrDiasPerdeAfastamento").Value = 0 Then
                                LocAvoFerias = RecPeriodoAquisicao("NrDiasFeriasDireito").Value
                            ElseIf LocAvoFerias > RecPeriodoAquisicao("NrDiasFeriasDireito").Value Then
                                LocAvoFerias = RecPeriodoAquisicao("NrDiasFeriasDireito").Value
                            End If
                        End If
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocAvoFerias) & ", "

                        ' Lost absence days are read only when there were absences, so a period
                        ' without absences writes 0 lost.
                        LocNrDiasAusencia = RecPeriodoAquisicao("NrDiasAusencia").Value
                        LocNrDiasAusenciaPerdido = 0
                        If LocNrDiasAusencia > 0 Then
                            LocNrDiasFerias = VerificaDiasFeriasDireito(LocSqAvo, LocNrDiasAusencia, 0, 0)
                            LocNrDiasAusenciaPerdido = RecPeriodoAquisicao("nrDiasPerdeAusencia").Value
                        End If

                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(CDbl(LocNrDiasAusencia)) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocNrDiasAusenciaPerdido) & ", "

                        ' Abonado absence days are capped at the lost days. For example, 5 abono
                        ' days against 3 lost days writes 3.
                        LocNrDiasAusenciaAux = RecPeriodoAquisicao("NrDiasAbonoAusencia").Value
                        If RecPeriodoAquisicao("NrDiasAbonoAusencia").Value > LocNrDiasAusenciaPerdido Then
                            LocNrDiasAusenciaAux = LocNrDiasAusenciaPerdido
                        End If
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocNrDiasAusenciaAux) & ", "

                        ' Afastamento follows the same rule: lost days are read only when
                        ' afastamento days exist, and abonado days are capped at the lost ones.
                        LocNrDiasAfastamento = RecPeriodoAquisicao("NrDiasAfastamento").Value
                        LocNrDiasAfastadoPerdido = 0
                        If LocNrDiasAfastamento > 0 Then
                            LocNrDiasAfastadoPerdido = RecPeriodoAquisicao("nrDiasPerdeAfastamento").Value
                            LocNrDiasFerias = LocNrDiasFerias - LocNrDiasAfastadoPerdido
                        End If

                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocNrDiasAfastamento) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocNrDiasAfastadoPerdido) & ", "

                        LocNrDiasAfastamentoAux = RecPeriodoAquisicao("NrDiasAbonoAfastamento").Value
                        If RecPeriodoAquisicao("NrDiasAbonoAfastamento").Value > LocNrDiasAfastadoPerdido Then
                            LocNrDiasAfastamentoAux = LocNrDiasAfastadoPerdido
                        End If
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocNrDiasAfastamentoAux) & ", "

                        ' Paid values and the proration day count restart at zero each month, so
                        ' nothing from the previous period or month leaks into them.
                        LocvlProvFeriasPagoAdq = 0
                        LocvlProvFeriasPagoAdqFGTS = 0
                        LocvlProvFeriasPagoAdqINSS = 0
                        LocNrDiasRateio = 0

                        ' Receives the period keys, the first day of the provision month and the
                        ' period end. LocNrDiasRateio is passed last and is tested right after the
                        ' call.
                        LeituraFeriasGozadas(RecPeriodoAquisicao("cdMatricula").Value,
                                             RecPeriodoAquisicao("sqContrato").Value,
                                             sncFuncionario("cdVinculoEmpregaticio").Value,
                                             RecPeriodoAquisicao("NrPeriodo").Value,
                                             RecPeriodoAquisicao("dtInicioPeriodo").Value,
                                             "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0),
                                             RecPeriodoAquisicao("dtFimPeriodo").Value,
                                             LocNrDiasRateio)

                        ' Reads the month's base for code 3019, passing 1 in the dismissal month
                        ' and 9 otherwise. A zero result falls back to CalculaIncidenciaContabil
                        ' with LocFormula3019. The result is then rounded to 2 decimals before it
                        ' is written.
                        If VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(LocdtProvisao, "YYYYMM", 0, 0) Then
                            LocVlFeriasPagoMes = BuscaValorFicha("B", "VM", RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 1, 1, 3019, " ")
                        Else
                            LocVlFeriasPagoMes = BuscaValorFicha("B", "VM", RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 9, 1, 3019, " ")
                        End If

                        If LocVlFeriasPagoMes = 0 Then
                            LocVlFeriasPagoMes = CalculaIncidenciaContabil(LocFormula3019, CInt(RecPeriodoAquisicao("cdMatricula").Value), CShort(RecPeriodoAquisicao("sqContrato").Value), 9, 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), -1, -1)
                        End If

                        LocVlFeriasPagoMes = funFormataValor(LocVlFeriasPagoMes, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocVlFeriasPagoMes) & ", "

                        ' FormulaINSS runs here, before locInssEmpresaMesPago and
                        ' locINSSEmpresaProv are read below.
                        FormulaINSS(2, LocdtProvisao)

                        ' The paid amount so far is LocVlFeriasPago plus LocVlFeriasPagoMedia. For
                        ' tpFGTS "E", FGTS comes from LocVl3159 times LocConst1010. For "T", it
                        ' comes from that paid total times LocConst1011. For example, 1000.00 at 5
                        ' gives 50.00. Any other type gives 0.
                        LocvlProvFeriasPagoAdq = funFormataValor(LocVlFeriasPago + LocVlFeriasPagoMedia, 2)

                        If sncFuncionario("tpFGTS").Value = "E" Then
                            LocvlProvFeriasPagoAdqFGTS = funFormataValor(LocVl3159 * LocConst1010 / 100, 2)
                        ElseIf sncFuncionario("tpFGTS").Value = "T" Then
                            LocvlProvFeriasPagoAdqFGTS = funFormataValor(LocvlProvFeriasPagoAdq * LocConst1011 / 100, 2)
                        Else
                            LocvlProvFeriasPagoAdqFGTS = 0
                        End If

                        If VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(LocdtProvisao, "YYYYMM", 0, 0) Then
                            LocvlProvFeriasPagoAdqINSS = locInssEmpresaMesPago
                        Else
                            LocvlProvFeriasPagoAdqINSS = locInssEmpresaMesPago
                        End If

                        ' glcDataCalculo is set before CalculaMedia runs. A date in
                        ' locdtInicioConcessao moves it to that concession's month.
                        glcDataCalculo = "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0)

                        'Em caso de troca de férias
                        If VB6Methods.IsDate6(locdtInicioConcessao) Then glcDataCalculo = "01/" & VB6Methods.Format6(locdtInicioConcessao, "mm/yyyy", 0, 0)

                        'Verifica a etapa nao calculada
                        glcForm_ValorEtapa = 0

                        ' glcForm_ValorEtapa was reset to 0 just above. So when averages are not
                        ' paid for this type, or the average type is 0, the average written below
                        ' is 0.
                        If LocinPgtoMediaFerias(LocSqAvo) = "S" Then
                            LimpaArrayVerbaFicha()

                            ' Picks the average type. A period that has already ended relative to
                            ' the provision month uses LoccdTipoMediaFerFech. A running one uses
                            ' LoccdTipoMediaFerAber. Either way the window starts at the period
                            ' start.
                            If VB6Methods.Format6(RecPeriodoAquisicao("dtFimPeriodo").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, AchaDataValida("31/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0)))), "yyyy/mm/dd", 0, 0) Then
                                If LoccdTipoMediaFerFech(LocSqAvo) > 0 Then
                                    arrayDataTipoMedia(LoccdTipoMediaFerFech(LocSqAvo)).dtInicio = RecPeriodoAquisicao("dtInicioPeriodo").Value
                                    ' The window end is the period end, unless the period's end
                                    ' month lies after the current month. In that case it is cut
                                    ' at the end of the provision month through AchaDataValida.
                                    If VB6Methods.Format6("01/" & VB6Methods.Format6(RecPeriodoAquisicao("dtFimPeriodo").Value, "mm/yyyy", 0, 0), "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))), "yyyy/mm/dd", 0, 0) Then
                                        arrayDataTipoMedia(LoccdTipoMediaFerFech(LocSqAvo)).dtFim = AchaDataValida("31/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))
                                    Else
                                        arrayDataTipoMedia(LoccdTipoMediaFerFech(LocSqAvo)).dtFim = RecPeriodoAquisicao("dtFimPeriodo").Value
                                    End If
                                    ' Current values are loaded into arrayVerbaFicha through
                                    ' arrayVerbaApontador before averaging. Like the 3019 read,
                                    ' this passes 1 in the dismissal month and 9 otherwise.
                                    If VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(LocdtProvisao, "YYYYMM", 0, 0) Then
                                        arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 1, 1, 1017, "")
                                        arrayVerbaFicha(arrayVerbaApontador(1198).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 1, 1, 1017, "")
                                    Else
                                        arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 9, 1, 1017, "")
                                        arrayVerbaFicha(arrayVerbaApontador(1198).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 9, 1, 1017, "")
                                    End If

                                    ' CalculaMedia leaves its result in glcForm_ValorEtapa, which
                                    ' is read after this block.
                                    CalculaMedia(LoccdTipoMediaFerFech(LocSqAvo), -1, 0, dadosSelecaoFuncionario)
                                End If
                            Else
                                If LoccdTipoMediaFerAber(LocSqAvo) > 0 Then
                                    arrayDataTipoMedia(LoccdTipoMediaFerAber(LocSqAvo)).dtInicio = RecPeriodoAquisicao("dtInicioPeriodo").Value
                                    ' For a running period, the window end is cut at the month
                                    ' end. In the dismissal month it uses the month end of the
                                    ' period's end month instead.
                                    If VB6Methods.Format6("01/" & VB6Methods.Format6(RecPeriodoAquisicao("dtFimPeriodo").Value, "mm/yyyy", 0, 0), "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))), "yyyy/mm/dd", 0, 0) Then
                                        If VB6Methods.Format6("01/" & VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0), "yyyy/mm/dd", 0, 0) = VB6Methods.Format6("01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), "yyyy/mm/dd", 0, 0) Then
                                            arrayDataTipoMedia(LoccdTipoMediaFerAber(LocSqAvo)).dtFim = AchaDataValida("31/" & VB6Methods.Format6(RecPeriodoAquisicao("dtFimPeriodo").Value, "mm/yyyy", 0, 0))
                                        Else
                                            arrayDataTipoMedia(LoccdTipoMediaFerAber(LocSqAvo)).dtFim = AchaDataValida("31/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0))
                                        End If
                                    Else
                                        arrayDataTipoMedia(LoccdTipoMediaFerAber(LocSqAvo)).dtFim = RecPeriodoAquisicao("dtFimPeriodo").Value
                                    End If
                                    If VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(LocdtProvisao, "YYYYMM", 0, 0) Then
                                        arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 1, 1, 1017, "")
                                        arrayVerbaFicha(arrayVerbaApontador(1198).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 1, 1, 1017, "")
                                    Else
                                        arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 9, 1, 1017, "")
                                        arrayVerbaFicha(arrayVerbaApontador(1198).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, "01/" & VB6Methods.Format6(LocdtProvisao, "mm/yyyy", 0, 0), 9, 1, 1017, "")
                                    End If
                                    CalculaMedia(LoccdTipoMediaFerAber(LocSqAvo), -1, 0, dadosSelecaoFuncionario)
                                End If
                            End If
                        End If

                        ' A negative average is clamped to 0. The average is also dropped when the
                        ' month had no base value, so no average-only provision appears.
                        If glcForm_ValorEtapa < 0 Then glcForm_ValorEtapa = 0
                        LocvlMedia = glcForm_ValorEtapa
                        If LocVlFeriasPagoMes = 0 Then LocvlMedia = 0
                        LocvlMedia = funFormataValor(LocvlMedia, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlMedia) & ", "

                        ' The terço is the base times the type's percentage. For example, 2000.00
                        ' at 50 gives 1000.00.
                        If LocvlPercTercoFerias(LocSqAvo) > 0 Then
                            LocVlFeriasPagoTerco = funFormataValor(LocVlFeriasPagoMes * (LocvlPercTercoFerias(LocSqAvo) / 100), 2)
                        End If

                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocVlFeriasPagoTerco) & ", "

                        LocvlMediaTercoFerias = 0
                        ' The terço on the average is computed only when averages are paid for
                        ' this type; otherwise it is 0.
                        If LocinPgtoMediaFerias(LocSqAvo) = "S" Then LocvlMediaTercoFerias = funFormataValor(LocvlMedia * (LocvlPercTercoMedia(LocSqAvo) / 100), 2)

                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlMediaTercoFerias) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocVlFeriasPago) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocVlFeriasPagoMedia) & ", "

                        ' The previous month's paid totals are read only after the period's first
                        ' month. In the first month they are 0, so the month delta equals the
                        ' total.
                        If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            LocvlProvFeriasPagoAnt = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerPagoAdq")
                        Else
                            LocvlProvFeriasPagoAnt = 0
                        End If

                        If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            LocvlProvFeriasPagoAntFGTS = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerPagoAdqFGTS")
                        Else
                            LocvlProvFeriasPagoAntFGTS = 0
                        End If

                        If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            LocvlProvFeriasPagoAntINSS = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerPagoAdqINSS")
                        Else
                            LocvlProvFeriasPagoAntINSS = 0
                        End If

                        'Rateando as Provisões
                        If LocNrDiasRateio > 0 Then
                            ' Proration adds a share of the monthly cost per prorated day. While
                            ' acquired days are below the right, the share comes from this month's
                            ' base, terço and averages. For example, a cost of 3000.00 with a
                            ' right of 30 and 10 prorated days adds 1000.00. FGTS and INSS are
                            ' then recomputed on the new total.
                            If LocAvoFerias < RecPeriodoAquisicao("NrDiasFeriasDireito").Value Then
                                LocvlProvFeriasPagoAdq = LocvlProvFeriasPagoAdq + (LocVlFeriasPagoMes + LocVlFeriasPagoTerco + LocvlMedia + LocvlMediaTercoFerias) / RecPeriodoAquisicao("NrDiasFeriasDireito").Value * LocNrDiasRateio
                                If sncFuncionario("tpFGTS").Value = "E" Then
                                    LocvlProvFeriasPagoAdqFGTS = funFormataValor(LocvlProvFeriasPagoAdq * LocConst1010 / 100, 2)
                                ElseIf sncFuncionario("tpFGTS").Value = "T" Then
                                    LocvlProvFeriasPagoAdqFGTS = funFormataValor(LocvlProvFeriasPagoAdq * LocConst1011 / 100, 2)
                                Else
                                    LocvlProvFeriasPagoAdqFGTS = 0
                                End If
                                LocvlProvFeriasPagoAdqINSS = funFormataValor(LocvlProvFeriasPagoAdq * locINSSEmpresaProv / 100, 2)
                            Else
                                ' Otherwise the share comes from LocvlProvFeriasAdq and its FGTS
                                ' and INSS parts. These are assigned further down, so here they
                                ' still hold the previous pass's values, or 0 on the method's
                                ' first pass.
                                LocvlProvFeriasPagoAdq = LocvlProvFeriasPagoAdq + LocvlProvFeriasAdq / RecPeriodoAquisicao("NrDiasFeriasDireito").Value * LocNrDiasRateio
                                LocvlProvFeriasPagoAdqFGTS = LocvlProvFeriasPagoAdqFGTS + LocvlProvFeriasAdqFGTS / RecPeriodoAquisicao("NrDiasFeriasDireito").Value * LocNrDiasRateio
                                LocvlProvFeriasPagoAdqINSS = LocvlProvFeriasPagoAdqINSS + LocvlProvFeriasAdqINSS / RecPeriodoAquisicao("NrDiasFeriasDireito").Value * LocNrDiasRateio
                            End If
                        End If

                        ' A month with nothing paid carries forward the previous month's paid
                        ' totals. The FGTS total follows the same rule, and LocConst1010 = 0 also
                        ' zeroes the previous FGTS used in the delta.
                        If LocvlProvFeriasPagoAdq = 0 Then
                            LocvlProvFeriasPagoAdq = LocvlProvFeriasPagoAnt
                        End If

                        If LocvlProvFeriasPagoAdqFGTS = 0 Then
                            LocvlProvFeriasPagoAdqFGTS = LocvlProvFeriasPagoAntFGTS
                            If LocConst1010 = 0 Then LocvlProvFeriasPagoAntFGTS = 0
                        End If

                        ' And binds tighter than Or. INSS carries forward when it is 0 and either
                        ' the provision rate is 0 or glfinFL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA is
                        ' set.
                        If LocvlProvFeriasPagoAdqINSS = 0 And locINSSEmpresaProv = 0 Or LocvlProvFeriasPagoAdqINSS = 0 And glfinFL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA Then
                            LocvlProvFeriasPagoAdqINSS = LocvlProvFeriasPagoAntINSS
                        End If

                        ' In the transfer month, the provision and its FGTS and INSS parts are
                        ' copied from the previous month's row instead of being recomputed.
                        If VB6Methods.IsDate6(LocdtTransfDestino) Then
                            LocvlProvFeriasAnt = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerAdq")
                            LocvlProvFeriasAdq = LocvlProvFeriasAnt
                            LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasAdq) & ", "
                            LocvlProvFeriasAntFGTS = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerAdqFGTS")
                            LocvlProvFeriasAdqFGTS = LocvlProvFeriasAntFGTS
                            LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasAdqFGTS) & ", "
                            LocvlProvFeriasAntINSS = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerAdqINSS")
                            LocvlProvFeriasAdqINSS = LocvlProvFeriasAntINSS
                            LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasAdqINSS) & ", "
                        Else
                            ' The provision is the monthly cost per day of right times the
                            ' acquired days. For example, (2000 + 666.67 + 300 + 100) / 30 × 15 =
                            ' 1533.33. When locInConsMesFerias is non-zero, the month's base is
                            ' left out of the cost.
                            If locInConsMesFerias = 0 Then
                                If LocNrDiasFeriasDireitoInst(LocSqAvo) > 0 Then LocvlProvFeriasAdq = funFormataValor((LocVlFeriasPagoMes + LocVlFeriasPagoTerco + LocvlMedia + LocvlMediaTercoFerias) / LocNrDiasFeriasDireitoInst(LocSqAvo) * LocAvoFerias, 2)
                            Else
                                LocvlProvFeriasAdq = funFormataValor((LocVlFeriasPagoTerco + LocvlMedia + LocvlMediaTercoFerias) / LocNrDiasFeriasDireitoInst(LocSqAvo) * LocAvoFerias, 2)
                            End If
                            LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasAdq) & ", "
                            If sncFuncionario("tpFGTS").Value = "E" Then
                                LocvlProvFeriasAdqFGTS = funFormataValor(LocvlProvFeriasAdq * LocConst1010 / 100, 2)
                            ElseIf sncFuncionario("tpFGTS").Value = "T" Then
                                LocvlProvFeriasAdqFGTS = funFormataValor(LocvlProvFeriasAdq * LocConst1011 / 100, 2)
                            Else
                                LocvlProvFeriasAdqFGTS = 0
                            End If
                            LocvlProvFeriasAdqFGTS = funFormataValor(LocvlProvFeriasAdqFGTS, 2)
                            LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasAdqFGTS) & ", "
                            ' INSS on the provision uses locINSSEmpresaProv.
                            LocvlProvFeriasAdqINSS = funFormataValor(LocvlProvFeriasAdq * locINSSEmpresaProv / 100, 2)
                            If LocvlProvFeriasPagoAntINSS > LocvlProvFeriasAdqINSS Then
                                LocvlProvFeriasAdqINSS = LocvlProvFeriasPagoAdqINSS
                            End If
                            LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasAdqINSS) & ", "
                        End If

                        ' Net lost days are the lost absence and afastamento days minus their
                        ' abonado days, capped at the acquired days. For example, 4 lost and 1
                        ' abonado absence days with no afastamento give 3.
                        LocNrDiasPerdidos = LocNrDiasAusenciaPerdido - LocNrDiasAusenciaAux + (LocNrDiasAfastadoPerdido - LocNrDiasAfastamentoAux)

                        If LocNrDiasPerdidos > LocAvoFerias Then LocNrDiasPerdidos = LocAvoFerias

                        ' The lost value is the provision per acquired day times the net lost
                        ' days. For example, 1500.00 / 15 × 3 = 300.00. The division runs only
                        ' when the provision is non-zero.
                        If LocvlProvFeriasAdq <> 0 Then
                            LocvlProvFeriasPerdAdq = funFormataValor(LocvlProvFeriasAdq / LocAvoFerias * LocNrDiasPerdidos, 2)
                        Else
                            LocvlProvFeriasPerdAdq = 0
                        End If

                        If LocvlProvFeriasAdqFGTS <> 0 Then
                            LocvlProvFeriasPerdAdqFGTS = funFormataValor(LocvlProvFeriasAdqFGTS / LocAvoFerias * LocNrDiasPerdidos, 2)
                        Else
                            LocvlProvFeriasPerdAdqFGTS = 0
                        End If

                        If LocvlProvFeriasAdqINSS <> 0 And locINSSEmpresaProv > 0 Then
                            LocvlProvFeriasPerdAdqINSS = funFormataValor(LocvlProvFeriasAdqINSS / LocAvoFerias * LocNrDiasPerdidos, 2)
                        Else
                            LocvlProvFeriasPerdAdqINSS = 0
                        End If

                        'Desligamento
                        If VB6Methods.IsDate6(sncFuncionario("dtRescisao").Value) And Not VB6Methods.IsDate6(LocdtTransfDestino) Then

                            ' In the dismissal month, everything provisioned except the lost part
                            ' counts as paid. In other months of a dismissed employee outside a
                            ' transfer, paid values are rebuilt from the paid base, as earlier in
                            ' the month.
                            If VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) Then
                                LocvlProvFeriasPagoAdq = LocvlProvFeriasAdq - LocvlProvFeriasPerdAdq
                                LocvlProvFeriasPagoAdqFGTS = LocvlProvFeriasAdqFGTS - LocvlProvFeriasPerdAdqFGTS
                                LocvlProvFeriasPagoAdqINSS = LocvlProvFeriasAdqINSS - LocvlProvFeriasPerdAdqINSS
                            Else
                                LocvlProvFeriasPagoAdq = funFormataValor(LocVlFeriasPago + LocVlFeriasPagoMedia, 2)
                                If sncFuncionario("tpFGTS").Value = "E" Then
                                    LocvlProvFeriasPagoAdqFGTS = funFormataValor(LocVl3159 * LocConst1010 / 100, 2)
                                ElseIf sncFuncionario("tpFGTS").Value = "T" Then
                                    LocvlProvFeriasPagoAdqFGTS = funFormataValor(LocvlProvFeriasPagoAdq * LocConst1011 / 100, 2)
                                Else
                                    LocvlProvFeriasPagoAdqFGTS = 0
                                End If
                                LocvlProvFeriasPagoAdqINSS = locInssEmpresaMesPago
                                If LocvlProvFeriasPagoAdqINSS = 0 And locINSSEmpresaProv = 0 Then
                                    LocvlProvFeriasPagoAdqINSS = LocvlProvFeriasPagoAntINSS
                                End If
                            End If
                        End If

                        ' When nothing has been taken, the previous FGTS paid is added, but only
                        ' while the sum stays below the provisioned FGTS.
                        If LocNrDiasFeriasGozadas = 0 Then
                            If LocvlProvFeriasPagoAdqFGTS + LocvlProvFeriasPagoAntFGTS < LocvlProvFeriasAdqFGTS Then LocvlProvFeriasPagoAdqFGTS = LocvlProvFeriasPagoAdqFGTS + LocvlProvFeriasPagoAntFGTS
                        End If

                        ' The previous month's lost values are read only after the period's first
                        ' month and are 0 otherwise.
                        If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            LocvlProvFeriasPerdAnt = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerPerdAdq")
                        Else
                            LocvlProvFeriasPerdAnt = 0
                        End If

                        If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            LocvlProvFeriasPerdAntFGTS = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerPerdAdqFGTS")
                        Else
                            LocvlProvFeriasPerdAntFGTS = 0
                        End If

                        If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            LocvlProvFeriasPerdAntINSS = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerPerdAdqINSS")
                        Else
                            LocvlProvFeriasPerdAntINSS = 0
                        End If

                        ' The previous paid values are written here before the transfer branch
                        ' below zeroes them. So the row keeps what was stored last month, while
                        ' the transfer month's deltas are taken against zero.
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPagoAnt) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPagoAntFGTS) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPagoAntINSS) & ", "

                        If VB6Methods.IsDate6(LocdtTransfDestino) Then
                            LocvlProvFeriasPagoAnt = 0
                            LocvlProvFeriasPagoAntFGTS = 0
                            LocvlProvFeriasPagoAntINSS = 0
                        End If

                        ' Month values are the totals minus the previous month's totals. For
                        ' example, 800.00 paid to date against 500.00 last month writes 300.00.
                        LocVlProvFeriasPagoMes = funFormataValor(LocvlProvFeriasPagoAdq - LocvlProvFeriasPagoAnt, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocVlProvFeriasPagoMes) & ", "
                        LocVlProvFeriasPagoMesFGTS = funFormataValor(LocvlProvFeriasPagoAdqFGTS - LocvlProvFeriasPagoAntFGTS, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocVlProvFeriasPagoMesFGTS) & ", "
                        LocVlProvFeriasPagoMesINSS = funFormataValor(LocvlProvFeriasPagoAdqINSS - LocvlProvFeriasPagoAntINSS, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocVlProvFeriasPagoMesINSS) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPagoAdq) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPagoAdqFGTS) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPagoAdqINSS) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPerdAnt) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPerdAntFGTS) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPerdAntINSS) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPerdAdq) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPerdAdqFGTS) & ", "
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasPerdAdqINSS) & ", "

                        ' Lost-in-month values are the lost totals minus the previous month's, so
                        ' a drop in lost days gives a negative value.
                        LocvlAuxiliar = funFormataValor(LocvlProvFeriasPerdAdq - LocvlProvFeriasPerdAnt, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlAuxiliar) & ", "
                        LocvlAuxiliar = funFormataValor(LocvlProvFeriasPerdAdqFGTS - LocvlProvFeriasPerdAntFGTS, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlAuxiliar) & ", "
                        LocvlAuxiliar = funFormataValor(LocvlProvFeriasPerdAdqINSS - LocvlProvFeriasPerdAntINSS, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlAuxiliar) & ", "

                        ' Adjustment = −(provision − paid − lost). For example, 1500 − 1200 − 100
                        ' = 200 gives −200.00. It is taken here, before the reactivation step
                        ' below changes LocvlProvFeriasAdq.
                        LocvlAjusteProvFer = funFormataValor((LocvlProvFeriasAdq - LocvlProvFeriasPagoAdq - LocvlProvFeriasPerdAdq) * -1, 2)
                        ' The previous month's provision totals feed the month deltas written
                        ' after the reactivation step.
                        If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            LocvlProvFeriasAnt = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerAdq")
                        Else
                            LocvlProvFeriasAnt = 0
                        End If
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasAnt) & ", "

                        If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            LocvlProvFeriasAntFGTS = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerAdqFGTS")
                        Else
                            LocvlProvFeriasAntFGTS = 0
                        End If
                        LocvlProvFeriasAntFGTS = funFormataValor(LocvlProvFeriasAntFGTS, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasAntFGTS) & ", "

                        If VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(RecPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm", 0, 0) Then
                            LocvlProvFeriasAntINSS = BuscaValorProvAntFer(RecPeriodoAquisicao("cdMatricula").Value, RecPeriodoAquisicao("sqContrato").Value, RecPeriodoAquisicao("NrPeriodo").Value, RecPeriodoAquisicao("dtInicioPeriodo").Value, "01/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocdtProvisao), "mm/yyyy", 0, 0), "vlProvFerAdqINSS")
                        Else
                            LocvlProvFeriasAntINSS = 0
                        End If
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlProvFeriasAntINSS) & ", "

                        'Reativação
                        If LocvlProvFeriasPerdAdq - LocvlProvFeriasPerdAnt < 0 Then
                            ' Reactivation: when lost value fell since last month, the drop is
                            ' added back to the provision. For example, 300.00 lost before and
                            ' 100.00 now adds 200.00. FGTS and INSS follow the same rule.
                            LocvlProvFeriasAdq = LocvlProvFeriasAdq + (LocvlProvFeriasPerdAdq - LocvlProvFeriasPerdAnt) * -1
                        End If

                        If LocvlProvFeriasPerdAdqFGTS - LocvlProvFeriasPerdAntFGTS < 0 Then
                            LocvlProvFeriasAdqFGTS = LocvlProvFeriasAdqFGTS + (LocvlProvFeriasPerdAdqFGTS - LocvlProvFeriasPerdAntFGTS) * -1
                        End If

                        If LocvlProvFeriasPerdAdqINSS - LocvlProvFeriasPerdAntINSS < 0 Then
                            LocvlProvFeriasAdqINSS = LocvlProvFeriasAdqINSS + (LocvlProvFeriasPerdAdqINSS - LocvlProvFeriasPerdAntINSS) * -1
                        End If

                        ' The provision-in-month delta uses the provision after reactivation,
                        ' against the previous month's stored provision.
                        LocvlAuxiliar = funFormataValor(LocvlProvFeriasAdq - LocvlProvFeriasAnt, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlAuxiliar) & ", "
                        LocvlAuxiliar = funFormataValor(LocvlProvFeriasAdqFGTS - LocvlProvFeriasAntFGTS, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlAuxiliar) & ", "
                        LocvlAuxiliar = funFormataValor(LocvlProvFeriasAdqINSS - LocvlProvFeriasAntINSS, 2)
                        LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlAuxiliar) & ","

                        'Ajuste na Provisão
                        LocvlAjusteProvFerFGTS = (LocvlProvFeriasAdqFGTS - LocvlProvFeriasPagoAdqFGTS - LocvlProvFeriasPerdAdqFGTS) * -1
                        ' The FGTS and INSS adjustments are taken after reactivation, using the
                        ' possibly increased provision values.
                        LocvlAjusteProvFerINSS = (LocvlProvFeriasAdqINSS - LocvlProvFeriasPagoAdqINSS - LocvlProvFeriasPerdAdqINSS) * -1

                        ' Adjustments are written only when locdtFimConcessao is a date, nothing
                        ' has been taken, the provision month is the concession's end month, and
                        ' at least one of the three is non-zero. Every other case writes three
                        ' zeros. A written adjustment is what the zero-balance check near the
                        ' loop's start detects in later runs.
                        If VB6Methods.IsDate6(locdtFimConcessao) Then
                            If LocNrDiasFeriasGozadas = 0 And VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) = VB6Methods.Format6(locdtFimConcessao, "yyyy/mm", 0, 0) Then
                                If LocvlAjusteProvFer <> 0 Or LocvlAjusteProvFerFGTS <> 0 Or LocvlAjusteProvFerINSS <> 0 Then
                                    LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlAjusteProvFer) & ", "
                                    LocvlAuxiliar = (LocvlProvFeriasAdqFGTS - LocvlProvFeriasPagoAdqFGTS - LocvlProvFeriasPerdAdqFGTS) * -1
                                    LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlAuxiliar) & ", "
                                    LocvlAuxiliar = (LocvlProvFeriasAdqINSS - LocvlProvFeriasPagoAdqINSS - LocvlProvFeriasPerdAdqINSS) * -1
                                    LocSQLInsert = LocSQLInsert & supConverteNumeroFormatoAmericano(LocvlAuxiliar)
                                Else
                                    LocSQLInsert = LocSQLInsert & "0,"
                                    LocSQLInsert = LocSQLInsert & "0,"
                                    LocSQLInsert = LocSQLInsert & "0"
                                End If
                            Else
                                LocSQLInsert = LocSQLInsert & "0,"
                                LocSQLInsert = LocSQLInsert & "0,"
                                LocSQLInsert = LocSQLInsert & "0"
                            End If
                        Else
                            LocSQLInsert = LocSQLInsert & "0,"
                            LocSQLInsert = LocSQLInsert & "0,"
                            LocSQLInsert = LocSQLInsert & "0"
                        End If

                        ' The closing parenthesis completes the 52 values; the last three appends
                        ' deliberately leave off the trailing comma.
                        LocSQLInsert = LocSQLInsert & ")"

                        ' Runs the INSERT through the dynaset path. A failure ends the whole
                        ' method, with earlier months already stored.
                        If Not supCreateRecordset(LocSQLInsert, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, modSUSQL.glbPlataforma) Then Exit Sub
                        ' Steps to the next month, then stops once it passes the mskdtAte month,
                        ' so the last month written is that month.
                        LocdtProvisao = VB6VariantMethods.DateAdd6("m", 1, LocdtProvisao)
                        If Not (VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) <= VB6Methods.Format6("01/" & mskdtAte.FormattedText, "yyyy/mm", 0, 0)) Then Exit Do
                        ' The walk also stops once the month passes the concession end, provided
                        ' nothing is pending or the granted days equal the period's right.
                        If VB6Methods.IsDate6(locdtFimConcessao) AndAlso ((LocNrDiasFeriasGozadas = 0 Or LocnrDiasFeriasConcedidas = RecPeriodoAquisicao("NrDiasFeriasDireito").Value) And VB6Methods.Format6(LocdtProvisao, "yyyy/mm", 0, 0) > VB6Methods.Format6(locdtFimConcessao, "yyyy/mm", 0, 0)) Then
                            Exit Do
                        End If
                    Loop
                End If
            End If
            ' Moves to the next period. The snapshot is closed after the last period or after a
            ' cancellation.
            RecPeriodoAquisicao.MoveNext()
        End While
        RecPeriodoAquisicao.Close()
    End Sub
End Class
