Imports GP.CALCULO
Imports GP.Comum
Imports GP.Entidades
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
''' <summary>
''' Apart from locProcessaFeriasVencidas, which only subCalculoFeriasVencidasRescisao uses, these
''' fields are read only inside subGravaFichaFinanceiraCalculo. That routine fills them from its
''' parameter bag, or derives them, at entry. They live at module level, so their values persist
''' from one call to the next.
''' </summary>
Public Module modCalculoFeriasVencidasRescisao
    ''' <summary>
    ''' Payment date stamped on every row that subGravaFichaFinanceiraCalculo writes, unless the
    ''' verba is listed in locdtVerbasPagtoPPR. It is picked by GlcTipoCalculo from the folha,
    ''' férias or 13Slr date. A tipo outside the listed cases keeps the value from the previous
    ''' call, or the empty string on the first call.
    ''' </summary>
    Dim locDtPagtoIR As String = ""
    Dim locDtPagtoFolha As String = ""
    Dim locDtPagtoFerias As String = ""
    Dim locDtPagto13Slr As String = ""
    ''' <summary>
    ''' Reset to 0 on each write call. It is set to True, which a Short stores as -1, when a verba
    ''' listed in ArrayVerbasII_IF has inValorPessoa -1 for an employee with another contract.
    ''' </summary>
    Dim locinGravouVerbaPessoa As Short
    ''' <summary>
    ''' Read as a flag. At -1 it enables the scan that sets locinGravouVerbaPessoa. The
    ''' multi-contract block applies Not to this Short, which gives a nonzero result for 0 and zero
    ''' for -1, so the 1024 percentage lookup runs only at 0.
    ''' </summary>
    Dim locinIncidenciaPessoa As Short
    ''' <summary>
    ''' Searched with InStr for four-digit, zero-padded verba codes, so code 24 is matched as "0024"
    ''' anywhere in the string.
    ''' </summary>
    Dim ArrayVerbasII_IF As String = ""
    Dim locInSaldoSalario As String = ""
    Dim locTpAvisoPrevio As String = ""
    Dim locinPgtoSalarioMesFerias As String = ""
    Dim locFeriasNaFolha As String = ""
    ''' <summary>
    ''' Used directly as a condition, so any nonzero value enables the maternity branch that moves
    ''' vlIntegral into the media column.
    ''' </summary>
    Dim locTemAfastMaternidadeMes As Short
    ''' <summary>
    ''' Any nonzero value opens the multi-contract block for listed verbas, even when the employee
    ''' row has TemMultiContrato 0.
    ''' </summary>
    Dim locFerias2p As Short
    ''' <summary>
    ''' Compared with each verba's vlComplemento when a row is inserted into the multi-contract
    ''' table: equality writes inPrimeira 1, and any other value writes 0.
    ''' </summary>
    Dim LocMaiorPercentualINSS As Double
    ''' <summary>
    ''' Name of the multi-contract table, concatenated as is into the SELECT, INSERT and UPDATE
    ''' statements.
    ''' </summary>
    Dim LocnmTabelaMultiContrato As String = ""
    Dim LocInMultiContrato As Short
    ''' <summary>
    ''' Set to -1 at the start of subCalculoFeriasVencidasRescisao and to 0 once the last vencidas
    ''' period is reached. While it is 0, later passes no longer compare the habilitação with the
    ''' period count.
    ''' </summary>
    Dim locProcessaFeriasVencidas As Short
    ''' <summary>
    ''' Competence of the rows written to FichaFinanceiraCalculo and of the multi-contract lookups.
    ''' It is placed as is between # marks or quotes, so it must already be text the database reads
    ''' as a date.
    ''' </summary>
    Dim locDtCompetFichaDe As String = ""
    ''' <summary>
    ''' Its first 10 characters hold a date, and the whole string is also searched for four-digit
    ''' codes. A verba whose zero-padded code appears in it gets that date instead of locDtPagtoIR.
    ''' </summary>
    Dim locdtVerbasPagtoPPR As String = ""

    ''' <summary>
    ''' Makes sure HomologNet codes exist for each vencidas period of the contract, and links them
    ''' to the verbas configured for that period's sequence. For period k, counting from 0, the
    ''' codes are '66' and '67' when k is 0 and '66.k' and '67.k' otherwise, matched with sequence k
    ''' + 1. For example, three periods give '66', '66.1' and '66.2' with sequences 1, 2 and 3. Rows
    ''' are inserted only when missing, so a rerun adds nothing already present. Any failed query or
    ''' insert ends the routine at once, leaving the later periods unprocessed.
    ''' </summary>
    Public Sub subGeraVerbasHomologNet(ByVal PMatricula As String,
                                       ByVal PContrato As String)
        Dim lcnpPeriodoConcessao As DAORecordset
        Dim lcnpVinculo As DAORecordset
        Dim locContadorPeriodos As Short
        Dim locCdVinculoEmp As Short

        Dim locTotalPeriodos As Short

        ' Only PeriodoConcessao rows with inTipoConcessao 'R' and inTipoPeriodo 'F' count as
        ' periods. The join brings in the employee's vínculo, so the settings lookup can pick the
        ' employee-specific rows as well as the generic vínculo 0.
        glbSQL = "Select Funcionario.cdVinculoEmpregaticio from Funcionario, PeriodoConcessao "
        glbSQL = glbSQL & " where PeriodoConcessao.cdMatricula =" & PMatricula
        glbSQL = glbSQL & "   and PeriodoConcessao.sqContrato =" & PContrato
        glbSQL = glbSQL & "   and Funcionario.cdMatricula = PeriodoConcessao.cdMatricula"
        glbSQL = glbSQL & "   and Funcionario.sqContrato = PeriodoConcessao.sqContrato"
        glbSQL = glbSQL & "   and inTipoConcessao = 'R'"
        glbSQL = glbSQL & "   and inTipoPeriodo = 'F'"
        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , lcnpPeriodoConcessao) = SQL_SUCCESS Then
            ' An empty result leaves both the total and the vínculo at 0, so the period loop below
            ' does not run at all.
            If Not lcnpPeriodoConcessao.EOF Then
                ' Every row carries the same employee vínculo, so reading it from the first row is
                ' enough; the row count gives the number of periods.
                locTotalPeriodos = lcnpPeriodoConcessao.RecordCount
                locCdVinculoEmp = lcnpPeriodoConcessao.Fields("cdVinculoEmpregaticio").Value
            End If

            lcnpPeriodoConcessao.Close()

            ' Runs once per period, with the counter going 0, 1, 2 and on up to total - 1. The
            ' counter builds the code suffix and, plus one, gives the settings sequence.
            Do Until locContadorPeriodos >= locTotalPeriodos
                glbSQL = "SELECT CdVerbaHomologanet"
                glbSQL = glbSQL & " From dbo.VerbasHomologanet"
                ' Counter 0 gives an empty suffix and the code '66'; counter 2 gives '.2' and the
                ' code '66.2'.
                glbSQL = glbSQL & " WHERE CdVerbaHomologanet = '66" & If(locContadorPeriodos = 0, "", "." & locContadorPeriodos) & "'"
                If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SQL_SUCCESS Then
                    If glbSnapShot.EOF Then
                        ' Creates the code only when the lookup above found nothing. The
                        ' description gets the counter appended, except for counter 0, whose text
                        ' ends at the trailing space. The remaining columns are always -1, '+',
                        ' 'VM' and NULL.
                        glbSQL = "INSERT INTO dbo.VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet, InVerbaProvento, inOperacao, TpLancamento, nrPercentual)"
                        glbSQL = glbSQL & " VALUES ('66" & If(locContadorPeriodos = 0, "", "." & locContadorPeriodos) & "',"
                        glbSQL = glbSQL & "'" & "Férias Vencidas Período " & If(locContadorPeriodos = 0, "", locContadorPeriodos) & "',"
                        glbSQL = glbSQL & "-1, '+', 'VM', NULL)"
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then
                            Exit Sub
                        End If
                    End If
                Else
                    Exit Sub
                End If
                glbSnapShot.Close()

                glbSQL = "SELECT CdVerbaHomologanet"
                glbSQL = glbSQL & " From dbo.VerbasHomologanet"
                ' Same check-then-insert as above, for the '67' family of the same period, with
                ' the shorter dobro description.
                glbSQL = glbSQL & " WHERE CdVerbaHomologanet = '67" & If(locContadorPeriodos = 0, "", "." & locContadorPeriodos) & "'"
                If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SQL_SUCCESS Then
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO dbo.VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet, InVerbaProvento, inOperacao, TpLancamento, nrPercentual)"
                        glbSQL = glbSQL & " VALUES ('67" & If(locContadorPeriodos = 0, "", "." & locContadorPeriodos) & "',"
                        glbSQL = glbSQL & "'" & "Férias Venc. Dobro Per. " & If(locContadorPeriodos = 0, "", locContadorPeriodos) & "',"
                        glbSQL = glbSQL & "-1, '+', 'VM', NULL)"
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then
                            Exit Sub
                        End If
                    End If
                Else
                    Exit Sub
                End If
                glbSnapShot.Close()

                ' 66_1, 67_1, 66.2, 67.2, 66.3, 67.3
                Dim lcSqVerbasFeriasResc As Short = locContadorPeriodos + 1

                ' Looks for settings of sequence counter + 1 for vínculo 0 or the employee's
                ' vínculo. When that sequence has no row, it looks once more with sequence 1.
                ' Example: a fourth period, with settings only for sequences 1 to 3, uses sequence
                ' 1's verbas. The loop runs at most twice, because the second pass has sequence 1
                ' and reaches the exit.
                Do
                    glbSQL = "Select * from VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC"
                    glbSQL = glbSQL & " where CD_SEQUENCIA = " & lcSqVerbasFeriasResc
                    glbSQL = glbSQL & "   and cd_Vinculo_Empregaticio in (0," & locCdVinculoEmp & ")"

                    If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , lcnpVinculo) <> SQL_SUCCESS Then
                        Exit Sub
                    End If
                    ' Only a missing sequence other than 1 triggers the retry. An empty result for
                    ' sequence 1 leaves lcnpVinculo at EOF, and the row loop below then does
                    ' nothing.
                    If lcnpVinculo.EOF And lcSqVerbasFeriasResc <> 1 Then
                        lcSqVerbasFeriasResc = 1
                        Continue Do
                    End If
                    Exit Do
                Loop

                ' Both the generic and the employee-specific rows are walked, so verbas from both
                ' are linked to the same HomologNet codes.
                Do While Not lcnpVinculo.EOF
                    ' The row's base and media verbas go to this period's '66' code, and their
                    ' dobro counterparts to its '67' code.
                    Call subGeraVerbaItemHomolognet("CD_VERBA_FERIAS", lcnpVinculo, "66" & If(locContadorPeriodos = 0, "", "." & locContadorPeriodos), locContadorPeriodos)
                    Call subGeraVerbaItemHomolognet("CD_VERBA_MEDIA", lcnpVinculo, "66" & If(locContadorPeriodos = 0, "", "." & locContadorPeriodos), locContadorPeriodos)
                    Call subGeraVerbaItemHomolognet("CD_VERBA_FERIAS_DOBRO", lcnpVinculo, "67" & If(locContadorPeriodos = 0, "", "." & locContadorPeriodos), locContadorPeriodos)
                    Call subGeraVerbaItemHomolognet("CD_VERBA_MEDIA_DOBRO", lcnpVinculo, "67" & If(locContadorPeriodos = 0, "", "." & locContadorPeriodos), locContadorPeriodos)

                    ' Every 1TERCO column, single or dobro, is linked to the one code '68'
                    ' whatever the period; unlike '66' and '67', that code is not created by this
                    ' routine.
                    Call subGeraVerbaItemHomolognet("CD_VERBA_FERIAS1TERCO", lcnpVinculo, "68", 0)
                    Call subGeraVerbaItemHomolognet("CD_VERBA_MEDIA1TERCO", lcnpVinculo, "68", 0)
                    Call subGeraVerbaItemHomolognet("CD_VERBA_FERIAS1TERCO_DOBRO", lcnpVinculo, "68", 0)
                    Call subGeraVerbaItemHomolognet("CD_VERBA_MEDIA1TERCO_DOBRO", lcnpVinculo, "68", 0)

                    lcnpVinculo.MoveNext()
                Loop

                lcnpVinculo.Close()

                locContadorPeriodos += 1
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Links one verba to a HomologNet code. It reads the verba code from column PCampo of the
    ''' current settings row and adds the pair (PItem, verba) to DeParaVerbasHomologanet, with
    ''' operation '+', when the pair is not already there. A zero in the column means no verba is
    ''' configured, and nothing is done.
    ''' </summary>
    Public Sub subGeraVerbaItemHomolognet(ByVal PCampo As String,
                                          ByVal PsnpVerbasVinculoFeriasResc As DAORecordset,
                                          ByVal PItem As String, ByVal PContador As Object)
        If PsnpVerbasVinculoFeriasResc.Fields.Item(PCampo).Value <> 0 Then
            glbSQL = "SELECT CdVerbaHomologanet "
            glbSQL = glbSQL & " From DeParaVerbasHomologanet"
            glbSQL = glbSQL & " WHERE CdVerbaHomologanet = '" & PItem & "'"
            glbSQL = glbSQL & " AND CdVerba =" & PsnpVerbasVinculoFeriasResc.Fields.Item(PCampo).Value
            If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SQL_SUCCESS Then
                ' Checking first keeps a single link when several settings rows, or repeated runs,
                ' name the same verba for the same code. For example, a generic row and an
                ' employee row that point at one verba produce one link.
                If glbSnapShot.EOF Then
                    glbSQL = "INSERT INTO dbo.DeParaVerbasHomologanet (CdVerbaHomologanet, CdVerba, operacaoVerba)"
                    glbSQL = glbSQL & " VALUES ('" & PItem & "',"
                    glbSQL = glbSQL & PsnpVerbasVinculoFeriasResc.Fields.Item(PCampo).Value & ","
                    glbSQL = glbSQL & "'+')"
                    If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then
                        Exit Sub
                    End If
                End If
            Else
                Exit Sub
            End If
            glbSnapShot.Close()

        End If
    End Sub
    ''' <summary>
    ''' Returns the number of PeriodoConcessao rows of type 'R'/'F' for the contract, the same count
    ''' that subGeraVerbasHomologNet loops over. When the query fails, the result stays 0, the
    ''' default of Short.
    ''' </summary>
    Public Function funContaPeriodosVencidos(ByVal PMatricula As String,
                                             ByVal PContrato As String) As Short

        glbSQL = "Select * from PeriodoConcessao  "
        glbSQL = glbSQL & " where CdMatricula = " & PMatricula
        glbSQL = glbSQL & " and SqContrato = " & PContrato
        glbSQL = glbSQL & " and inTipoConcessao = 'R'"
        glbSQL = glbSQL & " and inTipoPeriodo = 'F'"
        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SQL_SUCCESS Then
            funContaPeriodosVencidos = glbSnapShot.RecordCount
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns a warning text when the contract has more than one vencidas period in
    ''' PeriodoConcessao but too few sequence settings for them. Otherwise the result stays Nothing,
    ''' which is how a caller sees that there is nothing to report.
    ''' </summary>
    Public Function funVerificaNumeroPeriodoVencidosFerias(ByVal pcdMatricula As String, ByVal psqContrato As String) As String
        Dim locQtdPerVenciparametrizados As Short

        glbSQL = "SELECT nrPeriodo FROM PERIODOCONCESSAO"
        glbSQL = glbSQL & " where cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & " and SqContrato = " & psqContrato
        glbSQL = glbSQL & " AND InTipoConcessao = 'R'"
        glbSQL = glbSQL & " AND inTipoPeriodo = 'F'"

        If supCreateRecordset(glbSQL, _
                                   , _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC) = SQL_SUCCESS Then
            locQtdPerVenciparametrizados = glbSnapShot.RecordCount
            glbSnapShot.Close()
            ' With one period or none, no per-sequence settings are needed, so the check stops
            ' here and returns Nothing.
            If locQtdPerVenciparametrizados > 1 Then

                glbSQL = "SELECT VV.CD_VINCULO_EMPREGATICIO,VV.CD_SEQUENCIA FROM VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC AS VV"
                ' The subquery takes max(CD_VINCULO_EMPREGATICIO) over vínculo 0 and the
                ' employee's vínculo among the settings rows. Whenever the employee's code is
                ' above 0 and has settings, its rows are the ones counted instead of the generic
                ' ones.
                glbSQL = glbSQL & " where VV.CD_VINCULO_EMPREGATICIO IN(SELECT max(CD_VINCULO_EMPREGATICIO) FROM"
                glbSQL = glbSQL & " VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC , FUNCIONARIO"
                glbSQL = glbSQL & " where cdMatricula = " & pcdMatricula
                glbSQL = glbSQL & " and SqContrato = " & psqContrato
                glbSQL = glbSQL & " AND (CD_VINCULO_EMPREGATICIO = 0 OR CD_VINCULO_EMPREGATICIO = FUNCIONARIO.CdVinculoEmpregaticio))"
                glbSQL = glbSQL & " AND (VV.CD_SEQUENCIA > 1 "
                glbSQL = glbSQL & "  OR VV.CD_SEQUENCIA < " & locQtdPerVenciparametrizados & ")"

                If supCreateRecordset(glbSQL, _
                                           , _
                                           glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC) = SQL_SUCCESS Then

                    ' A warning needs at least two settings rows and more periods than rows.
                    ' Example: 3 periods with 2 rows give the warning. 3 periods with 1 row do
                    ' not, and neither do 2 periods with 3 rows.
                    If glbSnapShot.RecordCount > 1 And locQtdPerVenciparametrizados > glbSnapShot.RecordCount Then
                        funVerificaNumeroPeriodoVencidosFerias = "Falta a Parametrização de Verbas por Períodos em Verbas por Vínculo Empregatício Guia Férias Vencidas na Rescisão."
                    End If
                    glbSnapShot.Close()
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same check as funVerificaNumeroPeriodoVencidosFerias, but it counts periods in
    ''' PeriodoAquisicao relative to the month of PData. A period counts when it ended on or before
    ''' the first day of that month and still has vacation days left. Its prescription must also
    ''' fall after the last day of the previous month; a NULL dtPrescricao is replaced by a
    ''' far-future literal and never excludes it.
    ''' </summary>
    Public Function subVerificaNumeroPeriodoVencidosFeriasLot(ByVal PMatricula As String, ByVal PContrato As String, ByVal PData As Object) As String
        Dim lcdtInicio As String
        Dim lcdtFim As String
        Dim locQtdPerVenciparametrizados As Short

        ' lcdtInicio is day 1 of PData's month, and lcdtFim, one day earlier, is the last day of
        ' the previous month. Both are reformatted month-first for the # literals in the query.
        lcdtInicio = "01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0)
        lcdtFim = VB6VariantMethods.DateAdd6("d", -1, lcdtInicio)
        glbSQL = "Select nrPeriodo From PeriodoAquisicao"
        glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula
        glbSQL = glbSQL & " And sqContrato = " & PContrato & ")"
        glbSQL = glbSQL & " and dtFimPeriodo <= #" & VB6Methods.Format6(lcdtInicio, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and COALESCE(dtPrescricao,'12/31/2999') > #" & VB6Methods.Format6(lcdtFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and NrDiasSaldoFeriasPeriodo > 0"
        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SQL_SUCCESS Then
            locQtdPerVenciparametrizados = glbSnapShot.RecordCount
            glbSnapShot.Close()
            ' Fewer than two periods need no per-sequence settings, so nothing more is checked and
            ' the result stays Nothing.
            If locQtdPerVenciparametrizados > 1 Then

                glbSQL = "SELECT VV.CD_VINCULO_EMPREGATICIO,VV.CD_SEQUENCIA FROM VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC AS VV"
                glbSQL = glbSQL & " where VV.CD_VINCULO_EMPREGATICIO IN(SELECT max(CD_VINCULO_EMPREGATICIO) FROM"
                glbSQL = glbSQL & " VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC , FUNCIONARIO"
                glbSQL = glbSQL & " where cdMatricula = " & PMatricula
                glbSQL = glbSQL & " and SqContrato = " & PContrato
                glbSQL = glbSQL & " AND (CD_VINCULO_EMPREGATICIO = 0 OR CD_VINCULO_EMPREGATICIO = FUNCIONARIO.CdVinculoEmpregaticio))"
                glbSQL = glbSQL & " AND (VV.CD_SEQUENCIA > 1 "
                glbSQL = glbSQL & "  OR VV.CD_SEQUENCIA < " & locQtdPerVenciparametrizados & ")"

                If supCreateRecordset(glbSQL, _
                                           , _
                                           glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC) = SQL_SUCCESS Then

                    ' Passes when the row count equals the period count or is exactly 1; any other
                    ' count gives the warning. Example: 3 periods with 3 rows or with 1 row pass,
                    ' and 3 periods with 2 rows fail. Unlike
                    ' funVerificaNumeroPeriodoVencidosFerias, 2 periods with 3 rows also fail
                    ' here.
                    If locQtdPerVenciparametrizados = glbSnapShot.RecordCount Or glbSnapShot.RecordCount = 1 Then
                    Else
                        subVerificaNumeroPeriodoVencidosFeriasLot = "Falta a Parametrização de Verbas por Períodos em Verbas por Vínculo Empregatício Guia Férias Vencidas na Rescisão."
                    End If
                    glbSnapShot.Close()
                End If
            End If
        End If
    End Function
    'Essa rotina é chamada apos o processo de férias.
    Public Sub subProcessaVerbaVinculoPeriodosVencidosResc(ByVal PlocUtilizaTabelasRetroativas As Boolean)
        '---------------------------------------------------------------------------------
        Dim locSeqFeriasVencidasRescisao As Short

        ' Folds one vencidas period into arrayVerbaFicha. Every matching FichaFinanceiraCalculo
        ' row of that period's habilitação is added to its own verba slot, and the eight base
        ' codes 1101–1104 and 1431–1434 are also added to the targets named by the settings row.
        ' The sequence is the current position of snpWorkFerias plus one, so snpWorkFerias must
        ' sit on the period being processed. Values are added with +=, so calling the routine
        ' twice for one period counts that period twice.
        locSeqFeriasVencidasRescisao = snpWorkFerias.AbsolutePosition + 1

        ' Reads the settings for the current sequence and, when that sequence has none, tries once
        ' more with sequence 1. snpWork keeps the last result, so an empty sequence-1 result
        ' leaves it at EOF, and only the own-slot folding below is done.
        Do

            ' With retroactive tables, the same lookup runs against the _Historico tables, limited
            ' to the calendar in GlfID_DIAMESANO.
            If PlocUtilizaTabelasRetroativas Then

                glbSQL = "SELECT * FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas_RESC_Historico "
                glbSQL = glbSQL & " WHERE CD_SEQUENCIA = " & locSeqFeriasVencidasRescisao
                glbSQL = glbSQL & " AND FK_CALENDARIO = " & GlfID_DIAMESANO
                glbSQL = glbSQL & "AND (CD_VINCULO_EMPREGATICIO=" & sncFuncionario.Fields("cdVinculoEmpresa").Value
                glbSQL = glbSQL & "   )"
                ' The generic vínculo-0 row is returned only when
                ' Vinculo_Empregaticio_Verba_Ferias_Vencidas, the table without _RESC (or its
                ' _Historico), has no row of this sequence for the employee's vínculo.
                glbSQL = glbSQL & "    or (CD_VINCULO_EMPREGATICIO= 0 and CD_SEQUENCIA = " & locSeqFeriasVencidasRescisao
                glbSQL = glbSQL & "        and FK_CALENDARIO = " & GlfID_DIAMESANO
                glbSQL = glbSQL & " and not exists "
                glbSQL = glbSQL & "       (SELECT CD_VERBA_FERIAS_DOBRO FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas_Historico"
                glbSQL = glbSQL & "         Where CD_SEQUENCIA = " & locSeqFeriasVencidasRescisao
                glbSQL = glbSQL & "           AND FK_CALENDARIO = " & GlfID_DIAMESANO
                glbSQL = glbSQL & "         and CD_VINCULO_EMPREGATICIO= " & sncFuncionario.Fields("cdVinculoEmpresa").Value
                glbSQL = glbSQL & "           ))"

            Else
                glbSQL = "SELECT * FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas_RESC "
                glbSQL = glbSQL & " WHERE CD_SEQUENCIA = " & locSeqFeriasVencidasRescisao
                glbSQL = glbSQL & "AND (CD_VINCULO_EMPREGATICIO=" & sncFuncionario.Fields("cdVinculoEmpresa").Value
                glbSQL = glbSQL & "   )"
                glbSQL = glbSQL & "    or (CD_VINCULO_EMPREGATICIO= 0 and CD_SEQUENCIA = " & locSeqFeriasVencidasRescisao
                glbSQL = glbSQL & " and not exists "
                glbSQL = glbSQL & "       (SELECT CD_VERBA_FERIAS_DOBRO FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas"
                glbSQL = glbSQL & "         Where CD_SEQUENCIA = " & locSeqFeriasVencidasRescisao
                glbSQL = glbSQL & "         and CD_VINCULO_EMPREGATICIO= " & sncFuncionario.Fields("cdVinculoEmpresa").Value
                glbSQL = glbSQL & "           ))"
            End If

            ' Descending order puts an employee-specific row ahead of the generic 0 row, and only
            ' the first row of snpWork is read later.
            glbSQL = glbSQL & " ORDER BY CD_VINCULO_EMPREGATICIO DESC "
            If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , snpWork) = SQL_SUCCESS Then

                If Not snpWork.EOF Then
                    Exit Do
                ElseIf locSeqFeriasVencidasRescisao = 1 Then
                    Exit Do
                End If
                ' Reached only when a sequence above 1 had no row, so the next pass repeats the
                ' lookup with sequence 1. A failed query leaves the routine without folding
                ' anything.
                locSeqFeriasVencidasRescisao = 1
            Else
                Exit Sub
            End If
        Loop

        ' Takes the tpCalculo 3 rows of the calculation start month for the period's
        ' sqhabilitacaoficha. A verba must have a description containing '1P' or be in the listed
        ' codes, and it must also be personalised with tpPersonalizacao 2 or be in the listed
        ' codes. Both lists gain 1105–1108 when VerificaFuncionarioparaMedia returns True.
        glbSQL = "select FICHAFINANCEIRACALCULO.*,DsVerba  from FICHAFINANCEIRACALCULO, Verba"
        glbSQL = glbSQL & " Where cdMatricula = " & sncFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & sncFuncionario.Fields("Sqcontrato").Value
        glbSQL = glbSQL & " and DtCompetencia = #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = 3"
        glbSQL = glbSQL & " and Verba.CdVerba = FICHAFINANCEIRACALCULO.cdVerba"
        glbSQL = glbSQL & " and sqHabilitacao =" & snpWorkFerias.Fields("sqhabilitacaoficha").Value
        glbSQL = glbSQL & "  and (dsVerba like '%1P%'"
        glbSQL = glbSQL & " or Verba.CdVerba in(1101,1102,1103,1104,1431,1432,1433,1434,1250,1251"
        If CalculoMediaSalarial.VerificaFuncionarioparaMedia() Then
            glbSQL = glbSQL & ",1105,1106,1107,1108"
        End If
        glbSQL = glbSQL & "))"
        glbSQL = glbSQL & "  and (FICHAFINANCEIRACALCULO.cdVerba in(Select cdVerba from PERSONALIZACAOVERBA where tpPersonalizacao = 2)"
        glbSQL = glbSQL & "  or Verba.CdVerba in(1101,1102,1103,1104,1431,1432,1433,1434,1250,1251"
        If CalculoMediaSalarial.VerificaFuncionarioparaMedia() Then
            glbSQL = glbSQL & ",1105,1106,1107,1108"
        End If
        glbSQL = glbSQL & "))"
        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SQL_SUCCESS Then
            Do While Not glbSnapShot.EOF


                ' Each ficha row is added into the slot of its own code. Quantities, values, the
                ' auxiliary value and the base accumulate, while vlComplemento is overwritten with
                ' the row's text. Example: a 1101 row with QtMensal 30 and vlMensal 1500, added to
                ' a slot already holding 30 and 1500, leaves 60 and 3000. The same flag values are
                ' set on the target slots below.
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).qtIntegral += glbSnapShot.Fields("QtMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).QtMensal += glbSnapShot.Fields("QtMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).vlIntegral += glbSnapShot.Fields("vlMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).vlMensal += glbSnapShot.Fields("vlMensal").Value
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).vlAuxiliar += glbSnapShot.Fields("vlAuxiliar").Value
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).vlComplemento.Value = glbSnapShot.Fields("vlComplemento").Value
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).vlBaseCalculo += glbSnapShot.Fields("vlBaseCalculo").Value
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "I"
                arrayVerbaFicha(arrayVerbaApontador(glbSnapShot.Fields("cdVerba").Value).Apontador).inVerbaFeriasvencidasRescisao = -1
                '
                If Not snpWork.EOF Then
                    ' Mapping used in this block: 1101 to cd_verba_Ferias, 1102 to
                    ' cd_verba_Ferias1Terco, 1103 to cd_verba_Media, 1104 to cd_verba_Media1Terco,
                    ' and 1431–1434 to the matching _Dobro columns in the same order.
                    If glbSnapShot.Fields("cdVerba").Value = 1101 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).qtIntegral += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).QtMensal += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).vlIntegral += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).vlMensal += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).vlAuxiliar += glbSnapShot.Fields("vlAuxiliar").Value
                        ' For the cd_verba_Ferias target, the complement is rebuilt from its
                        ' accumulated qtIntegral instead of being copied. For example, 30 days
                        ' from this period plus 30 already there give "60 dias". The
                        ' cd_verba_Media target is handled the same way, while the other six
                        ' targets copy the ficha row's complement.
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).vlComplemento.Value = Trim(arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).qtIntegral) & " dias"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).vlBaseCalculo += glbSnapShot.Fields("vlBaseCalculo").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).inVerbaFeriasvencidasRescisao = -1
                    End If
                    If glbSnapShot.Fields("cdVerba").Value = 1102 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).qtIntegral += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).QtMensal += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).vlIntegral += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).vlMensal += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).vlAuxiliar += glbSnapShot.Fields("vlAuxiliar").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).vlComplemento.Value = glbSnapShot.Fields("vlComplemento").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).vlBaseCalculo += glbSnapShot.Fields("vlBaseCalculo").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).inVerbaFeriasvencidasRescisao = -1

                    End If
                    If glbSnapShot.Fields("cdVerba").Value = 1103 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).qtIntegral += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).QtMensal += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).vlIntegral += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).vlMensal += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).vlAuxiliar += glbSnapShot.Fields("vlAuxiliar").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).vlComplemento.Value = Trim(arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).qtIntegral) & " dias"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).vlBaseCalculo += glbSnapShot.Fields("vlBaseCalculo").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).inVerbaFeriasvencidasRescisao = -1
                    End If
                    If glbSnapShot.Fields("cdVerba").Value = 1104 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).qtIntegral += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).QtMensal += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).vlIntegral += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).vlMensal += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).vlAuxiliar += glbSnapShot.Fields("vlAuxiliar").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).vlComplemento.Value = glbSnapShot.Fields("vlComplemento").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).vlBaseCalculo += glbSnapShot.Fields("vlBaseCalculo").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).inVerbaFeriasvencidasRescisao = -1
                    End If
                    If glbSnapShot.Fields("cdVerba").Value = 1431 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).qtIntegral += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).QtMensal += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).vlIntegral += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).vlMensal += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).vlAuxiliar += glbSnapShot.Fields("vlAuxiliar").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).vlComplemento.Value = glbSnapShot.Fields("vlComplemento").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).vlBaseCalculo += glbSnapShot.Fields("vlBaseCalculo").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).inVerbaFeriasvencidasRescisao = -1
                    End If
                    If glbSnapShot.Fields("cdVerba").Value = 1432 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).qtIntegral += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).QtMensal += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).vlIntegral += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).vlMensal += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).vlAuxiliar += glbSnapShot.Fields("vlAuxiliar").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).vlComplemento.Value = glbSnapShot.Fields("vlComplemento").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).vlBaseCalculo += glbSnapShot.Fields("vlBaseCalculo").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).inVerbaFeriasvencidasRescisao = -1
                    End If
                    If glbSnapShot.Fields("cdVerba").Value = 1433 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).qtIntegral += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).QtMensal += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).vlIntegral += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).vlMensal += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).vlAuxiliar += glbSnapShot.Fields("vlAuxiliar").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).vlComplemento.Value = glbSnapShot.Fields("vlComplemento").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).vlBaseCalculo += glbSnapShot.Fields("vlBaseCalculo").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).inVerbaFeriasvencidasRescisao = -1
                    End If
                    If glbSnapShot.Fields("cdVerba").Value = 1434 Then
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).qtIntegral += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).QtMensal += glbSnapShot.Fields("QtMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).vlIntegral += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).vlMensal += glbSnapShot.Fields("vlMensal").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).vlAuxiliar += glbSnapShot.Fields("vlAuxiliar").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).vlComplemento.Value = glbSnapShot.Fields("vlComplemento").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).vlBaseCalculo += glbSnapShot.Fields("vlBaseCalculo").Value
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).InHabilitadoMovto.Value = "I"
                        arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).inVerbaFeriasvencidasRescisao = -1
                    End If
                End If

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            snpWork.Close()
        End If
    End Sub

    ''' <summary>
    ''' Points the eight base codes 1101–1104 and 1431–1434 at the target verbas configured for the
    ''' current sequence, which is the position of snpWorkFerias plus one. Each target slot is
    ''' marked to be written with movement 'S' and records its base code in cdverbaOrigem, and the
    ''' base slot records the target in cdverbaDestino. Unlike
    ''' subProcessaVerbaVinculoPeriodosVencidosResc, there is no fallback to sequence 1 and no
    ''' historical table, so a sequence without settings changes nothing.
    ''' </summary>
    Public Sub subAtibuiVerbaVinculoPeriodosVencidosResc()

        glbSQL = "SELECT * FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas_RESC "
        ' Same lookup as the non-retroactive branch of
        ' subProcessaVerbaVinculoPeriodosVencidosResc, with the sequence computed inline from
        ' snpWorkFerias.
        glbSQL = glbSQL & " WHERE CD_SEQUENCIA = " & snpWorkFerias.AbsolutePosition + 1
        glbSQL = glbSQL & "AND (CD_VINCULO_EMPREGATICIO=" & sncFuncionario.Fields("cdVinculoEmpresa").Value
        glbSQL = glbSQL & "   )"
        glbSQL = glbSQL & "    or (CD_VINCULO_EMPREGATICIO= 0 and CD_SEQUENCIA = " & snpWorkFerias.AbsolutePosition + 1
        glbSQL = glbSQL & " and not exists "
        glbSQL = glbSQL & "       (SELECT CD_VERBA_FERIAS_DOBRO FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas"
        glbSQL = glbSQL & "         Where CD_SEQUENCIA = " & snpWorkFerias.AbsolutePosition + 1
        glbSQL = glbSQL & "         and CD_VINCULO_EMPREGATICIO= " & sncFuncionario.Fields("cdVinculoEmpresa").Value
        glbSQL = glbSQL & "           ))"

        glbSQL = glbSQL & " ORDER BY CD_VINCULO_EMPREGATICIO DESC "
        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , , snpWork) = SQL_SUCCESS Then
            ' Only the first row is used, which by the descending order is the employee-specific
            ' one when both kinds exist.
            If Not snpWork.EOF Then
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias").Value).Apontador).cdverbaOrigem = 1101
                ' When the base code was already routed to a different target, that earlier target
                ' is switched to movement 'N' before the new one takes its place. Example: period
                ' 1 routed 1101 to verba A and period 2's settings name B, so A gets 'N', B gets
                ' 'S' and 1101's cdverbaDestino becomes B. If both periods name A, nothing is
                ' switched off.
                If arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).cdverbaDestino <> snpWork.Fields("cd_verba_Ferias").Value Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1101).Apontador).cdverbaDestino = snpWork.Fields("cd_verba_Ferias").Value

                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco").Value).Apontador).cdverbaOrigem = 1102
                If arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).cdverbaDestino <> snpWork.Fields("cd_verba_Ferias1Terco").Value Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1102).Apontador).cdverbaDestino = snpWork.Fields("cd_verba_Ferias1Terco").Value

                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media").Value).Apontador).cdverbaOrigem = 1103
                If arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).cdverbaDestino <> snpWork.Fields("cd_verba_Media").Value Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1103).Apontador).cdverbaDestino = snpWork.Fields("cd_verba_Media").Value

                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco").Value).Apontador).cdverbaOrigem = 1104
                If arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).cdverbaDestino <> snpWork.Fields("cd_verba_Media1Terco").Value Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1104).Apontador).cdverbaDestino = snpWork.Fields("cd_verba_Media1Terco").Value

                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias_Dobro").Value).Apontador).cdverbaOrigem = 1431
                If arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).cdverbaDestino <> snpWork.Fields("cd_verba_Ferias_Dobro").Value Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1431).Apontador).cdverbaDestino = snpWork.Fields("cd_verba_Ferias_Dobro").Value

                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value).Apontador).cdverbaOrigem = 1432
                If arrayVerbaFicha(arrayVerbaApontador(1432).Apontador).cdverbaDestino <> snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1432).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1432).Apontador).cdverbaDestino = snpWork.Fields("cd_verba_Ferias1Terco_Dobro").Value

                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media_Dobro").Value).Apontador).cdverbaOrigem = 1433
                If arrayVerbaFicha(arrayVerbaApontador(1433).Apontador).cdverbaDestino <> snpWork.Fields("cd_verba_Media_Dobro").Value Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1433).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1433).Apontador).cdverbaDestino = snpWork.Fields("cd_verba_Media_Dobro").Value

                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(snpWork.Fields("cd_verba_Media1Terco_Dobro").Value).Apontador).cdverbaOrigem = 1434
                If arrayVerbaFicha(arrayVerbaApontador(1434).Apontador).cdverbaDestino <> snpWork.Fields("cd_verba_Media1Terco_Dobro").Value Then
                    arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1434).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
                End If
                arrayVerbaFicha(arrayVerbaApontador(1434).Apontador).cdverbaDestino = snpWork.Fields("cd_verba_Media1Terco_Dobro").Value
            End If
            snpWork.Close()
        End If
    End Sub
    ''' <summary>
    ''' Drives the Férias Vencidas rescission calculation for the current employee. It clears the
    ''' month's tpCalculo 3 rows, then runs the employee calculation in passes until the period
    ''' flags are off or the Loop Until condition on GlcTipoCalculo and GlcOpcaoCalculo holds. Each
    ''' outer pass may itself repeat the calculation while a pensão IRRF aliquota stays positive.
    ''' GlfProcessaFeriasVencidasResc and GlfRecalculoparaMedias are read here but set elsewhere;
    ''' this routine only clears them once the last period is reached.
    ''' </summary>
    Public Sub subCalculoFeriasVencidasRescisao(ByVal PForm As Object,
                                                ByVal dadosSelecaoFuncionario As Seleciona)
        locProcessaFeriasVencidas = -1 'controle para excluir os períodos vencidos na fichagravada depois da rotina subProcessaVerbaVinculoPeriodosVencidosResc
        'obs. Para o parametro rescisão diretamente para férias o SQL armazena sqHabilitacao = 0. Mesmo tendo habilitacao armazenada.
        Call subDeletaFichaFinanceiraCalculo()
        ' Processing setup runs once, before any pass; subTrataVariaveisProcessamentoFinal closes
        ' each outer pass.
        subTrataVariaveisProcessamentoInicio(PForm)
        Do
            ' A cancelled calculation leaves the outer loop before anything else in the pass runs.
            If funTrataCalculoCancelado(PForm, dadosSelecaoFuncionario, False) Then
                Exit Do
            End If
            ' IRRF aliquotas and the media container are reset once per outer pass, not per inner
            ' pass, so the pensão aliquotas tested at the end of an inner pass are not cleared
            ' before the next inner pass.
            SubZeraVariaveisAliquotaIRRF()
            CalculoMediaSalarial.InicializaContainerMediaSalarial()

            Do
                ' Totals, start-of-calculation variables and the calendar are reset at the start
                ' of every inner pass.
                ZeraVerbasTotais()

                subZeraVariaveisInicioCalculo()

                subAtribuiCalendarioInicioCalculo()

                ' When the employee fails the loop check, the inner loop ends and the pass goes on
                ' to its final processing.
                If funCriticaLoopFuncionario() Then
                    Exit Do
                End If

                ' The folha complementar setup is called only when the rescission setup returns 0,
                ' and its own result is not used.
                If funTrataRescindidoProcessaInicioCalculo() = 0 Then
                    If funTrataFolhaComplementarInicioCalculo() Then
                    End If
                End If
                ' ProcessaFuncionario runs only while glcIgnoraCalculo is 0. If it becomes -1, the
                ' whole routine ends at once, skipping the final processing and the flag handling.
                If glcIgnoraCalculo = 0 Then
                    ProcessaFuncionario(dadosSelecaoFuncionario, False, False, Nothing, Nothing)
                End If
                If glcIgnoraCalculo = -1 Then
                    Exit Sub
                End If
                ' The inner pass repeats, with the verba array cleared, while any of the three
                ' pensão IRRF aliquotas is positive; with all three at 0 or below, it ends after
                ' one run.
                If GlfAliquotaIRRFPensaoFolha > 0 Or GlfAliquotaIRRFPensaoFerias > 0 Or GlfAliquotaIRRFPensaoDecimo > 0 Then : Else
                    Exit Do
                End If
                LimpaArrayVerbaFicha()
            Loop

            ' Final processing runs after every outer pass, before the flags decide whether
            ' another pass is needed.
            Call subTrataVariaveisProcessamentoFinal()
            'Condição para forçar recalculo para médias
            If (Not GlfProcessaFeriasVencidasResc) And (Not GlfRecalculoparaMedias) Then
                ' Not is applied to both flags, so the loop is left when each holds 0 or False.
                Exit Do
            End If
            'deve sair somente apos ter todas verbas corretas. Somente para uma única competencia.
            'Como saber que é o último período. Na rotina de ferias pode ficar uma sqHabilitacao pulada 1 2 3 5.
            'ele zera(locProcessaFeriasVencidas = 0) a condição para forçar recalculo para médias somente na variável sqHabilitacaoficha for menor que Maior PeriodosVencidosResc
            If locProcessaFeriasVencidas = 0 Then
            Else
                ' While the period flag is still -1, the flags stay set as long as
                ' GLFsqHabilitacaoFerias is below nrPeriodosVencidosResc or a media recalculation
                ' is asked for. Example: with 3 vencidas periods, the passes at habilitação 1 and
                ' 2 carry on, and at 3 the flags are cleared. The next pass then leaves at the
                ' check above, unless the calculation sets the flags again.
                If (GLFsqHabilitacaoFerias < sncFuncionario.Fields("nrPeriodosVencidosResc").Value) Or GlfRecalculoparaMedias = True Then
                Else
                    locProcessaFeriasVencidas = 0 'controle para excluir os períodos vencidos na fichagravada depois da rotina subProcessaVerbaVinculoPeriodosVencidosResc
                    GlfProcessaFeriasVencidasResc = 0
                    GlfRecalculoparaMedias = False
                End If
            End If
        Loop Until GlcTipoCalculo = 2 And (GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 4)
    End Sub

    ''' <summary>
    ''' Deletes every tpCalculo 3 row of FichaFinanceiraCalculo for the employee's contract in the
    ''' rescission month, whatever its sqHabilitacao, so a new run starts from an empty month. The
    ''' month comes from dtcalcrescisao when it holds a date, and from dtRescisao otherwise. A
    ''' failed delete is ignored.
    ''' </summary>
    Public Sub subDeletaFichaFinanceiraCalculo()

        glbSQL = "Delete * from FichaFinanceiraCalculo"
        glbSQL = glbSQL & " where cdMatricula = " & sncFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & "   and sqContrato = " & sncFuncionario.Fields("Sqcontrato").Value
        If VB6Methods.IsDate6(sncFuncionario.Fields("dtcalcrescisao").Value) Then
            ' The date is cut to month and year, prefixed with '01' and reformatted month-first
            ' for the # literal, so any day of the month selects the first-day competence.
            glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6("01" & "/" & VB6Methods.Format6(sncFuncionario.Fields("dtcalcrescisao").Value, "mm/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6("01" & "/" & VB6Methods.Format6(sncFuncionario.Fields("dtRescisao").Value, "mm/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        End If
        glbSQL = glbSQL & "   and tpCalculo = 3"
        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then
        End If
    End Sub
    ''' <summary>
    ''' Queues glbSQL in a batch of commands separated by '; '. The batch is sent when more than 40
    ''' commands are queued, that is on the 41st, and the counter and buffer are reset even if the
    ''' send fails. The caller must send whatever is left after its last call. Example: 100 commands
    ''' go out as 41, then 41, then a final 18 sent by the caller.
    ''' </summary>
    Private Sub TrataComandosSQL(ByRef pComandosSQL As String, ByRef pTotalComandos As Short)
        pComandosSQL &= glbSQL & "; "
        pTotalComandos += 1
        If pTotalComandos > 40 Then
            If supCreateRecordset(pComandosSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then

            End If
            pTotalComandos = 0
            pComandosSQL = ""
        End If
    End Sub
    ''' <summary>
    ''' Writes arrayVerbaFicha to FichaFinanceiraCalculo for the current employee inside one
    ''' transaction. It copies the parameter bag into module fields, logs some checks to file number
    ''' 1, picks the payment date and deletes the competence's habilitação 0 rows. Then, for each
    ''' verba, it decides whether to write it and emits up to three rows through
    ''' sp_InsereFichaFinanceiraCalculo: 'B' for the main values, 'C' for vlIntegralC and 'D' for
    ''' vlIntegralD. Listed verbas of multi-contract employees also keep one shared row per person
    ''' in LocnmTabelaMultiContrato. Inserts are batched through TrataComandosSQL and flushed before
    ''' the commit.
    ''' </summary>
    Public Sub subGravaFichaFinanceiraCalculo(ByVal pParametros As Object)
        Dim lcPercInssPessoa As Double
        Dim lcTpCalculo As Short
        Dim lcSqHabilitacao As Short
        Dim lcIncluirVerba As Short
        Dim lcVerbaCancelada As Short
        Dim lcVerbaRescisaoFaltaAfast As String = ""
        Dim guiaGPS(VB6ArrayMethods.UBound6(GlbVerbasFundoPrev, 1)) As guiaGRPM

        Dim i As Integer, lcComandosSQL As String = ""
        Dim lcTotalComandos As Short
        Dim lcVlSlrIntegralParaMedia As Double
        Dim locIdCalculoRetroFuncionario As Integer

        ' These fields are refreshed from the bag on every call, so their values reflect the
        ' current employee's parameters.
        locDtPagtoFolha = CType(pParametros("locDtPagtoFolha"), String)
        locDtPagtoFerias = CType(pParametros("locDtPagtoFerias"), String)
        locDtPagto13Slr = CType(pParametros("locDtPagto13Slr"), String)
        locinGravouVerbaPessoa = CType(pParametros("locinGravouVerbaPessoa"), Short)
        locinIncidenciaPessoa = CType(pParametros("locinIncidenciaPessoa"), Short)
        ArrayVerbasII_IF = CType(pParametros("ArrayVerbasII_IF"), String)
        locInSaldoSalario = CType(pParametros("locInSaldoSalario"), String)
        locTpAvisoPrevio = CType(pParametros("locTpAvisoPrevio"), String)
        locinPgtoSalarioMesFerias = CType(pParametros("locinPgtoSalarioMesFerias"), String)
        locFeriasNaFolha = CType(pParametros("locFeriasNaFolha"), String)
        locTemAfastMaternidadeMes = CType(pParametros("locTemAfastMaternidadeMes"), Short)
        locFerias2p = CType(pParametros("locFerias2p"), Short)
        LocnmTabelaMultiContrato = CType(pParametros("LocnmTabelaMultiContrato"), String)
        locDtCompetFichaDe = CType(pParametros("locDtCompetFichaDe"), String)
        LocMaiorPercentualINSS = CType(pParametros("LocMaiorPercentualINSS"), Double)
        LocInMultiContrato = CType(pParametros("LocInMultiContrato"), Short)
        locdtVerbasPagtoPPR = CType(pParametros("locdtVerbasPagtoPPR"), String)
        ' Val gives 0 for a non-numeric id, and any id of 0 or less is written as NULL in the last
        ' procedure argument.
        locIdCalculoRetroFuncionario = Val(pParametros("IdCalculoRetroFuncionario"))

        ' A positive 3174 value is always written. A value outside the employee's VlPiso–VlTeto
        ' range is only logged to file number 1, which must already be open, and the value itself
        ' is left unchanged.
        If arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlIntegral > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).inGravaFicha.Value = "S"
            If arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlIntegral < sncFuncionario.Fields("VlPiso").Value _
                    Or arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlIntegral > sncFuncionario.Fields("VlTeto").Value Then
                VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario.Fields("cdMatricula").Value) & "/" & VB6Methods.Str6(sncFuncionario.Fields("Sqcontrato").Value) _
                         & " vl.3174 (" & arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlIntegral & ") Fora do Piso/Teto Vínculo")
            End If
        End If


        ' For TpPagamento 'M', a difference between positive 1297 and 1295 values is logged as a
        ' change of monthly salary; nothing else depends on this check.
        If sncFuncionario.Fields("TpPagamento").Value = "M" Then
            If arrayVerbaFicha(arrayVerbaApontador(1297).Apontador).vlIntegral > 0 And arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).vlIntegral > 0 Then
                If arrayVerbaFicha(arrayVerbaApontador(1297).Apontador).vlIntegral <> arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).vlIntegral Then
                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario.Fields("cdMatricula").Value) & "/" & VB6Methods.Str6(sncFuncionario.Fields("Sqcontrato").Value) _
                             & " Alteração Slr.Mensal => Atual (" & VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1297).Apontador).vlIntegral, "0.00", 0, 0) _
                             & ") => Anterior (" & VB6Methods.Format6(arrayVerbaFicha(arrayVerbaApontador(1295).Apontador).vlIntegral, "0.00", 0, 0) & ")")
                End If
            End If
        End If

        ' A positive 1005 vlMensal is logged with the rescission message when glcDtRescisao is a
        ' date and glcRegistroResc is True, or with the complementar message for tipo 10. In any
        ' other case it is not logged.
        If arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlMensal > 0 Then
            If VB6Methods.IsDate6(glcDtRescisao) And glcRegistroResc = True Then
                VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario.Fields("cdMatricula").Value) & "/" & VB6Methods.Str6(sncFuncionario.Fields("Sqcontrato").Value) _
                         & " Saldo Negativo na Rescisão= " & arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlMensal)
            ElseIf GlcTipoCalculo = 10 Then
                VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario.Fields("cdMatricula").Value) & "/" & VB6Methods.Str6(sncFuncionario.Fields("Sqcontrato").Value) _
                         & " Saldo Negativo na Complementar= " & arrayVerbaFicha(arrayVerbaApontador(1005).Apontador).vlMensal)
            End If
        End If

        ' Everything from here to supCommitTrans runs in one transaction: the deletes, the
        ' multi-contract inserts and updates, and the batched inserts.
        supBeginTrans()

        'Bonificação existe na falta ou afastamento dentro das férias então tem que aparcer no plano de férias.
        Select Case GlcTipoCalculo
            ' Tipos 1, 2 and 8–11 use the folha date, tipo 3 the férias date, and tipos 5–7 the
            ' 13Slr date.
            Case 1, 2, 8, 9, 10, 11
                locDtPagtoIR = locDtPagtoFolha
            Case 3
                locDtPagtoIR = locDtPagtoFerias
            Case 5, 6, 7
                locDtPagtoIR = locDtPagto13Slr
        End Select
        locinGravouVerbaPessoa = 0
        ' The scan runs only when incidence by person is on (-1) and the employee has another
        ' contract. It stops at the first listed verba whose pointed slot has inValorPessoa -1. It
        ' starts at index 1, so slot 0 is never examined.
        If locinIncidenciaPessoa = -1 And sncFuncionario.Fields("temOutroContrato").Value > 0 Then
            For i = 1 To VB6ArrayMethods.UBound6(arrayVerbaFicha, 1)
                If (InStr(ArrayVerbasII_IF, VB6Methods.Format6(arrayVerbaFicha(i).cdVerba, "0000", 0, 0)) > 0 And arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).Apontador).inValorPessoa = -1) And sncFuncionario.Fields("temOutroContrato").Value > 0 Then
                    locinGravouVerbaPessoa = True
                    Exit For
                End If
            Next
        End If
        'cria rotina de gravação
        glbSQL = "Delete * from FichaFinanceiraCalculo"
        ' Clears this competence's tpCalculo 3 rows of habilitação 0, the kind the cancelled-verba
        ' path writes, so a rewrite does not duplicate them. Rows of other habilitações stay.
        glbSQL = glbSQL & " where cdMatricula = " & sncFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & "   and sqContrato = " & sncFuncionario.Fields("Sqcontrato").Value
        glbSQL = glbSQL & "   and dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and tpCalculo = 3"
        glbSQL = glbSQL & "   and sqHabilitacao = 0"
        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then
        End If
        ' Each slot from 1 to the upper bound is handled once. lcIncluirVerba, lcVerbaCancelada
        ' and the falta/afast marker are reset for every slot, while lcTpCalculo and
        ' lcSqHabilitacao keep their last values from slot to slot.
        For i = 1 To VB6ArrayMethods.UBound6(arrayVerbaFicha, 1)
            lcIncluirVerba = 0
            lcVerbaCancelada = 0
            lcVerbaRescisaoFaltaAfast = ""
            ' The 'F' marker set here later makes the 'C' and 'D' rows carry 'T' instead of 'S' as
            ' their movement flag.
            If arrayVerbaFicha(i).inVerbaFeriasFaltaAfast_FolhaCompl = 2 Then '<- É FALTA/AFAST DO PERIODO AQUISITIVO FÉRIAS NA ROTINA RESCISSÃO converte inHabilitadoMovto em intipoPagamento
                lcVerbaRescisaoFaltaAfast = "F"
                arrayVerbaFicha(i).InHabilitadoMovto.Value = "T"
            End If

            'obs. manter tudo no arrayVerbaFicha
            If (arrayVerbaFicha(i).inGravaFichaProcesso.Value = "S") And (arrayVerbaFicha(i).vlMensal = 0 And arrayVerbaFicha(i).vlTemporario = 0) Then
                ' A verba flagged for writing by the process is still written when both vlMensal
                ' and vlTemporario are 0, so it appears in the ficha with zero values.
                arrayVerbaFicha(i).inGravaFicha.Value = "S"
            End If


            ' A category 'F' verba whose formula ends with the marker 'CD000400 # ' and contains
            ' one of the three listed fragments is kept out of the ficha. A later rule can still
            ' set inGravaFicha back to 'S'.
            If Right(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).ApontadorVerbaSequencia).dsFormula, 11) = "CD000400 # " And arrayVerbaFicha(i).TpCategoria.Value = "F" Then
                If (InStr(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).ApontadorVerbaSequencia).dsFormula, "& + @$VS01,00000@? & - VB126900 / @$VS100,00000@? *") > 0 Or InStr(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).ApontadorVerbaSequencia).dsFormula, "& + @$VS01,00000@? & - VB127000 / @$VS100,00000@? *") > 0 Or InStr(arrayVerbaSequencia(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).ApontadorVerbaSequencia).dsFormula, "& + @$VS01,00000@? & - VB127100 / @$VS100,00000@? *") > 0) Then
                    arrayVerbaFicha(i).inGravaFicha.Value = "N"
                End If
            End If

            ' A verba flagged for monthly critique is logged to file 1 with its abbreviated
            ' description whenever vlMensal is positive; this does not affect writing.
            If (arrayVerbaFicha(i).inCriticasMensais.Value = "S" And arrayVerbaFicha(i).vlMensal > 0) Then
                VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(sncFuncionario.Fields("cdMatricula").Value) & "/" & VB6Methods.Str6(sncFuncionario.Fields("Sqcontrato").Value) _
                         & " ==> CRITICA MENSAL: " & BuscaDescricao("Verba", arrayVerbaFicha(i).cdVerba, "cdVerba", "dsAbreviada", ""))
            End If
            '
            If arrayVerbaFicha(i).TpCategoria.Value = "F" Then
                ' For category 'F', a system verba that is to be written with only a temporary
                ' value gets that value as vlMensal. Example: vlMensal 0 and vlTemporario 200
                ' become vlMensal 200.
                If arrayVerbaFicha(i).vlMensal = 0 And arrayVerbaFicha(i).vlTemporario > 0 Then
                    If arrayVerbaFicha(i).inGravaFicha.Value = "S" And EhVerbaSistema((arrayVerbaFicha(i).cdVerba)) Then
                        arrayVerbaFicha(i).vlMensal = arrayVerbaFicha(i).vlTemporario
                    End If
                End If
            Else 'c/ exceção especificada na linha abaixo
                ' Verbas of other categories that are still enabled for processing (anything but
                ' 'N') are not written by the main path. Those with vlMensal 0 and a positive
                ' vlTemporario are marked cancelled and may come back through the path at
                ' proximaVerba. All others are simply skipped, and so are cancelled-looking ones
                ' under saldo 'S', aviso 'T', processo 'R' and a zero 1109 value.
                If (arrayVerbaFicha(i).inHabilitadoProcesso.Value <> "N") _
                           Then
                    If Not (arrayVerbaFicha(i).vlMensal = 0 And arrayVerbaFicha(i).vlTemporario > 0) Or (locInSaldoSalario = "S" And locTpAvisoPrevio = "T" And arrayVerbaFicha(i).inHabilitadoProcesso.Value = "R" And arrayVerbaFicha(arrayVerbaApontador(1109).Apontador).vlMensal = 0) Then
                        GoTo proximaVerba
                    End If
                    lcVerbaCancelada = -1
                    GoTo proximaVerba
                End If
            End If

            ' This Select Case sets lcIncluirVerba, which later decides between writing a 'B' row
            ' and going straight to the 'C' and 'D' rows. The first two groups of codes are always
            ' written, whatever their flags.
            Select Case arrayVerbaFicha(i).cdVerba
                Case 1013
                    arrayVerbaFicha(i).inGravaFicha.Value = "S"
                    lcIncluirVerba = -1
                Case 1017, 1155, 1156, 1157, 1198, 1241, 1297, 2100, 3242, 3243, 3244
                    arrayVerbaFicha(i).inGravaFicha.Value = "S"
                    lcIncluirVerba = -1
                ' 1004 and 1166 need a complement text. When they have one they are written, but
                ' they count as included only when neither vlMensal nor vlIntegralC holds a value.
                Case 1004, 1166
                    If Trim(arrayVerbaFicha(i).vlComplemento.Value) = "" Then 'pode ter fração
                        GoTo proximaVerba
                    Else
                        arrayVerbaFicha(i).inGravaFicha.Value = "S"
                        If arrayVerbaFicha(i).vlMensal = 0 And arrayVerbaFicha(i).vlIntegralC = 0 Then 'Não é no salario, 1850 ou 1851 é pago complementar no salário
                            lcIncluirVerba = -1
                        End If
                    End If
                ' This group, like the two that follow, is written and included only when
                ' vlIntegral is positive. With vlIntegral 0, these codes follow the general flags.
                Case 1003, 1276, 1277, 1278, 1279, 1281, 1282, 1283, 1284
                    If arrayVerbaFicha(i).vlIntegral > 0 Then
                        arrayVerbaFicha(i).inGravaFicha.Value = "S"
                        lcIncluirVerba = -1
                    End If
                Case 1280, 1287, 1288, 1289, 1290, 1291, 1292, 1293, 1294
                    If arrayVerbaFicha(i).vlIntegral > 0 Then
                        arrayVerbaFicha(i).inGravaFicha.Value = "S"
                        lcIncluirVerba = -1
                    End If
                Case 1302 'gravada obrigatoriamente como 3 parcela 5006
                    If arrayVerbaFicha(i).vlIntegral > 0 Then
                        arrayVerbaFicha(i).inGravaFicha.Value = "S"
                        lcIncluirVerba = -1
                    End If
                Case Else
                    ' Calendar verbas of category 'F' are included when vlIntegral is positive;
                    ' every other verba in this branch keeps lcIncluirVerba at 0.
                    If arrayVerbaFicha(i).inVerbaCalendario = -1 And arrayVerbaFicha(i).TpCategoria.Value = "F" Then
                        If arrayVerbaFicha(i).vlIntegral > 0 Then
                            arrayVerbaFicha(i).inGravaFicha.Value = "S"
                            lcIncluirVerba = -1
                        End If 'comando grava verba 1003 uma vez que inGravaFicha.Value <> S
                    Else
                        '
                        If Not (GlcTipoCalculo > 9 Or (GlcTipoCalculo = 9 And GlcOpcaoCalculo = 3)) Then
                            'Exceção para pensão sobre saldo salário na rescisão paga férias acrescentado 3M por estar zerado na geração de férias..
                            'o que pode atrapalhar os arredondamentos da pensão.
                            'revisar quando achar que condição de calculo diferente de, pois n rescisão complementar, banco dhoras, e mensalidade de vt antecipado são 3M.
                            If arrayVerbaFicha(i).inVerbaPensao = 1 Then
                                If (locinPgtoSalarioMesFerias = "S" And arrayVerbaFicha(arrayVerbaApontador(1359).Apontador).vlMensal = 0 And arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal = 0 And (GlcTipoCalculo = 9 Or GlcTipoCalculo = 1) And arrayVerbaFicha(arrayVerbaApontador(1013).Apontador).vlMensal = 0) = False Then
                                    If GlcTipoCalculo = 9 Then
                                        If arrayVerbaFicha(arrayVerbaApontador(1359).Apontador).vlMensal <= 0 Then
                                            Exit Select
                                        End If
                                    Else
                                        If arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal <= 0 Then
                                            Exit Select 'Era um QA anterior o in solic é q o funcionário recebia ferias prop.
                                        End If
                                    End If
                                End If
                            ElseIf arrayVerbaFicha(i).inVerbaPensao = 2 Then
                                If GlcTipoCalculo = 9 Then
                                    If arrayVerbaFicha(arrayVerbaApontador(1091).Apontador).vlMensal <= 0 OrElse Not CBool(locFeriasNaFolha) Then 'FérSldMens, impede que elas seja gravadas no GuiaInss, GuiFgts e FGTSArquivo
                                        Exit Select 'As vezes ferias estavam zeradas junto com o GuiaInss e no arquivo era desprezada
                                    End If
                                Else
                                    If arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal <= 0 Then
                                        Exit Select 'As vezes ferias estavam zeradas junto com o GuiaInss e no arquivo era desprezada
                                    End If
                                End If

                            ElseIf arrayVerbaFicha(i).inVerbaPensao = 3 Then
                                If GlcTipoCalculo = 9 Then
                                    If arrayVerbaFicha(arrayVerbaApontador(1151).Apontador).vlMensal <= 0 Then
                                        Exit Select 'Saldo 13 salario
                                    End If
                                Else
                                    If arrayVerbaFicha(arrayVerbaApontador(1245).Apontador).vlMensal <= 0 Then
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select

            ' Pensão verbas are always written.
            If arrayVerbaFicha(i).tpPensao > 0 Then
                arrayVerbaFicha(i).inGravaFicha.Value = "S"
            End If

            ' Verbas of every category other than 'F' are written too; they reach this point only
            ' with inHabilitadoProcesso 'N', because the check above sent all others to
            ' proximaVerba.
            If arrayVerbaFicha(i).TpCategoria.Value <> "F" Then
                arrayVerbaFicha(i).inGravaFicha.Value = "S"
            End If

            ' Skipped verbas reach proximaVerba with lcVerbaCancelada at 0, so nothing is written
            ' for them.
            If arrayVerbaFicha(i).inGravaFicha.Value <> "S" Then
                GoTo proximaVerba
            End If

            ' For tipo 9, a ponto period ending before the reference start means a retroactive
            ' run, so the rows go out as tpCalculo 10 with glcSqRetroativa. Otherwise tipo 9
            ' always uses habilitação 1, and other tipos use glcSqHabilitacao. The dates are
            ' compared as 'yyyy/mm/dd' strings, whose text order matches date order.
            If GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
                lcTpCalculo = 10
                lcSqHabilitacao = glcSqRetroativa
            Else
                lcTpCalculo = GlcTipoCalculo
                If GlcTipoCalculo = 9 Then
                    lcSqHabilitacao = 1
                Else
                    lcSqHabilitacao = glcSqHabilitacao
                End If
            End If

            ' The media column defaults to vlMedia. The option branches below may put vlIntegral
            ' there instead and then zero vlIntegral, which leaves the amount only in the media
            ' column.
            lcVlSlrIntegralParaMedia = arrayVerbaFicha(i).vlMedia
            'rotina de multi-contrato
            If arrayVerbaFicha(i).inValorPessoa = 2 Or arrayVerbaFicha(i).vlMensal > 0 Then
            ElseIf arrayVerbaFicha(i).inOpcoesVerba(2) = -1 And sncFuncionario.Fields("TemFerias").Value <> 0 Then
                'Tem q ter gravado a media na ficha anteriomente.no arrayVerbaFicha e q parametro não pode pagar salário antes das férias.
                lcVlSlrIntegralParaMedia = arrayVerbaFicha(i).vlIntegral
                ' With option 2 and an employee with férias, a zero vlIntegral means there is no
                ' 'B' row. The verba goes to its 'C' row when option 9 is set and vlIntegralC is
                ' positive, and is skipped otherwise.
                If lcVlSlrIntegralParaMedia = 0 Then
                    If arrayVerbaFicha(i).inOpcoesVerba(9) And arrayVerbaFicha(i).vlIntegralC > 0 Then 'historicamente vlmedia pagamento atrasado do salario nas ferias ainda é carregado no salariod
                        'faz parte do período das ferias
                        GoTo gravaVerbaIntegralC
                    Else
                        'Nã há mais verbas de proporcionalidade para não pagar salário gradativo históricamente esta verba esta completa.com código zero.
                        GoTo proximaVerba
                    End If
                Else
                    arrayVerbaFicha(i).vlIntegral = 0
                End If
            ElseIf arrayVerbaFicha(i).inOpcoesVerba(12) = -1 And locTemAfastMaternidadeMes Then
                ' Option 12 in a month with maternity leave works the same way, but without the
                ' fallback to the 'C' row.
                lcVlSlrIntegralParaMedia = arrayVerbaFicha(i).vlIntegral
                If lcVlSlrIntegralParaMedia = 0 Then
                    'não usado em salário gradativo
                    GoTo proximaVerba
                Else
                    arrayVerbaFicha(i).vlIntegral = 0
                End If
            ElseIf lcIncluirVerba = 0 Then
                ' Reached only with vlMensal 0 and inValorPessoa other than 2: a verba the Select
                ' Case did not include gets no 'B' row and goes straight to its 'C' and 'D' rows.
                GoTo gravaVerbaIntegralC
            ElseIf arrayVerbaFicha(i).vlTemporario > 0 Then
                lcVerbaCancelada = -1
            End If
' The cancelled-verba path jumps back to this label to write the verba again, with habilitação 0
' and vlMensal taken from vlTemporario.
subGravaFichaFinanceiraCalculo:
            ' Multi-contract handling applies to verbas listed in ArrayVerbasII_IF when the
            ' employee has a multi-contract or locFerias2p is set. The complement must also be
            ' numeric, or the verba must be a per-person value of someone with another contract.
            If (InStr(ArrayVerbasII_IF, VB6Methods.Format6(arrayVerbaFicha(i).cdVerba, "0000", 0, 0)) > 0) And (sncFuncionario.Fields("TemMultiContrato").Value > 0 Or locFerias2p) And (VB6Methods.IsNumeric6(arrayVerbaFicha(i).vlComplemento.Value) Or (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).Apontador).inValorPessoa = -1 And (sncFuncionario.Fields("temOutroContrato").Value > 0))) Then
                ' When incidence by person is off and cdCI is 0, the person's 1024 percentage for
                ' this competence and tpCalculo is copied into the complement of 1110 and 1160,
                ' provided it is positive. A missing 1024 row leaves lcPercInssPessoa as it was.
                If Not locinIncidenciaPessoa Then
                    If sncFuncionario.Fields("cdCI").Value = 0 Then
                        glbSQL = " Select * from " & LocnmTabelaMultiContrato
                        glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario.Fields("CdPessoa").Value
                        glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                        glbSQL = glbSQL & "   and tpcalculo =" & lcTpCalculo
                        glbSQL = glbSQL & "   and cdVerba = 1024"
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) <> SQL_SUCCESS Then
                        End If
                        If Not glbSnapShot.EOF Then
                            lcPercInssPessoa = glbSnapShot.Fields("VlPercentual").Value
                        End If
                        glbSnapShot.Close()
                        If (arrayVerbaFicha(i).cdVerba = 1110 Or arrayVerbaFicha(i).cdVerba = 1160) And lcPercInssPessoa > 0 Then
                            arrayVerbaFicha(i).vlComplemento.Value = lcPercInssPessoa
                        End If
                    End If
                End If

                ' lcinSalvouValorPessoa says whether this verba may create or raise the person's
                ' row. That is always the case for per-person values (inValorPessoa -1). It is
                ' also the case for 1024, 1110, 1127 and 1160 when incidence by person is off and
                ' cdCI is 0.
                Dim lcinSalvouValorPessoa As Short = 0
                If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).Apontador).inValorPessoa = -1 Then
                    lcinSalvouValorPessoa = -1
                Else
                    If locinIncidenciaPessoa = 0 Then
                        If sncFuncionario.Fields("cdCI").Value = 0 Then
                            Select Case arrayVerbaFicha(i).cdVerba
                                Case 1024, 1110, 1127, 1160
                                    lcinSalvouValorPessoa = -1
                                Case Else

                            End Select
                        End If
                    End If
                End If
                ' The table keeps one row per person, competence, tpCalculo and verba across all
                ' contracts. The first contract to write inserts the row, and later contracts can
                ' only raise its VlPercentual.
                glbSQL = " Select * from " & LocnmTabelaMultiContrato
                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario.Fields("CdPessoa").Value
                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                glbSQL = glbSQL & "   and tpcalculo =" & lcTpCalculo
                glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaFicha(i).cdVerba
                If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) <> SQL_SUCCESS Then
                End If
                If glbSnapShot.EOF Then
                    'gravar apenas 1 reg. para cada verba por COMPETENCIA do fichacalculo para isso os alterados são excluidos no fim.
                    If lcinSalvouValorPessoa = -1 Then
                        glbSQL = "Insert into " & LocnmTabelaMultiContrato
                        glbSQL = glbSQL & " (cdPessoa,"
                        glbSQL = glbSQL & "dtCompetencia,"
                        glbSQL = glbSQL & "tpCalculo,"
                        glbSQL = glbSQL & "cdVerba,"
                        glbSQL = glbSQL & "VlPercentual,"
                        glbSQL = glbSQL & "inPrimeira,"
                        glbSQL = glbSQL & "inUnico) Values ("

                        glbSQL = glbSQL & sncFuncionario.Fields("CdPessoa").Value
                        glbSQL = glbSQL & ",#" & locDtCompetFichaDe & "#"
                        glbSQL = glbSQL & "," & lcTpCalculo
                        glbSQL = glbSQL & "," & arrayVerbaFicha(i).cdVerba
                        ' Per-person values store vlIntegral and always inPrimeira 0. Other verbas
                        ' store the complement and get inPrimeira 1 only when it equals
                        ' LocMaiorPercentualINSS. inUnico starts at 1 and drops to 0 once another
                        ' contract raises the value.
                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).Apontador).inValorPessoa = -1 Then
                            glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlIntegral)
                        Else
                            glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlComplemento.Value)
                        End If

                        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).Apontador).inValorPessoa = -1 Then 'o zero para ejtar grav. o percentual do INSS no ultimo contrato.
                            glbSQL = glbSQL & ",0"
                        Else
                            If LocMaiorPercentualINSS = arrayVerbaFicha(i).vlComplemento.Value Then
                                glbSQL = glbSQL & ",1"
                            Else
                                glbSQL = glbSQL & ",0"
                            End If
                        End If
                        glbSQL = glbSQL & ",1"
                        glbSQL = glbSQL & ")"
                        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then

                        End If
                    End If
                Else
                    ' Only a larger value replaces the stored one. Example: a row saved at 8 by
                    ' one contract and a second contract computing 9 becomes 9 with inUnico 0,
                    ' while a second contract computing 7 leaves it at 8.
                    If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(i).cdVerba).Apontador).inValorPessoa = -1 Then
                        If (arrayVerbaFicha(i).vlIntegral) > CDbl(glbSnapShot.Fields("VlPercentual").Value) Then
                            glbSQL = " Update " & LocnmTabelaMultiContrato
                            glbSQL = glbSQL & " set VlPercentual =" & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlIntegral)
                            glbSQL = glbSQL & ", inUnico = 0"
                            glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario.Fields("CdPessoa").Value
                            glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                            glbSQL = glbSQL & "   and tpcalculo =" & lcTpCalculo
                            glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaFicha(i).cdVerba
                            If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then

                            End If
                        End If
                    Else
                        If CDbl(arrayVerbaFicha(i).vlComplemento.Value) > CDbl(glbSnapShot.Fields("VlPercentual").Value) And lcinSalvouValorPessoa Then
                            glbSQL = " Update " & LocnmTabelaMultiContrato
                            glbSQL = glbSQL & " set VlPercentual =" & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlComplemento.Value)
                            glbSQL = glbSQL & ", inUnico = 0"
                            glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario.Fields("CdPessoa").Value
                            glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                            glbSQL = glbSQL & "   and tpcalculo =" & lcTpCalculo
                            glbSQL = glbSQL & "   and cdVerba =" & arrayVerbaFicha(i).cdVerba
                            If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then

                            End If
                            ' Raising 1024 also raises 1110, 1160 and 1208 to the same percentage.
                            ' Raising 1110 raises 1160, and raising 1127 raises 1161 and 1199, so
                            ' linked rows follow their source upward.
                            If arrayVerbaFicha(i).cdVerba = 1024 And lcinSalvouValorPessoa Then
                                glbSQL = " Update " & LocnmTabelaMultiContrato
                                glbSQL = glbSQL & " set VlPercentual =" & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlComplemento.Value)
                                glbSQL = glbSQL & ", inUnico = 0"
                                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario.Fields("CdPessoa").Value
                                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                                glbSQL = glbSQL & "   and tpcalculo =" & lcTpCalculo
                                glbSQL = glbSQL & "   and cdVerba in(1110,1160,1208)"
                                If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then

                                End If
                            ElseIf arrayVerbaFicha(i).cdVerba = 1110 And lcinSalvouValorPessoa Then
                                glbSQL = " Update " & LocnmTabelaMultiContrato
                                glbSQL = glbSQL & " set VlPercentual =" & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlComplemento.Value)
                                glbSQL = glbSQL & ", inUnico = 0"
                                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario.Fields("CdPessoa").Value
                                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                                glbSQL = glbSQL & "   and tpcalculo =" & lcTpCalculo
                                glbSQL = glbSQL & "   and cdVerba = 1160"
                                If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then

                                End If
                            ElseIf arrayVerbaFicha(i).cdVerba = 1127 And lcinSalvouValorPessoa Then
                                glbSQL = " Update " & LocnmTabelaMultiContrato
                                glbSQL = glbSQL & " set VlPercentual =" & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlComplemento.Value)
                                glbSQL = glbSQL & ", inUnico = 0"
                                glbSQL = glbSQL & " where cdPessoa =" & sncFuncionario.Fields("CdPessoa").Value
                                glbSQL = glbSQL & "   and dtCompetencia =#" & locDtCompetFichaDe & "#"
                                glbSQL = glbSQL & "   and tpcalculo =" & lcTpCalculo
                                glbSQL = glbSQL & "   and (cdVerba = 1161 or cdVerba = 1199)"
                                If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then

                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' For an employee with temOutroContrato 1, verbas with a per-person indicator are also
            ' passed to subGravaVerbaPessoa. They are tagged 'C' when vlIntegralC is positive,
            ' else 'D' when vlIntegralD is positive, else 'B'.
            If sncFuncionario.Fields("temOutroContrato").Value = 1 Then 'empregado exclusivo - grava valor
                If arrayVerbaFicha(i).inValorPessoa <> 0 Then '2 - grava no ultimo contrato
                    If arrayVerbaFicha(i).vlIntegralC > 0 Then 'Há apenas Competente no caso de 1207 Retro que é dado desconto na folha retroativa para sair com valor do verba 1788 da folha de pessoa
                        Call subGravaVerbaPessoa(LocInMultiContrato, sncFuncionario.Fields("CdPessoa").Value, sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("Sqcontrato").Value, glcDtRescisao, glcDataCalculo, "C", lcTpCalculo,
                                 arrayVerbaFicha(i).inValorPessoa, arrayVerbaFicha(i).cdVerba, arrayVerbaFicha(i).vlIntegral, arrayVerbaFicha(i).vlMensal)
                    ElseIf arrayVerbaFicha(i).vlIntegralD > 0 Then 'manter
                        Call subGravaVerbaPessoa(LocInMultiContrato, sncFuncionario.Fields("CdPessoa").Value, sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("Sqcontrato").Value, glcDtRescisao, glcDataCalculo, "D", lcTpCalculo,
                                arrayVerbaFicha(i).inValorPessoa, arrayVerbaFicha(i).cdVerba, arrayVerbaFicha(i).vlIntegral, arrayVerbaFicha(i).vlMensal)
                    Else
                        Call subGravaVerbaPessoa(LocInMultiContrato, sncFuncionario.Fields("CdPessoa").Value, sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("Sqcontrato").Value, glcDtRescisao, glcDataCalculo, "B", lcTpCalculo,
                        arrayVerbaFicha(i).inValorPessoa, arrayVerbaFicha(i).cdVerba, arrayVerbaFicha(i).vlIntegral, arrayVerbaFicha(i).vlMensal)
                    End If
                End If
            End If
            ' A per-person verba of type 2 with no monthly value gets no 'B' row; every other
            ' verba reaching this point gets one.
            If arrayVerbaFicha(i).inValorPessoa = 2 And arrayVerbaFicha(i).vlMensal = 0 Then
            Else
                ' Arguments of the 'B' row, in order: matricula, contract, competence, tpCalculo,
                ' habilitação, verba, 'B', movement flag, payment date, complement, base,
                ' integral, monthly, auxiliary, both quantities, 'R' or 'S', both hour counts, the
                ' media value, and the retro calculation id or NULL.
                glbSQL = "EXEC sp_InsereFichaFinanceiraCalculo "
                glbSQL = glbSQL & sncFuncionario.Fields("cdMatricula").Value
                glbSQL = glbSQL & ", " & sncFuncionario.Fields("Sqcontrato").Value
                glbSQL = glbSQL & ", '" & locDtCompetFichaDe & "'"
                glbSQL = glbSQL & ", " & lcTpCalculo
                glbSQL = glbSQL & ", " & lcSqHabilitacao
                glbSQL = glbSQL & ", " & arrayVerbaFicha(i).cdVerba
                glbSQL = glbSQL & ", 'B'"
                glbSQL = glbSQL & ", '" & arrayVerbaFicha(i).InHabilitadoMovto.Value & "'"

                ' A verba listed in locdtVerbasPagtoPPR takes the date in the first 10 characters
                ' of that string; every other verba takes locDtPagtoIR.
                If InStr(locdtVerbasPagtoPPR, VB6Methods.Format6(arrayVerbaFicha(i).cdVerba, "0000", 0, 0)) > 0 Then 'é adiantamento
                    glbSQL = glbSQL & ", '" & VB6Methods.Format6(Mid(locdtVerbasPagtoPPR, 1, 10), "mm/dd/yyyy", 0, 0) & "'"
                Else
                    glbSQL = glbSQL & ", '" & VB6Methods.Format6(locDtPagtoIR, "mm/dd/yyyy", 0, 0) & "'"
                End If

                glbSQL = glbSQL & ", '" & arrayVerbaFicha(i).vlComplemento.Value & "'" 'retirado em 1 em 09/11/06 e colocado em 2, o campo percentual base de calculo não deve receber o indicador de observação.vlBaseCalculo
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlBaseCalculo)
                ' Category 'D' verbas of pensão type 1 pass their integral and monthly values
                ' through TruncaDecimal with 2 places; all others are written as they stand.
                If arrayVerbaFicha(i).TpCategoria.Value = "D" And arrayVerbaFicha(i).inVerbaPensao = 1 Then
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha(i).vlIntegral, 2))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha(i).vlMensal, 2))
                Else
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlIntegral)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlMensal)
                End If
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlAuxiliar)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtIntegral)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).QtMensal)
                If arrayVerbaFicha(i).inOpcoesVerba(11) = -1 Then
                    glbSQL = glbSQL & ", 'R'" 'média
                Else
                    glbSQL = glbSQL & ", 'S'" 'média
                End If
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtHorasIntegral)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtHorasMensal)
                ' The media column gets vlMedia, unless an option branch above moved vlIntegral
                ' here.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(lcVlSlrIntegralParaMedia)
                ' An id of 0 or less writes NULL, so a run without a retro calculation id leaves
                ' the column empty.
                If locIdCalculoRetroFuncionario > 0 Then
                    glbSQL = glbSQL & String.Format(", {0}", locIdCalculoRetroFuncionario)
                Else
                    glbSQL = glbSQL & ", NULL"
                End If

                ' The command is only queued here; it reaches the database when the batch fills or
                ' at the final flush.
                Call TrataComandosSQL(lcComandosSQL, lcTotalComandos)

                ' Whenever the habilitação is 0, as on the cancelled-verba path, the verba ends
                ' here without 'C' or 'D' rows. Clearing lcVerbaCancelada stops proximaVerba from
                ' sending the verba back to the label a second time.
                If lcSqHabilitacao = 0 Then
                    lcVerbaCancelada = 0
                    GoTo proximaVerba
                End If
            End If
            'Observavamos atraves do arquivo txt pois 1003 eram gravados, mas o inGravouVerba não era mudado, o fato de 1003 estar em
            'arrayVerbaFicha(i).vlMensal = 0 e lcVlSlrIntegralParaMedia = 0, impede a inclusão do evento IP para o eSocial
            'EX: Uma pessoa faz um CT de MEIO PERIODO ele começa a dar falta e fica após nao tendo disponibilidade para trabalhar
            '    toda a parte do salario é comido por verba 1840, assim impedindo o envio do evento IP da empresa, pois nao foi pago o 1003
            'então, acredito q devemos enviar sempre o 1003.
gravaVerbaIntegralC:
            ' The 'C' row carries vlIntegralC as both its integral and monthly value, with
            ' auxiliary and media at 0. qtIntegral and qtHorasIntegral are repeated in both
            ' quantity slots.
            If arrayVerbaFicha(i).vlIntegralC > 0 Then
                glbSQL = "EXEC sp_InsereFichaFinanceiraCalculo "
                glbSQL = glbSQL & sncFuncionario.Fields("cdMatricula").Value
                glbSQL = glbSQL & ", " & sncFuncionario.Fields("Sqcontrato").Value
                glbSQL = glbSQL & ", '" & locDtCompetFichaDe & "'"
                glbSQL = glbSQL & ", " & lcTpCalculo
                glbSQL = glbSQL & ", " & lcSqHabilitacao
                glbSQL = glbSQL & ", " & arrayVerbaFicha(i).cdVerba
                glbSQL = glbSQL & ", 'C'"
                If lcVerbaRescisaoFaltaAfast <> "" Then
                    glbSQL = glbSQL & ", 'T'" 'indicador que é 1840 1841 1842 na rescisão com desconto por falta/Afastamento e que n precisa incluir no GIP e evento IP - rotina subAtualizaFichaFaltaAfast1840_1842
                Else
                    glbSQL = glbSQL & ", 'S'"
                End If
                If InStr(locdtVerbasPagtoPPR, VB6Methods.Format6(arrayVerbaFicha(i).cdVerba, "0000", 0, 0)) > 0 Then 'é adiantamento
                    glbSQL = glbSQL & ", '" & VB6Methods.Format6(Mid(locdtVerbasPagtoPPR, 1, 10), "mm/dd/yyyy", 0, 0) & "'"
                Else
                    glbSQL = glbSQL & ", '" & VB6Methods.Format6(locDtPagtoIR, "mm/dd/yyyy", 0, 0) & "'"
                End If
                ' Complement and base are written for 1004 and 1166, for verbas derived from them
                ' through cdverbaOrigem, and for the listed codes. Any other 'C' row gets
                ' vlComplementoFolhaComplC when it is positive, otherwise a single space, and base
                ' 0.
                If arrayVerbaFicha(i).cdVerba = 1004 Or arrayVerbaFicha(i).cdVerba = 1166 Or arrayVerbaFicha(i).cdverbaOrigem = 1004 Or arrayVerbaFicha(i).cdverbaOrigem = 1166 Then
                    glbSQL = glbSQL & ", '" & arrayVerbaFicha(i).vlComplemento.Value & "'"
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlBaseCalculo)
                Else
                    Select Case arrayVerbaFicha(i).cdVerba 'incluido verbas de "FERIAS" nesta pos do select
                        Case 1117, 1118, 1129, 1130, 1147, 1148, 1175, 1237, 1238, 1240, 1285, 1382, 1383, 1384, 1385, 1386, 1387, 1388, 1389
                            glbSQL = glbSQL & ", '" & arrayVerbaFicha(i).vlComplemento.Value & "'"
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlBaseCalculo)
                        Case Else
                            If arrayVerbaFicha(i).vlComplementoFolhaComplC > 0 Then
                                glbSQL = glbSQL & ", '" & arrayVerbaFicha(i).vlComplementoFolhaComplC & "'"
                            Else
                                glbSQL = glbSQL & ", ' '"
                            End If
                            glbSQL = glbSQL & ", " & 0
                    End Select
                End If
                If arrayVerbaFicha(i).TpCategoria.Value = "D" And arrayVerbaFicha(i).inVerbaPensao = 1 Then
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha(i).vlIntegralC, 2))
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha(i).vlIntegralC, 2))
                Else
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlIntegralC)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlIntegralC)
                End If
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtIntegral)  'OBS.PARA GIP ESTE VALOR NÃO É REFLETIDO
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtIntegral)  'OBS.PARA GIP ESTE VALOR NÃO É REFLETIDO
                glbSQL = glbSQL & ", 'S'"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtHorasIntegral)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtHorasIntegral)
                glbSQL = glbSQL & ", " & 0
                If locIdCalculoRetroFuncionario > 0 Then
                    glbSQL = glbSQL & String.Format(", {0}", locIdCalculoRetroFuncionario)
                Else
                    glbSQL = glbSQL & ", NULL"
                End If

                Call TrataComandosSQL(lcComandosSQL, lcTotalComandos)
            End If
            ' The 'D' row uses the same layout as the 'C' row, with vlIntegralD. Its complement is
            ' always vlComplementoFolhaComplD or a space, with base 0, and it has no pensão
            ' truncation.
            If arrayVerbaFicha(i).vlIntegralD > 0 Then
                glbSQL = "EXEC sp_InsereFichaFinanceiraCalculo "
                glbSQL = glbSQL & sncFuncionario.Fields("cdMatricula").Value
                glbSQL = glbSQL & ", " & sncFuncionario.Fields("Sqcontrato").Value
                glbSQL = glbSQL & ", '" & locDtCompetFichaDe & "'"
                glbSQL = glbSQL & ", " & lcTpCalculo
                glbSQL = glbSQL & ", " & lcSqHabilitacao
                glbSQL = glbSQL & ", " & arrayVerbaFicha(i).cdVerba
                glbSQL = glbSQL & ", 'D'"
                If lcVerbaRescisaoFaltaAfast <> "" Then
                    glbSQL = glbSQL & ", 'T'" 'indicador que é 1840 1841 1842 na rescisão com desconto por falta/Afastamento e que n precisa incluir no GIP e evento IP - rotina subAtualizaFichaFaltaAfast1840_1842
                Else
                    glbSQL = glbSQL & ", 'S'"
                End If
                If InStr(locdtVerbasPagtoPPR, VB6Methods.Format6(arrayVerbaFicha(i).cdVerba, "0000", 0, 0)) > 0 Then 'é adiantamento
                    glbSQL = glbSQL & ", '" & VB6Methods.Format6(Mid(locdtVerbasPagtoPPR, 1, 10), "mm/dd/yyyy", 0, 0) & "'"
                Else
                    glbSQL = glbSQL & ", '" & VB6Methods.Format6(locDtPagtoIR, "mm/dd/yyyy", 0, 0) & "'"
                End If

                If arrayVerbaFicha(i).vlComplementoFolhaComplD > 0 Then
                    glbSQL = glbSQL & ", '" & arrayVerbaFicha(i).vlComplementoFolhaComplD & "'"
                Else
                    glbSQL = glbSQL & ", ' '"
                End If
                glbSQL = glbSQL & ", " & 0 'vlBaseCalculo 0 pago no mês por compl.


                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlIntegralD)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).vlIntegralD)
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtIntegral)  'OBS.PARA GIP ESTE VALOR NÃO É REFLETIDO
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtIntegral)  'OBS.PARA GIP ESTE VALOR NÃO É REFLETIDO
                glbSQL = glbSQL & ", 'S'"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtHorasIntegral)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(i).qtHorasIntegral)
                glbSQL = glbSQL & ", " & 0
                If locIdCalculoRetroFuncionario > 0 Then
                    glbSQL = glbSQL & String.Format(", {0}", locIdCalculoRetroFuncionario)
                Else
                    glbSQL = glbSQL & ", NULL"
                End If

                Call TrataComandosSQL(lcComandosSQL, lcTotalComandos)

            End If
' Cancelled verbas that were not included, in a run other than tipo 8, return from here to the
' write label with habilitação 0. Verbas that were merely skipped pass through with nothing done.
proximaVerba:
            'grava as verbas que estão como 0 com histórico ou seja verbas canceladas voltam valor do histórico,
            If lcIncluirVerba = 0 And lcVerbaCancelada = -1 And GlcTipoCalculo <> 8 Then
                ' lcTpCalculo is still 0 when no earlier verba in this call reached the tipo
                ' choice, so it is worked out here by the same rule.
                If lcTpCalculo = 0 Then

                    If GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
                        lcTpCalculo = 10
                    Else
                        lcTpCalculo = GlcTipoCalculo
                    End If
                End If

                ' Example: a cancelled verba with vlTemporario 150 is written as vlMensal 150 in a
                ' habilitação 0 row.
                lcSqHabilitacao = 0
                arrayVerbaFicha(i).vlMensal = arrayVerbaFicha(i).vlTemporario 'verba cancelada por horário iguala verba mensal temporário
                'Obs 06/01/2014 -os historicos das verbas cancelada devem ser gravado na tabela histórica dos calculos de rescisão, pois l historicos das verbas canceladas zeram salário devem ser gravadas as verbas canceladas, pois podem retorna-las .
                If GlcTipoCalculo = 3 Then
                    ' For tipo 3, the habilitação 0 row is written only when the competence has
                    ' none yet for this verba and tpCalculo. An existing row is kept and the verba
                    ' is skipped. A failed lookup ends the routine.
                    glbSQL = "Select vlMensal From FichaFinanceiraCalculo"
                    glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario.Fields("cdMatricula").Value
                    glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario.Fields("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and dtCompetencia = #" & locDtCompetFichaDe & "#"
                    glbSQL = glbSQL & "   and tpCalculo = " & lcTpCalculo
                    glbSQL = glbSQL & "   and sqHabilitacao = " & lcSqHabilitacao
                    glbSQL = glbSQL & "   and cdVerba = " & arrayVerbaFicha(i).cdVerba
                    If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC) = SQL_SUCCESS Then
                        If glbSnapShot.EOF Then
                            glbSnapShot.Close()
                            GoTo subGravaFichaFinanceiraCalculo
                        Else
                            glbSnapShot.Close()
                        End If
                    Else
                        Exit Sub
                    End If
                Else
                    ' Tipos other than 3 write the habilitação 0 row without looking for an
                    ' existing one.
                    GoTo subGravaFichaFinanceiraCalculo
                End If
            End If
        Next
        'Gravar Fichas depois das guias.
        '**obs. rotina passou a recriar no fim do processo para já contemplar horários
        If lcComandosSQL <> "" Then

            ' Sends whatever is left after the last full batch of 41; without this flush, up to 40
            ' queued inserts would never run.
            If supCreateRecordset(lcComandosSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando) <> SQL_SUCCESS Then

            End If
        End If

        ' Commits the deletes, the multi-contract changes and the batched inserts together.
        supCommitTrans()
    End Sub

End Module
