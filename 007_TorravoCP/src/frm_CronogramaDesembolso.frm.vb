' Writes the administrative header block of the disbursement schedule into an Excel worksheet
' through the modSUEXCEL helpers, one hierarchy level per row: management unit, organ, unit and
' executing unit. The parOpcao argument chooses how much of the hierarchy is written. The global
' glbidUtilizaCronograma setting decides whether the unit and executing-unit levels exist at all.
' Every step moves the form-level row cursor locLinhaXLS forward and updates the page row counter
' locTotalLinhas. The selected optListar entry only moves columns and changes border arguments.
' When the block is done, a border is drawn around all the rows just written, and the
' locImprimeCabecalhoUE and locImprimeCabecalhoUnidade flags are cleared.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Accepts parOpcao values "COMPLETO", "ORGAO", "UNIDADE" and "UE". Any other value writes no
    ''' rows, but the closing border call and the flag reset still run. The codes are printed as
    ''' dot-joined two-digit segments, each followed by the description returned by the lookup
    ''' functions.
    ''' </summary>
    Private Sub ImprimeCabecalhoUE(parOpcao As String, parUG As Short, parCdOrgao As Integer, parcdUnidade As Integer, parCdDepartamento As Integer)
        Dim locLinhaInicial As Integer

        ' Saves the first row of the block so the border drawn at the end covers exactly the rows
        ' written here. For example, if locLinhaXLS is 10 and three rows are written, the cursor
        ' ends at 13 and the border spans rows 10 to 12.
        locLinhaInicial = locLinhaXLS

        ' When listing option 4 is selected, parUG is replaced by 9999 before any lookup runs.
        ' Every description fetched below then uses that value instead of the caller's.
        If optListar(4).Value = True Then
            parUG = 9999
        End If

        Select Case parOpcao

            Case "COMPLETO"
                ' "COMPLETO" starts with the management-unit row. Its text is merged across
                ' columns 1 to 4 and gets its own border before the rest of the block is written.
                modSUEXCEL.supXLSImprimeCelula("Unidade Gestora : " & modIAFinanceiro.funBuscaUG(parUG), locLinhaXLS, 1, "E", locFonte)
                modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)

                ' Listing options 0 and "other" pass the same border arguments here. Only option 1
                ' uses a different pair.
                If optListar(0).Value = True Then
                    modSUEXCEL.supXLSPoeBordas(locLinhaXLS, CShort(1), locLinhaXLS, locColunaFinal, CType(8, XL_BORDAEXTERNA), -4138)
                ElseIf optListar(1).Value = True Then
                    modSUEXCEL.supXLSPoeBordas(locLinhaXLS, CShort(1), locLinhaXLS, locColunaFinal, CType(12, XL_BORDAEXTERNA), 1)
                Else
                    modSUEXCEL.supXLSPoeBordas(locLinhaXLS, CShort(1), locLinhaXLS, locColunaFinal, CType(8, XL_BORDAEXTERNA), -4138)
                End If
                ' Advances the row cursor past the management-unit row, so the organ row is
                ' written on the next line.
                modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)

                modSUEXCEL.supXLSImprimeCelula("Órgão:", locLinhaXLS, 2, "E", locFonte)
                If optListar(0).Value = True Then
                    ' The "00" mask pads the organ code to two digits, so organ 5 appears as "05 -
                    ' " followed by its description. Passing 0 as the unit asks
                    ' funBuscaOrgaoUnidade for the organ itself.
                    modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & " - " & modConsultas.funBuscaOrgaoUnidade(parCdOrgao, 0, parUG), locLinhaXLS, 3, "E", locFonte)
                    modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                ElseIf optListar(1).Value = True Then
                    ' For option 1, the label is merged over columns 2 and 3, so the value starts
                    ' in column 4 and spans 4 to 9. The other options write the value in column 3
                    ' and span 3 to 8.
                    modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                    modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & " - " & modConsultas.funBuscaOrgaoUnidade(parCdOrgao, 0, parUG), locLinhaXLS, 4, "E", locFonte)
                    modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9)
                Else
                    modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & " - " & modConsultas.funBuscaOrgaoUnidade(parCdOrgao, 0, parUG), locLinhaXLS, 3, "E", locFonte)
                    modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                End If
                modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)

                ' The unit row is written only when the schedule is kept by organ and unit, or by
                ' organ, unit and department. Under any other setting the block goes straight from
                ' the organ row to the executing-unit check.
                If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or
                   modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    modSUEXCEL.supXLSImprimeCelula("Unidade:", locLinhaXLS, 2, "E", locFonte)
                    If optListar(0).Value = True Then
                        ' The unit is shown with its organ prefix. For example, organ 3 and unit
                        ' 12 appear as "03.12 - " followed by the unit description.
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & " - " &
                                                       modConsultas.funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    ElseIf optListar(1).Value = True Then
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & " - " &
                                                       modConsultas.funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 4, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9)
                    Else
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & " - " &
                                                       modConsultas.funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    End If
                    modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
                End If

                ' The executing-unit row needs both the departmental setting and a department code
                ' above zero. A zero or negative code leaves the row out.
                If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And
                   parCdDepartamento > 0 Then
                    modSUEXCEL.supXLSImprimeCelula("Unidade Executora:", locLinhaXLS, 2, "E", locFonte)
                    If optListar(0).Value = True Then
                        ' This is a three-segment code. Organ 3, unit 12 and department 7 appear
                        ' as "03.12.07 - " followed by the department description.
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    ElseIf optListar(1).Value = True Then
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 4, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9)
                    Else
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    End If
                End If

                ' This single advance follows the executing-unit row, whose branch has no advance
                ' of its own. When that row was skipped, it leaves one blank row at the bottom of
                ' the block instead.
                modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
                ' "COMPLETO" sets the page counter to a fixed 8 rather than adding per row, and it
                ' never calls VerificaSaltoPagina. The other cases instead add 1 per counted row
                ' and check the page after each one.
                locTotalLinhas = 8
                ' Only "COMPLETO" clears the unit-header flag at this point. The end of the method
                ' clears it again for every case.
                locImprimeCabecalhoUnidade = False

            ' "ORGAO" writes the organ row, then the unit and executing-unit rows allowed by the
            ' current setting. It has no management-unit row and no separate border on the first
            ' row.
            Case "ORGAO"
                locLinhaInicial = locLinhaXLS

                modSUEXCEL.supXLSImprimeCelula("Órgão:", locLinhaXLS, 2, "E", locFonte)
                If optListar(0).Value = True Then
                    modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & " - " & modConsultas.funBuscaOrgaoUnidade(parCdOrgao, 0, parUG), locLinhaXLS, 3, "E", locFonte)
                    modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                ElseIf optListar(1).Value = True Then
                    modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                    modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & " - " & modConsultas.funBuscaOrgaoUnidade(parCdOrgao, 0, parUG), locLinhaXLS, 4, "E", locFonte)
                    modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9)
                Else
                    modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & " - " & modConsultas.funBuscaOrgaoUnidade(parCdOrgao, 0, parUG), locLinhaXLS, 3, "E", locFonte)
                    modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                End If
                modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)

                ' The organ row counts toward locTotalLinhas, and triggers a page check, only when
                ' chkClassifInstitucional is checked. Otherwise it takes up a sheet row without
                ' being counted.
                If chkClassifInstitucional.Value = 1 Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

                If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or
                   modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    modSUEXCEL.supXLSImprimeCelula("Unidade:", locLinhaXLS, 2, "E", locFonte)
                    If optListar(0).Value = True Then
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & " - " &
                                                       modConsultas.funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    ElseIf optListar(1).Value = True Then
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & " - " &
                                                       modConsultas.funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 4, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9)
                    Else
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & " - " &
                                                       modConsultas.funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    End If
                    modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
                    ' Each unit row written adds one to the page counter before
                    ' VerificaSaltoPagina is called, so the check sees the updated count.
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

                ' In this case there is no check for parCdDepartamento > 0. Under the departmental
                ' setting the row is always written, and a zero department code is formatted as
                ' "00".
                If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    modSUEXCEL.supXLSImprimeCelula("Unidade Executora:", locLinhaXLS, 2, "E", locFonte)
                    If optListar(0).Value = True Then
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    ElseIf optListar(1).Value = True Then
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 4, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9)
                    Else
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    End If
                    modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

            ' "UNIDADE" starts at the unit level, so no organ row is written. With neither the
            ' unit nor the departmental setting active, it writes no rows at all.
            Case "UNIDADE"
                locLinhaInicial = locLinhaXLS

                If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or
                   modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    modSUEXCEL.supXLSImprimeCelula("Unidade:", locLinhaXLS, 2, "E", locFonte)
                    If optListar(0).Value = True Then
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & " - " &
                                                       modConsultas.funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    ElseIf optListar(1).Value = True Then
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & " - " &
                                                       modConsultas.funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 4, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9)
                    Else
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & " - " &
                                                       modConsultas.funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    End If
                    modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
                    ' Counting and the page check follow each row, just as in the "ORGAO" case.
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

                If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    modSUEXCEL.supXLSImprimeCelula("Unidade Executora:", locLinhaXLS, 2, "E", locFonte)
                    If optListar(0).Value = True Then
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    ElseIf optListar(1).Value = True Then
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 4, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9)
                    Else
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    End If
                    modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

            ' "UE" writes only the executing-unit row, under the same two conditions as in
            ' "COMPLETO". When they are not met, nothing is written and the cursor does not move.
            Case "UE"
                If modConstantesGerais.glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And
                   parCdDepartamento > 0 Then
                    modSUEXCEL.supXLSImprimeCelula("Unidade Executora:", locLinhaXLS, 2, "E", locFonte)
                    If optListar(0).Value = True Then
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    ElseIf optListar(1).Value = True Then
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 4, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 9)
                    Else
                        modSUEXCEL.supXLSImprimeCelula(VB6Methods.Format6(parCdOrgao, "00", 0, 0) & "." & VB6Methods.Format6(parcdUnidade, "00", 0, 0) & "." & VB6Methods.Format6(parCdDepartamento, "00", 0, 0) & " - " &
                                                       modFuncoes.funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 3, "E", locFonte)
                        modSUEXCEL.supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 8)
                    End If
                    modSUEXCEL.supXLSPulaLinha(1, locLinhaXLS)
                    ' The page counter goes up only when the row was actually written. A call that
                    ' skips the row leaves locTotalLinhas unchanged.
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If

        End Select

        ' The closing border runs from the saved start row to locLinhaXLS - 1, the last row
        ' written. Option 1 passes 1 as the final argument, while options 0 and "other" pass 0.
        If optListar(0).Value = True Then
            modSUEXCEL.supXLSPoeBordas(locLinhaInicial, CShort(1), locLinhaXLS - 1, locColunaFinal, CType(12, XL_BORDAEXTERNA), 0)
        ElseIf optListar(1).Value = True Then
            modSUEXCEL.supXLSPoeBordas(locLinhaInicial, CShort(1), locLinhaXLS - 1, locColunaFinal, CType(12, XL_BORDAEXTERNA), 1)
        Else
            modSUEXCEL.supXLSPoeBordas(locLinhaInicial, CShort(1), locLinhaXLS - 1, locColunaFinal, CType(12, XL_BORDAEXTERNA), 0)
        End If

        ' Both header flags are reset on every call, whichever parOpcao was given and even when no
        ' row was written.
        locImprimeCabecalhoUE = False
        locImprimeCabecalhoUnidade = False

    End Sub


End Class
