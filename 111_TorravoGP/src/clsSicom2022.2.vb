' Builds payroll detail rows for an export by copying each company's FichaFinanceira rows into a
' work table, pruning and adjusting them with a fixed chain of SQL rules, and summing what remains
' into a detail table. mGeraFLPGO_Detalhe drives a loop over companies and, for each one, runs the
' exception chain and then the insert. Every step in that chain shares one work table name and
' runs on glbDataBaseWorkODBC. The class also exposes properties over shared fields (competencia,
' cancel flag, criticas object, municipio), sets up and tears down the criticas object, and writes
' the IDE.CSV identification file.
Imports VBLibrary
Imports SULibrary

Partial Friend Class clsSicom2022
    Implements ISicomGera

    ''' <summary>
    ''' Appends to parTabelaDetalhe one summed row per company, payment type, employee contract and
    ''' rubric nature, built from the already pruned work copy of the ledger. It returns True only
    ''' when supExecutaSQL reports success. Rows whose verba has no TCMG_VERBA mapping or no
    ''' matching TCMG_NATUREZA_RUBRICA drop out through the inner joins.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Monta(parTabelaFichaFinanceira As String, parTabelaDetalhe As String, parcdEmpresa As Short, parNomeFisicoDB As String) As Boolean
        Dim lsSQL As String = ""
        ' The work-table side and the nature-of-rubric table live in different databases, so both
        ' names are read from the connection strings and used to qualify tables across databases.
        Dim lsDBPrincipal As String = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        Dim lsDBWork As String = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")

        mGeraFLPGO_Detalhe_Monta = False

        lsSQL = "Insert into " & lsDBWork & ".dbo." & parTabelaDetalhe
        lsSQL = lsSQL & " ("
        lsSQL = lsSQL & " cdEmpresa,"
        lsSQL = lsSQL & " cdMatricula,"
        lsSQL = lsSQL & " sqContrato,"
        lsSQL = lsSQL & " tipoRegistro,"
        lsSQL = lsSQL & " indTipoPagamento,"
        lsSQL = lsSQL & " codRubrica,"
        lsSQL = lsSQL & " descTipoRubrica,"
        lsSQL = lsSQL & " vlrDetalhado,"
        lsSQL = lsSQL & " competenciaInicioValidadeRubrica,"
        lsSQL = lsSQL & " competenciaFimValidadeRubrica"
        lsSQL = lsSQL & " )"
        lsSQL = lsSQL & " Select"
        lsSQL = lsSQL & " Query.cdEmpresa,"
        lsSQL = lsSQL & " Query.cdMatricula,"
        lsSQL = lsSQL & " Query.sqContrato,"
        ' Natures typed 'R' become record type 11 and every other nature becomes 12.
        lsSQL = lsSQL & " Case When TNR.TP_NATUREZA_RUBRICA = 'R' Then 11 Else 12 End as tipoRegistro,"
        lsSQL = lsSQL & " Query.indTipoPagamento,"
        lsSQL = lsSQL & " TV.CD_NATUREZA_RUBRICA,"
        lsSQL = lsSQL & " TNR.NM_CAMPO,"
        lsSQL = lsSQL & " SUM(Query.Valor) As Valor,"
        ' Missing validity bounds are replaced by fixed far-past and far-future dates, so the
        ' insert never receives NULL competence limits.
        lsSQL = lsSQL & " Coalesce(TNR.data_inicio, '1/1/1990') AS data_inicio, "
        lsSQL = lsSQL & " Coalesce(TNR.data_fim, '1/1/2999') AS data_fim "
        lsSQL = lsSQL & " From"
        lsSQL = lsSQL & " ("
        ' The company code is embedded as a literal constant, because the copied ledger rows do
        ' not carry it.
        lsSQL = lsSQL & " SELECT " & parcdEmpresa & " AS cdEmpresa,"
        lsSQL = lsSQL & " QueryFF.*, V1.TpCategoria,"
        ' Nets the three per-status sums into one positive amount. The sign convention depends on
        ' the verba's TpCategoria. For category 'D' with vlMes=100, C=30 and D=10: 110 > 30, so
        ' the result is 100-30+10=80. With vlMes=20, C=50 and D=0 the test fails, giving
        ' 50-20-0=30. For other categories with vlMes=100, C=10 and D=30: 110 > 30, so 80. With
        ' vlMes=5, C=0 and D=20 the result is 20-5+0=15.
        lsSQL = lsSQL & "       Case V1.TpCategoria"
        lsSQL = lsSQL & "          WHEN 'D' THEN"
        lsSQL = lsSQL & "             Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        lsSQL = lsSQL & "             THEN"
        lsSQL = lsSQL & "                vlMes - vlRetificadoC + vlRetificadoD"
        lsSQL = lsSQL & "             Else"
        lsSQL = lsSQL & "                vlRetificadoC - vlMes - vlRetificadoD"
        lsSQL = lsSQL & "             End"
        lsSQL = lsSQL & "          Else"
        lsSQL = lsSQL & "          Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        lsSQL = lsSQL & "          THEN"
        lsSQL = lsSQL & "             vlMes + vlRetificadoC - vlRetificadoD"
        lsSQL = lsSQL & "          Else"
        lsSQL = lsSQL & "             vlRetificadoD - vlMes + vlRetificadoC"
        lsSQL = lsSQL & "          End"
        lsSQL = lsSQL & "       END As Valor"
        lsSQL = lsSQL & " From"
        lsSQL = lsSQL & " ("
        ' The innermost query collapses the ledger to one row per contract, competence,
        ' calculation type, habilitation and verba. It splits vlMensal into three sums by
        ' inRetificacao ('B', 'C', 'D'), so the outer CASE can net them.
        lsSQL = lsSQL & " SELECT"
        lsSQL = lsSQL & " FF.cdMatricula, FF.sqContrato,"
        lsSQL = lsSQL & " FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba,"
        lsSQL = lsSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        lsSQL = lsSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        lsSQL = lsSQL & " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD,"
        ' tpCalculo 5, 6 or 7 yields 'D', tpCalculo 9 yields 'M', and any other value yields 'E'.
        ' This indicator then takes part in the final grouping.
        lsSQL = lsSQL & "            CASE"
        lsSQL = lsSQL & "                WHEN FF.tpCalculo IN(5, 6, 7)"
        lsSQL = lsSQL & "                THEN 'D'"
        lsSQL = lsSQL & "                ELSE CASE"
        lsSQL = lsSQL & "                         WHEN FF.tpCalculo = 9"
        lsSQL = lsSQL & "                         THEN 'M'"
        lsSQL = lsSQL & "                         Else 'E'"
        lsSQL = lsSQL & "                     End"
        lsSQL = lsSQL & "            END As indTipoPagamento"
        lsSQL = lsSQL & " From " & lsDBWork & ".dbo." & parTabelaFichaFinanceira & " FF"
        ' No column from this join is selected. It only keeps ledger rows whose verba exists in
        ' the company's Verba table.
        lsSQL = lsSQL & " Inner Join " & parNomeFisicoDB & ".dbo.Verba V ON (V.CdVerba = FF.cdVerba)"
        lsSQL = lsSQL & " Group by FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba"
        lsSQL = lsSQL & " ) as QueryFF"
        ' Joined again after grouping to fetch TpCategoria, which selects the netting formula
        ' above.
        lsSQL = lsSQL & " INNER JOIN " & parNomeFisicoDB & ".dbo.VERBA V1 ON(V1.CdVerba = QueryFF.CdVerba)"
        lsSQL = lsSQL & " ) as Query"
        ' TCMG_VERBA comes from the company database, while TCMG_NATUREZA_RUBRICA comes from the
        ' principal database.
        lsSQL = lsSQL & " INNER JOIN " & parNomeFisicoDB & ".dbo.TCMG_VERBA TV ON(TV.CD_VERBA = Query.cdVerba)"
        lsSQL = lsSQL & " INNER JOIN " & lsDBPrincipal & ".dbo.TCMG_NATUREZA_RUBRICA TNR ON(TNR.CD_NATUREZA_RUBRICA = TV.CD_NATUREZA_RUBRICA)"
        ' Competence, calculation type and individual verba are not in this grouping. Every verba
        ' mapped to the same nature is therefore summed into a single Valor per contract and
        ' payment type.
        lsSQL = lsSQL & " Group By"
        lsSQL = lsSQL & " Query.cdEmpresa,"
        lsSQL = lsSQL & " Query.indTipoPagamento,"
        lsSQL = lsSQL & " Query.cdMatricula,"
        lsSQL = lsSQL & " Query.sqContrato,"
        lsSQL = lsSQL & " TNR.TP_NATUREZA_RUBRICA,"
        lsSQL = lsSQL & " TV.CD_NATUREZA_RUBRICA,"
        lsSQL = lsSQL & " TNR.NM_CAMPO,"
        lsSQL = lsSQL & " TNR.DATA_INICIO,"
        lsSQL = lsSQL & " TNR.DATA_FIM"

        If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Monta = True
        End If
    End Function

    ''' <summary>
    ''' Runs the whole detail build for every company that appears in parTabela. Per company it
    ''' recreates the work copy of the ledger, applies the exceptions, and then inserts into
    ''' parTabelaDetalhe. It returns True only if every company succeeds. It stops at the first
    ''' failing step and leaves the detail rows already inserted for earlier companies in place.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe(parTabela As String, parTabelaDetalhe As String) As Boolean
        Dim rsEmpresas As DAORecordset
        Dim lsSQL As String = "Select cdEmpresa,nmFisicoDB From ROLEMPRESAS"
        ' A single work table name is reused for every company, so each pass must drop it before
        ' recreating it.
        Dim lsTabelaFicha As String = parTabela & "_FichaFinanceira"
        supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        Dim lsDBWork As String = supRetornaParametro(glbDataBaseWorkODBC.Connect, "DATABASE", "")

        mGeraFLPGO_Detalhe = False

        ' Limits the company list to the companies that have rows in the work table parTabela.
        lsSQL = lsSQL & " Where cdEmpresa IN (Select Distinct cdEmpresa From " & lsDBWork & ".dbo." & parTabela & ")"
        If supConsultaSQL(lsSQL, 0, glbDataBaseODBC, rsEmpresas) Then
            Do While Not rsEmpresas.EOF
                ' SELECT INTO creates the target table, so any copy left by the previous company
                ' has to be dropped first.
                mGera_Deleta_Tabela_GPWork(lsTabelaFicha)

                ' Copies only the ledger rows of employee contracts listed in parTabela for the
                ' current company.
                lsSQL = "Select FF.* Into " & lsTabelaFicha
                lsSQL = lsSQL & " From " & rsEmpresas("nmFisicoDB").Value & ".dbo.FichaFinanceira FF"
                lsSQL = lsSQL & " Inner Join " & lsDBWork & ".dbo." & parTabela & " W ON (W.cdMatricula = FF.cdMatricula And W.sqContrato = FF.sqContrato)"
                lsSQL = lsSQL & " WHERE ("
                ' Rows with tpCalculo 9 are matched on competence date. Every other calculation
                ' type is matched on payment date within the competence month. For a competencia
                ' of 03/01/2022 the range is 03/01/2022 through 04/01/2022 minus one day, which is
                ' 03/31/2022.
                lsSQL = lsSQL & "       (FF.dtCompetencia = #" & Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# And tpCalculo = 9)"
                lsSQL = lsSQL & "      OR (FF.dtPagamento BETWEEN #" & Format6(glfdtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glfdtCompetencia)), "mm/dd/yyyy", 0, 0) & "# AND tpCalculo <> 9)"
                lsSQL = lsSQL & "       )"
                ' Rows with a habilitation sequence of zero or less are never copied.
                lsSQL = lsSQL & "   AND FF.sqHabilitacao > 0"
                lsSQL = lsSQL & "   AND W.CDEMPRESA = " & rsEmpresas("CdEmpresa").Value

                If Not supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
                    Exit Function
                End If

                ' The exceptions must run before the insert, because they delete and rewrite the
                ' copied rows that the insert then sums.
                If Not mGeraFLPGO_Detalhe_Excecoes(lsTabelaFicha, rsEmpresas("nmFisicoDB").Value) Then
                    rsEmpresas.Close()
                    Exit Function
                End If

                ' The insert appends to the detail table once per company. Rerunning the routine
                ' adds rows again unless the caller has emptied that table.
                If Not mGeraFLPGO_Detalhe_Monta(lsTabelaFicha, parTabelaDetalhe, rsEmpresas("CdEmpresa").Value, rsEmpresas("nmFisicoDB").Value) Then
                    rsEmpresas.Close()
                    Exit Function
                End If

                rsEmpresas.MoveNext()
            Loop
            rsEmpresas.Close()

            ' Drops the copy left by the last company once the loop has finished.
            mGera_Deleta_Tabela_GPWork(lsTabelaFicha)
            mGeraFLPGO_Detalhe = True
        End If
    End Function

    ''' <summary>
    ''' Applies the pruning rules in a fixed order: termination, vacation, complementary, advance,
    ''' then a final delete of tpCalculo 9 rows for a literal list of verbas. The ElseIf chain stops
    ''' at the first rule that fails, so later rules never run and the result stays False.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        Dim lsSQL As String = ""

        mGeraFLPGO_Detalhe_Excecoes = False

        If Not mGeraFLPGO_Detalhe_Excecoes_Rescisao(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            mGeraFLPGO_Detalhe_Excecoes = False
        ElseIf Not mGeraFLPGO_Detalhe_Excecoes_Ferias(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            mGeraFLPGO_Detalhe_Excecoes = False
        ElseIf Not mGeraFLPGO_Detalhe_Excecoes_Complementar(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            mGeraFLPGO_Detalhe_Excecoes = False
        ElseIf Not mGeraFLPGO_Detalhe_Excecoes_Adiantamento(parTabelaFichaFinanceira, parNomeFisicoDB) Then
            mGeraFLPGO_Detalhe_Excecoes = False
        Else
            ' This last delete runs only after all four rule functions have succeeded.
            lsSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
            lsSQL = lsSQL & " WHERE tpCalculo = 9 "
            lsSQL = lsSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN (532,533,535,566,578)"
            If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
                mGeraFLPGO_Detalhe_Excecoes = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Reconciles tpCalculo 9 rows against tpCalculo 3 rows of the same contract and verba. The
    ''' steps must run in this order: delete exact duplicates, subtract differing amounts, subtract
    ''' verba 555 from verba 527, then clamp negatives. It returns True only if all four statements
    ''' succeed.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Ferias(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        ' First step: a tpCalculo 9 row is deleted when a tpCalculo 3 row for the same employee,
        ' contract and verba carries the same vlMensal and that verba is in TCMG_VERBA.
        Dim lsSQL As String = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Ferias = False

        lsSQL = lsSQL & " WHERE tpCalculo = 9 "
        lsSQL = lsSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        lsSQL = lsSQL & "     ("
        lsSQL = lsSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lsSQL = lsSQL & "          Where FF2.tpCalculo = 3 "
        lsSQL = lsSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lsSQL = lsSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lsSQL = lsSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        lsSQL = lsSQL & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "
        lsSQL = lsSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        lsSQL = lsSQL & "     )"

        ' Second step: the surviving tpCalculo 9 rows are reduced by the sum of the tpCalculo 3
        ' amounts that differ from them. For example, 500 with one differing tpCalculo 3 row of
        ' 200 becomes 300. The WHERE clause repeats the subquery's filter, so only rows that have
        ' such a match are updated.
        If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
            lsSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
            lsSQL = lsSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="
            lsSQL = lsSQL & " ( vlMensal -"
            lsSQL = lsSQL & " ( Select sum(vlMensal)"
            lsSQL = lsSQL & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
            lsSQL = lsSQL & "     Where FF2.tpCalculo = 3"
            lsSQL = lsSQL & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            lsSQL = lsSQL & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            lsSQL = lsSQL & "     And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
            lsSQL = lsSQL & "     And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
            lsSQL = lsSQL & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "
            lsSQL = lsSQL & " )"
            lsSQL = lsSQL & " )"
            lsSQL = lsSQL & " WHERE tpCalculo = 9"
            lsSQL = lsSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
            lsSQL = lsSQL & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
            lsSQL = lsSQL & "       Where FF2.tpCalculo = 3"
            lsSQL = lsSQL & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            lsSQL = lsSQL & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            lsSQL = lsSQL & "         And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
            lsSQL = lsSQL & "         And FF2.vlMensal <> " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal"
            lsSQL = lsSQL & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
            lsSQL = lsSQL & " )"

            If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
                ' Third step: a tpCalculo 9 row of verba 527 is reduced by the sum of the
                ' tpCalculo 3 verba 555 rows of the same contract, when such a row exists. For
                ' example, 1000 minus 300 gives 700. COALESCE turns a NULL difference into 0.
                lsSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
                lsSQL = lsSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal ="
                lsSQL = lsSQL & " COALESCE(( vlMensal -"
                lsSQL = lsSQL & " ( Select sum(vlMensal)"
                lsSQL = lsSQL & "     From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
                lsSQL = lsSQL & "     Where FF2.tpCalculo = 3"
                lsSQL = lsSQL & "     And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
                lsSQL = lsSQL & "     And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
                lsSQL = lsSQL & "     And FF2.cdVerba = 555"
                lsSQL = lsSQL & "     And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA) "
                lsSQL = lsSQL & " )"
                lsSQL = lsSQL & " ),0)"
                lsSQL = lsSQL & " WHERE tpCalculo = 9"
                lsSQL = lsSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba"
                lsSQL = lsSQL & " IN ( Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
                lsSQL = lsSQL & "       Where FF2.tpCalculo = 9"
                lsSQL = lsSQL & "         And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
                lsSQL = lsSQL & "         And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
                lsSQL = lsSQL & "         And FF2.cdVerba = 527"
                lsSQL = lsSQL & "         And FF2.cdverba in ( Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
                lsSQL = lsSQL & " )"
                lsSQL = lsSQL & " AND Exists "
                lsSQL = lsSQL & "     (Select cdVerba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF3"
                lsSQL = lsSQL & "     Where FF3.tpCalculo = 3"
                lsSQL = lsSQL & "     And FF3.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
                lsSQL = lsSQL & "     And FF3.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
                lsSQL = lsSQL & "     And FF3.cdVerba = 555"
                lsSQL = lsSQL & " )"

                If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
                    ' Final step: any amount driven below zero by the subtractions becomes 0. For
                    ' example, 100 - 150 = -50 becomes 0. This applies to every row of the work
                    ' table, not only tpCalculo 9.
                    lsSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
                    lsSQL = lsSQL & " SET " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal = 0"
                    lsSQL = lsSQL & " WHERE vlMensal < 0"

                    If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
                        mGeraFLPGO_Detalhe_Excecoes_Ferias = True
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Two deletes over tpCalculo 1 rows. The second runs only if the first succeeds, and the
    ''' function returns True only when both do.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Rescisao(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        ' Deletes every tpCalculo 1 row of an employee, contract and competence that also has a
        ' tpCalculo 1, habilitation 1 row with verba 1245. The 1245 row itself is deleted too.
        Dim lsSQL As String = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Rescisao = False

        lsSQL = lsSQL & " WHERE tpCalculo = 1 "
        lsSQL = lsSQL & " AND Exists"
        lsSQL = lsSQL & "     ("
        lsSQL = lsSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lsSQL = lsSQL & "          Where FF2.tpCalculo = 1 "
        lsSQL = lsSQL & "          And FF2.sqHabilitacao = 1 "
        lsSQL = lsSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lsSQL = lsSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lsSQL = lsSQL & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
        lsSQL = lsSQL & "          And FF2.cdVerba = 1245"
        lsSQL = lsSQL & "     )"

        If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
            ' Then deletes tpCalculo 1 rows whose verba also appears in a tpCalculo 9,
            ' habilitation 1 row of the same contract and competence, when that verba is in
            ' TCMG_VERBA.
            lsSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira
            lsSQL = lsSQL & " WHERE tpCalculo = 1 "
            lsSQL = lsSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
            lsSQL = lsSQL & "     ("
            lsSQL = lsSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
            lsSQL = lsSQL & "          Where FF2.tpCalculo = 9 "
            lsSQL = lsSQL & "          And FF2.sqHabilitacao = 1 "
            lsSQL = lsSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
            lsSQL = lsSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
            lsSQL = lsSQL & "          And FF2.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".dtcompetencia "
            lsSQL = lsSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
            lsSQL = lsSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
            lsSQL = lsSQL & "     )"

            If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
                mGeraFLPGO_Detalhe_Excecoes_Rescisao = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Deletes tpCalculo 9 rows with inRetificacao 'B' when a tpCalculo 10 row for the same
    ''' contract and verba has the same vlMensal, provided that verba is in TCMG_VERBA.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Complementar(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        Dim lsSQL As String = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Complementar = False

        lsSQL = lsSQL & " WHERE tpCalculo = 9 "
        lsSQL = lsSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".inRetificacao = 'B'"
        lsSQL = lsSQL & " AND " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba IN "
        lsSQL = lsSQL & "     ("
        lsSQL = lsSQL & "          Select cdverba From " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & " FF2"
        lsSQL = lsSQL & "          Where FF2.tpCalculo = 10 "
        lsSQL = lsSQL & "          And FF2.cdMatricula = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdmatricula"
        lsSQL = lsSQL & "          And FF2.sqcontrato = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".sqcontrato"
        lsSQL = lsSQL & "          And FF2.cdVerba = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".cdVerba "
        lsSQL = lsSQL & "          And FF2.vlMensal = " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira & ".vlMensal "
        lsSQL = lsSQL & "          And FF2.cdverba in (Select CD_VERBA From " & parNomeFisicoDB & ".dbo.TCMG_VERBA )"
        lsSQL = lsSQL & "     )"

        If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Excecoes_Complementar = True
        End If
    End Function

    ''' <summary>
    ''' Removes every tpCalculo 8 row from the work copy, whatever its verba or value.
    ''' </summary>
    Private Function mGeraFLPGO_Detalhe_Excecoes_Adiantamento(parTabelaFichaFinanceira As String, parNomeFisicoDB As String) As Boolean
        Dim lsSQL As String = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & parTabelaFichaFinanceira

        mGeraFLPGO_Detalhe_Excecoes_Adiantamento = False

        lsSQL = lsSQL & " WHERE tpCalculo = 8 "

        If supExecutaSQL(lsSQL, 0, glbDataBaseWorkODBC) Then
            mGeraFLPGO_Detalhe_Excecoes_Adiantamento = True
        End If
    End Function

    ''' <summary>
    ''' Write-only view of the same cancel flag that Cancelar reads and writes.
    ''' </summary>
    Public WriteOnly Property Cancela() As Boolean
        Set(value As Boolean)
            glfCancelaGeracao = value
        End Set
    End Property

    ''' <summary>
    ''' Backs the competence used by the date filters in mGeraFLPGO_Detalhe. It is stored as a
    ''' string and formatted again wherever SQL needs a date.
    ''' </summary>
    Public Property COMPETENCIA() As String Implements ISicomGera.COMPETENCIA
        Get
            COMPETENCIA = glfdtCompetencia
        End Get
        Set(value As String)
            glfdtCompetencia = value
        End Set
    End Property

    ''' <summary>
    ''' Shares glfCancelaGeracao with Cancela. Inicializa resets it to False.
    ''' </summary>
    Public Property Cancelar() As Boolean
        Get
            Cancelar = glfCancelaGeracao
        End Get
        Set(value As Boolean)
            glfCancelaGeracao = value
        End Set
    End Property

    Public Property IdBaixaLogica() As Integer
        Get
            IdBaixaLogica = glfIdBaixaLogica
        End Get
        Set(value As Integer)
            glfIdBaixaLogica = value
        End Set
    End Property

    Public Property MunicipioTCE() As Integer
        Get
            MunicipioTCE = glfcdMunicipio
        End Get
        Set(value As Integer)
            glfcdMunicipio = value
        End Set
    End Property

    ''' <summary>
    ''' Critica and Critica2 both read and write the same glfCritica field. Inicializa replaces that
    ''' object, and Finaliza sets it to Nothing.
    ''' </summary>
    Public Property Critica() As ISicomCriticas
        Get
            Critica = glfCritica
        End Get
        Set(value As ISicomCriticas)
            glfCritica = value
        End Set
    End Property

    Public Property Critica2() As ISicomCriticas
        Get
            Critica2 = glfCritica
        End Get
        Set(value As ISicomCriticas)
            glfCritica = value
        End Set
    End Property

    ''' <summary>
    ''' Must be called before mGeraIDE or Finaliza, because both use glfCritica. It also resets the
    ''' cancel flag, so a previous cancellation does not carry over.
    ''' </summary>
    Public Sub Inicializa()
        glfCritica = New clsSicomCriticas2022(parDataCompetenciaInicial, parDataCompetenciaFinal)
        glfCritica.Inicializa()
        glfCancelaGeracao = False
    End Sub

    ''' <summary>
    ''' Requires a prior Inicializa, because calling Finaliza on a Nothing glfCritica throws. After
    ''' this call, Critica returns Nothing until Inicializa runs again.
    ''' </summary>
    Public Sub Finaliza()
        glfCritica.Finaliza()
        glfCritica = Nothing
    End Sub

    ''' <summary>
    ''' Sets the competence that EhCompetenciaMaiorIgual2019 tests. It is separate from the
    ''' COMPETENCIA property.
    ''' </summary>
    Public Sub SetCompetenciaGeracaoAtual(COMPETENCIA As Date)
        glfCompetenciaAtual = COMPETENCIA
    End Sub

    ''' <summary>
    ''' Compares only the year of glfCompetenciaAtual. For example, 12/2018 returns False and
    ''' 01/2019 returns True.
    ''' </summary>
    Public Function EhCompetenciaMaiorIgual2019() As Boolean
        Dim Exercicio As Short
        Exercicio = Year(glfCompetenciaAtual)

        EhCompetenciaMaiorIgual2019 = False
        If Exercicio >= 2019 Then
            EhCompetenciaMaiorIgual2019 = True
        End If
    End Function

    ''' <summary>
    ''' Writes the one-line IDE.CSV file from TCMG_ORGAO and the passed year and month. It returns
    ''' -1 when the file is written, 0 when validation records criticisms (no file is opened), and
    ''' -99 on any error.
    ''' </summary>
    Public Function mGeraIDE(parExercicio As Short, parMes As Short) As Short
        Dim vcFile As Short
        Dim rsWork As DAORecordset
        Dim lsLinha As String
        Dim sqlAux As String

        lsLinha = ""
        sqlAux = ""

        ' -1 is the success value, because the success path leaves through Exit Function without
        ' changing the result.
        mGeraIDE = -1
        On Error GoTo TrataErro

        ' The identifying fields are assembled as computed columns, so the validation below can
        ' check the same values that end up in the file.
        sqlAux = "SELECT CD_MUNICIPIO_TCMG AS codIdentificador, " & parExercicio & " as exercicioReferencia, " & parMes & " as mesReferencia, #" & Format6(Today, "dd/mm/yyyy", 0, 0) & "# as dataGeracao,"
        sqlAux = sqlAux & "CD_ORGAO_TCMG as codOrgao, TP_ORGAO as tipoOrgao, " & Trim(glbNrInscricao) & " as cnpj, " & Format6(IdBaixaLogica, "00000000000000000000", 0, 0) & " as codControleRemessa FROM TCMG_ORGAO"
        ' The branch is entered when supCreateRecordset reports success (Not of it compares equal
        ' to 0). Otherwise control falls straight into TrataErro and the result is -99.
        If (Not supCreateRecordset(sqlAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsWork)) = 0 Then

            ' Validation runs before the file is opened, so a run with IDE criticisms leaves no
            ' new IDE.CSV.
            Critica.ValidarCamposIDE(rsWork)
            If Critica.ExisteCritica(Critica.IDE) Then
                mGeraIDE = 0
                GoTo TrataExit
            End If

            vcFile = FreeFile6(0)
            FileOpen6(vcFile, glfDiretorio & "\" & "IDE.CSV", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            ' The fields are separated by semicolons and padded to fixed widths: identifier 5
            ' digits, CNPJ 14, organ code 3, organ type 2, month 2, date ddmmyyyy, control number
            ' 20. For example, month 3 is written as 03.
            lsLinha = Format6(rsWork("codIdentificador").Value, "00000", 0, 0) & ";"
            lsLinha = lsLinha & Format6(Trim(glbNrInscricao), "00000000000000", 0, 0) & ";"
            lsLinha = lsLinha & Format6(rsWork("codOrgao").Value, "000", 0, 0) & ";"
            lsLinha = lsLinha & Format6(rsWork("tipoOrgao").Value, "00", 0, 0) & ";"
            lsLinha = lsLinha & parExercicio & ";"
            lsLinha = lsLinha & Format6(parMes, "00", 0, 0) & ";"
            lsLinha = lsLinha & Format6(rsWork("dataGeracao").Value, "ddmmyyyy", 0, 0) & ";"
            lsLinha = lsLinha & Format6(IdBaixaLogica, "00000000000000000000", 0, 0)
            ' Side effect: MunicipioTCE returns this identifier after a successful run.
            glfcdMunicipio = rsWork("codIdentificador").Value
            rsWork.Close()

            FilePrintLine6(vcFile, lsLinha)

            FileClose6(vcFile)

            ' The trailing line break added by FilePrintLine6 is removed after the file is closed.
            ' If that removal fails, the run is handled as an error.
            If funRemoveUltimaQuebraLinhaArquivo(glfDiretorio & "\" & "IDE.CSV") Then
                Exit Function
            Else
                GoTo TrataErro
            End If
        End If

' Rolls back through supRollback and shows the translated error before marking the result -99.
TrataErro:
        Call supRollback()
        Call supSMsgBox(supRetornaErroTraduzido(Err, False), vbCritical + vbOKOnly)
        mGeraIDE = -99
' Shared cleanup for the criticism path and the error path. It closes the file number and the
' recordset whenever that recordset is not at EOF.
TrataExit:
        FileClose6(vcFile)
        If Not rsWork.EOF Then
            rsWork.Close()
        End If

    End Function

End Class
