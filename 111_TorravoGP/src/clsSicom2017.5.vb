' Builds the select-list fragment of SQL for the function whose name ends in TipoCalculo9, inside
' the clsSicom2017 class that implements ISicomGera. The function starts with a weekly-workload
' expression. It then appends correlated subqueries that total financial-record values for each
' employee contract, grouped through the verba mapping tables for remuneration, deductions and
' ceiling abatements. Every subquery refers to the aliases FUNCIONARIO, ff and TC, so the returned
' text only works when it is spliced into an outer query that defines them. Values from modComum
' supply the reference date for the workload branch and the work database name.
Imports VBLibrary

Partial Friend Class clsSicom2017
    Implements ISicomGera

    ''' <summary>
    ''' Returns column expressions only, not a whole statement: vlrCargaHorariaSemanal first, then
    ''' one scalar subquery per total, ending with vlDesc_99 and no trailing comma. The text starts
    ''' without a leading comma, so a caller placing it after other columns must supply the
    ''' separator. ParTpCalculo and parData affect only the weekly-hours expression; the totals take
    ''' the calculation type from ff.tpcalculo and the competence from TC.ID. parLOCTABELAFICHA is
    ''' concatenated as a table name inside the work database, so it must be a bare name of a table
    ''' that exists there.
    ''' </summary>
    Private Function RetornaSQLCampos_TipoCalculo9(ByVal ParTpCalculo As Short, ByVal parKEmp As Short, ByVal parData As String, ByVal parLOCTABELAFICHA As String) As String
        Dim Sql As String
        ' Grows only by appending, so the column order in the result follows the order of the
        ' appends below.
        Sql = ""

        ' Weekly workload is taken first from the financial record itself. If a verba 2100 row
        ' exists for this contract, calculation type and competence date, its qtHorasIntegral
        ' divided by 5 is used, with NULL hours counted as 0; 200 hours gives 40. The subquery is
        ' written twice, once inside EXISTS and once as the THEN value, because the CASE needs the
        ' test and the value separately.
        Sql &= " CASE WHEN EXISTS("
        Sql &= "       ( Select TOP 1 (coalesce(ff2.qtHorasIntegral,0) / 5) as vlrCargaHorariaSemanal from fichafinanceira ff2"
        ' The competence date goes into the text as a month/day/year literal between # signs
        ' rather than as a parameter, and the same formatting is repeated in the THEN branch.
        Sql &= " Where ff2.DtCompetencia = #" & VB6Methods.Format6(parData, "MM/DD/YYYY", 0, 0) & "#"
        Sql &= " and ff2.tpcalculo = " & CStr(ParTpCalculo)
        ' cdmatricula and sqcontrato tie the lookup to the current FUNCIONARIO row, making this a
        ' correlated subquery evaluated for each employee contract.
        Sql &= " and ff2.cdmatricula = FUNCIONARIO.cdmatricula and ff2.sqcontrato = FUNCIONARIO.sqcontrato and ff2.cdverba = 2100) "
        Sql &= "        ) "
        Sql &= " THEN"
        ' TOP 1 limits the value to one row even when several verba 2100 rows match, so it can
        ' stand as a scalar in the THEN branch.
        Sql &= "      ( Select TOP 1 (coalesce(ff2.qtHorasIntegral,0) / 5) as vlrCargaHorariaSemanal from fichafinanceira ff2"
        Sql &= "        Where ff2.DtCompetencia = #" & VB6Methods.Format6(parData, "MM/DD/YYYY", 0, 0) & "#"
        Sql &= "        and ff2.tpcalculo = " & CStr(ParTpCalculo)
        Sql &= "        and ff2.cdmatricula = FUNCIONARIO.cdmatricula and ff2.sqcontrato = FUNCIONARIO.sqcontrato and ff2.cdverba = 2100) "
        ' When no verba 2100 row exists, the fallback comes from the schedule in
        ' FUNCIONARIO.cdEscalaTrabalho. Which table is read is decided here in VB, not in SQL, so
        ' the emitted text differs with the date.
        Sql &= " ELSE"
        ' Both sides are fixed-width year-month texts with the year digits first, so text
        ' comparison orders them chronologically. Any earlier year sorts first whatever its month,
        ' and an earlier month in the same year sorts first. Competences before the reference
        ' month take the history branch; equal or later ones skip it.
        If VB6Methods.Format6(parData, "YYYYMM", 0, 0) < VB6Methods.Format6(modComum.glbDtRef, "YYYYMM", 0, 0) Then
            ' For past competences the schedule history for that month and year is preferred.
            ' nrhorasdia times 30 divided by 5 gives the weekly figure; for example, 8 daily hours
            ' yields 240 / 5 = 48.
            Sql &= " CASE WHEN EXISTS("
            Sql &= "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA_Historico "
            Sql &= "            Where  "
            Sql &= "            ESCALA_Historico.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
            ' Month and year are written without quotes, so they enter the SQL as numeric literals
            ' compared with nrMes and nrAno.
            Sql &= "            and ESCALA_Historico.nrMes = " & VB6Methods.Format6(parData, "MM", 0, 0)
            Sql &= "            and ESCALA_Historico.nrAno = " & VB6Methods.Format6(parData, "YYYY", 0, 0)
            Sql &= "           )) "
            Sql &= " THEN"
            ' This repeats the history lookup as the value. The history must hold at most one row
            ' per schedule, month and year, because this scalar subquery has no TOP 1.
            Sql &= "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA_Historico "
            Sql &= "            Where  "
            Sql &= "            ESCALA_Historico.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
            Sql &= "            and ESCALA_Historico.nrMes = " & VB6Methods.Format6(parData, "MM", 0, 0)
            Sql &= "            and ESCALA_Historico.nrAno = " & VB6Methods.Format6(parData, "YYYY", 0, 0)
            Sql &= "            )"
            ' If the history has no row for that month, the current ESCALA definition is used, the
            ' same one the non-history branch reads.
            Sql &= " ELSE"
            ' ESCALA is matched on cdEscala alone, so it must hold at most one row per schedule
            ' code for this scalar to succeed. A schedule absent from ESCALA leaves the weekly
            ' hours NULL.
            Sql &= "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA "
            Sql &= "            Where  "
            Sql &= "            ESCALA.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
            Sql &= "            )"
            Sql &= " END"
        Else
            ' Competences in the reference month or later read the current ESCALA directly, with
            ' the same arithmetic as the history branch.
            Sql &= "          ( Select ((nrhorasdia * 30)/5) as horassemanais from ESCALA "
            Sql &= "            Where  "
            Sql &= "            ESCALA.cdEscala = FUNCIONARIO.cdEscalaTrabalho "
            Sql &= "            )"
        End If

        ' Closes the outer CASE opened before the verba 2100 test, so each VB branch above must
        ' leave exactly one value expression in the ELSE.
        Sql &= " END as vlrCargaHorariaSemanal,"
        ' Gross remuneration sums VLMENSAL over every record whose verba is mapped in
        ' TCMG_VERBA_REMUNERACAO for competence TC.ID with any positive remuneration type.
        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        ' Rows flagged 'D' in INRETIFICACAO add 0 to remuneration sums. Rows of 1000 and 200,
        ' where the 200 is flagged 'D', total 1000.00.
        Sql &= "     sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        ' SUM over no rows yields NULL, so coalesce turns an employee with no matching verbas into
        ' 0. The CAST fixes two decimal places first.
        Sql &= "   ,0) as vlrRemuneracaoBruta"
        ' Reads the table named by parLOCTABELAFICHA through a three-part name in the
        ' NomeDatabaseGPWork database. These totals can therefore come from a different table than
        ' the fichafinanceira read for weekly hours and net pay.
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        ' The inner join keeps only verbas that have a mapping row. A verba mapped twice for the
        ' same competence and type is summed once per mapping row.
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where "
        Sql &= "  ff2.tpcalculo = ff.tpcalculo"
        ' Both the inner and the outer habilitation sequence must be positive. When the outer ff
        ' row has sqHabilitacao of 0 or less, this subquery and every similar one below returns 0.
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        ' TC.ID ties the verba mapping to the competence chosen by the outer query, so a verba
        ' mapped only under another competence is not counted.
        Sql &= " and T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and T.CD_TIPOREMUNERACAOTCE > 0   ) as vlrRemuneracaoBruta,"

        ' The deductions total has the same shape as the gross sum, but it reads
        ' TCMG_VERBA_DESCONTO and accepts any positive discount type.
        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        ' Deductions invert the flag test: rows flagged 'C' add 0, while 'D' and any other flag
        ' count in full.
        Sql &= "    sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlrDeducoes "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        ' Deductions join the discount mapping table, so a verba present in both the remuneration
        ' and the discount mapping counts in both totals.
        Sql &= " inner join TCMG_VERBA_DESCONTO T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        ' Any positive discount type qualifies. Types without a vlDesc column of their own,
        ' meaning any code other than 50 to 55, 59, 63 to 66, 76 and 99, still enter this total.
        Sql &= " and T.CD_TIPODESCONTOTCE > 0     "
        Sql &= " ) as vlrDeducoes,"

        ' The ceiling abatement total comes from TCMG_VERBA_DEDUCOES_TETO_REMUN. It has no type
        ' filter, so any verba mapped for the competence counts, with the remuneration rule that
        ' 'D' rows add 0.
        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "    sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= ",0) as vlrAbateTeto"
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        ' The abatement has its own mapping table, so the same verba can also appear in the
        ' remuneration or discount totals.
        Sql &= " inner join TCMG_VERBA_DEDUCOES_TETO_REMUN T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " ) as vlrAbateTeto,"

        ' Net remuneration is read from one fixed verba, 1013, instead of through a mapping table.
        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "    SUM(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        ' This subquery reads fichafinanceira without the NomeDatabaseGPWork prefix and without
        ' parLOCTABELAFICHA, so the name resolves in the connection's current database.
        Sql &= "   ,0) as vlLiquido from fichafinanceira ff2"
        ' With no mapping table to carry the competence through TC.ID, this subquery matches the
        ' outer row by DtCompetencia directly.
        Sql &= " Where ff2.DtCompetencia = ff.DtCompetencia "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        ' The value is aliased vlLiquido inside the subquery and vlrRemuneracaoLiquida outside it;
        ' only the outer alias names the result column.
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato and ff2.cdverba = 1013 ) as vlrRemuneracaoLiquida,"

        ' vlRem_01 to vlRem_18 and vlRem_99 repeat the gross subquery with one exact
        ' CD_TIPOREMUNERACAOTCE each, which splits the gross total by type. A 1000.00 verba of
        ' type 1 and a 300.00 verba of type 2 give vlRem_01 = 1000.00, vlRem_02 = 300.00 and
        ' vlrRemuneracaoBruta = 1300.00.
        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_01 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        ' To add a type column, copy one block, change both the type value and the alias, and keep
        ' the trailing comma, because the select list continues after it.
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 1 ) as vlRem_01,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= ",0) as vlRem_02 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 2 ) as vlRem_02,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_03 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 3 ) as vlRem_03,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= ",0) as vlRem_04 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 4 ) as vlRem_04,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "      ,0) as vlRem_05 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 5 ) as vlRem_05,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "   ,0) as vlRem_06 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 6 ) as vlRem_06,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "   ,0) as vlRem_07 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 7 ) as vlRem_07,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_08 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 8 ) as vlRem_08,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "  ,0) as vlRem_09 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        ' The trailing space after the comma separates this column from the fixed columns appended
        ' next.
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 9 ) as vlRem_09, "
        ' Each doubled quote in VB yields one double-quote character, so this emits a single space
        ' between double quotes as Desc_Rem_09. The two zero columns that follow carry the same
        ' fixed values on every row.
        Sql &= """" & Space(1) & """" & " as Desc_Rem_09, "
        Sql &= " 0 as vlrRemuneracaoDetalhada_09, "
        Sql &= " 0 as cdVerba_Outros_09,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_10 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 10 ) as vlRem_10,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= ",0) as vlRem_11 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 11 ) as vlRem_11,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_12 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 12 ) as vlRem_12,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_13 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 13 ) as vlRem_13,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "  ,0) as vlRem_14 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 14 ) as vlRem_14,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "  ,0) as vlRem_15 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 15 ) as vlRem_15,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_16 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 16 ) as vlRem_16,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_17 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 17 ) as vlRem_17,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_18 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 18 ) as vlRem_18,"

        ' Type 99 is the only type above 18 with its own column. Codes 19 to 98, and any code
        ' above 99, count only in vlrRemuneracaoBruta.
        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'D' THEN 0 ELSE FF2.VLMENSAL END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlRem_99 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_REMUNERACAO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPOREMUNERACAOTCE = 99 ) as vlRem_99, "
        ' This is the same fixed trio of columns as for type 9, here placed beside vlRem_99.
        Sql &= """" & Space(1) & """" & " as Desc_Rem_99, "
        Sql &= " 0 as vlrRemuneracaoDetalhada_99, "
        Sql &= " 0 as cdVerba_Outros_99,"

        ' The vlDesc columns split the deductions total by exact CD_TIPODESCONTOTCE and use the
        ' same rule as vlrDeducoes, where 'C' rows add 0.
        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= ",0) as vlDesc_50"
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 50 ) as vlDesc_50,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "   ,0) as vlDesc_51 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 51 ) as vlDesc_51,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlDesc_52 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 52 ) as vlDesc_52,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlDesc_53 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 53 ) as vlDesc_53,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "    ,0) as vlDesc_54 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 54 ) as vlDesc_54,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlDesc_55 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 55 ) as vlDesc_55,"

        ' After 55 the list jumps to 59, then 63 to 66, 76 and 99. Discount types between these
        ' codes count only in vlrDeducoes.
        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "    ,0) as vlDesc_59 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 59 ) as vlDesc_59,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlDesc_63 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 63 ) as vlDesc_63,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= "    ,0) as vlDesc_64 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 64 ) as vlDesc_64,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlDesc_65 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 65 ) as vlDesc_65,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= ",0) as vlDesc_66 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 66 ) as vlDesc_66,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= " ,0) as vlDesc_76 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        Sql &= " and T.CD_TIPODESCONTOTCE = 76 ) as vlDesc_76,"

        Sql &= " ( Select coalesce("
        Sql &= "    CAST ( "
        Sql &= "   sum(CASE WHEN FF2.INRETIFICACAO = 'C' THEN 0 ELSE FF2.VLMENSAL  END)"
        Sql &= "   AS  DECIMAL(18,2) ) "
        Sql &= ",0) as vlDesc_99 "
        Sql &= " from " & modComum.NomeDatabaseGPWork & ".DBO." & parLOCTABELAFICHA & " ff2"
        Sql &= " inner join TCMG_VERBA_DESCONTO  T on (T.cd_Verba = ff2.cdverba)"
        Sql &= " Where T.FK_TCMG_COMPETENCIA = TC.ID "
        Sql &= " and ff2.tpcalculo = ff.tpcalculo"
        Sql &= " and ff2.sqHabilitacao > 0 and ff.sqHabilitacao > 0 "
        Sql &= " and ff2.cdmatricula = ff.cdmatricula and ff2.sqcontrato = ff.sqcontrato"
        ' This is the last column, so it has no trailing comma. The fragment can be followed by
        ' FROM directly, or by a comma the caller adds before more columns.
        Sql &= " and T.CD_TIPODESCONTOTCE = 99 ) as vlDesc_99"


        ' Assigning to the function name sets the return value. The text is returned without being
        ' executed.
        RetornaSQLCampos_TipoCalculo9 = Sql
    End Function

End Class
