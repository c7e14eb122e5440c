' Totals what was already paid on the 13th salary for one employee contract and competence date,
' splitting it into a main amount, a media amount and two deduction amounts held in class-level
' fields. The figures come from the FichaFinanceira payroll rows, seeded beforehand from earlier
' provision values when the employee was transferred in during the same year. Each block builds
' SQL in glbSQL, opens a recordset and folds its rows into the fields with a sign taken from
' inRetificacao. Several blocks have a fallback query that runs only when the primary query
' returned nothing. Any failed recordset open leaves the sub at once, keeping whatever partial
' totals were reached.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrProvisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Results go only to locvl13sPago, locvl13sPagoMedia, LocvlPagoINSS and locvlPagoFGTS; callers
    ''' read them after the call. PData is the competence date; sncFuncionario must already point at
    ''' this employee's record, because its transfer, rescission and INSS type fields drive the
    ''' branches.
    ''' </summary>
    Private Sub Leituravl13sPago(PMatricula, PContrato, PVinculo, PData)
        ' All four totals restart at zero so values from a previous employee or date never carry
        ' over.
        locvl13sPago = 0
        locvl13sPagoMedia = 0
        LocvlPagoINSS = 0
        locvlPagoFGTS = 0

        ' This seed runs only when the transfer date is a valid date, the origin service flag is
        ' "L" and the transfer falls in the same year as PData.
        If VB6Methods.IsDate6(sncFuncionario.Campos("dtTransfOrigem").Value) = True Then
            If sncFuncionario.Campos("inServicoOrigem").Value = "L" Then
                If Year(sncFuncionario.Campos("dtTransfOrigem").Value) = Year(PData) Then
                    glbSQL = "Select * from Periodo13sParcelas"
                    glbSQL = glbSQL & " where cdMatricula = " & PMatricula
                    glbSQL = glbSQL & " and sqContrato = " & PContrato
                    glbSQL = glbSQL & " and year(dtParcela) =" & Year(PData)
                    ' Only parcels from earlier months count; for a transfer in April and PData in
                    ' the same year, parcels dated January to March are read.
                    glbSQL = glbSQL & " and month(dtParcela) < " & Month(sncFuncionario.Campos("dtTransfOrigem").Value)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward, glbPlataforma, snpWork1) Then Exit Sub
                    Do While Not snpWork1.EOF
                        ' Each earlier parcel adds its stored provision values for the three
                        ' totals, so the FichaFinanceira sums below build on top of this seed.
                        locvl13sPago = locvl13sPago + BuscaValorProvAnt13(PMatricula, PContrato, snpWork1.Campos("dtParcela").Value, "vlProv13sPagoAdq")
                        locvlPagoFGTS = locvlPagoFGTS + BuscaValorProvAnt13(PMatricula, PContrato, snpWork1.Campos("dtParcela").Value, "vlProv13sPagoAdqFGTS")
                        LocvlPagoINSS = LocvlPagoINSS + BuscaValorProvAnt13(PMatricula, PContrato, snpWork1.Campos("dtParcela").Value, "vlProv13sPagoAdqINSS")
                        snpWork1.MoveNext()
                    Loop
                    snpWork1.Close()
                End If
            End If
        End If

        Dim VerbaPago As Short
        Dim VerbaPagoMedia As Short
        Dim VerbaPagoFGTS As Short
        Dim VerbaPagoFGTSMedia As Short
        Dim VerbaPagoINSS As Short
        Dim VerbaPagoINSSMedia As Short
        Dim VerbaPagoCLT As Short
        Dim VerbaPagoCLTMedia As Short
        Dim data_Comp_ult As String
        Dim FundoPrevidencia As String


        'Verba Provisao 13 Salario
        VerbaPago = BuscaVerbaVinculo(PVinculo, 1138)
        ' Each code is resolved for this vinculo with BuscaVerbaVinculo; the query filters below
        ' use the resolved codes.
        VerbaPagoMedia = BuscaVerbaVinculo(PVinculo, 1142)
        VerbaPagoFGTS = BuscaVerbaVinculo(PVinculo, 1139)
        VerbaPagoFGTSMedia = BuscaVerbaVinculo(PVinculo, 1143)
        VerbaPagoINSS = BuscaVerbaVinculo(PVinculo, 1118)
        VerbaPagoINSSMedia = BuscaVerbaVinculo(PVinculo, 1130)
        VerbaPagoCLT = BuscaVerbaVinculo(PVinculo, 1250)
        VerbaPagoCLTMedia = BuscaVerbaVinculo(PVinculo, 1251)

        'Leitura dos valores pagos no 13 salário
        data_Comp_ult = ""
        ' The first read uses tpCalculo 9 at exactly the competence date, matching only the main,
        ' FGTS and the two CLT codes.
        glbSQL = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira "
        glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
        glbSQL = glbSQL & "    and sqContrato = " & PContrato & ")"
        glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and tpCalculo = 9 and sqHabilitacao = 1"
        glbSQL = glbSQL & "   and (cdVerba = " & VerbaPago
        glbSQL = glbSQL & "    or  cdVerba = " & VerbaPagoFGTS
        glbSQL = glbSQL & "    or  cdVerba = " & VerbaPagoCLT
        glbSQL = glbSQL & "    or  cdVerba = " & VerbaPagoCLTMedia & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward, glbPlataforma) Then Exit Sub
        ' Stays 0 unless at least one row is read, which decides whether the fallback query runs.
        Dim ttFoundPago As Short = 0
        Do While Not glbSnapShot.EOF
            ' Rows with the main or CLT code feed locvl13sPago; FGTS and CLT media rows feed
            ' locvl13sPagoMedia.
            If glbSnapShot.Campos("cdVerba").Value = VerbaPago Or glbSnapShot.Campos("cdVerba").Value = VerbaPagoCLT Then
                ' The sign rule used throughout: inRetificacao "B" or "C" adds vlMensal, any other
                ' value subtracts it.
                If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                    locvl13sPago = locvl13sPago + glbSnapShot.Campos("vlMensal").Value
                Else
                    locvl13sPago = locvl13sPago - glbSnapShot.Campos("vlMensal").Value
                End If
            Else
                If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                    locvl13sPagoMedia = locvl13sPagoMedia + glbSnapShot.Campos("vlMensal").Value
                Else
                    locvl13sPagoMedia = locvl13sPagoMedia - glbSnapShot.Campos("vlMensal").Value
                End If
            End If
            ' True is stored as -1 because the later test uses Not on a Short, which is bitwise:
            ' Not 0 is -1 (run fallback) and Not -1 is 0 (skip). A value of 1 would give Not 1 =
            ' -2, still true, and the fallback would wrongly run.
            ttFoundPago = -1
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' Fallback when tpCalculo 9 had no rows. If the rescission date is in the same month and
        ' year as PData, the CLT codes are read from tpCalculo 1; otherwise the main and FGTS
        ' codes are read from tpCalculo 6.
        If Not ttFoundPago Then
            ' soh mensal
            If VB6Methods.IsDate6(sncFuncionario.Campos("dtRescisao").Value) And VB6Methods.Format6(PData, "mm/yyyy", 0, 0) = VB6Methods.Format6(sncFuncionario.Campos("dtRescisao").Value, "mm/yyyy", 0, 0) Then
                glbSQL = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira "
                glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
                glbSQL = glbSQL & "    and sqContrato = " & PContrato & ")"
                glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and tpCalculo = 1 and sqHabilitacao = 1"
                glbSQL = glbSQL & "   and (cdVerba = " & VerbaPagoCLT
                glbSQL = glbSQL & "    or  cdVerba = " & VerbaPagoCLTMedia & ")"
            Else
                glbSQL = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira "
                glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
                glbSQL = glbSQL & "    and sqContrato = " & PContrato & ")"
                glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and tpCalculo = 6 and sqHabilitacao = 1"
                glbSQL = glbSQL & "   and (cdVerba = " & VerbaPago
                glbSQL = glbSQL & "    or  cdVerba = " & VerbaPagoFGTS & ")"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward, glbPlataforma) Then Exit Sub
            Do While Not glbSnapShot.EOF
                ' Only the main code goes to locvl13sPago here. In the rescission branch both
                ' returned codes differ from it, so they accumulate in locvl13sPagoMedia.
                If glbSnapShot.Campos("cdVerba").Value = VerbaPago Then
                    If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                        locvl13sPago = locvl13sPago + glbSnapShot.Campos("vlMensal").Value
                    Else
                        locvl13sPago = locvl13sPago - glbSnapShot.Campos("vlMensal").Value
                    End If
                Else
                    If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                        locvl13sPagoMedia = locvl13sPagoMedia + glbSnapShot.Campos("vlMensal").Value
                    Else
                        locvl13sPagoMedia = locvl13sPagoMedia - glbSnapShot.Campos("vlMensal").Value
                    End If
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        'Leitura dos valores pagos em 13 adiantamento
        glbSQL = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira "
        ' Same competence and tpCalculo 9, now for the media and FGTS media codes.
        glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
        glbSQL = glbSQL & "    and sqContrato = " & PContrato & ")"
        glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and tpCalculo = 9 and sqHabilitacao = 1"
        glbSQL = glbSQL & "   and (cdVerba = " & VerbaPagoMedia
        glbSQL = glbSQL & "    or  cdVerba = " & VerbaPagoFGTSMedia & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward, glbPlataforma) Then Exit Sub
        ' Reset so the advance fallback below depends only on this query's rows, not on the
        ' earlier one.
        ttFoundPago = 0
        Do While Not glbSnapShot.EOF
            ' A row reaches locvl13sPago only when its code equals VerbaPago. Otherwise, as with
            ' both media codes, it goes to locvl13sPagoMedia.
            If glbSnapShot.Campos("cdVerba").Value = VerbaPago Then
                If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                    locvl13sPago = locvl13sPago + glbSnapShot.Campos("vlMensal").Value
                Else
                    locvl13sPago = locvl13sPago - glbSnapShot.Campos("vlMensal").Value
                End If
            Else
                If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                    locvl13sPagoMedia = locvl13sPagoMedia + glbSnapShot.Campos("vlMensal").Value
                Else
                    locvl13sPagoMedia = locvl13sPagoMedia - glbSnapShot.Campos("vlMensal").Value
                End If
            End If
            ttFoundPago = -1
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        'ADIANTAMENTO DE ULTIMA PROVISAO
        If Not ttFoundPago Then
            ' Runs only when the tpCalculo 9 read above found nothing; it reads the same two media
            ' codes from tpCalculo 7.
            glbSQL = "Select cdVerba, inRetificacao, vlMensal from FichaFinanceira "
            glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
            glbSQL = glbSQL & "    and sqContrato = " & PContrato & ")"
            glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and tpCalculo = 7 and sqHabilitacao = 1"
            glbSQL = glbSQL & "   and (cdVerba = " & VerbaPagoMedia
            glbSQL = glbSQL & "    or  cdVerba = " & VerbaPagoFGTSMedia & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward, glbPlataforma) Then Exit Sub
            Do While Not glbSnapShot.EOF
                If glbSnapShot.Campos("cdVerba").Value = VerbaPago Then
                    If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                        locvl13sPago = locvl13sPago + glbSnapShot.Campos("vlMensal").Value
                    Else
                        locvl13sPago = locvl13sPago - glbSnapShot.Campos("vlMensal").Value
                    End If
                Else
                    If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                        locvl13sPagoMedia = locvl13sPagoMedia + glbSnapShot.Campos("vlMensal").Value
                    Else
                        locvl13sPagoMedia = locvl13sPagoMedia - glbSnapShot.Campos("vlMensal").Value
                    End If
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        'Busca os valores de descontos sobre a provisao (INSS, FGTS, etc)
        glbSQL = "Select cdVerba, dtCompetencia, inRetificacao, vlMensal from FichaFinanceira "
        ' Deductions are searched over the whole year of PData across tpCalculo 1, 5, 6 and 7.
        ' Later rows are discarded in the loop rather than in SQL.
        glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
        glbSQL = glbSQL & "    and sqContrato = " & PContrato & ")"
        glbSQL = glbSQL & "   and year(dtCompetencia) = " & Year(PData)
        glbSQL = glbSQL & "   and (tpCalculo = 1 or tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7 )"
        glbSQL = glbSQL & "   and sqHabilitacao = 1"
        glbSQL = glbSQL & "   and (cdVerba = " & VerbaPagoINSS
        glbSQL = glbSQL & "    or  cdVerba = " & VerbaPagoINSSMedia
        ' The four literal codes are matched directly, not resolved through the vinculo; they form
        ' the non-INSS branch in the loop below.
        glbSQL = glbSQL & "    or  cdVerba = 1354"
        glbSQL = glbSQL & "    or  cdVerba = 1355"
        glbSQL = glbSQL & "    or  cdVerba = 1356"
        glbSQL = glbSQL & "    or  cdVerba = 1357)"
        ' Newest first, so the first row that passes the date filter has the latest competence not
        ' after PData.
        glbSQL = glbSQL & "    order by dtCompetencia Desc"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward, glbPlataforma) Then Exit Sub
        Do While Not glbSnapShot.EOF
            ' Both sides are zero-padded "yyyy/mm" strings, so the text comparison follows
            ' calendar order; rows from months after PData are skipped.
            If VB6Methods.Format6(PData, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glbSnapShot.Campos("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
                ' data_Comp_ult is set once, from the first qualifying row, and then stays fixed
                ' for this loop and the pension loop below.
                If VB6Methods.IsDate6(data_Comp_ult) = False Then data_Comp_ult = glbSnapShot.Campos("DtCompetencia").Value
                ' Rows with either INSS code are summed, over every qualifying month, into
                ' locvlPagoFGTS.
                If glbSnapShot.Campos("cdVerba").Value = VerbaPagoINSS Or glbSnapShot.Campos("cdVerba").Value = VerbaPagoINSSMedia Then
                    If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                        locvlPagoFGTS = locvlPagoFGTS + glbSnapShot.Campos("vlMensal").Value
                    Else
                        locvlPagoFGTS = locvlPagoFGTS - glbSnapShot.Campos("vlMensal").Value
                    End If
                Else
                    ' The literal-code rows count only at the single latest competence, so older
                    ' months' values for them are ignored.
                    If data_Comp_ult = glbSnapShot.Campos("DtCompetencia").Value Then
                        If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                            LocvlPagoINSS = LocvlPagoINSS + glbSnapShot.Campos("vlMensal").Value
                        Else
                            LocvlPagoINSS = LocvlPagoINSS - glbSnapShot.Campos("vlMensal").Value
                        End If
                    End If
                End If
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' Qual o fundo de previdencia da matricula?
        FundoPrevidencia = ""
        ' The pension fund step applies only for INSS type "E", "T" or "2"; other employees keep
        ' FundoPrevidencia empty and skip it.
        If sncFuncionario.Campos("TpInss").Value = "E" Or sncFuncionario.Campos("TpInss").Value = "T" Or sncFuncionario.Campos("TpInss").Value = "2" Then
            ' The leading "0" keeps the IN list valid when no fund matches: no funds gives IN (0),
            ' funds with codes 700 and 701 give IN (0,700,701).
            FundoPrevidencia = "0"

            glbSQL = "Select TipoFundoPrevidencia.cdverbaDescEmp13Slr From HistoricoFundoPrevidencia,TipoFundoPrevidencia "
            glbSQL = glbSQL & " Where (cdMatricula =" & PMatricula
            glbSQL = glbSQL & "    and sqContrato =" & PContrato & ")"
            ' A fund counts when its code is positive, its plan type is 1, and its history either
            ' has no end date or ends on or after PData.
            glbSQL = glbSQL & "   and (TipoFundoPrevidencia.cdFundoPrevidencia > 0)"
            glbSQL = glbSQL & "   and (dtFim >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "    or  dtFim is null)"
            glbSQL = glbSQL & " and HistoricoFundoPrevidencia.cdFundoPrevidencia = TipoFundoPrevidencia.cdFundoPrevidencia"
            glbSQL = glbSQL & "  and tipofundoprevidencia.cdtipoplano = 1 "
            glbSQL = glbSQL & " ORDER BY TipoFundoPrevidencia.cdFundoPrevidencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward, glbPlataforma, snpWork2) Then Exit Sub
            Do While Not snpWork2.EOF()
                ' Each active fund adds its 13th-salary discount code to the list, in fund-code
                ' order.
                FundoPrevidencia = FundoPrevidencia & "," & snpWork2.Campos("cdverbaDescEmp13Slr").Value
                snpWork2.MoveNext()
            Loop
            snpWork2.Close()

            glbSQL = "Select cdVerba, dtCompetencia, inRetificacao, vlMensal from FichaFinanceira "
            glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
            glbSQL = glbSQL & "    and sqContrato = " & PContrato & ")"
            glbSQL = glbSQL & "   and year(dtCompetencia) = " & Year(PData)
            glbSQL = glbSQL & "   and (tpCalculo = 1 or tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7 )"
            glbSQL = glbSQL & "   and sqHabilitacao = 1"
            ' The list is concatenated straight into the IN clause, so it must contain only
            ' numeric codes separated by commas.
            glbSQL = glbSQL & "   AND  cdVerba IN (" & FundoPrevidencia & ")"
            glbSQL = glbSQL & "    order by dtCompetencia Desc"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Fast_Forward, glbPlataforma) Then Exit Sub
            Do While Not glbSnapShot.EOF
                If VB6Methods.Format6(PData, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glbSnapShot.Campos("DtCompetencia").Value, "yyyy/mm", 0, 0) Then
                    ' When the deduction loop above already set data_Comp_ult, that date is reused
                    ' here. The pension rows then count only if they share that competence.
                    If VB6Methods.IsDate6(data_Comp_ult) = False Then data_Comp_ult = glbSnapShot.Campos("DtCompetencia").Value
                    ' Fund codes equal to an INSS code would be summed into locvlPagoFGTS.
                    ' Otherwise the rows add to LocvlPagoINSS at the latest competence only.
                    If glbSnapShot.Campos("cdVerba").Value = VerbaPagoINSS Or glbSnapShot.Campos("cdVerba").Value = VerbaPagoINSSMedia Then
                        If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                            locvlPagoFGTS = locvlPagoFGTS + glbSnapShot.Campos("vlMensal").Value
                        Else
                            locvlPagoFGTS = locvlPagoFGTS - glbSnapShot.Campos("vlMensal").Value
                        End If
                    Else
                        If data_Comp_ult = glbSnapShot.Campos("DtCompetencia").Value Then
                            If glbSnapShot.Campos("inRetificacao").Value = "B" Or glbSnapShot.Campos("inRetificacao").Value = "C" Then
                                LocvlPagoINSS = LocvlPagoINSS + glbSnapShot.Campos("vlMensal").Value
                            Else
                                LocvlPagoINSS = LocvlPagoINSS - glbSnapShot.Campos("vlMensal").Value
                            End If
                        End If
                    End If
                End If
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If


    End Sub

End Class
