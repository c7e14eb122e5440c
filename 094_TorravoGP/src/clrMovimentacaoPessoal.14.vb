' Builds report lines of personnel movements for one registration and contract within the period
' LocDataInicio to LocDataFim, from the salary history and job history tables. Each selector runs
' its query into the shared recordset snpWk and filters the rows. For each kept row it appends an
' entry to the class-level array locMovimentos and writes the same fields through
' gravaMovimentosTabTemp. The registration text in every entry comes from snpRelato, so that
' recordset must already be on the employee being reported. Both selectors reuse glbSQL and snpWk,
' so one must finish and close snpWk before the other starts.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GP.Comum

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Checkbox values are compared with 1 in SelecionaAltSalarial to choose which salary-history
    ''' rows are kept.
    ''' </summary>
    Public WithEvents chkRetroativo As SUControls.ISUCheckBox
    Public WithEvents chkAtual As SUControls.ISUCheckBox

    ''' <summary>
    ''' Lists the non-simulated salary changes for the given registration and contract in the order
    ''' of dtHistorico. Returns True if at least one row passes the checkbox filter. Returns False
    ''' if the query fails, returns no rows or every row is filtered out.
    ''' </summary>
    Private Function SelecionaAltSalarial(PMatricula, PContrato)
        Dim RetFunction

        RetFunction = False
        glbSQL = "Select * from HistoricoSalarial"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato
        glbSQL = glbSQL & " and inSimulado = 0"

        ' The period dates are written as #mm/dd/yyyy# literals. A row matches if the period start
        ' falls inside its salary validity range, if the period end falls inside it, or if
        ' dtValidade is filled in at all.
        glbSQL = glbSQL &
                 " and ((" &
                 " not(dtInicioValidadeSalario is null) and #" &
                 Format6(LocDataInicio, "mm/dd/yyyy") &
                 "# between dtInicioValidadeSalario and dtFinalValidadeSalario)"

        glbSQL = glbSQL &
                 "  or   " &
                 "(" &
                 " not(dtFinalValidadeSalario is null) and #" &
                 Format6(LocDataFim, "mm/dd/yyyy") &
                 "# between dtInicioValidadeSalario and dtFinalValidadeSalario)"

        glbSQL = glbSQL &
                 "  or not(dtValidade is null))"

        glbSQL = glbSQL & " order by dtHistorico"

        ' Not of the call's result equals 0 only when the call returns True (-1). Any other result
        ' skips the loop, and the function returns False.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk)) = 0 Then
            While Not snpWk.EOF
                glbItemSelect = DateAdd6("d", -1, snpWk("dtHistorico").Value)
                ' With both boxes checked, no row is filtered out. The empty Then branch falls
                ' through to building the entries.
                If chkRetroativo.Value = 1 And
                    chkAtual.Value = 1 Then
                Else
                    ' With only chkAtual checked, a row is skipped unless dtValidade is on or
                    ' after dtHistorico or the salary validity starts before dtHistorico. Dates
                    ' are compared as yyyy/mm/dd strings, so text order equals date order.
                    If chkAtual.Value = 1 Then
                        If Not IsDate6(snpWk("dtValidade").Value) OrElse (Format6(snpWk("dtValidade").Value, "yyyy/mm/dd") < Format6(snpWk("dtHistorico").Value, "yyyy/mm/dd")) Then
                            If Not IsDate6(snpWk("dtInicioValidadeSalario").Value) OrElse (Format6(snpWk("dtInicioValidadeSalario").Value, "yyyy/mm/dd") >= Format6(snpWk("dtHistorico").Value, "yyyy/mm/dd")) Then
                                GoTo proximo_motivo
                            End If
                        End If
                    Else
                        ' This branch also runs when neither box is checked. A row is kept only if
                        ' dtValidade is before dtHistorico or the salary validity starts before
                        ' dtHistorico.
                        If Not IsDate6(snpWk("dtValidade").Value) OrElse (Format6(snpWk("dtValidade").Value, "yyyy/mm/dd") >= Format6(snpWk("dtHistorico").Value, "yyyy/mm/dd")) Then
                            If Not IsDate6(snpWk("dtInicioValidadeSalario").Value) OrElse (Format6(snpWk("dtInicioValidadeSalario").Value, "yyyy/mm/dd") >= Format6(snpWk("dtHistorico").Value, "yyyy/mm/dd")) Then
                                GoTo proximo_motivo
                            End If
                        End If
                    End If
                End If
                ' A single row can produce two entries: one here for its fixed-salary validity
                ' range and one below for dtValidade. If neither date is filled in, the row
                ' produces no entry.
                If IsDate6(snpWk("dtInicioValidadeSalario").Value) Then
                    ReDim Preserve locMovimentos(UBound6(locMovimentos) + 1)
                    locMovimentos(UBound6(locMovimentos)).campo1 = "5"
                    ' Uses snpRelato rather than snpWk, so the registration shown comes from the
                    ' employee currently selected in the outer report loop.
                    locMovimentos(UBound6(locMovimentos)).campo2 = Format6(snpRelato("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelato("sqContrato").Value
                    locMovimentos(UBound6(locMovimentos)).campo8 = "Alt.Salarial"
                    locMovimentos(UBound6(locMovimentos)).campo9 = Format6(snpWk("CdMotivo").Value, "000") & "-" & ProcuraMotivo(snpWk("CdMotivo").Value, False)
                    If snpWk("inMovtoFuncao").Value Then
                        locMovimentos(UBound6(locMovimentos)).campo10 = "Val. " & snpWk("dtHistorico").Value & " Movto Função"
                    Else
                        locMovimentos(UBound6(locMovimentos)).campo10 = "Val. " & snpWk("dtHistorico").Value & " Slr.Fixo"
                    End If
                    locMovimentos(UBound6(locMovimentos)).campo3 = snpWk("dtInicioValidadeSalario").Value
                    locMovimentos(UBound6(locMovimentos)).campo4 = snpWk("dtFinalValidadeSalario").Value
                    ' The period's start and end are passed to funAnosMesesDias and its result is
                    ' stored in glbItemSelect. Three successive supRetiraRetorno calls then fill
                    ' campo5, campo6 and campo7 in that order.
                    glbItemSelect = funAnosMesesDias(locMovimentos(UBound6(locMovimentos)).campo3, locMovimentos(UBound6(locMovimentos)).campo4)
                    locMovimentos(UBound6(locMovimentos)).campo5 = supRetiraRetorno
                    locMovimentos(UBound6(locMovimentos)).campo6 = supRetiraRetorno
                    locMovimentos(UBound6(locMovimentos)).campo7 = supRetiraRetorno

                    ' The entry stays in locMovimentos and is also written with all 21 fields.
                    ' Fields never set on this entry are passed as they stand.
                    gravaMovimentosTabTemp(locMovimentos(UBound6(locMovimentos)).campo1, locMovimentos(UBound6(locMovimentos)).campo2, locMovimentos(UBound6(locMovimentos)).campo3, locMovimentos(UBound6(locMovimentos)).campo4, locMovimentos(UBound6(locMovimentos)).campo5, locMovimentos(UBound6(locMovimentos)).campo6, locMovimentos(UBound6(locMovimentos)).campo7, locMovimentos(UBound6(locMovimentos)).campo8, locMovimentos(UBound6(locMovimentos)).campo9, locMovimentos(UBound6(locMovimentos)).campo10, locMovimentos(UBound6(locMovimentos)).campo11, locMovimentos(UBound6(locMovimentos)).campo12, locMovimentos(UBound6(locMovimentos)).campo13, locMovimentos(UBound6(locMovimentos)).campo14, locMovimentos(UBound6(locMovimentos)).campo15, locMovimentos(UBound6(locMovimentos)).campo16, locMovimentos(UBound6(locMovimentos)).campo17, locMovimentos(UBound6(locMovimentos)).campo18, locMovimentos(UBound6(locMovimentos)).campo19, locMovimentos(UBound6(locMovimentos)).campo20, locMovimentos(UBound6(locMovimentos)).campo21)
                End If
                If IsDate6(snpWk("dtValidade").Value) Then
                    ReDim Preserve locMovimentos(UBound6(locMovimentos) + 1)
                    locMovimentos(UBound6(locMovimentos)).campo1 = "5"
                    locMovimentos(UBound6(locMovimentos)).campo2 = Format6(snpRelato("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelato("sqContrato").Value
                    locMovimentos(UBound6(locMovimentos)).campo8 = "Alt.Salarial"
                    locMovimentos(UBound6(locMovimentos)).campo9 = Format6(snpWk("CdMotivo").Value, "000") & "-" & ProcuraMotivo(snpWk("CdMotivo").Value, False)
                    If snpWk("inMovtoFuncao").Value Then
                        locMovimentos(UBound6(locMovimentos)).campo10 = "Val. " & snpWk("dtHistorico").Value & " Movto Função"
                    Else
                        locMovimentos(UBound6(locMovimentos)).campo10 = "Val. " & snpWk("dtHistorico").Value & " Slr.Faixa"
                    End If
                    locMovimentos(UBound6(locMovimentos)).campo3 = snpWk("dtValidade").Value
                    ' If no final validity date exists, the end is one month after glbDtRef minus
                    ' one day. When glbDtRef is the first of a month, this is the last day of that
                    ' month.
                    locMovimentos(UBound6(locMovimentos)).campo4 = If(IsDate6(snpWk("DtFinalValidade").Value), snpWk("DtFinalValidade").Value, DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)))

                    glbItemSelect = funAnosMesesDias(locMovimentos(UBound6(locMovimentos)).campo3, locMovimentos(UBound6(locMovimentos)).campo4)
                    locMovimentos(UBound6(locMovimentos)).campo5 = supRetiraRetorno
                    locMovimentos(UBound6(locMovimentos)).campo6 = supRetiraRetorno
                    locMovimentos(UBound6(locMovimentos)).campo7 = supRetiraRetorno

                    gravaMovimentosTabTemp(locMovimentos(UBound6(locMovimentos)).campo1, locMovimentos(UBound6(locMovimentos)).campo2, locMovimentos(UBound6(locMovimentos)).campo3, locMovimentos(UBound6(locMovimentos)).campo4, locMovimentos(UBound6(locMovimentos)).campo5, locMovimentos(UBound6(locMovimentos)).campo6, locMovimentos(UBound6(locMovimentos)).campo7, locMovimentos(UBound6(locMovimentos)).campo8, locMovimentos(UBound6(locMovimentos)).campo9, locMovimentos(UBound6(locMovimentos)).campo10, locMovimentos(UBound6(locMovimentos)).campo11, locMovimentos(UBound6(locMovimentos)).campo12, locMovimentos(UBound6(locMovimentos)).campo13, locMovimentos(UBound6(locMovimentos)).campo14, locMovimentos(UBound6(locMovimentos)).campo15, locMovimentos(UBound6(locMovimentos)).campo16, locMovimentos(UBound6(locMovimentos)).campo17, locMovimentos(UBound6(locMovimentos)).campo18, locMovimentos(UBound6(locMovimentos)).campo19, locMovimentos(UBound6(locMovimentos)).campo20, locMovimentos(UBound6(locMovimentos)).campo21)
                End If
                ' Reached by every row that passes the filter, even one that added no entry. The
                ' GoTo above skips this line and the entry building.
                RetFunction = True
proximo_motivo:
                snpWk.MoveNext()
            End While
            snpWk.Close()
        End If

        Return RetFunction
    End Function

    ''' <summary>
    ''' Lists job changes dated inside the period for the given registration and contract. Each
    ''' change lasts until the day before the next change in the full history, not only the next
    ''' change in the period. Returns 0 when nothing is found and -1 when something is found.
    ''' </summary>
    Private Function SelecionaCargos(PMatricula, PContrato) As Short
        Dim RetFunction As Short

        RetFunction = 0
        glbSQL = "Select * from HistoricoCargo"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato

        glbSQL = glbSQL & " order by DtHistorico"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk)) = 0 Then
            While Not snpWk.EOF

                ' Both period limits are inclusive. All rows are fetched and filtered here rather
                ' than in the SQL, so that the next row after the period is still available to
                ' close the last job.
                If Format6(snpWk("dtHistorico").Value, "yyyy/mm/dd") >= Format6(LocDataInicio, "yyyy/mm/dd") And
                   Format6(snpWk("dtHistorico").Value, "yyyy/mm/dd") <= Format6(LocDataFim, "yyyy/mm/dd") Then
                    ReDim Preserve locMovimentos(UBound6(locMovimentos) + 1)
                    locMovimentos(UBound6(locMovimentos)).campo1 = "3"
                    locMovimentos(UBound6(locMovimentos)).campo2 = Format6(snpRelato("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelato("sqContrato").Value
                    locMovimentos(UBound6(locMovimentos)).campo3 = snpWk("dtHistorico").Value
                    locMovimentos(UBound6(locMovimentos)).campo9 = Format6(snpWk("CdMotivo").Value, "000") & "-" & ProcuraMotivo(snpWk("CdMotivo").Value, False)
                    locMovimentos(UBound6(locMovimentos)).campo10 = Format6(snpWk("cdCargo").Value, "0000") & "-" & LeituraCargo(snpWk("cdCargo").Value)

                    ' Advancing here lets the loop look ahead to the next job change. campo9 and
                    ' campo10 must be read before this line, or they would take the next row's
                    ' values. Because of this move, the loop must not advance again for a matched
                    ' row.
                    snpWk.MoveNext()

                    If Not snpWk.EOF Then
                        glbItemSelect = DateAdd6("d", -1, snpWk("dtHistorico").Value)
                    Else
                        ' The last job change in the history is closed one month after glbDtRef
                        ' minus one day. For example, jobs starting on days 10 and 25 of a month
                        ' give the first job an end date of day 24.
                        glbItemSelect = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
                    End If

                    locMovimentos(UBound6(locMovimentos)).campo4 = CStr(glbItemSelect)
                    glbItemSelect = funAnosMesesDias(locMovimentos(UBound6(locMovimentos)).campo3, locMovimentos(UBound6(locMovimentos)).campo4)
                    locMovimentos(UBound6(locMovimentos)).campo5 = supRetiraRetorno
                    locMovimentos(UBound6(locMovimentos)).campo6 = supRetiraRetorno
                    locMovimentos(UBound6(locMovimentos)).campo7 = supRetiraRetorno
                    locMovimentos(UBound6(locMovimentos)).campo8 = "Cargo"

                    gravaMovimentosTabTemp(locMovimentos(UBound6(locMovimentos)).campo1, locMovimentos(UBound6(locMovimentos)).campo2, locMovimentos(UBound6(locMovimentos)).campo3, locMovimentos(UBound6(locMovimentos)).campo4, locMovimentos(UBound6(locMovimentos)).campo5, locMovimentos(UBound6(locMovimentos)).campo6, locMovimentos(UBound6(locMovimentos)).campo7, locMovimentos(UBound6(locMovimentos)).campo8, locMovimentos(UBound6(locMovimentos)).campo9, locMovimentos(UBound6(locMovimentos)).campo10, locMovimentos(UBound6(locMovimentos)).campo11, locMovimentos(UBound6(locMovimentos)).campo12, locMovimentos(UBound6(locMovimentos)).campo13, locMovimentos(UBound6(locMovimentos)).campo14, locMovimentos(UBound6(locMovimentos)).campo15, locMovimentos(UBound6(locMovimentos)).campo16, locMovimentos(UBound6(locMovimentos)).campo17, locMovimentos(UBound6(locMovimentos)).campo18, locMovimentos(UBound6(locMovimentos)).campo19, locMovimentos(UBound6(locMovimentos)).campo20, locMovimentos(UBound6(locMovimentos)).campo21)
                    ' Assigning True to a Short stores -1, so callers see -1 rather than 1.
                    RetFunction = True
                Else
                    ' Rows outside the period only advance the recordset.
                    snpWk.MoveNext()
                End If

            End While

            snpWk.Close()
        End If

        Return RetFunction
    End Function

End Class
