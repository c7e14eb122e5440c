' Prints block 13 of a boxed, fixed-width text report: the employee's placement and job assignment
' over time, one period per table row with CNPJ/CEI, sector, job, function, CBO and agent code
' columns. Each output line is built in the shared field locLinha, with its line-ending marker in
' locsalto2, and then passed to AdicionaNaMatrizEmissao and supImprimeLinha. SaltaPagina is called
' first whenever glbSaltouPagina is nonzero. Rows come from the temporary table LocTabelaTemp,
' read in date order. Each row's inTabela value selects a job-history or a placement-history
' record, which drives more lookups in HistoricoCargo and HistoricoLotacao, with the current
' values in snpProcesso as fallback. Periods chain from the admission date, each ending the day
' before the next history date, and locMatrizPeriodo tracks them to decide whether a final row for
' the current situation is printed.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrEmite
    Inherits SULibrary.SUControlador

    Private Sub ImprimeQuadro13_LotacaoAtribuicaoLixo()

        Try
            ' Holds the last history date handled, so that several temp-table rows with the same
            ' dtHistorico produce only one table row.
            Dim locDtAnterior As String

            ' Resets the period list to the single slot 0; real entries start at index 1, so an
            ' upper bound of 0 means no period has been recorded yet.
            ReDim locMatrizPeriodo(0)

            ' Without Preserve, each ReDim clears the array; only indexes 1 to 4 of the header and
            ' line-ending arrays are filled, and slot 0 stays unused.
            ReDim locCabecalho(0)
            ReDim locCabecalho(4)
            ReDim locsalto(0)
            ReDim locsalto(4)
            DoEvents6()
            locCabecalho(1) = "| 13 | LOTAÇÃO E ATRIBUIÇÃO                                                                                                        |"
            ' "|" plus 130 underscores plus "|" makes 132 characters, the full width of every
            ' ruled line in this block.
            locCabecalho(2) = "|" & String6(130, "_") & "|"

            ' "<CR>" and "" are the two line-ending markers passed to supImprimeLinha. Throughout
            ' the method, locContlin is incremented after lines sent with "" but not after lines
            ' sent with "<CR>".
            locsalto(1) = "<CR>"
            locsalto(2) = ""

            locLinha = locCabecalho(1)
            locsalto2 = locsalto(1)
            ' AdicionaNaMatrizEmissao takes no arguments, so locLinha and locsalto2 are always
            ' assigned before the pair of calls that emits a line.
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)

            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = locsalto(2)
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            ' Column widths set here (15, 20, 17, 25, 24, 10 and 13 characters between bars) must
            ' match the padding used when the data rows are built below.
            locCabecalho(3) = "| 13.1- Período | 13.2- CNPJ/CEI     | 13.3- Setor     | 13.4- Cargo             | 13.5- Função           |13.6- CBO |13.7-Cód.GFIP|"
            locCabecalho(4) = "|_______________|____________________|_________________|_________________________|________________________|__________|_____________|"

            locsalto(3) = "<CR>"
            locsalto(4) = ""

            ' A page-break check runs before every table line, so a header or a row that starts a
            ' new page goes through SaltaPagina first.
            If glbSaltouPagina <> 0 Then
                Call SaltaPagina()
            End If

            locLinha = locCabecalho(3)
            locsalto2 = locsalto(3)
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)

            If glbSaltouPagina <> 0 Then
                Call SaltaPagina()
            End If

            locLinha = locCabecalho(4)
            locsalto2 = locsalto(4)
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            ' GravaTabelaTemp is called before the query that reads LocTabelaTemp, which is the
            ' source of all the history rows below.
            Call GravaTabelaTemp()
            ' The first period always starts on the admission date. Each later period starts on
            ' the day after the previous period's end.
            LocdtIncicial = snpProcesso("dtAdmissao").Value
            ' If the temp table cannot be opened, the method returns with only the headers
            ' printed: no rows and no closing rule.
            If Not supCreateRecordset("SELECT DISTINCT * from " & LocTabelaTemp & " order by DtHistorico", 0, ModComum.glbDatabaseWork, ModComum.glbDataBaseWorkODBC, TipoRecordset.snpTypeSnapshot, glbPlataforma, snpTemp) Then Exit Sub

            locDtProxima = ""
            locDtAnterior = ""

            Try
                Do While snpTemp.EOF = False
                    ' A row whose date equals the previous one is skipped by advancing the cursor
                    ' one step. Processing then continues with the row after it, so the EOF test
                    ' below is needed before that row is read.
                    If locDtAnterior <> snpTemp("dtHistorico").Value Or locDtAnterior = "" Then
                        locDtAnterior = snpTemp("dtHistorico").Value
                    Else
                        snpTemp.MoveNext()
                    End If

                    If snpTemp.EOF Then Exit Do

                    ' The period shown on this row ends the day before the current history date.
                    ' For example, with admission on 01/03/2010 and a change on 15/06/2011, the
                    ' row reads 01/03/2010 a 14/06/2011.
                    locDtProxima = DateAdd6("d", -1, snpTemp("dtHistorico").Value)

                    ' impressão do cargo

                    If snpTemp("inTabela").Value = -1 Then

                        ' Loads the HistoricoCargo record of this contract for exactly the history
                        ' date. If that lookup returns nothing, no table row is printed for this
                        ' date, but the period bookkeeping below still runs.
                        If Not supCreateRecordset("SELECT *" & vbCrLf _
                                    & "                            FROM HistoricoCargo " & vbCrLf _
                                    & "                            WHERE cdMatricula = " & snpProcesso("cdMatricula").Value & vbCrLf _
                                    & "                                AND sqContrato = " & snpProcesso("sqContrato").Value & vbCrLf _
                                    & "                                AND dtHistorico = '" & Format6(snpTemp("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "'", 0, ModComum.glbDataBaseEmpresa, ModComum.glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, glbPlataforma, snpwk2) Then Exit Sub

                        Try
                            If snpwk2.EOF = False Then                             ' caso de cargo

                                locDados = ""
                                locParte = ""
                                locContador = 0


                                ' Looks for the earliest "L" or "F" transfer on or after the
                                ' job-change date, so that the sector, CNPJ and agent shown next
                                ' to the job come from that transfer when one exists.
                                If Not supCreateRecordset("SELECT DISTINCT TOP 1 " & vbCrLf _
                                            & "                                        dtTransferencia" & vbCrLf _
                                            & "                                        ,cdFilialTransf" & vbCrLf _
                                            & "                                        ,cdLocalTransf" & vbCrLf _
                                            & "                                        ,cdAgenteNocivo " & vbCrLf _
                                            & "                                    FROM HistoricoLotacao" & vbCrLf _
                                            & "                                    WHERE cdMatricula = " & snpProcesso("cdMatricula").Value & vbCrLf _
                                            & "                                        AND sqContrato = " & snpProcesso("sqContrato").Value & vbCrLf _
                                            & "                                        AND HistoricoLotacao.dtTransferencia >= '" & Format6(snpTemp("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "'" & vbCrLf _
                                            & "                                        AND (HistoricoLotacao.tpTransferencia = " & Chr(34) & "L" & Chr(34) & " OR HistoricoLotacao.tpTransferencia = " & Chr(34) & "F" & Chr(34) & ") " & vbCrLf _
                                            & "                                    ORDER BY HistoricoLotacao.dtTransferencia ASC", 0, ModComum.glbDataBaseEmpresa, ModComum.glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, glbPlataforma, snpWk) Then Exit Sub
                                Try
                                    If snpWk.EOF = False Then
                                        ' The sector always comes from the transfer's local code
                                        ' here. Only the branch falls back to the contract's
                                        ' branch when CdFilialTransf is 0.
                                        LocdsSetor = LeituraLotacaoLocal(snpWk("cdLocalTransf").Value, dadosSelecaoFuncionario)
                                        If snpWk("CdFilialTransf").Value = 0 Then
                                            Call BuscaCGCFilial(snpProcesso("cdFilial").Value)
                                        Else
                                            Call BuscaCGCFilial(snpWk("CdFilialTransf").Value)
                                        End If
                                        loccdAgente = snpWk("cdAgenteNocivo").Value
                                    Else
                                        ' With no transfer on or after the date, the sector,
                                        ' branch and agent come from the current contract record
                                        ' in snpProcesso.
                                        LocdsSetor = LeituraLotacaoLocal(snpProcesso("cdlocal").Value, dadosSelecaoFuncionario)
                                        Call BuscaCGCFilial(snpProcesso("cdFilial").Value)
                                        loccdAgente = snpProcesso("cdAgenteNocivo").Value

                                    End If
                                Finally
                                    ' snpWk is reused for several queries in this method, so it is
                                    ' closed in Finally before the next query reopens it.
                                    snpWk.Close()
                                End Try

                                locCdCargo = snpwk2("cdCargo").Value
                                LocCdFuncaoCargo = snpwk2("cdFuncaoCargo").Value
                                LocDsCargo = LeituraCargo(locCdCargo)
                                ' "NA" is printed in the function column whenever the job has no
                                ' function code greater than zero.
                                LocdsFuncao = "NA"
                                If Val(LocCdFuncaoCargo) > 0 Then
                                    ' With a function code, the CBO column is the value from
                                    ' supRetiraRetorno, a hyphen, and the code returned by
                                    ' BuscacboFuncaoCargo. That value is also kept in
                                    ' glbItemSelect.
                                    glbItemSelect = BuscacboFuncaoCargo((locCdCargo), LocCdFuncaoCargo)
                                    locCbo = supRetiraRetorno() & "-" & glbItemSelect
                                    LocdsFuncao = BuscaFuncaoCargo(locCdCargo, LocCdFuncaoCargo)
                                Else
                                    ' Without a function code, the CBO is built from the job's
                                    ' group (4 digits) and code (2 digits): group 2521 and code 5
                                    ' give "2521-05". CShort throws on a non-numeric description,
                                    ' and the outer Catch handles that.
                                    glbItemSelect = Format6(CShort(BuscaDescricao("Cargo", locCdCargo, "cdCargo", "cdGrupoCboCargo", "")), "0000", 0, 0)
                                    locCbo = glbItemSelect & "-" & Format6(CShort(BuscaDescricao("Cargo", locCdCargo, "cdCargo", "CdCboCargo", "")), "00", 0, 0)

                                End If

                                If glbSaltouPagina <> 0 Then
                                    Call SaltaPagina()
                                End If

                                ' Each field is cut to its column width with Mid and then
                                ' right-padded with String6. For example, a 9-character sector
                                ' gets 6 spaces to fill its 15 columns, and a longer one is cut at
                                ' 15. The start date uses dd/mm/yyyy, and the agent code uses two
                                ' digits.
                                locLinha = "| " & Format6(LocdtIncicial, "dd/mm/yyyy", 0, 0) & "  a | " & Mid(LocCGCLot.Value, 1, 18) & String6(18 - Len6(Mid(LocCGCLot.Value, 1, 18)), " ") & " | " & Mid(LocdsSetor, 1, 15) & String6(15 - Len6(Mid(LocdsSetor, 1, 15)), " ") & " | " & Mid(LocDsCargo, 1, 23) & String6(23 - Len6(Mid(LocDsCargo, 1, 23)), " ") & " | " & Mid(LocdsFuncao, 1, 22) & String6(22 - Len6(Mid(LocdsFuncao, 1, 22)), " ") & " | " & Mid(locCbo, 1, 8) & String6(8 - Len6(Mid(locCbo, 1, 8)), " ") & " |     " & Format6(loccdAgente, "00", 0, 0) & "      |"

                                locsalto2 = ""
                                Call AdicionaNaMatrizEmissao()
                                supImprimeLinha(locLinha, locsalto2)
                                ' This first row line is sent with an empty ending, and locContlin
                                ' counts it. The continuation line below ends with "<CR>".
                                locContlin += 1

                                ' The second line of a row holds the period end under the start
                                ' date, plus any overflow of the job and function text. Its other
                                ' columns are blank.
                                locDados = "| " & locDtProxima & "    |                    |                 | "

                                ' Characters 24 to 46 of the job description go here, so a
                                ' description longer than 23 characters wraps onto one extra line.
                                ' Anything past 46 characters is not printed.
                                If Len6(Trim(LocDsCargo)) > 23 Then
                                    locDados = locDados & Mid(LocDsCargo, 24, 23) & String6(23 - Len6(Mid(LocDsCargo, 24, 23)), " ") & " | "
                                Else
                                    locDados = locDados & Space(23) & " | "
                                End If

                                ' Function text wraps the same way: characters 23 to 44 go on the
                                ' second line. The CBO and agent columns stay blank, with 8 and 11
                                ' spaces.
                                If Len6(Trim(LocdsFuncao)) > 22 Then
                                    locDados = locDados & Mid(LocdsFuncao, 23, 22) & String6(22 - Len6(Mid(LocdsFuncao, 23, 22)), " ") & " | " & Space(8) & " | " & Space(11) & " |"
                                Else
                                    locDados = locDados & Space(22) & " | " & Space(8) & " | " & Space(11) & " |"
                                End If

                                If glbSaltouPagina <> 0 Then
                                    Call SaltaPagina()
                                End If

                                locLinha = locDados
                                locsalto2 = "<CR>"
                                Call AdicionaNaMatrizEmissao()
                                supImprimeLinha(locLinha, locsalto2)
                            End If                              ' EOF(SNPWk2)
                        Finally
                            ' snpwk2 is closed whether or not a row was printed, before the next
                            ' temp-table row is read.
                            snpwk2.Close()
                        End Try

                    Else

                        ' Checks that a placement record of the matching type exists for exactly
                        ' this date. Only then is a row printed for this date.
                        If Not supCreateRecordset("SELECT TOP 1 * " & vbCrLf _
                                    & "                            FROM HistoricoLotacao " & vbCrLf _
                                    & "                            WHERE cdMatricula = " & snpProcesso("cdMatricula").Value & vbCrLf _
                                    & "                                AND sqContrato = " & snpProcesso("sqContrato").Value & vbCrLf _
                                    & "                                AND dtTransferencia = '" & Format6(snpTemp("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "'" & vbCrLf _
                                    & "                                AND tpTransferencia = """ & supDuplicaAspas(If(snpTemp("inTabela").Value = 0, "L", "F")) & """" & vbCrLf _
                                    & "                            ORDER BY dtTransferencia", 0, ModComum.glbDataBaseEmpresa, ModComum.glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, glbPlataforma, snpwk2) Then Exit Sub

                        Try
                            If snpwk2.EOF = False Then                             ' caso de lotação
                                locDados = ""
                                locParte = ""
                                locContador = 0

                                ' Same filter as the check above but without TOP 1. The first
                                ' matching record supplies the branch and local codes.
                                If Not supCreateRecordset("SELECT * " & vbCrLf _
                                        & "                                    FROM HistoricoLotacao " & vbCrLf _
                                        & "                                    WHERE cdMatricula = " & snpProcesso("cdMatricula").Value & vbCrLf _
                                        & "                                        AND sqContrato = " & snpProcesso("sqContrato").Value & vbCrLf _
                                        & "                                        AND dtTransferencia = '" & Format6(snpTemp("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "'" & vbCrLf _
                                        & "                                        AND tpTransferencia = """ & supDuplicaAspas(If(snpTemp("inTabela").Value = 0, "L", "F")) & """ ", 0, ModComum.glbDataBaseEmpresa, ModComum.glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, glbPlataforma, snpWk) Then Exit Sub
                                Try
                                    If snpWk.EOF = False Then
                                        ' Unlike the job branch above, both the branch and the
                                        ' local code fall back to the contract's values whenever
                                        ' the transfer field is not greater than zero.
                                        If snpWk("CdFilialTransf").Value > 0 Then
                                            Call BuscaCGCFilial(snpWk("CdFilialTransf").Value)
                                        Else
                                            Call BuscaCGCFilial(snpProcesso("cdFilial").Value)
                                        End If

                                        If snpWk("cdLocalTransf").Value > 0 Then
                                            LocdsSetor = LeituraLotacaoLocal(snpWk("cdLocalTransf").Value, dadosSelecaoFuncionario)
                                        Else
                                            LocdsSetor = LeituraLotacaoLocal(snpProcesso("cdlocal").Value, dadosSelecaoFuncionario)
                                        End If
                                    Else
                                        LocdsSetor = LeituraLotacaoLocal(snpProcesso("cdlocal").Value, dadosSelecaoFuncionario)
                                        Call BuscaCGCFilial(snpProcesso("cdFilial").Value)

                                    End If
                                Finally
                                    snpWk.Close()
                                End Try

                                ' In this branch the agent code always comes from the placement
                                ' record itself, not from the contract.
                                loccdAgente = snpwk2("cdAgenteNocivo").Value

                                ' Finds the job in effect on the placement date, the most recent
                                ' HistoricoCargo entry on or before it. If there is none, the job
                                ' and function come from the current contract record.
                                If Not supCreateRecordset("SELECT DISTINCT TOP 1 * " & vbCrLf _
                                        & "                                    FROM HistoricoCargo" & vbCrLf _
                                        & "                                    WHERE cdMatricula = " & snpProcesso("cdMatricula").Value & vbCrLf _
                                        & "                                        AND sqContrato = " & snpProcesso("sqContrato").Value & vbCrLf _
                                        & "                                        AND dtHistorico <= '" & Format6(snpTemp("dtHistorico").Value, "mm/dd/yyyy", 0, 0) & "' " & vbCrLf _
                                        & "                                    ORDER BY dtHistorico DESC", 0, ModComum.glbDataBaseEmpresa, ModComum.glbDatabaseEmpresaODBC, TipoRecordset.snpTypeSnapshot, glbPlataforma, snpWk) Then Exit Sub
                                Try
                                    If snpWk.EOF = False Then
                                        locCdCargo = snpWk("cdCargo").Value
                                        LocCdFuncaoCargo = snpWk("cdFuncaoCargo").Value
                                    Else
                                        locCdCargo = snpProcesso("cdCargo").Value
                                        LocCdFuncaoCargo = snpProcesso("cdFuncaoCargo").Value
                                    End If
                                Finally
                                    snpWk.Close()
                                End Try

                                LocDsCargo = LeituraCargo(locCdCargo)
                                LocdsFuncao = "NA"
                                If Val(LocCdFuncaoCargo) > 0 Then
                                    glbItemSelect = BuscacboFuncaoCargo((locCdCargo), LocCdFuncaoCargo)
                                    locCbo = supRetiraRetorno() & "-" & glbItemSelect
                                    LocdsFuncao = BuscaFuncaoCargo(locCdCargo, LocCdFuncaoCargo)
                                Else
                                    glbItemSelect = Format6(CShort(BuscaDescricao("Cargo", locCdCargo, "cdCargo", "cdGrupoCboCargo", "")), "0000", 0, 0)
                                    locCbo = glbItemSelect & "-" & Format6(CShort(BuscaDescricao("Cargo", locCdCargo, "cdCargo", "CdCboCargo", "")), "00", 0, 0)

                                End If

                                If glbSaltouPagina <> 0 Then
                                    Call SaltaPagina()
                                End If

                                ' Same fixed-width layout as the job-change row, so both kinds of
                                ' history produce lines of identical width.
                                locLinha = "| " & Format6(LocdtIncicial, "dd/mm/yyyy", 0, 0) & "  a | " & Mid(LocCGCLot.Value, 1, 18) & String6(18 - Len6(Mid(LocCGCLot.Value, 1, 18)), " ") & " | " & Mid(LocdsSetor, 1, 15) & String6(15 - Len6(Mid(LocdsSetor, 1, 15)), " ") & " | " & Mid(LocDsCargo, 1, 23) & String6(23 - Len6(Mid(LocDsCargo, 1, 23)), " ") & " | " & Mid(LocdsFuncao, 1, 22) & String6(22 - Len6(Mid(LocdsFuncao, 1, 22)), " ") & " | " & Mid(locCbo, 1, 8) & String6(8 - Len6(Mid(locCbo, 1, 8)), " ") & " |     " & Format6(loccdAgente, "00", 0, 0) & "      |"

                                locsalto2 = ""
                                Call AdicionaNaMatrizEmissao()
                                supImprimeLinha(locLinha, locsalto2)
                                locContlin += 1

                                locDados = "| " & locDtProxima & "    |                    |                 | "

                                If Len6(Trim(LocDsCargo)) > 23 Then
                                    locDados = locDados & Mid(LocDsCargo, 24, 23) & String6(23 - Len6(Mid(LocDsCargo, 24, 23)), " ") & " | "
                                Else
                                    locDados = locDados & Space(23) & " | "
                                End If

                                If Len6(Trim(LocdsFuncao)) > 22 Then
                                    locDados = locDados & Mid(LocdsFuncao, 23, 22) & String6(22 - Len6(Mid(LocdsFuncao, 23, 22)), " ") & " | " & Space(8) & " | " & Space(11) & " |"
                                Else
                                    locDados = locDados & Space(22) & " | " & Space(8) & " | " & Space(11) & " |"
                                End If

                                If glbSaltouPagina <> 0 Then
                                    Call SaltaPagina()
                                End If

                                locLinha = locDados
                                locsalto2 = "<CR>"
                                Call AdicionaNaMatrizEmissao()
                                supImprimeLinha(locLinha, locsalto2)
                            End If                              ' EOF(SNPWk2)
                        Finally
                            snpwk2.Close()
                        End Try

                    End If

                    ' The first period is always appended. After that, the list holds one entry
                    ' per distinct job and function pair, each with the start date of its first
                    ' period and the end date of its latest one.
                    If UBound6(locMatrizPeriodo, 1) = 0 Then
                        ReDim Preserve locMatrizPeriodo(UBound6(locMatrizPeriodo, 1) + 1)
                        locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo1 = LocdtIncicial
                        locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo2 = locDtProxima
                        locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo3 = locCdCargo
                        locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo4 = LocCdFuncaoCargo
                    Else
                        ' Looks for an earlier period with the same job and function. When one is
                        ' found, its end date is moved to the current period end and the search
                        ' stops.
                        For locContador = 1 To UBound6(locMatrizPeriodo, 1)
                            If CShort(locMatrizPeriodo(locContador).campo3) = locCdCargo AndAlso locMatrizPeriodo(locContador).campo4 = LocCdFuncaoCargo Then
                                locMatrizPeriodo(locContador).campo2 = locDtProxima
                                Exit For
                            End If
                        Next
                        ' A new entry is appended whenever the counter does not stop on the last
                        ' index. That covers two cases: no match, where the counter ends at the
                        ' upper bound plus one, and a match at an earlier index. With 2 entries, a
                        ' match at entry 2 appends nothing, while a match at entry 1 or no match
                        ' appends a third entry.
                        If locContador <> UBound6(locMatrizPeriodo, 1) Then
                            ReDim Preserve locMatrizPeriodo(UBound6(locMatrizPeriodo, 1) + 1)
                            locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo1 = LocdtIncicial
                            locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo2 = locDtProxima
                            locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo3 = locCdCargo
                            locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo4 = LocCdFuncaoCargo
                        End If

                    End If

                    ' locDtProxima stays non-date only when it was never set from a history date.
                    ' In that case the next start takes its value unchanged instead of adding a
                    ' day.
                    If IsDate6(locDtProxima) Then
                        LocdtIncicial = DateAdd6("d", 1, locDtProxima)
                    Else
                        LocdtIncicial = locDtProxima
                    End If

                    snpTemp.MoveNext()
                    If Not snpTemp.EOF Then
                        ' The rule between rows is printed only when another temp-table row
                        ' follows. The closing rule after the last row is printed separately
                        ' below.
                        locLinha = "|_______________|____________________|_________________|_________________________|________________________|__________|_____________|"
                        locsalto2 = ""
                        Call AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locContlin += 1
                    End If

                Loop
            Finally
                ' Closing snpTemp in Finally also runs when an Exit Sub inside the loop leaves the
                ' method early.
                snpTemp.Close()
            End Try

            ' locDados is reused as a flag here: "imprimir" means a final row for the current
            ' contract situation must be printed.
            locDados = ""
            ' VERIFICA SE AINDA EXISTE PERIODO A SER IMPRESSO'''''''
            If UBound6(locMatrizPeriodo, 1) = 0 Then
                ReDim Preserve locMatrizPeriodo(UBound6(locMatrizPeriodo, 1) + 1)
                locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo1 = LocdtIncicial
                locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo2 = locDtProxima
                locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo3 = snpProcesso("cdCargo").Value
                locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo4 = snpProcesso("cdFuncaoCargo").Value

                locDados = "imprimir"

            Else
                ' Compares against the current job and function of the contract. A match updates
                ' that entry's end date.
                For locContador = 1 To UBound6(locMatrizPeriodo, 1)
                    If CShort(locMatrizPeriodo(locContador).campo3) = snpProcesso("cdCargo").Value AndAlso locMatrizPeriodo(locContador).campo4 = snpProcesso("cdFuncaoCargo").Value Then
                        locMatrizPeriodo(locContador).campo2 = locDtProxima
                        Exit For
                    End If
                Next
                If locContador <> UBound6(locMatrizPeriodo, 1) Then
                    ' The final row is added and printed only when an entry before the last one
                    ' matched the current job. A match on the last entry, or no match at all,
                    ' prints nothing extra.
                    If locContador < UBound6(locMatrizPeriodo, 1) Then
                        ReDim Preserve locMatrizPeriodo(UBound6(locMatrizPeriodo, 1) + 1)
                        locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo1 = LocdtIncicial
                        locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo2 = locDtProxima
                        locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo3 = snpProcesso("cdCargo").Value
                        locMatrizPeriodo(UBound6(locMatrizPeriodo, 1)).campo4 = snpProcesso("cdFuncaoCargo").Value

                        locDados = "imprimir"

                    End If
                End If

            End If

            If locDados <> "" Then
                ' A rule separates the last history row from the final row of the current
                ' situation.
                locLinha = "|_______________|____________________|_________________|_________________________|________________________|__________|_____________|"
                locsalto2 = ""
                Call AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1

                locDados = ""
                locParte = ""
                locContador = 0

                ' The final period ends on the termination date when one is recorded. Otherwise
                ' "__/__/____" is printed as an open end.
                If IsDate6(snpProcesso("dtRescisao").Value) Then
                    locDtProxima = snpProcesso("dtRescisao").Value
                Else
                    locDtProxima = "__/__/____"
                End If

                ' The final row always takes sector, branch, agent, job and function from the
                ' current contract record in snpProcesso.
                LocdsSetor = LeituraLotacaoLocal(snpProcesso("cdlocal").Value, dadosSelecaoFuncionario)
                Call BuscaCGCFilial(snpProcesso("cdFilial").Value)
                loccdAgente = snpProcesso("cdAgenteNocivo").Value

                ' The CBO and function text follow the same two rules as in the history rows, but
                ' use the contract's current job and function codes.
                LocDsCargo = LeituraCargo(snpProcesso("cdCargo").Value)
                LocdsFuncao = "NA"
                If Val(snpProcesso("cdFuncaoCargo").Value) > 0 Then
                    glbItemSelect = BuscacboFuncaoCargo(snpProcesso("cdCargo").Value, snpProcesso("cdFuncaoCargo").Value)
                    locCbo = supRetiraRetorno() & "-" & glbItemSelect
                    LocdsFuncao = BuscaFuncaoCargo(snpProcesso("cdCargo").Value, snpProcesso("cdFuncaoCargo").Value)
                Else
                    glbItemSelect = Format6(CShort(BuscaDescricao("Cargo", snpProcesso("cdCargo").Value, "cdCargo", "cdGrupoCboCargo", "")), "0000", 0, 0)
                    locCbo = glbItemSelect & "-" & Format6(CShort(BuscaDescricao("Cargo", snpProcesso("cdCargo").Value, "cdCargo", "CdCboCargo", "")), "00", 0, 0)

                End If

                If glbSaltouPagina <> 0 Then
                    Call SaltaPagina()
                End If

                ' Same column layout as the history rows; LocdtIncicial here is the start that
                ' follows the last printed period.
                locLinha = "| " & Format6(LocdtIncicial, "dd/mm/yyyy", 0, 0) & "  a | " & Mid(LocCGCLot.Value, 1, 18) & String6(18 - Len6(Mid(LocCGCLot.Value, 1, 18)), " ") & " | " & Mid(LocdsSetor, 1, 15) & String6(15 - Len6(Mid(LocdsSetor, 1, 15)), " ") & " | " & Mid(LocDsCargo, 1, 23) & String6(23 - Len6(Mid(LocDsCargo, 1, 23)), " ") & " | " & Mid(LocdsFuncao, 1, 22) & String6(22 - Len6(Mid(LocdsFuncao, 1, 22)), " ") & " | " & Mid(locCbo, 1, 8) & String6(8 - Len6(Mid(locCbo, 1, 8)), " ") & " |     " & Format6(loccdAgente, "00", 0, 0) & "      |"

                locsalto2 = ""
                Call AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1

                ' Second line of the final row: the end date or the open-end placeholder, plus any
                ' job and function text past the first line's width.
                locDados = "| " & locDtProxima & "    |                    |                 | "

                If Len6(Trim(LocDsCargo)) > 23 Then
                    locDados = locDados & Mid(LocDsCargo, 24, 23) & String6(23 - Len6(Mid(LocDsCargo, 24, 23)), " ") & " | "
                Else
                    locDados = locDados & Space(23) & " | "
                End If

                If Len6(Trim(LocdsFuncao)) > 22 Then
                    locDados = locDados & Mid(LocdsFuncao, 23, 22) & String6(22 - Len6(Mid(LocdsFuncao, 23, 22)), " ") & " | " & Space(8) & " | " & Space(11) & " |"
                Else
                    locDados = locDados & Space(22) & " | " & Space(8) & " | " & Space(11) & " |"
                End If

                If glbSaltouPagina <> 0 Then
                    Call SaltaPagina()
                End If

                locLinha = locDados
                locsalto2 = "<CR>"
                Call AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)

            End If                              ' INCLUSÃO DE REGISTRO DA SITUAÇÃO DO FUNCIONÁRIO CASO SEJA DESLIGADO

            If glbSaltouPagina <> 0 Then
                Call SaltaPagina()
            End If
            ' Closes the block with a full-width rule, followed by one blank line.
            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = ""
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

            locLinha = ""
            locsalto2 = ""
            Call AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1

        Catch ex As Exception
            ' Any exception in building or printing the block goes to supTrataErro with the Err
            ' object, and the rest of the block is not printed.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
