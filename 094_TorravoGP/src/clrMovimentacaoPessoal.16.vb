' Collects one employee contract's absences, vacation grants and function changes that touch the
' window LocDataInicio to LocDataFim, and writes each one as a movement row. Each function builds
' a query in the shared glbSQL and opens it read-only into snpWk. For every returned row it
' appends one element to the shared locMovimentos array, fills its campo fields and passes all 21
' fields to gravaMovimentosTabTemp. The employee label in campo2 is read from the current row of
' snpRelato, not from the parameters, so callers must have that recordset positioned first. Each
' function's Short result tells whether it wrote anything.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum

Partial Public Class clrMovimentacaoPessoal
    Inherits SUControlador

    ''' <summary>
    ''' Writes one movement for each MovimentoFrequencia row whose absence code is selected in
    ''' lstFaltas. Returns -1 (True stored in a Short) when at least one row was written, and 0 when
    ''' nothing matched or the query did not open.
    ''' </summary>
    Private Function SelecionaFalta(PMatricula, PContrato) As Short
        Dim F As Short
        F = 0
        ' glbSQL is rebuilt from scratch here, so any query text left by an earlier call is
        ' discarded.
        glbSQL = "Select * from MovimentoFrequencia"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato
        ' A row qualifies when its start date or its end date falls in the window, with both ends
        ' inclusive because of Between. A period that begins before the window and ends after it
        ' matches neither test. Dates are written as mm/dd/yyyy between # marks, whatever the
        ' machine's locale.
        glbSQL = glbSQL & " AND ((DtInicio Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# And #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " OR (DtFim Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# And #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#))"
        ' Rows with a zero or negative absence code are left out before the list filter is
        ' applied.
        glbSQL = glbSQL & " AND MovimentoFrequencia.cdAusencia > 0"
        glbSQL = glbSQL & " AND MovimentoFrequencia.cdAusencia in ("
        ' Only the first two characters of each selected entry are used, converted to a number, so
        ' entries must start with a two-digit code. For example, selecting entries starting "03"
        ' and "12" appends "3,12,".
        For x = 0 To lstFaltas.ListCount - 1
            If lstFaltas.Selected(x) Then glbSQL = glbSQL & CShort(Mid(lstFaltas.List(x), 1, 2)) & ","
        Next
        ' Drops the trailing comma left by the loop, turning "in (3,12," into "in (3,12" before
        ' the parenthesis is closed. This relies on at least one entry being selected.
        glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)
        glbSQL = glbSQL & ")"
        ' snpWk is closed only inside this branch. When the query does not open, nothing is
        ' written and F stays 0.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWk) Then
            Do While Not snpWk.EOF
                ' Grows the shared array by one element and keeps the entries added earlier by
                ' this function and the other two. Every line below addresses this new last
                ' element through UBound6.
                ReDim Preserve locMovimentos(0 To VB6ArrayMethods.UBound6(locMovimentos, 1) + 1)
                ' A fixed code for this kind of movement, paired with the "Falta" label in campo8.
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1 = "11"
                ' The matrícula is formatted with "@@@@@@-@", so 1234567 becomes "123456-7". A "/"
                ' and the contract sequence follow, and both values come from snpRelato.
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2 = VB6Methods.Format6(snpRelato!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & snpRelato!sqContrato.Value
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3 = snpWk!dtInicio.Value
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = snpWk!dtFim.Value
                ' glbItemSelect must be set from this row's start and end dates before the three
                ' supRetiraRetorno calls that follow fill campo5, campo6 and campo7 in that order.
                glbItemSelect = funAnosMesesDias(snpWk!dtInicio.Value, snpWk!dtFim.Value)
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5 = supRetiraRetorno
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6 = supRetiraRetorno
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7 = supRetiraRetorno
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = "Falta"
                ' The absence code is padded to three digits and joined to its description. For
                ' example, code 7 gives "007-" followed by the text BuscaDescricao returns.
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9 = VB6Methods.Format6(snpWk!CdAusencia.Value, "000", 0, 0) & "-" & BuscaDescricao("Ausencia", snpWk!CdAusencia.Value, "CdAusencia", "dsAusencia", "")
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10 = ""
                ' Observations are copied into campo16 only when they contain more than blanks.
                If Trim(snpWk!DsObservacoes.Value) <> "" Then locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16 = snpWk!DsObservacoes.Value
                ' All 21 fields are passed, including those this function never sets, so those go
                ' through with whatever value the new element holds.
                gravaMovimentosTabTemp(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo12,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo13,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo14,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo18,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo19,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo21)
                ' True stored in a Short becomes -1, which the caller receives as the found flag.
                F = True
                ' Advancing before the loop test matters, because without it the same row would be
                ' appended repeatedly.
                snpWk.MoveNext()
            Loop
            snpWk.Close()
        End If
        Return F
    End Function

    ''' <summary>
    ''' Writes one movement for each PeriodoConcessao row whose granted period touches the window,
    ''' with the same -1/0 result as the absence function. Unlike that function, no list selection
    ''' filters these rows.
    ''' </summary>
    Private Function SelecionaFerias(PMatricula, PContrato) As Short
        Dim F As Short
        F = 0
        glbSQL = "Select * from PeriodoConcessao"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato
        ' Uses the same overlap rule as the absence query, applied to the grant's start and end
        ' dates.
        glbSQL = glbSQL & " AND ((DtInicioConcessao Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# And #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " OR (DtFimConcessao Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# And #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#))"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWk) Then
            Do While Not snpWk.EOF
                ReDim Preserve locMovimentos(0 To VB6ArrayMethods.UBound6(locMovimentos, 1) + 1)
                ' The code for this kind of movement, paired with the "Prog. Férias" label in
                ' campo8.
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1 = "14"
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2 = VB6Methods.Format6(snpRelato!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & snpRelato!sqContrato.Value
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3 = snpWk!dtInicioConcessao.Value
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = snpWk!DtFimConcessao.Value
                ' No duration breakdown is computed here. campo5 and campo6 stay empty, and campo7
                ' carries the number of vacation days granted.
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5 = ""
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6 = ""
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7 = snpWk!nrDiasFeriasConcedidas.Value
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = "Prog. Férias"
                ' The abono is mentioned only when days were granted. For example, 10 gives "Abono
                ' = 10", while zero leaves campo9 empty.
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9 = If(snpWk!NrDiasAbonoConcedidas.Value > 0, "Abono = " & snpWk!NrDiasAbonoConcedidas.Value, "")
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10 = ""

                ' Vacation observations go to campo17, not to campo16 as absence observations do,
                ' so the two kinds reach different columns of the written row.
                If Trim(snpWk!DsObservacoes.Value) <> "" Then locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17 = snpWk!DsObservacoes.Value
                gravaMovimentosTabTemp(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo12,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo13,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo14,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo18,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo19,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo21)
                ' Marks that at least one grant was written, giving -1 as the result.
                F = True
                snpWk.MoveNext()
            Loop
            ' Closed only when the recordset was opened, so snpWk is free for the next query built
            ' in glbSQL.
            snpWk.Close()
        End If
        Return F
    End Function

    ''' <summary>
    ''' Writes one movement for each MovimentoFuncao row that touches the window, with code "4" and
    ''' the label "Mvto Função". Returns -1 when any row was written and 0 otherwise.
    ''' </summary>
    Private Function SelecionaFuncao(PMatricula, PContrato) As Short
        Dim F As Short
        F = 0
        glbSQL = "Select * from MovimentoFuncao"
        glbSQL = glbSQL & " where cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato
        ' Uses the same overlap rule and date format as the absence query, with no extra filter on
        ' the function or reason codes.
        glbSQL = glbSQL & " AND ((DtInicio Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# And #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " OR (DtFim Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# And #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#))"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWk) Then
            Do While Not snpWk.EOF
                ReDim Preserve locMovimentos(0 To VB6ArrayMethods.UBound6(locMovimentos, 1) + 1)
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1 = "4"
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2 = VB6Methods.Format6(snpRelato!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & snpRelato!sqContrato.Value
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3 = snpWk!dtInicio.Value
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = snpWk!dtFim.Value
                ' As for absences, the duration from funAnosMesesDias is set into glbItemSelect
                ' before campo5 to campo7 are filled.
                glbItemSelect = funAnosMesesDias(snpWk!dtInicio.Value, snpWk!dtFim.Value)
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5 = supRetiraRetorno
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6 = supRetiraRetorno
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7 = supRetiraRetorno
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = "Mvto Função"
                ' The reason code is padded to three digits and followed by ProcuraMotivo's text.
                ' For example, motivo 12 gives "012-" and then the description.
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9 = VB6Methods.Format6(snpWk!CdMotivo.Value, "000", 0, 0) & "-" & ProcuraMotivo(snpWk!CdMotivo.Value, False)
                ' The function code is padded the same way and joined to the description from
                ' LeituraCargo. No observations are copied for this kind of movement.
                locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10 = VB6Methods.Format6(snpWk!cdFuncao.Value, "000", 0, 0) & "-" & LeituraCargo(snpWk!cdFuncao.Value)
                gravaMovimentosTabTemp(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo12,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo13,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo14,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo18,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo19,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20,
                    locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo21)
                ' Marks that at least one function change was written.
                F = True
                snpWk.MoveNext()
            Loop
            snpWk.Close()
        End If
        ' Returns 0 when the query returned no rows or did not open, and -1 otherwise.
        Return F
    End Function

End Class
