' Produces the K250 and K300 payroll records for the employee that snpFuncionario currently points
' to, in two variants: one over calculation type 9 entries, falling back to type 1 for an employee
' with a termination date, and one over type 8 entries that calls the _Adiantamento generators.
' Each function builds one SQL statement in the shared glbSQL that sums FichaFinanceira amounts
' per competence and verba, split into base and C/D retification totals, and derives one valor per
' row from the verba's category. The snapshot is then walked in the order returned: every row
' triggers one K300 call, and a K250 call is made whenever the competence changes and once more
' after the last row.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Console
Imports System
Imports Microsoft.VisualBasic

Imports GP.Comum.modComum
Imports VBLibrary.modRotinas
Imports SULibrary
Imports SULibrary.modSuTermo

Partial Friend Class frmMANADGeracao
    Inherits frmBase

    '====================================================================================
    Private Function funGeraK250_K300_Folha(ByVal parDataDE As String, ByVal parDataATE As String) As Boolean
        ' Local snapshot filled by supCreateRecordset, possibly twice when the termination
        ' fallback runs, and closed on each path that gets past the queries.
        Dim snpFichaFinanceira As DAORecordset
        ' Competence of the group being emitted; each row's DtCompetencia is compared with it to
        ' decide when a K250 must be generated.
        Dim varData As String
        Dim varValor As Double

        varData = ""

        ' Defaults to False so that an Exit Function after a failed query reports failure without
        ' generating anything.
        funGeraK250_K300_Folha = False

        ' The valor column turns the three sums into one amount by category; for category D it is
        ' the distance between vlMes + vlRetificadoD and vlRetificadoC, e.g. vlMes 100, C 30, D 0
        ' gives 70, and vlMes 10, C 50, D 5 gives 50 - 10 - 5 = 35.
        glbSQL = " SELECT Query.*, V1.TpCategoria,"
        glbSQL = glbSQL & "       Case V1.TpCategoria"
        glbSQL = glbSQL & "          WHEN 'D' THEN"
        glbSQL = glbSQL & "                         Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        glbSQL = glbSQL & "                         THEN"
        glbSQL = glbSQL & "                              vlMes - vlRetificadoC + vlRetificadoD"
        glbSQL = glbSQL & "                         Else"
        glbSQL = glbSQL & "                              vlRetificadoC - vlMes - vlRetificadoD"
        glbSQL = glbSQL & "                         End"
        glbSQL = glbSQL & "          Else"
        ' For every other category the first branch is vlMes + C - D, e.g. vlMes 100, C 0, D 20
        ' gives 80; when vlMes + C is not above D the second branch D - vlMes + C is used, e.g.
        ' vlMes 10, C 5, D 50 gives 45.
        glbSQL = glbSQL & "                   Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        glbSQL = glbSQL & "                   THEN"
        glbSQL = glbSQL & "                         vlMes + vlRetificadoC - vlRetificadoD"
        glbSQL = glbSQL & "                   Else"
        glbSQL = glbSQL & "                         vlRetificadoD - vlMes + vlRetificadoC"
        glbSQL = glbSQL & "                   End"
        glbSQL = glbSQL & "       END As valor, M2.inBaseIRRF , M2.inBasePS "

        glbSQL = glbSQL & " From"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " F.dtCompetencia, F.cdVerba,"
        ' Rows are split by inRetificacao into the base amount (B) and the two retification
        ' amounts (C and D); a row with any other code adds zero to all three sums.
        glbSQL = glbSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
        glbSQL = glbSQL & " FROM  FichaFinanceira F,Verba V, ManardVerbasProvDesc M"

        ' Matricula and contract are concatenated unquoted, so snpFuncionario must already be
        ' positioned on a valid employee row when this runs.
        glbSQL = glbSQL & " Where F.cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " And F.sqContrato = " & snpFuncionario("sqContrato").Value
        ' Both bounds are written as mm/dd/yyyy inside # delimiters, and BETWEEN keeps entries
        ' dated on either bound.
        glbSQL = glbSQL & " and F.dtCompetencia BETWEEN #" & VB6Methods.Format6(parDataDE, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(parDataATE, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and F.tpCalculo = 9"
        glbSQL = glbSQL & " and F.sqHabilitacao > 0"
        glbSQL = glbSQL & " and (F.cdVerba = M.cdVerbaManard)"
        glbSQL = glbSQL & " and (V.cdVerba = F.cdVerba)"
        ' Only verbas mapped in ManardVerbasProvDesc with inParticipa = 'S' are taken, and a verba
        ' with no mapping row is dropped by the join.
        glbSQL = glbSQL & " and M.inParticipa = 'S'"
        ' The inRetificacao test inside this subquery refers to the outer row F, so only C and D
        ' rows of a verba that also has a type 10 entry in the same competence are removed; that
        ' verba's B rows stay in the sums.
        glbSQL = glbSQL & "  and (F.cdVerba not in ( "
        glbSQL = glbSQL & " SELECT F1.cdverba"
        glbSQL = glbSQL & " FROM  FichaFinanceira F1 "
        glbSQL = glbSQL & " Where F1.cdMatricula = F.cdMatricula "
        glbSQL = glbSQL & " and F1.sqcontrato = F.sqContrato "
        glbSQL = glbSQL & " and F1.dtCompetencia = F.dtCompetencia "
        glbSQL = glbSQL & " and F1.tpCalculo  = 10"
        glbSQL = glbSQL & "  AND F.inRetificacao IN ('C','D') ) )    "

        ' Every row of a verba that also has a type 6 or 7 entry for the same competence and
        ' habilitacao is excluded, whatever its retification code.
        glbSQL = glbSQL & "  and (F.cdVerba not in"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT F1.cdverba"
        glbSQL = glbSQL & " FROM  FichaFinanceira F1 "
        glbSQL = glbSQL & " Where F1.cdMatricula = F.cdMatricula "
        glbSQL = glbSQL & " and F1.sqcontrato = F.sqContrato "
        glbSQL = glbSQL & " and F1.dtCompetencia = F.dtCompetencia "
        glbSQL = glbSQL & " and F1.tpCalculo in ( 6, 7"
        glbSQL = glbSQL & "  )  and F1.sqHabilitacao = F.sqHabilitacao  "
        glbSQL = glbSQL & " and F1.cdVerba  = F.cdVerba )"
        glbSQL = glbSQL & " ) "

        ' Matricula is fixed by the filter, so grouping yields exactly one row per competence and
        ' verba.
        glbSQL = glbSQL & " Group by F.cdMatricula, F.dtCompetencia, F.cdVerba"
        glbSQL = glbSQL & " ) as Query"

        ' The grouped rows are joined again to Verba for TpCategoria, which drives the valor
        ' formula, and to ManardVerbasProvDesc for the inBaseIRRF and inBasePS flags.
        glbSQL = glbSQL & " INNER JOIN VERBA V1 ON(V1.CdVerba = Query.CdVerba)"
        glbSQL = glbSQL & "     INNER JOIN  manardverbasprovdesc m2"
        glbSQL = glbSQL & "     ON (QUERY.cdverba = m2.cdverbamanard )"

        ' A failed query returns False with no records generated.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFichaFinanceira) Then Exit Function

        varData = ""

        ' The fallback runs only when the type 9 query returned no rows and the employee has a
        ' termination date; the first snapshot is closed before the variable is reused.
        If snpFichaFinanceira.EOF AndAlso Not IsNull(snpFuncionario("dtRescisao").Value) Then
            snpFichaFinanceira.Close()

            'do salario 13 quando eh recisao
            glbSQL = " SELECT Query.*, V1.TpCategoria,"
            glbSQL = glbSQL & "       Case V1.TpCategoria"
            glbSQL = glbSQL & "          WHEN 'D' THEN"
            glbSQL = glbSQL & "                         Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
            glbSQL = glbSQL & "                         THEN"
            glbSQL = glbSQL & "                              vlMes - vlRetificadoC + vlRetificadoD"
            glbSQL = glbSQL & "                         Else"
            glbSQL = glbSQL & "                              vlRetificadoC - vlMes - vlRetificadoD"
            glbSQL = glbSQL & "                         End"
            glbSQL = glbSQL & "          Else"
            glbSQL = glbSQL & "                   Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
            glbSQL = glbSQL & "                   THEN"
            glbSQL = glbSQL & "                         vlMes + vlRetificadoC - vlRetificadoD"
            glbSQL = glbSQL & "                   Else"
            glbSQL = glbSQL & "                         vlRetificadoD - vlMes + vlRetificadoC"
            glbSQL = glbSQL & "                   End"
            glbSQL = glbSQL & "       END As valor, M2.inBaseIRRF , M2.inBasePS "

            glbSQL = glbSQL & " From"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " SELECT"
            glbSQL = glbSQL & " F.dtCompetencia, F.cdVerba,"
            glbSQL = glbSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
            glbSQL = glbSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
            glbSQL = glbSQL & " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
            glbSQL = glbSQL & " FROM  FichaFinanceira F,Verba V, ManardVerbasProvDesc M"

            glbSQL = glbSQL & " Where F.cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " And F.sqContrato = " & snpFuncionario("sqContrato").Value
            glbSQL = glbSQL & " and F.dtCompetencia BETWEEN #" & VB6Methods.Format6(parDataDE, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(parDataATE, "mm/dd/yyyy", 0, 0) & "#"
            ' Identical to the first statement except that it selects calculation type 1 entries.
            glbSQL = glbSQL & " and F.tpCalculo = 1"
            glbSQL = glbSQL & " and F.sqHabilitacao > 0"
            glbSQL = glbSQL & " and (F.cdVerba = M.cdVerbaManard)"
            glbSQL = glbSQL & " and (V.cdVerba = F.cdVerba)"
            glbSQL = glbSQL & " and M.inParticipa = 'S'"

            glbSQL = glbSQL & "  and (F.cdVerba not in ( "
            glbSQL = glbSQL & " SELECT F1.cdverba"
            glbSQL = glbSQL & " FROM  FichaFinanceira F1 "
            glbSQL = glbSQL & " Where F1.cdMatricula = F.cdMatricula "
            glbSQL = glbSQL & " and F1.sqcontrato = F.sqContrato "
            glbSQL = glbSQL & " and F1.dtCompetencia = F.dtCompetencia "
            glbSQL = glbSQL & " and F1.tpCalculo  = 10"
            glbSQL = glbSQL & "  AND F.inRetificacao IN ('C','D') ) )    "

            glbSQL = glbSQL & "  and (F.cdVerba not in"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " SELECT F1.cdverba"
            glbSQL = glbSQL & " FROM  FichaFinanceira F1 "
            glbSQL = glbSQL & " Where F1.cdMatricula = F.cdMatricula "
            glbSQL = glbSQL & " and F1.sqcontrato = F.sqContrato "
            glbSQL = glbSQL & " and F1.dtCompetencia = F.dtCompetencia "
            glbSQL = glbSQL & " and F1.tpCalculo in ( 6, 7)  and F1.sqHabilitacao = F.sqHabilitacao  "
            glbSQL = glbSQL & " and F1.cdVerba  = F.cdVerba )"
            glbSQL = glbSQL & " ) "

            glbSQL = glbSQL & " Group by F.cdMatricula, F.dtCompetencia, F.cdVerba"
            glbSQL = glbSQL & " ) as Query"

            glbSQL = glbSQL & " INNER JOIN VERBA V1 ON(V1.CdVerba = Query.CdVerba)"
            glbSQL = glbSQL & "     INNER JOIN  manardverbasprovdesc m2"
            glbSQL = glbSQL & "     ON (QUERY.cdverba = m2.cdverbamanard )"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFichaFinanceira) Then Exit Function
        End If

        ' With no rows, from either query, nothing is generated and the function still ends by
        ' returning True.
        If snpFichaFinanceira.EOF Then
            snpFichaFinanceira.Close()

        Else
            If Not snpFichaFinanceira.EOF Then
                ' Seeding varData with the first row's competence stops the loop from calling
                ' Gera_K250_Folha before any K300 of that competence has been generated.
                varData = snpFichaFinanceira("DtCompetencia").Value
                varValor = snpFichaFinanceira("Valor").Value
            End If

            Do While Not snpFichaFinanceira.EOF
                ' Example: competences A, A, B give K300, K300, then K250 and K300 on the B row,
                ' then the final K250 after the loop; that is two K250 and three K300 calls. A
                ' competence yields a single K250 only if its rows arrive consecutively.
                If varData <> snpFichaFinanceira("DtCompetencia").Value Then
                    'Gera K 250
                    Gera_K250_Folha()
                    varData = snpFichaFinanceira("DtCompetencia").Value
                End If

                'Gera K 300
                Gera_K300_Folha()

                snpFichaFinanceira.MoveNext()
            Loop

            ' The loop emits a K250 only on a change of competence, so this call covers the last
            ' competence read.
            Gera_K250_Folha()

            snpFichaFinanceira.Close()

        End If

        ' True means the queries succeeded, whether or not any rows were found.
        funGeraK250_K300_Folha = True
    End Function
    '====================================================================================
    Private Function funGeraK250_K300_Folha_Adiantamento(ByVal parDataDE As String, ByVal parDataATE As String) As Boolean
        Dim snpFichaFinanceira As DAORecordset
        Dim varData As String
        Dim varValor As Double

        varData = ""

        ' Same default as the type 9 variant: an Exit Function after a failed query leaves False.
        funGeraK250_K300_Folha_Adiantamento = False

        ' Same valor derivation and per-competence grouping as funGeraK250_K300_Folha, applied to
        ' calculation type 8 entries, with no termination fallback.
        glbSQL = " SELECT Query.*, V1.TpCategoria,"
        glbSQL = glbSQL & "       Case V1.TpCategoria"
        glbSQL = glbSQL & "          WHEN 'D' THEN"
        glbSQL = glbSQL & "                         Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        glbSQL = glbSQL & "                         THEN"
        glbSQL = glbSQL & "                              vlMes - vlRetificadoC + vlRetificadoD"
        glbSQL = glbSQL & "                         Else"
        glbSQL = glbSQL & "                              vlRetificadoC - vlMes - vlRetificadoD"
        glbSQL = glbSQL & "                         End"
        glbSQL = glbSQL & "          Else"
        glbSQL = glbSQL & "                   Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        glbSQL = glbSQL & "                   THEN"
        glbSQL = glbSQL & "                         vlMes + vlRetificadoC - vlRetificadoD"
        glbSQL = glbSQL & "                   Else"
        glbSQL = glbSQL & "                         vlRetificadoD - vlMes + vlRetificadoC"
        glbSQL = glbSQL & "                   End"
        glbSQL = glbSQL & "       END As valor, M2.inBaseIRRF , M2.inBasePS "

        glbSQL = glbSQL & " From"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT"
        glbSQL = glbSQL & " F.dtCompetencia, F.cdVerba,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        glbSQL = glbSQL & " SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
        glbSQL = glbSQL & " FROM  FichaFinanceira F,Verba V, ManardVerbasProvDesc M"

        glbSQL = glbSQL & " Where F.cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " And F.sqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " and F.dtCompetencia BETWEEN #" & VB6Methods.Format6(parDataDE, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(parDataATE, "mm/dd/yyyy", 0, 0) & "#"
        ' Type 8 entries only; the rest of the filter matches the type 9 query.
        glbSQL = glbSQL & " and F.tpCalculo = 8"
        glbSQL = glbSQL & " and F.sqHabilitacao > 0"
        glbSQL = glbSQL & " and (F.cdVerba = M.cdVerbaManard)"
        glbSQL = glbSQL & " and (V.cdVerba = F.cdVerba)"
        glbSQL = glbSQL & " and M.inParticipa = 'S'"

        ' Here type 10 is grouped with 6 and 7 under the same habilitacao and verba match, so
        ' every row of such a verba is dropped, not only its C and D retification rows as in the
        ' type 9 query.
        glbSQL = glbSQL & "  and (F.cdVerba not in"
        glbSQL = glbSQL & " ("
        glbSQL = glbSQL & " SELECT F1.cdverba"
        glbSQL = glbSQL & " FROM  FichaFinanceira F1 "
        glbSQL = glbSQL & " Where F1.cdMatricula = F.cdMatricula "
        glbSQL = glbSQL & " and F1.sqcontrato = F.sqContrato "
        glbSQL = glbSQL & " and F1.dtCompetencia = F.dtCompetencia "
        glbSQL = glbSQL & " and F1.tpCalculo in ( 6, 7, 10)  and F1.sqHabilitacao = F.sqHabilitacao  "
        glbSQL = glbSQL & " and F1.cdVerba  = F.cdVerba )"
        glbSQL = glbSQL & " ) "

        glbSQL = glbSQL & " Group by F.cdMatricula, F.dtCompetencia, F.cdVerba"
        glbSQL = glbSQL & " ) as Query"

        glbSQL = glbSQL & " INNER JOIN VERBA V1 ON(V1.CdVerba = Query.CdVerba)"
        glbSQL = glbSQL & "     INNER JOIN  manardverbasprovdesc m2"
        glbSQL = glbSQL & "     ON (QUERY.cdverba = m2.cdverbamanard )"

        ' A failed query leaves the function with its default False result and no records
        ' generated.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFichaFinanceira) Then Exit Function

        varData = ""

        ' With no type 8 rows the snapshot is closed and no K250 or K300 record is produced.
        If snpFichaFinanceira.EOF Then
            snpFichaFinanceira.Close()

        Else
            If Not snpFichaFinanceira.EOF Then
                varData = snpFichaFinanceira("DtCompetencia").Value
                varValor = snpFichaFinanceira("Valor").Value
            End If

            Do While Not snpFichaFinanceira.EOF
                ' Same competence-change rule as the type 9 loop, calling the _Adiantamento
                ' generators: a K250 call whenever the competence changes, and a K300 call for
                ' every row.
                If varData <> snpFichaFinanceira("DtCompetencia").Value Then
                    'Gera K 250
                    Gera_K250_Folha_Adiantamento()
                    varData = snpFichaFinanceira("DtCompetencia").Value
                End If

                'Gera K 300
                Gera_K300_Folha_Adiantamento()

                snpFichaFinanceira.MoveNext()
            Loop

            ' Covers the last competence, which the loop never closes with its own K250 call.
            Gera_K250_Folha_Adiantamento()

            snpFichaFinanceira.Close()

        End If

    End Function

End Class
