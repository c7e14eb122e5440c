' Collects an employee's absence and harmful-agent history for one registration and contract into
' report movement rows. Each selector queries a history table and appends one new element per
' chosen record to the shared locMovimentos array. It fills that element from the record, from
' snpRelato and from computed durations, then writes it out through gravaMovimentosTabTemp. The
' absence query is built from the form's date-mode options, checkboxes, motive list and CID array,
' while harmful-agent rows are filtered by date in code. snpRelato must already sit on the
' employee being processed, because the registration column is read from it rather than from the
' history record.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Comum.clsPeriodo
Imports GP.Comum.clsGeral

Partial Public Class clrMovimentacaoPessoal
    Inherits SUControlador

    ''' <summary>
    ''' The first two characters of each item are parsed as the numeric motive code for the IN
    ''' filter, so every item must begin with a two-digit code; for example "05 - ..." yields 5.
    ''' </summary>
    Public WithEvents lstAfastamento As ISUListBox
    ''' <summary>
    ''' When checked (value 1), the base salary is looked up once per call and printed on every
    ''' absence row that call produces.
    ''' </summary>
    Public WithEvents chkImpSalBase As ISUCheckBox


    ''' <summary>
    ''' Returns 0 when nothing is written or a query fails, and True (stored in a Short as -1) once
    ''' at least one absence row has been written.
    ''' </summary>
    Private Function SelecionaAfastamento(PMatricula As Object, PContrato As Object) As Short

        Dim tmpDtMesFin As Object
        Dim sqlSalarioBase As String

        SelecionaAfastamento = 0

        ' pegando dados dos afastamentos que satisfaçam os criterios selecionados
        '-----------------------------------------------------------------------------------------------------
        glbSQL = "Select * from HistoricoAfastamento"
        ' Registration and contract are concatenated unquoted, so both must be numeric values.
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato

        If optDtAfastamento.Value = True Then       ' seleciona os pelo periodo do afast.
            ' Computes the last day of LocDataInicio's month: a start in mid-March gives the first
            ' of March, plus one month the first of April, minus one day the last of March, kept
            ' as a date serial.
            tmpDtMesFin = VB6Methods.Format6("01/" & Month(CDate(LocDataInicio)) & "/" &
                Year(CDate(LocDataInicio)), "DD/mm/yyyy", 0, 0)
            tmpDtMesFin = VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, tmpDtMesFin)) - 1

            glbSQL = glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento"
            ' With chkAfastInicio the absence must start inside the month of LocDataInicio;
            ' without it, it only has to start by LocDataFim.
            If chkAfastInicio.Value = 1 Then
                glbSQL = glbSQL & " >= #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0) & "# "
                glbSQL = glbSQL & " AND HistoricoAfastamento.DtInicioAfastamento"
                glbSQL = glbSQL & " <= #" & VB6Methods.Format6(tmpDtMesFin, "mm/dd/yyyy", 0, 0) & "# "
            Else
                glbSQL = glbSQL & " <= #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "# "
            End If

            ' chkSemRetorno keeps only absences still open after LocDataFim. Otherwise, without
            ' chkAfastInicio, it keeps absences overlapping the period, that is, not ended before
            ' LocDataInicio. With chkAfastInicio and no chkSemRetorno, the end date is not
            ' filtered.
            If chkSemRetorno.Value = 1 Then
                glbSQL = glbSQL & " AND (HistoricoAfastamento.DtFimAfastamento is null or " &
                    "HistoricoAfastamento.DtFimAfastamento > #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#)"
            Else
                If chkAfastInicio.Value <> 1 Then
                    glbSQL = glbSQL & " AND (HistoricoAfastamento.DtFimAfastamento is null or " &
                        "HistoricoAfastamento.DtFimAfastamento >= #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0) & "#)"
                End If
            End If

            glbSQL = glbSQL & " AND HistoricoAfastamento.CdMotivoAfastamento in ("
            ' Each selected motive adds its code followed by a comma, and the Mid$ call after the
            ' loop removes the final comma before the closing parenthesis.
            For x = 0 To lstAfastamento.ListCount - 1
                If lstAfastamento.Selected(x) Then
                    glbSQL = glbSQL & CInt(CShort(Mid$(lstAfastamento.List(x), 1, 2))) & ","
                End If
            Next x
            glbSQL = Mid$(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)
            glbSQL = glbSQL & ")"

        End If
        'caso a data seja a do lançamento

        If optDtLancamento.Value Then

            ' In launch-date mode, the date the record was saved decides inclusion, with both
            ' bounds inclusive.
            glbSQL = glbSQL & " AND HistoricoAfastamento.DtGravacao between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0) _
                    & "# and #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "# "

            ' Three passes: open the IN clause only if some item is selected, append the codes,
            ' then trim the last comma and close. With no selection, this mode applies no motive
            ' filter at all.
            For x = 0 To lstAfastamento.ListCount - 1
                If lstAfastamento.Selected(x) Then
                    glbSQL = glbSQL & " AND HistoricoAfastamento.CdMotivoAfastamento in ("
                    Exit For
                End If
            Next x

            For x = 0 To lstAfastamento.ListCount - 1
                If lstAfastamento.Selected(x) Then
                    glbSQL = glbSQL & CInt(CShort(Mid$(lstAfastamento.List(x), 1, 2))) & ","
                End If
            Next x

            For x = 0 To lstAfastamento.ListCount - 1
                If lstAfastamento.Selected(x) Then
                    glbSQL = Mid$(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)
                    glbSQL = glbSQL & ")"
                    Exit For
                End If
            Next x
        End If

        If chkImprimeAfastamentoCID.Value = 1 Then
            ' The CID filter applies only when the array has entries past index 0 and entry 1 is
            ' non-blank; index 0 is never read. Apostrophes are doubled so each code stays inside
            ' its quoted literal.
            If VB6ArrayMethods.UBound6(locCID, 1) > 0 AndAlso Trim$(locCID(1).campo1) <> "" Then
                glbSQL = glbSQL & " AND HistoricoAfastamento.cdCid IN ("
                For x = 1 To VB6ArrayMethods.UBound6(locCID, 1)
                    If locCID(x).campo1 <> "" Then
                        glbSQL = glbSQL & "'" & Replace(locCID(x).campo1, "'", "''") & "'"
                        ' A comma follows each non-blank code except the one at the last index.
                        If x = VB6ArrayMethods.UBound6(locCID, 1) Then
                            Exit For
                        Else
                            glbSQL = glbSQL & ","
                        End If
                    End If
                Next x
                glbSQL = glbSQL & " )"
            End If

        End If

        glbSQL = glbSQL & " order by HistoricoAfastamento.CdMotivoAfastamento, HistoricoAfastamento.cdMatricula "
        ' If opening the recordset fails, the function exits returning 0 before any row is added.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, basSOMENTE_LEITURA, glbPlataforma, snpWk) Then Exit Function

        If chkImpSalBase.Value = 1 Then
            sqlSalarioBase = "SELECT vlintegral "
            sqlSalarioBase = sqlSalarioBase & " FROM FichaFinanceira "
            ' A seven-character glbDtRef is treated as month/year and prefixed with "01/". Any
            ' other length is formatted as a full date.
            sqlSalarioBase = sqlSalarioBase & " WHERE DtCompetencia = #" &
                If(VB6Methods.Len6(glbDtRef) = 7, VB6Methods.Format6("01/" & glbDtRef, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)) & "#"
            sqlSalarioBase = sqlSalarioBase & " AND ((cdVerba = 1017) OR (cdVerba = 1198))"
            sqlSalarioBase = sqlSalarioBase & " AND cdMatricula = " & PMatricula
            sqlSalarioBase = sqlSalarioBase & " AND sqContrato = " & PContrato
            sqlSalarioBase = sqlSalarioBase & " AND tpCalculo = 9"
            sqlSalarioBase = sqlSalarioBase & " AND sqHabilitacao > 0 "
            If Not supCreateRecordset(sqlSalarioBase, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, basSOMENTE_LEITURA, glbPlataforma, snpSalarioBase) Then Exit Function

            ' Only the first matching row is used. With no match the salary prints as zero.
            If Not snpSalarioBase.EOF Then locVlIntegral = snpSalarioBase("vlIntegral").Value Else locVlIntegral = 0
            snpSalarioBase.Close()
        End If

        Do While Not snpWk.EOF

            ' Grows the array by one; the element at the upper bound is the row being filled for
            ' the current record.
            ReDim Preserve locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1) + 1)
            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1 = "10" ' "Afastamento"
            ' Registration and contract come from snpRelato, formatted as six characters, a dash,
            ' the last character, then "/" and the contract.
            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2 = VB6Methods.Format6(snpRelato("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelato("sqContrato").Value
            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3 = CStr(snpWk("dtInicioAfastamento").Value)
            If (VB6Methods.IsDate6(snpWk("dtFimAfastamento").Value) = True) Then
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = CStr(snpWk("dtFimAfastamento").Value)
            Else
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = ""
            End If
            ' Open absences, with no valid end date, are measured up to the last day of glbDtRef's
            ' month.
            If (VB6Methods.IsDate6(snpWk("dtFimAfastamento").Value) = True) Then
                glbItemSelect = funAnosMesesDias(snpWk("dtInicioAfastamento").Value, snpWk("dtFimAfastamento").Value)
            Else
                glbItemSelect = funAnosMesesDias(snpWk("dtInicioAfastamento").Value, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)))
            End If
            ' funAnosMesesDias has just stored its result in glbItemSelect. Three successive
            ' supRetiraRetorno calls then fill campo5 to campo7 in that order, so their order must
            ' not change.
            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5 = supRetiraRetorno()
            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6 = supRetiraRetorno()
            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7 = supRetiraRetorno()
            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = "Afastamento"
            ' Outside absence-date mode, the label gains the launch date as dd/mm/yy when it is a
            ' valid date.
            If optDtAfastamento.Value = False Then
                If (VB6Methods.IsDate6(snpWk("dtGravacao").Value) = True) Then locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 & "-Dt Lança." & VB6Methods.Format6(snpWk("dtGravacao").Value, "dd/mm/yy", 0, 0)
            End If
            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9 = VB6Methods.Format6(snpWk("cdMotivoAfastamento").Value, "000", 0, 0) & "-" & BuscaDescricao("MotivoAfastamento", snpWk("cdMotivoAfastamento").Value, "CdAfastamento", "DsAfastamento", "")
            locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11 = snpWk("cdMotivoAfastamento").Value
            ' Assigning True to this Short yields -1, so callers see a non-zero result once any
            ' row exists.
            SelecionaAfastamento = True
            If chkImpSalBase.Value = 1 Then
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10 = "Salário Base:    " & VB6Methods.Format6(locVlIntegral, "#,##0.00", 0, 0)
            End If


            If chkImprimeAfastamentoCID.Value = 1 Then
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20 = snpWk("cdCID").Value
            End If

            If Trim$(snpWk("DsObservacoes").Value) <> "" Then
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16 = snpWk("DsObservacoes").Value
            End If

            ' Advancing before the write is harmless because gravaMovimentosTabTemp reads only
            ' from the array element, not from the recordset.
            snpWk.MoveNext()
            gravaMovimentosTabTemp(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3,
locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7,
locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10,
 locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo12,
 locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo13, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo14, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15,
 locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo18,
 locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo19, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo21)
        Loop
        snpWk.Close()


    End Function

    ''' <summary>
    ''' Returns 0 when the query fails or no history date falls inside LocDataInicio..LocDataFim,
    ''' and True (-1) once a row is written.
    ''' </summary>
    Private Function SelecionaAgenteNocivo(PMatricula As Object, PContrato As Object) As Short

        SelecionaAgenteNocivo = 0
        '-----------------------------------------------------------------------------------------------------
        glbSQL = "Select * from HistoricoAgenteNocivo"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato
        ' Sorting by date is required because each row's end date is derived from the date of the
        ' following row.
        glbSQL = glbSQL & " order by DtHistorico"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, basSOMENTE_LEITURA, glbPlataforma, snpWk) Then Exit Function

        glbItemSelect = glbDtRef
        Do While Not snpWk.EOF
            ' yyyy/mm/dd strings compare in chronological order, so this string test checks that
            ' the history date lies within the period, both ends included.
            If VB6Methods.Format6(snpWk("dtHistorico").Value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(LocDataInicio, "yyyy/mm/dd", 0, 0) _
            And VB6Methods.Format6(snpWk("dtHistorico").Value, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(LocDataFim, "yyyy/mm/dd", 0, 0) Then
                ReDim Preserve locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1) + 1)
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1 = "9" ' "Agente Nocivo"
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2 = VB6Methods.Format6(snpRelato("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelato("sqContrato").Value
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3 = CStr(snpWk("dtHistorico").Value)
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9 = VB6Methods.Format6(snpWk("cdAgenteNocivo").Value, "000", 0, 0) & "-" & BuscaDescricao("AgenteNocivo", snpWk("cdAgenteNocivo").Value, "cdAgenteNocivo", "dsAgenteNocivo", "")
                ' This MoveNext is also the loop's advance for matching rows; non-matching rows
                ' advance in the Else branch, so every path moves forward exactly once.
                snpWk.MoveNext()
                If Not snpWk.EOF Then
                    ' The end date is the day before the next history date, even when that next
                    ' date lies outside the period. The last record runs to the final day of
                    ' glbDtRef's month.
                    glbItemSelect = VB6VariantMethods.DateAdd6("d", -1, snpWk("dtHistorico").Value)
                Else
                    glbItemSelect = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
                End If
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = glbItemSelect
                ' Duration is computed from the start and end strings just stored in campo3 and
                ' campo4, and its parts are then drawn into campo5 to campo7 by the three calls
                ' below.
                glbItemSelect = funAnosMesesDias(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4)
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5 = supRetiraRetorno()
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6 = supRetiraRetorno()
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7 = supRetiraRetorno()
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = "Agente Nocivo"
                gravaMovimentosTabTemp(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3,
locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7,
locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10,
 locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo12,
 locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo13, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo14, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15,
 locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo18,
 locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo19, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo21)
                SelecionaAgenteNocivo = True
            Else
                snpWk.MoveNext()
            End If
        Loop
        ' The recordset is closed here on the normal path; a failed open exits earlier without
        ' reaching this line.
        snpWk.Close()

    End Function

End Class
