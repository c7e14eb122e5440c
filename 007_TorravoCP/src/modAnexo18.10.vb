' Builds the SQL filter fragments that select the expense rows for one spending category. There
' are two parallel filters: one matches the dotted nature codes of current-year rows, and the
' other matches the numeric category codes of carried-over (restos) rows. The routine also returns
' the name of the amount column to sum and of the grouping column. The single routine hands
' everything back through ByRef strings, so a caller declares them, calls funBuscaCondicoesSQL
' with a type code and splices the results into its own queries. Every fragment starts with " AND
' ", and the two sides refer to the aliases DESPESA and EMPENHO, so the caller's query must
' already have a WHERE condition and expose those aliases. Type 43 is built by negating several
' other types' filters, so its rules must be kept in step with theirs.
Imports VBLibrary
Imports Microsoft.Office.Interop

Partial Public Module modAnexo18

#Region "Variáveis"

    ''' <summary>
    ''' All four ByRef outputs are assigned before they are read, so whatever the caller passes in
    ''' is overwritten on every call. parTipoDesembolso selects the category. When parPorTipo is
    ''' True the Select Case is skipped and only the base filters built below come back, whatever
    ''' the type. Types 35 and 36, and any value the Select Case does not list, also return just the
    ''' base filters.
    ''' </summary>
    Private Sub funBuscaCondicoesSQL(ByVal parTipoDesembolso As Short, ByRef parWhereNatureza As String, ByRef parWhereRestos As String, _
                                     ByRef parWhereCampoGrupoAssunto As String, ByRef parCampoSum As String, _
                                     Optional ByVal parPorTipo As Boolean = False)

        ' This is the default sum column. Cases 31 and 32 switch it to vlPago, and cases 29, 33,
        ' 34 and 37 assign a name wrapped in single quotes, so that exact text is what the caller
        ' receives.
        parCampoSum = "vlTotal"
        ' Each case that touches the grouping column assigns this same value, so it comes back as
        ' cdContaContabil on every call.
        parWhereCampoGrupoAssunto = "cdContaContabil"

        'CONSTRUÇÃO DA CLAUSULA WHERE DO NATUREZA E RESTOS
        parWhereNatureza = " AND (cdNaturezaDespesa LIKE '3.1.67%' OR cdNaturezaDespesa LIKE '3.1.72%' OR cdNaturezaDespesa LIKE '3.1.75%' OR cdNaturezaDespesa LIKE '3.1.76%' "
        ' Each LIKE with a trailing % is a prefix match, so '3.1.90%' also matches a longer code
        ' such as 3.1.90.11. The 3.1 list covers segments 67, 72, 75, 76, 90, 93 to 96 and 99. The
        ' 3.3 list carries the same segments without 72.
        parWhereNatureza = parWhereNatureza & "     OR cdNaturezaDespesa LIKE '3.1.90%' OR cdNaturezaDespesa LIKE '3.1.93%' OR cdNaturezaDespesa LIKE '3.1.94%' OR cdNaturezaDespesa LIKE '3.1.95%' OR cdNaturezaDespesa LIKE '3.1.96%' "
        parWhereNatureza = parWhereNatureza & "     OR cdNaturezaDespesa LIKE '3.1.99%' OR cdNaturezaDespesa LIKE '3.3.67%' OR cdNaturezaDespesa LIKE '3.3.75%' OR cdNaturezaDespesa LIKE '3.3.76%' OR cdNaturezaDespesa LIKE '3.3.90%' "
        ' The closing parenthesis groups all the ORs. Without it, OR binds looser than the
        ' caller's surrounding AND conditions and would let rows through that fail them.
        parWhereNatureza = parWhereNatureza & "     OR cdNaturezaDespesa LIKE '3.3.93%' OR cdNaturezaDespesa LIKE '3.3.94%' OR cdNaturezaDespesa LIKE '3.3.95%' OR cdNaturezaDespesa LIKE '3.3.96%' OR cdNaturezaDespesa LIKE '3.3.99%' ) "

        ' Restos rows hold the category as a number with no dots, so each dotted prefix above
        ' reappears here as digits: '3.1.67%' becomes '3167%'. The BIGINT value compared with LIKE
        ' is converted to text by SQL Server, so the pattern tests its leading digits. This list
        ' mirrors the natureza list prefix for prefix, including the absence of 3372.
        parWhereRestos = " AND (CAST(cdCategoriaRestos AS BIGINT)  LIKE '3167%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3172%' "
        parWhereRestos = parWhereRestos & "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3175%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3176%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3190%' "
        parWhereRestos = parWhereRestos & "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3193%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3194%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3195%' "
        parWhereRestos = parWhereRestos & "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3196%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3199%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3367%' "
        parWhereRestos = parWhereRestos & "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3375%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3376%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3390%' "
        parWhereRestos = parWhereRestos & "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3393%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3394%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3395%' "
        ' This closes the OR group for the same precedence reason as the natureza side.
        parWhereRestos = parWhereRestos & "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3396%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3399%'  ) "

        'CONSTRUÇÃO DA CLAUSULA WHERE DAS SUBFUNÇÕES
        If Not (parPorTipo) Then
            ' Types 1 to 28 narrow the base filters by appending a function condition. Types 29
            ' and up discard the base filters and assign their own.
            Select Case parTipoDesembolso

                ' With no branch body, the base nature and restos lists stay as they are and no
                ' function restriction is added.
                Case 35 ' 35-Despesas com Manutenção e Desenvolvimento do Ensino (Excluindo FUNDEB)
                    'Não há tratamento
                Case 36 ' 36-Despesas com Ações e Serviços Públicos de Saúde
                    'Não há tratamento
                Case 1
                    ' The type number is appended as-is as a function code. Type 5, for example,
                    ' yields " AND DESPESA.cdFuncao = 5" after the base nature list. Each case
                    ' from 1 to 28 follows this same pattern.
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 1
                    ' The restos side filters on the EMPENHO alias, so both lines of each pair
                    ' must change together.
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 1

                Case 2
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 2
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 2

                Case 3
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 3
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 3

                Case 4
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 4
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 4

                Case 5
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 5
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 5

                Case 6
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 6
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 6

                Case 7
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 7
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 7

                Case 8
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 8
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 8

                Case 9
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 9
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 9

                Case 10
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 10
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 10

                Case 11
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 11
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 11

                Case 12
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 12
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 12

                Case 13
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 13
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 13

                Case 14
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 14
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 14

                Case 15
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 15
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 15

                Case 16
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 16
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 16

                Case 17
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 17
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 17

                Case 18
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 18
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 18

                Case 19
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 19
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 19

                Case 20
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 20
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 20

                Case 21
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 21
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 21

                Case 22
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 22
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 22

                Case 23
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 23
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 23

                Case 24
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 24
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 24

                Case 25
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 25
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 25

                Case 26
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 26
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 26

                Case 27
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 27
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 27

                ' Type 28 filters only on the function here. Types 29, 30, 37 and 43 combine
                ' function 28 with program codes 841 to 844.
                Case 28
                    parWhereNatureza = parWhereNatureza & " AND DESPESA.cdFuncao = " & 28
                    parWhereRestos = parWhereRestos & " AND EMPENHO.cdFuncaoRestos = " & 28

                ' Types 29 and 37 differ only in their programs: 29 takes 841 and 843, and 37
                ' takes 842 and 844. A row qualifies in one of two ways: its nature starts with
                ' 3.2 and its level-4 value is 21, 23 or 25, or it starts with 4.6 and the value
                ' is 73, 74 or 75. Either way it must also be in function 28. Together with 30, 44
                ' and 45, these types split the 3.2 and 4.6 groups without overlap.
                Case 29 '"despesas com inativos"
                    parCampoSum = "'vlTotal'"
                    parWhereCampoGrupoAssunto = "cdContaContabil"
                    ' On the natureza side, the level-4 value comes from
                    ' dbo.funRetornaNivel(cdNaturezaDespesa, 4). The function and program
                    ' condition sits outside the parentheses, so it applies to both the 3.2 branch
                    ' and the 4.6 branch.
                    parWhereNatureza = " AND (      " & _
                                                      "(cdNaturezaDespesa LIKE '3.2%'        AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (21, 23, 25))        OR " & _
                                                      " (cdNaturezaDespesa LIKE '4.6%'             AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (73, 74, 75))" & _
                                                  "      )  " & _
                                       "AND DESPESA.cdFuncao = 28 and DESPESA.cdPrograma IN (841, 843) "
                    ' The restos side reads the same level from characters 5 and 6 of the digit
                    ' string. For example, 32902300 gives "23", which is in the list. COALESCE
                    ' turns a NULL substring into 0, and 0 matches none of the listed values.
                    parWhereRestos = " AND (      (CAST(cdCategoriaRestos AS BIGINT) LIKE '32%'        AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (21, 23, 25))        OR " & _
                                               "(CAST(cdCategoriaRestos AS BIGINT) LIKE '46%'            AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (73, 74, 75))     )  " & _
                                       "AND EMPENHO.cdFuncaoRestos = 28 and EMPENHO.cdProgramaRestos IN (841, 843) "

                ' This has the same shape as type 29 with programs 842 and 844, so any change to
                ' the nature rules must be made in both cases.
                Case 37 '"despesas com inativos"
                    parCampoSum = "'vlTotal'"
                    parWhereCampoGrupoAssunto = "cdContaContabil"
                    parWhereNatureza = " AND (      " & _
                                                      "(cdNaturezaDespesa LIKE '3.2%'        AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (21, 23, 25))        OR " & _
                                                      " (cdNaturezaDespesa LIKE '4.6%'             AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (73, 74, 75))" & _
                                                  "      )  " & _
                                       "AND DESPESA.cdFuncao = 28 and DESPESA.cdPrograma IN (842, 844) "
                    parWhereRestos = " AND (      (CAST(cdCategoriaRestos AS BIGINT) LIKE '32%'        AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (21, 23, 25))        OR " & _
                                               "(CAST(cdCategoriaRestos AS BIGINT) LIKE '46%'            AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (73, 74, 75))     )  " & _
                                       "AND EMPENHO.cdFuncaoRestos = 28 and EMPENHO.cdProgramaRestos IN (842, 844) "

                ' Type 30 takes the 3.2 rows that types 29 and 37 do not claim. These are rows
                ' whose level-4 value is outside 21, 23 and 25, plus rows inside that set that are
                ' not function 28 with programs 841 to 844.
                Case 30 ' 30-Outros Benefícios e Programas
                    parCampoSum = "vlTotal"
                    parWhereCampoGrupoAssunto = "cdContaContabil"
                    ' As a worked case, take a 3.2 row at level 21. If it has function 28 and
                    ' program 842, both branches fail, so it belongs to 37. If it has function 10,
                    ' the inner NOT is true, so it is counted here.
                    parWhereNatureza = " AND cdNaturezaDespesa LIKE '3.2%' " & _
                                       " AND (NOT dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (21, 23, 25) " & _
                                       "  OR (    dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (21, 23, 25) " & _
                                       " AND NOT (CDFUNCAO =  28 AND CDPROGRAMA IN (841, 842, 843, 844))))"
                    ' This mirrors the natureza rule on the restos side, reading the level from
                    ' digits 5 and 6 and taking the function and program from EMPENHO.
                    parWhereRestos = " AND CAST(cdCategoriaRestos AS BIGINT) LIKE '32%' " & _
                                     " AND (NOT COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (21, 23, 25) " & _
                                     "  OR (COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (21, 23, 25) " & _
                                     " AND NOT (EMPENHO.cdFuncaoRestos = 28 and EMPENHO.cdProgramaRestos IN (841, 842, 843, 844)))) "

                ' Types 31, 32 and 33 split the 4.4 and 4.5 groups. Type 31 takes 4.4 at levels
                ' 51, 52 and 61 and 4.5 at levels 63, 64 and 65. Type 32 takes 4.5 at level 66,
                ' and type 33 takes whatever remains of both groups.
                Case 31 ' 31-Inversões Financeiras
                    parCampoSum = "vlPago"
                    parWhereCampoGrupoAssunto = "cdContaContabil"
                    parWhereNatureza = " AND (         (cdNaturezaDespesa LIKE '4.4%' AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (51, 52, 61)) " & _
                                       "     OR (cdNaturezaDespesa LIKE '4.5%' AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (63, 64, 65))     " & _
                                       " ) "
                    ' Here CONVERT(VARCHAR, ...) is used instead of CAST(... AS VARCHAR). For a
                    ' BIGINT both give the same digit string, so positions 5 and 6 mean the same
                    ' thing as in the other cases.
                    parWhereRestos = " AND (         (CAST(cdCategoriaRestos AS BIGINT) LIKE '44%' AND COALESCE(SUBSTRING(CONVERT(VARCHAR, CAST(cdCategoriaRestos AS BIGINT)), 5, 2), 0) IN (51, 52, 61)) " & _
                                     "     OR (CAST(cdCategoriaRestos AS BIGINT) LIKE '45%' AND COALESCE(SUBSTRING(CONVERT(VARCHAR, CAST(cdCategoriaRestos AS BIGINT)), 5, 2), 0) IN (63, 64, 65))     " & _
                                     " ) "

                ' Only level 66 qualifies. Type 33 excludes 66 along with 63 to 65, so no 4.5 row
                ' is counted under both 32 and 33.
                Case 32 ' 32-Concessão de Empréstimos e Financiamentos
                    parCampoSum = "vlPago"
                    parWhereCampoGrupoAssunto = "cdContaContabil"
                    parWhereNatureza = " AND cdNaturezaDespesa LIKE '4.5%' " & _
                                       " AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (66) " & _
                                       " "
                    parWhereRestos = " AND CAST(cdCategoriaRestos AS BIGINT) LIKE '45%' " & _
                                     " AND COALESCE(SUBSTRING(CONVERT(VARCHAR, CAST(cdCategoriaRestos AS BIGINT)), 5, 2), 0) IN (66) " & _
                                     " "

                ' This is the complement of 31 and 32 within 4.4 and 4.5. For example, a 4.5 code
                ' at level 66 goes to 32, while a 4.5 code at level 70 lands here.
                Case 33 ' 33-Amortização da Dívida
                    parCampoSum = "'vlPago'"
                    parWhereCampoGrupoAssunto = "cdContaContabil"
                    parWhereNatureza = " AND (        (" & _
                                                      "            cdNaturezaDespesa LIKE '4.4%'          " & _
                                                      " AND NOT dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (51, 52, 61)" & _
                                                      "           )" & _
                                       "       OR (" & _
                                                      "           cdNaturezaDespesa LIKE '4.5%'          " & _
                                                      " AND NOT dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (63, 64, 65, 66)" & _
                                                     "          )" & _
                                       "       )   "
                    ' This is the same complement on the restos side, with prefixes '44' and '45'
                    ' and the level read from digits 5 and 6.
                    parWhereRestos = " AND (        (" & _
                                                      "            CAST(cdCategoriaRestos AS BIGINT)  LIKE '44%'" & _
                                                      "           AND NOT COALESCE(SUBSTRING(CONVERT(VARCHAR, CAST(cdCategoriaRestos AS BIGINT)), 5, 2), 0) IN (51, 52, 61)" & _
                                                      "           )" & _
                                       "       OR (" & _
                                                      "           CAST(cdCategoriaRestos AS BIGINT)  LIKE '45%'" & _
                                                      "           AND NOT COALESCE(SUBSTRING(CONVERT(VARCHAR, CAST(cdCategoriaRestos AS BIGINT)), 5, 2), 0) IN (63, 64, 65, 66)" & _
                                                      "           )" & _
                                     "       ) "

                ' Type 34 takes every 4.6 code with no level or program test. Its rows therefore
                ' overlap those selected by 29, 37, 44 and 45.
                Case 34 ' 34-Reserva de Contigência
                    parCampoSum = "'vlPago'"
                    parWhereCampoGrupoAssunto = "cdContaContabil"
                    parWhereNatureza = " AND cdNaturezaDespesa LIKE '4.6%' "
                    parWhereRestos = " AND CAST(cdCategoriaRestos AS BIGINT)  LIKE '46%' "

                ' Types 38, 39, 40, 42 and 41 keep the default sum and grouping columns and add no
                ' function condition. Each replaces the filters with its own 3.1 and 3.3 segment
                ' set, and none of those segments appears in the base list. Type 43 excludes each
                ' of these five sets again.
                Case 38 '"Outras despesas de Pessoal_31xx - Contratos terceirização (Saúde, Educação, Assistência Social, Judiciária e Outras Áreas)"
                    parWhereNatureza = " AND (   cdNaturezaDespesa LIKE '3.1.20%' OR cdNaturezaDespesa LIKE '3.1.22%' OR cdNaturezaDespesa LIKE '3.3.20%' " & _
                                          "     OR cdNaturezaDespesa LIKE '3.3.22%' ) "
                    ' The digit prefixes mirror the dotted ones, so '3.1.20%' corresponds to
                    ' '3120%' and '3.3.22%' to '3322%'.
                    parWhereRestos = " AND (   CAST(cdCategoriaRestos AS BIGINT)  LIKE '3120%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3122%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3320%' " & _
                                      "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3322%' ) "

                ' Type 39 covers segments 30, 31, 32, 35 and 36 under both 3.1 and 3.3.
                Case 39 '"Obrigações PAtronais Folhas de Pagamento"
                    parWhereNatureza = " AND (   cdNaturezaDespesa LIKE '3.1.30%' OR cdNaturezaDespesa LIKE '3.1.31%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.1.32%' OR cdNaturezaDespesa LIKE '3.1.35%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.1.36%' OR cdNaturezaDespesa LIKE '3.3.30%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.3.31%' OR cdNaturezaDespesa LIKE '3.3.32%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.3.35%' OR cdNaturezaDespesa LIKE '3.3.36%'  " & _
                                          "    ) "
                    parWhereRestos = " AND (   CAST(cdCategoriaRestos AS BIGINT)  LIKE '3130%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3131%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3132%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3135%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3136%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3330%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3331%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3332%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3335%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3336%' " & _
                                          "     ) "

                ' Type 40 covers segments 40, 41, 42, 45 and 46 under both 3.1 and 3.3.
                Case 40 '"Despesas Benefícios Previdenciários Outras Áreas"
                    parWhereNatureza = " AND (   cdNaturezaDespesa LIKE '3.1.40%' OR cdNaturezaDespesa LIKE '3.1.41%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.1.42%' OR cdNaturezaDespesa LIKE '3.1.45%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.1.46%' OR cdNaturezaDespesa LIKE '3.3.40%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.3.41%' OR cdNaturezaDespesa LIKE '3.3.42%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.3.45%' OR cdNaturezaDespesa LIKE '3.3.46%'  " & _
                                          "    ) "
                    parWhereRestos = " AND (   CAST(cdCategoriaRestos AS BIGINT)  LIKE '3140%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3141%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3142%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3145%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3146%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3340%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3341%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3342%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3345%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3346%' " & _
                                          "     ) "

                ' Type 46 covers 3.1 at 71, 73 and 74, and 3.3 at 71 through 74. It also replaces
                ' the base list rather than appending to it.
                Case 46 '"Juros, Encargos e Amortização Dívida"
                    parWhereNatureza = " AND (   cdNaturezaDespesa LIKE '3.1.71%' OR cdNaturezaDespesa LIKE '3.1.73%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.1.74%' OR cdNaturezaDespesa LIKE '3.3.71%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.3.72%' OR cdNaturezaDespesa LIKE '3.3.73%' OR cdNaturezaDespesa LIKE '3.3.74%' " & _
                                              ") "
                    parWhereRestos = " AND (   CAST(cdCategoriaRestos AS BIGINT)  LIKE '3171%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3173%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3174%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3371%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3372%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3373%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3374%' " & _
                                          ") "

                ' Type 42 covers segments 50, 60, 70 and 80 under both 3.1 and 3.3.
                Case 42 '"Sentença Judicial"
                    parWhereNatureza = " AND (   cdNaturezaDespesa LIKE '3.1.50%' OR cdNaturezaDespesa LIKE '3.1.60%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.1.70%' OR cdNaturezaDespesa LIKE '3.1.80%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.3.50%' OR cdNaturezaDespesa LIKE '3.3.60%' " & _
                                          "      OR cdNaturezaDespesa LIKE '3.3.70%' OR cdNaturezaDespesa LIKE '3.3.80%'  " & _
                                          "    ) "
                    parWhereRestos = " AND (   CAST(cdCategoriaRestos AS BIGINT)  LIKE '3150%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3160%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3170%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3180%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3350%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3360%' " & _
                                          "      OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3370%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3380%'  " & _
                                          "    ) "

                ' Type 41 covers only segment 91, under 3.1 and 3.3.
                Case 41 '"Preferência"
                    parWhereNatureza = " AND (cdNaturezaDespesa LIKE '3.1.91%' OR cdNaturezaDespesa LIKE '3.3.91%' ) "
                    parWhereRestos = " AND (CAST(cdCategoriaRestos AS BIGINT)  LIKE '3191%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3391%' ) "

                ' Type 43 starts from the base filters still held in the ByRef strings and turns
                ' them into their negation. It then excludes every function code returned by
                ' funCodigosFuncoesIN and appends one NOT block per excluded set. A row passes
                ' only when none of those sets claims it.
                Case 43 '"Demais Despesas"
                    ' Mid from character 5 skips the leading " AND". Taking Len6(...) - 5
                    ' characters also drops the final trailing space when Len6 gives the string
                    ' length. For example, " AND (x) " becomes " (x)", which then follows " AND
                    ' NOT ". This works only while the base strings still begin with " AND " and
                    ' end with one trailing character.
                    parWhereNatureza = " AND NOT " & Mid(parWhereNatureza, 5, VB6Methods.Len6(parWhereNatureza) - 5) & _
                                       " AND NOT DESPESA.cdFuncao IN (" & funCodigosFuncoesIN() & " ) "
                    ' The restos filter is negated the same way. The result of funCodigosFuncoesIN
                    ' is placed inside IN ( ), so it has to be a valid SQL value list.
                    parWhereRestos = " AND NOT " & Mid(parWhereRestos, 5, VB6Methods.Len6(parWhereRestos) - 5) & _
                                     " AND NOT EMPENHO.cdFuncaoRestos IN (" & funCodigosFuncoesIN() & " ) "
                    ' This excludes the set of type 38 (segments 20 and 22).
                    parWhereNatureza = parWhereNatureza & " AND NOT (   cdNaturezaDespesa LIKE '3.1.20%' OR cdNaturezaDespesa LIKE '3.1.22%' OR cdNaturezaDespesa LIKE '3.3.20%' " & _
                                        "         OR cdNaturezaDespesa LIKE '3.3.22%' ) "
                    ' This is the same exclusion of type 38 on the restos side.
                    parWhereRestos = parWhereRestos & " AND NOT (   CAST(cdCategoriaRestos AS BIGINT)  LIKE '3120%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3122%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3320%' " & _
                                       "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3322%' ) "

                    ' This excludes the set of type 39.
                    parWhereNatureza = parWhereNatureza & " AND NOT (   cdNaturezaDespesa LIKE '3.1.30%' OR cdNaturezaDespesa LIKE '3.1.31%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.1.32%' OR cdNaturezaDespesa LIKE '3.1.35%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.1.36%' OR cdNaturezaDespesa LIKE '3.3.30%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.3.31%' OR cdNaturezaDespesa LIKE '3.3.32%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.3.35%' OR cdNaturezaDespesa LIKE '3.3.36%'  " & _
                                           "        ) "
                    parWhereRestos = parWhereRestos & " AND NOT (   CAST(cdCategoriaRestos AS BIGINT)  LIKE '3130%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3131%' " & _
                                             "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3132%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3135%' " & _
                                             "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3136%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3330%' " & _
                                             "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3331%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3332%' " & _
                                             "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3335%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3336%' " & _
                                         "         ) "

                    ' This excludes the set of type 40.
                    parWhereNatureza = parWhereNatureza & " AND NOT (   cdNaturezaDespesa LIKE '3.1.40%' OR cdNaturezaDespesa LIKE '3.1.41%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.1.42%' OR cdNaturezaDespesa LIKE '3.1.45%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.1.46%' OR cdNaturezaDespesa LIKE '3.3.40%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.3.41%' OR cdNaturezaDespesa LIKE '3.3.42%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.3.45%' OR cdNaturezaDespesa LIKE '3.3.46%'  " & _
                                           "        ) "
                    parWhereRestos = parWhereRestos & " AND NOT (   CAST(cdCategoriaRestos AS BIGINT)  LIKE '3140%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3141%' " & _
                                             "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3142%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3145%' " & _
                                             "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3146%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3340%' " & _
                                             "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3341%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3342%' " & _
                                             "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3345%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3346%' " & _
                                         "         ) "

                    ' This excludes the set of type 42.
                    parWhereNatureza = parWhereNatureza & " AND NOT (   cdNaturezaDespesa LIKE '3.1.50%' OR cdNaturezaDespesa LIKE '3.1.60%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.1.70%' OR cdNaturezaDespesa LIKE '3.1.80%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.3.50%' OR cdNaturezaDespesa LIKE '3.3.60%' " & _
                                           "          OR cdNaturezaDespesa LIKE '3.3.70%' OR cdNaturezaDespesa LIKE '3.3.80%' " & _
                                           "         ) "
                    parWhereRestos = parWhereRestos & " AND NOT (   CAST(cdCategoriaRestos AS BIGINT)  LIKE '3150%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3160%' " & _
                                                               "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3170%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3180%' " & _
                                                               "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3350%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3360%' " & _
                                                               "          OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3370%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3380%' " & _
                                                           "         ) "

                    ' This excludes the set of type 41 (segment 91).
                    parWhereNatureza = parWhereNatureza & " AND NOT ( " & _
                                                               "cdNaturezaDespesa LIKE '3.1.91%' OR cdNaturezaDespesa LIKE '3.3.91%' " & _
                                                           ")"

                    parWhereRestos = parWhereRestos & " AND NOT ( " & _
                                                               "CAST(cdCategoriaRestos AS BIGINT)  LIKE '3191%' OR CAST(cdCategoriaRestos AS BIGINT)  LIKE '3391%' " & _
                                                           ")"

                    ' This excludes the rows of type 29. The whole condition, including function
                    ' 28 and programs 841 and 843, sits inside the NOT, so rows of other functions
                    ' or programs are not removed by it.
                    parWhereNatureza = parWhereNatureza & " AND NOT ((           " & _
                                                               "(cdNaturezaDespesa LIKE '3.2%' " & _
                                                               "            AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (21, 23, 25))" & _
                                                               "             OR  (cdNaturezaDespesa LIKE '4.6%' " & _
                                                               "                 AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (73, 74, 75))" & _
                                                               "           ) AND DESPESA.cdFuncao = 28 and DESPESA.cdPrograma IN (841, 843)" & _
                                                               "          ) "

                    parWhereRestos = parWhereRestos & " AND NOT ((           " & _
                                                               "(CAST(cdCategoriaRestos AS BIGINT) LIKE '32%' " & _
                                                               "            AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (21, 23, 25))" & _
                                                               "             OR (CAST(cdCategoriaRestos AS BIGINT) LIKE '46%' " & _
                                                               "                AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (73, 74, 75))" & _
                                                               "          ) AND EMPENHO.cdFuncaoRestos = 28 and EMPENHO.cdProgramaRestos IN (841, 843)" & _
                                                               "          ) "

                    ' This excludes the rows of type 37 (programs 842 and 844), under the same
                    ' structure as the type 29 block above.
                    parWhereNatureza = parWhereNatureza & " AND NOT ((           " & _
                                                                "(cdNaturezaDespesa LIKE '3.2%' " & _
                                                                "            AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (21, 23, 25))" & _
                                                                "             OR  (cdNaturezaDespesa LIKE '4.6%' " & _
                                                                "                 AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (73, 74, 75))" & _
                                                                "           ) AND DESPESA.cdFuncao = 28 and DESPESA.cdPrograma IN (842, 844)" & _
                                                                "         ) "

                    parWhereRestos = parWhereRestos & " AND NOT ((           " & _
                                                               "(CAST(cdCategoriaRestos AS BIGINT) LIKE '32%' " & _
                                                               "            AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (21, 23, 25))" & _
                                                               "             OR (CAST(cdCategoriaRestos AS BIGINT) LIKE '46%' " & _
                                                               "                AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (73, 74, 75))" & _
                                                               "          ) AND EMPENHO.cdFuncaoRestos = 28 and EMPENHO.cdProgramaRestos IN (842, 844)" & _
                                                               "          ) "

                    ' This excludes the part of type 30 whose 3.2 level-4 value is outside 21, 23
                    ' and 25.
                    parWhereNatureza = parWhereNatureza & " AND NOT (cdNaturezaDespesa LIKE '3.2%' " & _
                                                          "          AND NOT dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (21, 23, 25)" & _
                                                         "          ) "

                    parWhereRestos = parWhereRestos & " AND NOT (CAST(cdCategoriaRestos AS BIGINT) LIKE '32%' " & _
                                                      "          AND NOT COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (21, 23, 25)" & _
                                                     "          ) "
                'Se não foi preenchido - Demais despesas com benefícios programas sociais
                Case 44
                    ' Type 44 takes 4.6 codes in two groups: those whose level-4 value is outside
                    ' 71 to 77, and those at 73 to 75 that are not function 28 with programs 841
                    ' to 844. With 45 (71, 72, 76 and 77) and 29 and 37 (73 to 75 within those
                    ' programs), this splits the 4.6 group without overlap. For example, level 74
                    ' with function 28 and program 843 goes to 29, while level 74 with function 4
                    ' stays here.
                    parWhereNatureza = " AND ((cdNaturezaDespesa LIKE '4.6%')       AND       (NOT (cdNaturezaDespesa LIKE '4.6%' " & _
                                                                                            "                 AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (71,72,73,74,75,76,77)" & _
                                                                                           "               )" & _
                                       "        OR (cdNaturezaDespesa LIKE '4.6%' " & _
                                                   "                 AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (73,74,75)" & _
                                                   "                  AND NOT (DESPESA.cdFuncao = 28 and DESPESA.cdPrograma IN (841, 842, 843, 844)))" & _
                                       "        )     ) "
                    ' This is the type 44 rule on the restos side, using prefix '46' and the level
                    ' from digits 5 and 6. A NULL substring becomes 0, which falls in the first
                    ' branch's "outside 71 to 77" part.
                    parWhereRestos = " AND ((CAST(cdCategoriaRestos AS BIGINT)  LIKE '46%')       AND       (NOT (CAST(cdCategoriaRestos AS BIGINT) LIKE '46%' " & _
                                                                                            "                AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (71,72,73,74,75,76,77)" & _
                                                                                           "               )" & _
                                       "        OR (CAST(cdCategoriaRestos AS BIGINT) LIKE '46%' " & _
                                                   "                AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (73,74,75)" & _
                                                   "                 AND NOT (EMPENHO.cdFuncaoRestos = 28 and EMPENHO.cdProgramaRestos IN (841, 842, 843, 844)))" & _
                                                   "               )      ) "

                ' Type 45 takes 4.6 at levels 71, 72, 76 and 77 with no function or program test,
                ' since the function 28 split only concerns levels 73 to 75.
                Case 45
                    parWhereNatureza = " AND (cdNaturezaDespesa LIKE '4.6%'        AND dbo.funRetornaNivel(cdNaturezaDespesa, 4) IN (71,72,76,77)       ) "
                    ' This is the same level set on the restos side, read from characters 5 and 6
                    ' of the digit string.
                    parWhereRestos = " AND (CAST(cdCategoriaRestos AS BIGINT) LIKE '46%' " & _
                                        "      AND COALESCE(SUBSTRING(CAST(CAST(cdCategoriaRestos AS BIGINT) AS VARCHAR), 5, 2), 0) IN (71,72,76,77)" & _
                                        "      ) "

            End Select
        End If


    End Sub

#End Region


End Module
