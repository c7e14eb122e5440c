' Prints section 13 of the report, the lotação e atribuição table, as fixed-width text rows, each
' passed to AdicionaNaMatrizEmissao and supImprimeLinha through the shared locLinha and locsalto2
' fields. GravaTabelaTemp fills a work table that is read back in date order. Each history row
' closes a period that starts at LocdtIncicial and ends the day before the next change. That
' period is printed as two rows and stored in locMatrizPeriodo. A last open period, taken from the
' current snpProcesso data, always follows, and the table closes with a full-width rule and a
' blank line.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Class clrEmite
    Inherits SULibrary.SUControlador

    '**** PROCESSAMENTO

    Private Sub ImprimeQuadro13_LotacaoAtribuicao()

        Dim snpHistorico As VBLibrary.DAORecordset

        Try
            ' locMatrizPeriodo restarts at a single empty slot 0, so the periods appended below
            ' begin at index 1.
            ReDim locMatrizPeriodo(0)
            ReDim locCabecalho(0)
            ' Only indexes 1 to 4 of locCabecalho and locsalto are used: 1 and 2 for the section
            ' title, 3 and 4 for the column header.
            ReDim locCabecalho(4)
            ReDim locsalto(0)
            ReDim locsalto(4)
            '-----------------------------------------------------
            VB6Methods.DoEvents6()

            '********************************************************************************************************
            '13. QUADRO DADOS RELATIVO À LOTAÇÃO E ATRIBUIÇÃO
            '********************************************************************************************************
            locCabecalho(1) = "| 13 | LOTAÇÃO E ATRIBUIÇÃO                                                                                                        |"
            ' The 130 underscores plus the two edge bars make the rule the same width as every
            ' other row of the table.
            locCabecalho(2) = "|" & VB6Methods.String6(130, "_") & "|"
            locsalto(1) = "<CR>"
            locsalto(2) = ""

            ' The title and its rule are stored in locCabecalho before the first SaltaPagina check
            ' runs, so the texts are already in place when a page break is handled.
            locLinha = locCabecalho(1)
            locsalto2 = locsalto(1)
            Call AdicionaNaMatrizEmissao()
            Call supImprimeLinha(locLinha, locsalto2)
            locLinha = "|" & VB6Methods.String6(130, "_") & "|"
            locsalto2 = locsalto(2)
            Call AdicionaNaMatrizEmissao()
            Call supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            ' Column widths in this header set the cell widths used in every data row below: 15,
            ' 20, 17, 25, 24, 10 and 13 characters between the bars.
            locCabecalho(3) = "| 13.1- Período | 13.2- CNPJ/CEI     | 13.3- Setor     | 13.4- Cargo             | 13.5- Função           |13.6- CBO |13.7-Cód.GFIP|"
            locCabecalho(4) = "|_______________|____________________|_________________|_________________________|________________________|__________|_____________|"
            locsalto(3) = "<CR>"
            locsalto(4) = ""
            If glbSaltouPagina Then Call SaltaPagina()
            locLinha = locCabecalho(3)
            locsalto2 = locsalto(3)
            Call AdicionaNaMatrizEmissao()
            Call supImprimeLinha(locLinha, locsalto2)
            If glbSaltouPagina Then Call SaltaPagina()
            locLinha = locCabecalho(4)
            locsalto2 = locsalto(4)
            Call AdicionaNaMatrizEmissao()
            Call supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            GravaTabelaTemp()

            ' The first period always starts on the admission date; each later period starts the
            ' day after the previous one ends.
            LocdtIncicial = snpProcesso!dtAdmissao.Value

            ' DISTINCT drops duplicate rows the work table may hold, and sorting by DtHistorico
            ' lets the loop walk the changes in time order. If the read fails, the sub returns
            ' without printing the rest of the table.
            If Not supCreateRecordset(String.Format("SELECT DISTINCT * FROM {0} ORDER BY DtHistorico", LocTabelaTemp), 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpOpenStatic, glbPlataforma, snpTemp) Then Exit Sub

            locDtProxima = ""
            Try
                Do While Not snpTemp.EOF

                    If snpTemp.EOF Then Exit Do

                    ' A row dated on the current start date opens the period instead of closing
                    ' it. Its end comes from the next row's cargo and function history, so the
                    ' cursor peeks one row ahead and then steps back.
                    If LocdtIncicial = snpTemp!dtHistorico.Value Then

                        snpTemp.MoveNext()
                        If Not snpTemp.EOF Then

                            ' Both history tables are searched for dates on or after the start,
                            ' for the cargo and function of the row ahead. Single quotes are
                            ' doubled so codes stay valid SQL literals, and the UNION result keeps
                            ' the first column name, dtHistorico.
                            If Not supCreateRecordset(String.Format("SELECT 
                                    dtHistorico
                            From HistoricoCargo
                                WHERE cdMatricula = {0}
                                    AND sqContrato = {1}
                                    AND CdCargo = '{2}'
                                    AND cdFuncaoCargo = '{3}'
                                    AND dthistorico >= '{4}'
                                UNION 
                                SELECT 
                                    dtValidade
                                FROM HistoricoCargoInfman
                                WHERE cdMatricula = {5}
                                    AND sqContrato = {6}
                                    AND CdCargo = '{7}'
                                    AND cdFuncaoCargo = '{8}'
                                    AND dthistorico >= '{9}' ", snpProcesso!cdMatricula.Value, snpProcesso!sqContrato.Value, Replace(snpTemp!cdCargo.Value & "", "'", "''") _
                                                              , Replace(snpTemp!cdFuncaoCargo.Value & "", "'", "''"), VB6Methods.Format6(LocdtIncicial, "MM/DD/YYYY", 0, 0), snpProcesso!cdMatricula.Value, snpProcesso!sqContrato.Value, Replace(snpTemp!cdCargo.Value & "", "'", "''") _
                                                              , Replace(snpTemp!cdFuncaoCargo.Value & "", "'", "''"), VB6Methods.Format6(LocdtIncicial, "MM/DD/YYYY", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpOpenStatic, glbPlataforma, snpHistorico) Then Exit Sub
                            Try
                                With snpHistorico
                                    If Not .EOF Then
                                        ' The first date returned, minus one day, becomes the
                                        ' period end. For example, 15/03/2020 gives 14/03/2020. If
                                        ' nothing is returned, locDtProxima keeps its earlier
                                        ' value.
                                        locDtProxima = !dtHistorico.Value
                                        locDtProxima = VB6VariantMethods.DateAdd6("d", -1, locDtProxima)
                                    End If
                                End With
                            Finally
                                snpHistorico.Close()
                            End Try

                            ' Stepping back restores the current row, so the cargo, local and
                            ' agent fields below are read from it rather than from the row ahead.
                            snpTemp.MovePrevious()
                        Else
                            ' With no row after it, a row matching the start date prints nothing
                            ' here; the final open period printed after the loop covers it.
                            snpTemp.MovePrevious()
                            GoTo ProximoRegistro
                        End If

                    ElseIf LocdtIncicial > snpTemp!dtHistorico.Value Then
                        ' Rows dated before the current start belong to a period already printed
                        ' and are skipped.
                        GoTo ProximoRegistro
                    Else
                        ' A row dated after the start closes the period the day before that
                        ' change. For example, a change on 01/06/2021 ends the period on
                        ' 31/05/2021.
                        locDtProxima = VB6VariantMethods.DateAdd6("d", -1, snpTemp!dtHistorico.Value)
                    End If

                    locDados = ""
                    locParte = ""
                    locContador = 0

                    ' A row with no cargo code records only a local transfer, so cargo, function
                    ' and agent fall back to the employee's current values in snpProcesso.
                    If snpTemp!cdCargo.Value > 0 Then 'foi alterado o cargo (HistoricoCargo)
                        locCdCargo = snpTemp!cdCargo.Value
                        LocCdFuncaoCargo = snpTemp!cdFuncaoCargo.Value
                        loccdAgente = snpTemp!cdAgenteNocivo.Value
                    Else
                        locCdCargo = snpProcesso!cdCargo.Value
                        LocCdFuncaoCargo = snpProcesso!cdFuncaoCargo.Value
                        loccdAgente = snpProcesso!cdAgenteNocivo.Value
                    End If

                    LocDsCargo = LeituraCargo(locCdCargo)

                    LocdsFuncao = "NA"
                    ' With a function code, the CBO is built from BuscacboFuncaoCargo joined by a
                    ' hyphen to supRetiraRetorno. Without one, it comes from the cargo's group and
                    ' CBO codes padded to 4 and 2 digits, for example 123 and 5 giving 0123-05,
                    ' and the function column shows NA.
                    If Val(LocCdFuncaoCargo) > 0 Then
                        glbItemSelect = BuscacboFuncaoCargo(locCdCargo, LocCdFuncaoCargo)
                        locCbo = supRetiraRetorno() & "-" & glbItemSelect
                        LocdsFuncao = BuscaFuncaoCargo(locCdCargo, LocCdFuncaoCargo)
                    Else
                        glbItemSelect = VB6Methods.Format6(CShort(Val(BuscaDescricao("Cargo", locCdCargo, "cdCargo", "cdGrupoCboCargo", ""))), "0000", 0, 0)
                        locCbo = glbItemSelect & "-" & VB6Methods.Format6(CShort(Val(BuscaDescricao("Cargo", locCdCargo, "cdCargo", "CdCboCargo", ""))), "00", 0, 0)
                    End If


                    ' A transfer row supplies the sector, and its CNPJ comes from the transfer
                    ' filial unless that is 0, in which case the employee's own filial is used.
                    ' The CNPJ cell is then read from LocCGCLot.
                    If snpTemp!cdLocalTransf.Value > 0 Then 'Houve Transferência de Local HistoricoLocal
                        LocdsSetor = LeituraLotacaoLocal(snpTemp!cdLocalTransf.Value, dadosSelecaoFuncionario)
                        If snpTemp!CdFilialTransf.Value = 0 Then
                            Call BuscaCGCFilial(snpProcesso!cdFilial.Value)
                        Else
                            Call BuscaCGCFilial(snpTemp!CdFilialTransf.Value)
                        End If

                        ' On a pure transfer row the agent code still comes from the row itself,
                        ' overriding the snpProcesso value set above.
                        If snpTemp!cdCargo.Value = 0 Then
                            loccdAgente = snpTemp!cdAgenteNocivo.Value
                        End If
                    Else
                        LocdsSetor = LeituraLotacaoLocal(snpProcesso!cdlocal.Value, dadosSelecaoFuncionario)
                        Call BuscaCGCFilial(snpProcesso!cdFilial.Value)
                    End If

                    If glbSaltouPagina Then Call SaltaPagina()
                    ' First row of the period: the start date followed by "a", then each text cell
                    ' cut with Mid and padded with String6 to its column width. The agent code is
                    ' formatted to two digits.
                    locLinha = "| " & VB6Methods.Format6(LocdtIncicial, "dd/mm/yyyy", 0, 0) & "  a | " & Mid(LocCGCLot.Value, 1, 18) & VB6Methods.String6(18 - VB6Methods.Len6(Mid(LocCGCLot.Value, 1, 18)), " ") & " | " & Mid(LocdsSetor, 1, 15) & VB6Methods.String6(15 - VB6Methods.Len6(Mid(LocdsSetor, 1, 15)), " ") & " | " & Mid(LocDsCargo, 1, 23) & VB6Methods.String6(23 - VB6Methods.Len6(Mid(LocDsCargo, 1, 23)), " ") & " | " & Mid(LocdsFuncao, 1, 22) & VB6Methods.String6(22 - VB6Methods.Len6(Mid(LocdsFuncao, 1, 22)), " ") & " | " & Mid(locCbo, 1, 8) & VB6Methods.String6(8 - VB6Methods.Len6(Mid(locCbo, 1, 8)), " ") & " |     " & VB6Methods.Format6(loccdAgente, "00", 0, 0) & "      |"
                    locsalto2 = ""
                    Call AdicionaNaMatrizEmissao()
                    Call supImprimeLinha(locLinha, locsalto2)
                    locContlin += 1


                    ' Second row: the end date, then characters 16 to 30 of the sector, 24 to 46
                    ' of the cargo and 22 to 44 of the function, so long texts wrap onto this
                    ' line. Shorter cells are filled with blanks.
                    locDados = "| " & locDtProxima & "    |                    | "
                    If VB6Methods.Len6(Trim(LocdsSetor)) > 15 Then
                        locDados = locDados & Mid(LocdsSetor, 16, 15) & VB6Methods.String6(15 - VB6Methods.Len6(Mid(LocdsSetor, 16, 15)), " ") & " | "
                    Else
                        locDados = locDados & Space(15) & " | "
                    End If

                    If VB6Methods.Len6(Trim(LocDsCargo)) > 23 Then
                        locDados = locDados & Mid(LocDsCargo, 24, 23) & VB6Methods.String6(23 - VB6Methods.Len6(Mid(LocDsCargo, 24, 23)), " ") & " | "
                    Else
                        locDados = locDados & Space(23) & " | "
                    End If

                    If VB6Methods.Len6(Trim(LocdsFuncao)) > 22 Then
                        locDados = locDados & Mid(LocdsFuncao, 23, 22) & VB6Methods.String6(22 - VB6Methods.Len6(Mid(LocdsFuncao, 23, 22)), " ") & " | " & Space(8) & " | " & Space(11) & " |"
                    Else
                        locDados = locDados & Space(22) & " | " & Space(8) & " | " & Space(11) & " |"
                    End If

                    If glbSaltouPagina Then Call SaltaPagina()
                    locLinha = locDados
                    locsalto2 = "<CR>"
                    Call AdicionaNaMatrizEmissao()
                    Call supImprimeLinha(locLinha, locsalto2)

                    ' Each printed period is appended with its start, end, cargo and function
                    ' codes, keeping locMatrizPeriodo in the same order as the printed rows.
                    ReDim Preserve locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1) + 1)
                    locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1)).campo1 = LocdtIncicial
                    locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1)).campo2 = locDtProxima


                    locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1)).campo3 = locCdCargo
                    locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1)).campo4 = LocCdFuncaoCargo

                    ' The next period starts the day after this one ends. If the end is not a
                    ' date, such as an empty string, it is copied unchanged.
                    If VB6Methods.IsDate6(locDtProxima) Then
                        LocdtIncicial = VB6VariantMethods.DateAdd6("d", 1, locDtProxima)
                    Else
                        LocdtIncicial = locDtProxima
                    End If

ProximoRegistro:
                    snpTemp.MoveNext()
                    If Not snpTemp.EOF Then
                        ' A separator rule goes before the next row unless that row is the last
                        ' one and is dated exactly on the new start date.
                        If snpTemp.AbsolutePosition + 1 <> snpTemp.RecordCount OrElse LocdtIncicial <> snpTemp!dtHistorico.Value Then

                            locLinha = "|_______________|____________________|_________________|_________________________|________________________|__________|_____________|"
                            locsalto2 = ""
                            Call AdicionaNaMatrizEmissao()
                            Call supImprimeLinha(locLinha, locsalto2)
                            locContlin += 1
                        End If
                    End If
                Loop
            Finally
                ' snpTemp is closed even when the loop exits early through Exit Sub or an error.
                snpTemp.Close()
            End Try


            locDados = ""
            locDtProxima = ""

            ' The final period stays open: its end is stored as an empty string even when a
            ' rescission date is printed, and it uses the employee's current cargo and function.
            ReDim Preserve locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1) + 1)
            locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1)).campo1 = LocdtIncicial
            locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1)).campo2 = locDtProxima

            locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1)).campo3 = snpProcesso!cdCargo.Value
            locMatrizPeriodo(VB6ArrayMethods.UBound6(locMatrizPeriodo, 1)).campo4 = snpProcesso!cdFuncaoCargo.Value

            ' locDados is set to a non-empty value just before the test, so the closing period is
            ' printed on every run.
            locDados = "imprimir"
            If locDados <> "" Then
                locLinha = "|_______________|____________________|_________________|_________________________|________________________|__________|_____________|"
                locsalto2 = ""
                Call AdicionaNaMatrizEmissao()
                Call supImprimeLinha(locLinha, locsalto2)
                locContlin += 1

                locDados = ""
                locParte = ""
                locContador = 0

                ' A rescission date ends the last period. Otherwise a blank date mask is printed
                ' so the end can be filled in by hand.
                If VB6Methods.IsDate6(snpProcesso!dtRescisao.Value) Then
                    locDtProxima = snpProcesso!dtRescisao.Value
                Else
                    locDtProxima = "__/__/____"
                End If

                ' The last period always uses the employee's current local, filial, agent and
                ' cargo, not the values left by the last history row.
                LocdsSetor = LeituraLotacaoLocal(snpProcesso!cdlocal.Value, dadosSelecaoFuncionario)
                Call BuscaCGCFilial(snpProcesso!cdFilial.Value)

                loccdAgente = snpProcesso!cdAgenteNocivo.Value

                LocDsCargo = LeituraCargo(snpProcesso!cdCargo.Value)

                LocdsFuncao = "NA"
                If Val(snpProcesso!cdFuncaoCargo.Value) > 0 Then
                    glbItemSelect = BuscacboFuncaoCargo(snpProcesso!cdCargo.Value, snpProcesso!cdFuncaoCargo.Value)
                    locCbo = supRetiraRetorno() & "-" & glbItemSelect
                    LocdsFuncao = BuscaFuncaoCargo(snpProcesso!cdCargo.Value, snpProcesso!cdFuncaoCargo.Value)
                Else
                    glbItemSelect = VB6Methods.Format6(CShort(BuscaDescricao("Cargo", snpProcesso!cdCargo.Value, "cdCargo", "cdGrupoCboCargo", "")), "0000", 0, 0)
                    locCbo = glbItemSelect & "-" & VB6Methods.Format6(CShort(BuscaDescricao("Cargo", snpProcesso!cdCargo.Value, "cdCargo", "CdCboCargo", "")), "00", 0, 0)
                End If

                If glbSaltouPagina Then Call SaltaPagina()
                ' Same layout as the first row of each period in the loop, so the columns stay
                ' aligned.
                locLinha = "| " & VB6Methods.Format6(LocdtIncicial, "dd/mm/yyyy", 0, 0) & "  a | " & Mid(LocCGCLot.Value, 1, 18) & VB6Methods.String6(18 - VB6Methods.Len6(Mid(LocCGCLot.Value, 1, 18)), " ") & " | " & Mid(LocdsSetor, 1, 15) & VB6Methods.String6(15 - VB6Methods.Len6(Mid(LocdsSetor, 1, 15)), " ") & " | " & Mid(LocDsCargo, 1, 23) & VB6Methods.String6(23 - VB6Methods.Len6(Mid(LocDsCargo, 1, 23)), " ") & " | " & Mid(LocdsFuncao, 1, 22) & VB6Methods.String6(22 - VB6Methods.Len6(Mid(LocdsFuncao, 1, 22)), " ") & " | " & Mid(locCbo, 1, 8) & VB6Methods.String6(8 - VB6Methods.Len6(Mid(locCbo, 1, 8)), " ") & " |     " & VB6Methods.Format6(loccdAgente, "00", 0, 0) & "      |"
                locsalto2 = ""

                Call AdicionaNaMatrizEmissao()
                Call supImprimeLinha(locLinha, locsalto2)
                locContlin += 1

                locDados = "| " & locDtProxima & "    |                    | "
                If VB6Methods.Len6(Trim(LocdsSetor)) > 15 Then
                    locDados = locDados & Mid(LocdsSetor, 16, 15) & VB6Methods.String6(15 - VB6Methods.Len6(Mid(LocdsSetor, 16, 15)), " ") & " | "
                Else
                    locDados = locDados & Space(15) & " | "
                End If

                If VB6Methods.Len6(Trim(LocDsCargo)) > 23 Then
                    locDados = locDados & Mid(LocDsCargo, 24, 23) & VB6Methods.String6(23 - VB6Methods.Len6(Mid(LocDsCargo, 24, 23)), " ") & " | "
                Else
                    locDados = locDados & Space(23) & " | "
                End If

                If VB6Methods.Len6(Trim(LocdsFuncao)) > 22 Then
                    locDados = locDados & Mid(LocdsFuncao, 23, 22) & VB6Methods.String6(22 - VB6Methods.Len6(Mid(LocdsFuncao, 23, 22)), " ") & " | " & Space(8) & " | " & Space(11) & " |"
                Else
                    locDados = locDados & Space(22) & " | " & Space(8) & " | " & Space(11) & " |"
                End If

                If glbSaltouPagina Then Call SaltaPagina()
                locLinha = locDados
                locsalto2 = "<CR>"

                Call AdicionaNaMatrizEmissao()
                Call supImprimeLinha(locLinha, locsalto2)

            End If

            If glbSaltouPagina Then Call SaltaPagina()
            ' The full-width rule closes the section, and the blank line that follows separates it
            ' from the next one.
            locLinha = "|" & VB6Methods.String6(130, "_") & "|"
            locsalto2 = ""
            Call AdicionaNaMatrizEmissao()
            Call supImprimeLinha(locLinha, locsalto2)
            locContlin += 1


            locLinha = "" : locsalto2 = ""
            Call AdicionaNaMatrizEmissao()
            Call supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

        Catch ex As Exception
            ' Any error stops the section where it happened and is passed to supTrataErro.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
