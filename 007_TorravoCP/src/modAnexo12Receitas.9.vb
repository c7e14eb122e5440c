' Builds the Quadro 2 table in the module-level container glfDespesaSubfuncao from one SQL query
' over DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA. The query sums budget, commitment, liquidation
' and payment amounts for function 10, per subfunction 301 to 306 and for all other subfunctions
' pooled under the code 999999, each split by first-level category 3 or 4. The method lays these
' out as a fixed 22-row grid: a header row per subfunction group followed by its "Despesas
' Correntes" and "Despesas de Capital" rows. It then fills every header with the sum of its two
' detail rows and appends a final row that adds up the headers. It reads the shared values
' glfnrMesFinal, glfGrupoUnidadeGestora and glfTipoGeracao, and writes the glfTotal..._Quadro2
' variables for use by other code.
Partial Public Module modAnexo12Receitas


    ''' <summary>
    ''' The container is rebuilt from scratch on every call, so nothing from an earlier run
    ''' survives. parnrMesFinal affects only the vlInscricaoRP column of detail rows, which is
    ''' copied when the value is 12 and left unassigned for any other month. The month cutoff inside
    ''' the SQL is taken from the module-level glfnrMesFinal. The steps must run in order: query,
    ''' fixed row layout, header sums from group 8 down to group 2, then the grand total, which
    ''' depends on the header sums already being in place.
    ''' </summary>
    Private Sub subAlimentaContainerDespesaASPSPorSubFuncaoCatEconomica_Quadro2(ByVal parnrMesFinal As Short)
        ' Receives the query result. It has one row per (cdSubFuncao, cdCategoriaNivel1) pair that
        ' actually had spending, and 999999 stands for every subfunction outside 301 to 306.
        ' Detail rows read from it only through LocateWhere, so the order of its rows does not
        ' matter to them.
        Dim aux_Despesa As SULibrary.clsContainer


        Try
            ' Replaces whatever the module variable held before. subGerarContainer_Quadro2, called
            ' near the end, runs only after this container is complete.
            glfDespesaSubfuncao = New SULibrary.clsContainer
            With glfDespesaSubfuncao
                ' The totalling pass relies on nrLinha. Rows get the numbers 1 to 22 in insertion
                ' order, and the aux_Indices table below refers to rows by those numbers.
                .AddField("Nrlinha", SULibrary.enuContainerDataType.ContInteger)
                ' idGrupo links rows for totalling. Value 1 marks the seven subfunction headers
                ' and the final total row. Values 2 to 7 each mark the Correntes and Capital pair
                ' of subfunctions 301 to 306 in that order, and value 8 marks the pair for the
                ' pooled 999999 bucket.
                .AddField("idGrupo", SULibrary.enuContainerDataType.ContInteger)
                ' Every row this method inserts has idTitulo set to -1.
                .AddField("idTitulo", SULibrary.enuContainerDataType.ContString)
                ' Only the final TOTAL row sets idTotalGeral, to -1. This lets that row be told
                ' apart from the headers, which also carry idGrupo 1.
                .AddField("idTotalGeral", SULibrary.enuContainerDataType.ContString)
                ' dsLinha holds the printed label. Detail labels start with five spaces so they
                ' appear indented under their header.
                .AddField("dsLinha", SULibrary.enuContainerDataType.ContMemo)
                ' vlOrcado is filled from the query's vlOrcado, which sums vlOrcadoMenosEstorno.
                .AddField("vlOrcado", SULibrary.enuContainerDataType.ContCurrency)
                ' vlOrcadoAtualizado is the base for all three percentage columns. A percentage is
                ' computed only when this value is above zero.
                .AddField("vlOrcadoAtualizado", SULibrary.enuContainerDataType.ContCurrency)
                ' Filled from the query's vlEmpenhado, which sums vlempenhadoliquido. Percl holds
                ' this value as a percentage of vlOrcadoAtualizado.
                .AddField("vlDespesaEmpenhada_l", SULibrary.enuContainerDataType.ContCurrency)
                .AddField("Percl", SULibrary.enuContainerDataType.ContCurrency)
                ' Filled from the query's vlLiquidado. Percm holds it as a percentage of
                ' vlOrcadoAtualizado.
                .AddField("vlDespesaLiquidada_m", SULibrary.enuContainerDataType.ContCurrency)
                .AddField("Percm", SULibrary.enuContainerDataType.ContCurrency)
                ' Filled from the query's vlPago, which comes from vlPagoMenosEstorno.
                ' PercDespPaga holds it as a percentage of vlOrcadoAtualizado.
                .AddField("vlDespesaPaga", SULibrary.enuContainerDataType.ContCurrency)
                .AddField("PercDespPaga", SULibrary.enuContainerDataType.ContCurrency)
                ' vlInscricaoRP is committed minus liquidated. On detail rows it is copied only
                ' when parnrMesFinal is 12.
                .AddField("vlInscricaoRP", SULibrary.enuContainerDataType.ContCurrency)
                ' Runs after the fields are defined, so the grid starts with no rows.
                .DeleteAll()
            End With


            ' Row counter, incremented just before each Insert. The first header therefore gets 1
            ' and the appended TOTAL row gets 22.
            Dim parnrLinha As Short = 0
            Dim sqlString As String = ""

            ' The query is a UNION ALL of two SELECTs with the same column list. The first keeps
            ' subfunctions 301 to 306 separate. The second pools every other subfunction into
            ' cdSubFuncao 999999. Both branches nest three levels deep: per commitment key, then
            ' per subfunction and full natureza, then per subfunction and first-level category.
            sqlString = "SELECT"
            sqlString = sqlString & "   cdSubFuncao, "
            sqlString = sqlString & "   cdCategoriaNivel1, "
            ' Coalesce turns the sum of an empty or all-null group into 0, so a row found by
            ' LocateWhere carries numbers rather than nulls.
            sqlString = sqlString & "   Coalesce (Sum (vlOrcado), 0)                  AS vlOrcado,"
            sqlString = sqlString & "   Coalesce (Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
            sqlString = sqlString & "   Coalesce (Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
            sqlString = sqlString & "   Coalesce (Sum (vlLiquidado), 0)               AS vlLiquidado,"
            sqlString = sqlString & "   Coalesce (Sum (vlPago), 0)                    AS vlPago,"
            ' Derived per row before summing. For example, 500,000 committed and 420,000
            ' liquidated gives 80,000. The result lands in vlInscricaoRP, which detail rows use
            ' only for month 12.
            sqlString = sqlString & "   Coalesce (Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
            sqlString = sqlString & " FROM"
            sqlString = sqlString & "   (SELECT"
            sqlString = sqlString & "      DATAVIEW_SALDO_DESPESA.cdSubFuncao,"
            ' The category comes from dbo.Funretornanivel(cdNaturezaDespesa, 1) and is cast to
            ' SMALLINT. That lets it match the plain numbers 3 and 4 in the LocateWhere filters
            ' below, which the labels show as Correntes and Capital.
            sqlString = sqlString & "      CAST(dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) AS SMALLINT) AS cdCategoriaNivel1, "
            ' Column names differ between levels. The inner vlOrcadoMenosEstorno becomes vlOrcado
            ' here, and the outer SELECT reads vlOrcado.
            sqlString = sqlString & "      Sum (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
            sqlString = sqlString & "      Sum (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
            sqlString = sqlString & "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
            ' The inner table has already renamed vlPagoMenosEstorno to vlPago, so this line sums
            ' that renamed column.
            sqlString = sqlString & "      Sum (DATAVIEW_SALDO_DESPESA.vlPago) AS vlPago,"
            sqlString = sqlString & "      SUM(DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno) as vlLiquidado"
            sqlString = sqlString & "    FROM"
            ' The innermost table sums the source rows per commitment key: natureza, management
            ' unit, issue year, commitment and sub-commitment numbers, both dotation codes,
            ' subfunction and the consortium flag. The join to RELLRFGASTOSSAUDE then works on
            ' these pre-summed rows.
            sqlString = sqlString & " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sqlString = sqlString & "                       cdDespesa, cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico,"
            sqlString = sqlString & "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
            sqlString = sqlString & "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
            sqlString = sqlString & "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
            sqlString = sqlString & "                       SUM(vlPagoMenosEstorno) vlPago,"
            sqlString = sqlString & "                       SUM(vlprestacaocontas) vlprestacaocontas,"
            sqlString = sqlString & "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
            ' The view is aliased as DATAVIEW_SALDO_DESPESA, so every qualified column name in the
            ' outer levels refers to this derived table, not to a view of that name.
            sqlString = sqlString & " FROM DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA DATAVIEW_SALDO_DESPESA "
            ' Keeps movements whose month is up to and including glfnrMesFinal. With a value of 6,
            ' January to June are summed.
            sqlString = sqlString & " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
            ' Restricts the source rows to function code 10 before any grouping.
            sqlString = sqlString & " AND DATAVIEW_SALDO_DESPESA.cdFuncao = 10 "

            ' The unit filter is added only for a non-consolidated group with a non-blank list. In
            ' the consolidated case, or with an empty list, every management unit is included. The
            ' list text is pasted directly after IN, so it has to already be a parenthesised SQL
            ' list.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                sqlString = sqlString & " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' This GROUP BY must list every non-aggregated column in the inner SELECT above.
            ' Adding a column there means adding it here too, or the statement fails.
            sqlString = sqlString & " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sqlString = sqlString & "           cdDespesa , cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico"
            sqlString = sqlString & "   ) AS DATAVIEW_SALDO_DESPESA"
            sqlString = sqlString & "      INNER JOIN (SELECT"
            ' RELLRFGASTOSSAUDE, narrowed to idTipo 2 and idNivel 1, acts as the set of accepted
            ' cdReduzido codes for this table.
            sqlString = sqlString & "                    RELLRFGASTOSSAUDE.cdReduzido,"
            sqlString = sqlString & "                    RELLRFGASTOSSAUDE.idNivel"
            sqlString = sqlString & "                  FROM"
            sqlString = sqlString & "                    RELLRFGASTOSSAUDE"
            sqlString = sqlString & "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
            sqlString = sqlString & "                    And RELLRFGASTOSSAUDE.idNivel = 1"
            sqlString = sqlString & "                  ) AS RELLRFGASTOSSAUDE"
            ' A source row passes if either its main or its secondary dotation code is among the
            ' accepted codes. Rows matching neither are dropped by the inner join.
            sqlString = sqlString & "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
            sqlString = sqlString & "        "
            sqlString = sqlString & "    WHERE "
            ' Branch one keeps only these six subfunctions. Each one later fills its own Correntes
            ' and Capital rows.
            sqlString = sqlString & "        DATAVIEW_SALDO_DESPESA.cdSubFuncao in (301, 302, 303, 304, 305, 306) "
            ' Drops rows whose natureza returns '01' or '03' from Funretornanivel at level 4. The
            ' comparison is between strings, so the leading zero matters.
            sqlString = sqlString & "        And (dbo.Funretornanivel(DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa, 4) <> '01' AND dbo.Funretornanivel(DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa, 4) <> '03') "
            ' Excludes rows flagged with idConsorcioPublico = -1 from both branches.
            sqlString = sqlString & "        And DATAVIEW_SALDO_DESPESA.idConsorcioPublico <> - 1 "

            sqlString = sqlString & "    GROUP BY "
            ' This middle grouping is by full natureza. The outer level then folds the natures
            ' into their first-level category, so several natures with the same first level add
            ' into one row.
            sqlString = sqlString & "        DATAVIEW_SALDO_DESPESA.cdSubFuncao, DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa "
            sqlString = sqlString & "    ) AS"
            sqlString = sqlString & "   DespesasPorSubfuncao "
            sqlString = sqlString & " GROUP BY"
            ' Branch one yields at most one row per subfunction and category. With categories 3
            ' and 4 only, that is up to 12 rows.
            sqlString = sqlString & "    cdSubFuncao, cdCategoriaNivel1 "
            ' UNION ALL appends branch two without removing duplicates. The two branches cannot
            ' overlap, because one uses IN and the other NOT IN on the same subfunction list.
            sqlString = sqlString & " UNION ALL "
            sqlString = sqlString & "SELECT"
            ' The constant 999999 tags the pooled branch. It must stay equal to the value in the
            ' two LocateWhere calls for the "OUTRAS SUBFUNÇÕES" rows.
            sqlString = sqlString & "   999999 AS cdSubFuncao, "
            sqlString = sqlString & "   cdCategoriaNivel1, "
            sqlString = sqlString & "   Coalesce (Sum (vlOrcado), 0)                  AS vlOrcado,"
            sqlString = sqlString & "   Coalesce (Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
            sqlString = sqlString & "   Coalesce (Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
            sqlString = sqlString & "   Coalesce (Sum (vlLiquidado), 0)               AS vlLiquidado,"
            sqlString = sqlString & "   Coalesce (Sum (vlPago), 0)                    AS vlPago,"
            sqlString = sqlString & "   Coalesce (Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
            sqlString = sqlString & " FROM"
            sqlString = sqlString & "   (SELECT"
            sqlString = sqlString & "      DATAVIEW_SALDO_DESPESA.cdSubFuncao,"
            sqlString = sqlString & "      CAST(dbo.Funretornanivel(dataview_saldo_despesa.cdNaturezaDespesa, 1) AS SMALLINT) AS cdCategoriaNivel1, "
            sqlString = sqlString & "      Sum (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
            sqlString = sqlString & "      Sum (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
            sqlString = sqlString & "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
            sqlString = sqlString & "      Sum (DATAVIEW_SALDO_DESPESA.vlPago) AS vlPago,"
            sqlString = sqlString & "      SUM(DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno) as vlLiquidado"
            sqlString = sqlString & "    FROM"
            sqlString = sqlString & " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sqlString = sqlString & "                       cdDespesa, cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico,"
            sqlString = sqlString & "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
            sqlString = sqlString & "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
            sqlString = sqlString & "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
            sqlString = sqlString & "                       SUM(vlPagoMenosEstorno) vlPago,"
            sqlString = sqlString & "                       SUM(vlprestacaocontas) vlprestacaocontas,"
            sqlString = sqlString & "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
            sqlString = sqlString & " FROM DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA DATAVIEW_SALDO_DESPESA "
            ' Branch two uses the same month cutoff and function filter as branch one, so the
            ' pooled bucket covers the same period.
            sqlString = sqlString & " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
            sqlString = sqlString & " AND DATAVIEW_SALDO_DESPESA.cdFuncao = 10 "


            ' The same unit filter is repeated here. Without it, the pooled bucket would include
            ' units that branch one excludes.
            If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                sqlString = sqlString & " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            sqlString = sqlString & " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
            sqlString = sqlString & "           cdDespesa , cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico"
            sqlString = sqlString & "   ) AS DATAVIEW_SALDO_DESPESA"
            sqlString = sqlString & "      INNER JOIN (SELECT"
            sqlString = sqlString & "                    RELLRFGASTOSSAUDE.cdReduzido,"
            sqlString = sqlString & "                    RELLRFGASTOSSAUDE.idNivel"
            sqlString = sqlString & "                  FROM"
            sqlString = sqlString & "                    RELLRFGASTOSSAUDE"
            sqlString = sqlString & "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
            sqlString = sqlString & "                    And RELLRFGASTOSSAUDE.idNivel = 1"
            sqlString = sqlString & "                  ) AS RELLRFGASTOSSAUDE"
            sqlString = sqlString & "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
            sqlString = sqlString & "        "
            sqlString = sqlString & "    WHERE "
            ' This is the complement of branch one's list: every other subfunction that passes the
            ' same natureza, consortium and join tests.
            sqlString = sqlString & "        DATAVIEW_SALDO_DESPESA.cdSubFuncao NOT in (301, 302, 303, 304, 305, 306) "
            sqlString = sqlString & "        And (dbo.Funretornanivel(DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa, 4) <> '01' AND dbo.Funretornanivel(DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa, 4) <> '03') "
            sqlString = sqlString & "        And DATAVIEW_SALDO_DESPESA.idConsorcioPublico <> - 1 "

            sqlString = sqlString & "    GROUP BY "
            sqlString = sqlString & "        DATAVIEW_SALDO_DESPESA.cdSubFuncao, DATAVIEW_SALDO_DESPESA.cdNaturezaDespesa "
            sqlString = sqlString & "    ) AS"
            sqlString = sqlString & "   DespesasPorSubfuncao "
            sqlString = sqlString & " GROUP BY"
            ' Grouping only by category folds all remaining subfunctions into at most two rows,
            ' (999999, 3) and (999999, 4). The constant in the SELECT list keeps cdSubFuncao
            ' populated for LocateWhere.
            sqlString = sqlString & "    cdCategoriaNivel1 "
            ' This ORDER BY applies to the whole union. Row order in aux_Despesa has no effect,
            ' because every lookup uses LocateWhere.
            sqlString = sqlString & " ORDER BY cdSubFuncao, cdCategoriaNivel1"

            ' A new container is created for each call, so no earlier result stays in it.
            aux_Despesa = New SULibrary.clsContainer
            ' Runs the query and loads its rows into aux_Despesa. If the query fails, the
            ' exception goes to the Catch block before any grid row is written.
            Call modContainer.CarregaSQL_Mvto(sqlString, aux_Despesa, False)

            ' Rows are appended in a fixed order. Each header row (idGrupo 1) is followed by its
            ' Correntes row, then its Capital row. The nrLinha numbers this produces are
            ' hard-coded in aux_Indices.
            With glfDespesaSubfuncao
                ' The counter goes up before Insert, so row 1 is the first header, "ATENÇÃO
                ' BÁSICA".
                parnrLinha = parnrLinha + 1
                ' Insert adds a row, and the FieldByName writes that follow go to that new current
                ' row.
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                ' Group 1 marks a header. Its amounts are summed from group 2 in the totalling
                ' pass and later added into the TOTAL row.
                .FieldByName("idGrupo").AsInteger = 1
                ' Header amounts are set to zero as placeholders. The totalling pass overwrites
                ' them using the row number 1 from aux_Indices(6).
                .FieldByName("dsLinha").AsString = "ATENÇÃO BÁSICA  (IV)"
                .FieldByName("vlOrcado").AsCurrency = 0
                .FieldByName("vlOrcadoAtualizado").AsCurrency = 0
                .FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
                .FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
                .FieldByName("vlDespesaPaga").AsCurrency = 0
                .FieldByName("vlInscricaoRP").AsCurrency = 0
                ' Row 2 is the Correntes row of subfunction 301.
                parnrLinha = parnrLinha + 1
                ' Each detail row is inserted before the lookup, so it exists even when
                ' aux_Despesa has no matching row.
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                ' Group 2 pairs this row with row 3. Their sum is written into header row 1.
                .FieldByName("idGrupo").AsInteger = 2
                .FieldByName("dsLinha").AsString = "     Despesas Correntes "
                ' LocateWhere makes the matching aux_Despesa row current. When subfunction 301 had
                ' no category 3 spending, the block is skipped: the row keeps only its labels, and
                ' its amount and percentage cells are never assigned.
                If aux_Despesa.LocateWhere("cdsubfuncao=301 AND cdCategoriaNivel1=3", True) Then
                    ' Values are copied field by field. The query's vlEmpenhado, vlLiquidado and
                    ' vlPago feed columns that have different names in the grid.
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' The restos-a-pagar amount is carried over only for month 12. For earlier
                    ' months this cell is not written on detail rows.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If
                    ' A percentage is computed only when the updated budget is above zero, which
                    ' also avoids division by zero. Each percentage also needs a positive
                    ' numerator; a zero or negative value leaves that cell unassigned. Example:
                    ' 250,000 committed against 1,000,000 updated budget gives (250,000 /
                    ' 1,000,000) × 100 = 25.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            ' Percl is the committed share of the updated budget, on the same 0 to
                            ' 100 scale as the example above.
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            ' Percm is the liquidated share. For 420,000 liquidated against
                            ' 1,000,000, it is 42.
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            ' PercDespPaga is the paid share. For 300,000 paid against 1,000,000,
                            ' it is 30.
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 3 is the Capital row of subfunction 301. It shares group 2 with row 2.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 2
                .FieldByName("dsLinha").AsString = "     Despesas de Capital"
                ' This lookup uses category 4. Otherwise the block copies and computes exactly as
                ' the Correntes row above does.
                If aux_Despesa.LocateWhere("cdsubfuncao=301 AND cdCategoriaNivel1=4", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' The same month-12 rule applies to restos a pagar here.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If
                    ' The same guards apply: the updated budget must be above zero and each
                    ' numerator must be positive.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 4 is the header for subfunction 302. aux_Indices(5) points to this row.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 1
                ' A placeholder header whose zeros are replaced by the sum of group 3 (rows 5 and
                ' 6).
                .FieldByName("dsLinha").AsString = "ASSISTÊNCIA HOSPITALAR E AMBULATORIAL  (V)"
                .FieldByName("vlOrcado").AsCurrency = 0
                .FieldByName("vlOrcadoAtualizado").AsCurrency = 0
                .FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
                .FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
                .FieldByName("vlDespesaPaga").AsCurrency = 0
                .FieldByName("vlInscricaoRP").AsCurrency = 0
                ' Row 5 is the Correntes row of subfunction 302, in group 3.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 3
                .FieldByName("dsLinha").AsString = "     Despesas Correntes "
                ' If no (302, 3) row exists, the amounts stay unassigned and only labels are set.
                If aux_Despesa.LocateWhere("cdsubfuncao=302 AND cdCategoriaNivel1=3", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' vlInscricaoRP is copied only for month 12.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If
                    ' The percentages use this row's own copied values, not those of the header.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 6 is the Capital row of subfunction 302, also in group 3.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 3
                .FieldByName("dsLinha").AsString = "     Despesas de Capital"
                ' Category 4 lookup for subfunction 302.
                If aux_Despesa.LocateWhere("cdsubfuncao=302 AND cdCategoriaNivel1=4", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' The month-12 rule for restos a pagar.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If

                    ' The same positive-budget and positive-numerator guards.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If

                End If
                ' Row 7 is the header for subfunction 303. aux_Indices(4) points to it.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 1
                ' The zeros are replaced by the sum of group 4 (rows 8 and 9) in the totalling
                ' pass.
                .FieldByName("dsLinha").AsString = "SUPORTE PROFILÁTICO E TERAPÊUTICO  (VI)"
                .FieldByName("vlOrcado").AsCurrency = 0
                .FieldByName("vlOrcadoAtualizado").AsCurrency = 0
                .FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
                .FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
                .FieldByName("vlDespesaPaga").AsCurrency = 0
                .FieldByName("vlInscricaoRP").AsCurrency = 0
                ' Row 8 is the Correntes row of subfunction 303, in group 4.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 4
                .FieldByName("dsLinha").AsString = "     Despesas Correntes "
                ' Category 3 lookup for subfunction 303. A miss leaves the amounts unassigned.
                If aux_Despesa.LocateWhere("cdsubfuncao=303 AND cdCategoriaNivel1=3", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' vlInscricaoRP is copied only when parnrMesFinal is 12.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If
                    ' The same percentage guards as the rows above.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 9 is the Capital row of subfunction 303, in group 4.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 4
                .FieldByName("dsLinha").AsString = "     Despesas de Capital"
                ' Category 4 lookup for subfunction 303.
                If aux_Despesa.LocateWhere("cdsubfuncao=303 AND cdCategoriaNivel1=4", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' The month-12 rule for restos a pagar.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If

                    ' Percentages are computed only with a positive updated budget and a positive
                    ' numerator.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 10 is the header for subfunction 304. aux_Indices(3) points to it.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 1
                ' These amounts are placeholders too. The totalling pass writes every amount
                ' column from the sum of group 5.
                .FieldByName("dsLinha").AsString = "VIGILÂNCIA SANITÁRIA  (VII)"
                .FieldByName("vlOrcado").AsCurrency = 0
                .FieldByName("vlOrcadoAtualizado").AsCurrency = 0
                .FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
                .FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
                .FieldByName("vlInscricaoRP").AsCurrency = 0
                ' Row 11 is the Correntes row of subfunction 304, in group 5.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 5
                .FieldByName("dsLinha").AsString = "     Despesas Correntes "
                ' Category 3 lookup for subfunction 304.
                If aux_Despesa.LocateWhere("cdsubfuncao=304 AND cdCategoriaNivel1=3", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' vlInscricaoRP is copied only for month 12.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If
                    ' The same guards on updated budget and numerators.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 12 is the Capital row of subfunction 304, in group 5.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 5
                .FieldByName("dsLinha").AsString = "     Despesas de Capital"
                ' Category 4 lookup for subfunction 304.
                If aux_Despesa.LocateWhere("cdsubfuncao=304 AND cdCategoriaNivel1=4", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' The month-12 rule for restos a pagar.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If

                    ' Percentages follow the same guarded formula.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 13 is the header for subfunction 305. aux_Indices(2) points to it.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 1
                ' Placeholder header; it is filled from the sum of group 6 (rows 14 and 15).
                .FieldByName("dsLinha").AsString = "VIGILÂNCIA EPIDEMIOLÓGICA (VIII)"
                .FieldByName("vlOrcado").AsCurrency = 0
                .FieldByName("vlOrcadoAtualizado").AsCurrency = 0
                .FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
                .FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
                .FieldByName("vlInscricaoRP").AsCurrency = 0
                ' Row 14 is the Correntes row of subfunction 305, in group 6.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 6
                .FieldByName("dsLinha").AsString = "     Despesas Correntes "
                ' Category 3 lookup for subfunction 305.
                If aux_Despesa.LocateWhere("cdsubfuncao=305 AND cdCategoriaNivel1=3", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' vlInscricaoRP is copied only when parnrMesFinal is 12.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If
                    ' The same positive-budget and positive-numerator guards.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 15 is the Capital row of subfunction 305, in group 6.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 6
                .FieldByName("dsLinha").AsString = "     Despesas de Capital"
                ' Category 4 lookup for subfunction 305.
                If aux_Despesa.LocateWhere("cdsubfuncao=305 AND cdCategoriaNivel1=4", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' The month-12 rule for restos a pagar.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If

                    ' Percentages use the same guarded formula.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 16 is the header for subfunction 306. aux_Indices(1) points to it.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 1
                ' Placeholder header; it is filled from the sum of group 7 (rows 17 and 18).
                .FieldByName("dsLinha").AsString = "ALIMENTAÇÃO E NUTRIÇÃO (IX)"
                .FieldByName("vlOrcado").AsCurrency = 0
                .FieldByName("vlOrcadoAtualizado").AsCurrency = 0
                .FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
                .FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
                .FieldByName("vlInscricaoRP").AsCurrency = 0
                ' Row 17 is the Correntes row of subfunction 306, in group 7.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 7
                .FieldByName("dsLinha").AsString = "     Despesas Correntes "
                ' Category 3 lookup for subfunction 306.
                If aux_Despesa.LocateWhere("cdsubfuncao=306 AND cdCategoriaNivel1=3", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency

                    ' vlInscricaoRP is copied only for month 12.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If

                    ' The same guards as every other detail row.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 18 is the Capital row of subfunction 306, in group 7.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 7
                .FieldByName("dsLinha").AsString = "     Despesas de Capital"
                ' Category 4 lookup for subfunction 306.
                If aux_Despesa.LocateWhere("cdsubfuncao=306 AND cdCategoriaNivel1=4", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency
                    ' The month-12 rule for restos a pagar.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If

                    ' Percentages are computed only with a positive budget and a positive
                    ' numerator.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 19 is the header for the pooled 999999 bucket. aux_Indices(0) points to it.
                parnrLinha = parnrLinha + 1
                .Insert()
                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 1
                ' Placeholder header; it is filled from the sum of group 8 (rows 20 and 21).
                .FieldByName("dsLinha").AsString = "OUTRAS SUBFUNÇÕES (X)"
                .FieldByName("vlOrcado").AsCurrency = 0
                .FieldByName("vlOrcadoAtualizado").AsCurrency = 0
                .FieldByName("vlDespesaEmpenhada_l").AsCurrency = 0
                .FieldByName("vlDespesaLiquidada_m").AsCurrency = 0
                .FieldByName("vlInscricaoRP").AsCurrency = 0
                ' Row 20 is the Correntes row of the pooled bucket, in group 8.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 8
                .FieldByName("dsLinha").AsString = "     Despesas Correntes "
                ' The 999999 code matches the constant set by the query's second branch. The row
                ' holds the category 3 total of every subfunction outside 301 to 306.
                If aux_Despesa.LocateWhere("cdsubfuncao=999999 AND cdCategoriaNivel1=3", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency
                    ' vlInscricaoRP is copied only for month 12.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If

                    ' The same percentage guards.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
                ' Row 21 is the Capital row of the pooled bucket and the last detail row. The
                ' counter now stands at 21.
                parnrLinha = parnrLinha + 1
                .Insert()

                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                .FieldByName("idGrupo").AsInteger = 8
                .FieldByName("dsLinha").AsString = "     Despesas de Capital"
                ' Category 4 total of every subfunction outside 301 to 306.
                If aux_Despesa.LocateWhere("cdsubfuncao=999999 AND cdCategoriaNivel1=4", True) Then
                    .FieldByName("vlOrcado").AsCurrency = aux_Despesa.FieldByName("vlOrcado").AsCurrency
                    .FieldByName("vlOrcadoAtualizado").AsCurrency = aux_Despesa.FieldByName("vlOrcadoAtualizado").AsCurrency
                    .FieldByName("vlDespesaEmpenhada_l").AsCurrency = aux_Despesa.FieldByName("vlEmpenhado").AsCurrency
                    .FieldByName("vlDespesaLiquidada_m").AsCurrency = aux_Despesa.FieldByName("vlLiquidado").AsCurrency
                    .FieldByName("vlDespesaPaga").AsCurrency = aux_Despesa.FieldByName("vlPago").AsCurrency
                    ' The month-12 rule for restos a pagar.
                    If parnrMesFinal = 12 Then
                        .FieldByName("vlInscricaoRP").AsCurrency = aux_Despesa.FieldByName("vlInscricaoRP").AsCurrency
                    End If

                    ' Percentages follow the same guarded formula.
                    If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                        If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                            .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                            .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                        If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                            .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                        End If
                    End If
                End If
            End With

            ' Agora, vamos totalizar

            Dim aux_Indices(7) As Byte
            ' Element k holds the nrLinha of the row that receives the sum of idGrupo 8 − k: 19
            ' from group 8, 16 from 7, 13 from 6, 10 from 5, 7 from 4, 4 from 3, 1 from 2. The
            ' last element, 22, is the TOTAL row, filled from group 1. If rows are added or
            ' reordered above, these numbers must be changed by hand.
            aux_Indices = {19, 16, 13, 10, 7, 4, 1, 22}
            ' Moves to the first row before the container is copied below.
            glfDespesaSubfuncao.MoveFirst()
            ' auxContainer is a filtered copy used only to get column sums. Summing on the copy
            ' leaves glfDespesaSubfuncao unfiltered, so the header can still be written.
            Dim auxContainer As New SULibrary.clsContainer
            ' Removing rows and fields first lets LoadFromContainer take its whole layout from
            ' glfDespesaSubfuncao.
            auxContainer.DeleteAll()
            auxContainer.DeleteFields()
            ' Copies the grid as it stands at this moment, including any header values written by
            ' earlier steps.
            auxContainer.LoadFromContainer(glfDespesaSubfuncao, "", False)
            ' Only rows 20 and 21, the pooled Correntes and Capital rows, remain visible.
            auxContainer.FilterApplyWhere("idGrupo=8")

            ' Sets Index to 19, which makes the "OUTRAS SUBFUNÇÕES" header the target of the
            ' writes below.
            glfDespesaSubfuncao.Index = aux_Indices(0)
            ' Sum adds the column over the filtered rows. For example, 300,000 in Correntes plus
            ' 50,000 in Capital gives 350,000 for the header.
            glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = auxContainer.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = auxContainer.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = auxContainer.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = auxContainer.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency = auxContainer.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = auxContainer.FieldByName("vlInscricaoRP").Sum
            ' Header percentages are recomputed from the summed amounts, not by adding the detail
            ' percentages. For example, 100 of 400 (25%) and 50 of 100 (50%) give 150 of 500,
            ' which is 30% and not 75%.
            If glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percl").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percm").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("PercDespPaga").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If
            ' The copy is dropped. Each step takes a new copy, so the copy made for the TOTAL row
            ' includes every header sum written before it.
            auxContainer = Nothing
            ' Resets the position before the next copy.
            glfDespesaSubfuncao.MoveFirst()
            auxContainer = New SULibrary.clsContainer
            auxContainer.DeleteAll()
            auxContainer.DeleteFields()
            auxContainer.LoadFromContainer(glfDespesaSubfuncao, "", False)
            ' Group 7 holds rows 17 and 18, whose sums go into header row 16.
            auxContainer.FilterApplyWhere("idGrupo=7")

            ' Index 16 targets the header for subfunction 306.
            glfDespesaSubfuncao.Index = aux_Indices(1)
            glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = auxContainer.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = auxContainer.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = auxContainer.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = auxContainer.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency = auxContainer.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = auxContainer.FieldByName("vlInscricaoRP").Sum
            ' The same guarded percentage formula, applied to the new header sums.
            If glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percl").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percm").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("PercDespPaga").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If
            ' Releases the group 7 copy.
            auxContainer = Nothing
            glfDespesaSubfuncao.MoveFirst()
            auxContainer = New SULibrary.clsContainer
            auxContainer.DeleteAll()
            auxContainer.DeleteFields()
            auxContainer.LoadFromContainer(glfDespesaSubfuncao, "", False)
            ' Group 6 holds rows 14 and 15, whose sums go into header row 13.
            auxContainer.FilterApplyWhere("idGrupo=6")

            ' Index 13 targets the header for subfunction 305.
            glfDespesaSubfuncao.Index = aux_Indices(2)
            glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = auxContainer.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = auxContainer.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = auxContainer.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = auxContainer.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency = auxContainer.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = auxContainer.FieldByName("vlInscricaoRP").Sum
            ' Percentages are recomputed from the header's own sums.
            If glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percl").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percm").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("PercDespPaga").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If
            ' Releases the group 6 copy.
            auxContainer = Nothing
            glfDespesaSubfuncao.MoveFirst()
            auxContainer = New SULibrary.clsContainer
            auxContainer.DeleteAll()
            auxContainer.DeleteFields()
            auxContainer.LoadFromContainer(glfDespesaSubfuncao, "", False)
            ' Group 5 holds rows 11 and 12, whose sums go into header row 10.
            auxContainer.FilterApplyWhere("idGrupo=5")

            ' Index 10 targets the header for subfunction 304. This overwrites all six amount
            ' columns, including those that had no placeholder.
            glfDespesaSubfuncao.Index = aux_Indices(3)
            glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = auxContainer.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = auxContainer.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = auxContainer.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = auxContainer.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency = auxContainer.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = auxContainer.FieldByName("vlInscricaoRP").Sum
            ' The same guards: a positive updated budget and positive numerators.
            If glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percl").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percm").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("PercDespPaga").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If
            ' Releases the group 5 copy.
            auxContainer = Nothing
            glfDespesaSubfuncao.MoveFirst()
            auxContainer = New SULibrary.clsContainer
            auxContainer.DeleteAll()
            auxContainer.DeleteFields()
            auxContainer.LoadFromContainer(glfDespesaSubfuncao, "", False)
            ' Group 4 holds rows 8 and 9, whose sums go into header row 7.
            auxContainer.FilterApplyWhere("idGrupo=4")

            ' Index 7 targets the header for subfunction 303.
            glfDespesaSubfuncao.Index = aux_Indices(4)
            glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = auxContainer.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = auxContainer.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = auxContainer.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = auxContainer.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency = auxContainer.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = auxContainer.FieldByName("vlInscricaoRP").Sum
            ' Percentages are recomputed from the summed amounts.
            If glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percl").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percm").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("PercDespPaga").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If
            ' Releases the group 4 copy.
            auxContainer = Nothing
            glfDespesaSubfuncao.MoveFirst()
            auxContainer = New SULibrary.clsContainer
            auxContainer.DeleteAll()
            auxContainer.DeleteFields()
            auxContainer.LoadFromContainer(glfDespesaSubfuncao, "", False)
            ' Group 3 holds rows 5 and 6, whose sums go into header row 4.
            auxContainer.FilterApplyWhere("idGrupo=3")

            ' Index 4 targets the header for subfunction 302.
            glfDespesaSubfuncao.Index = aux_Indices(5)
            glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = auxContainer.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = auxContainer.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = auxContainer.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = auxContainer.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency = auxContainer.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = auxContainer.FieldByName("vlInscricaoRP").Sum
            ' The same guarded percentage formula.
            If glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percl").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percm").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("PercDespPaga").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If
            ' Releases the group 3 copy.
            auxContainer = Nothing
            glfDespesaSubfuncao.MoveFirst()
            auxContainer = New SULibrary.clsContainer
            auxContainer.DeleteAll()
            auxContainer.DeleteFields()
            auxContainer.LoadFromContainer(glfDespesaSubfuncao, "", False)
            ' Group 2 holds rows 2 and 3, whose sums go into header row 1. This is the last header
            ' step, so all seven headers are final after it.
            auxContainer.FilterApplyWhere("idGrupo=2")

            ' Index 1 targets the first header, for subfunction 301.
            glfDespesaSubfuncao.Index = aux_Indices(6)
            glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = auxContainer.FieldByName("vlOrcado").Sum
            glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = auxContainer.FieldByName("vlOrcadoAtualizado").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = auxContainer.FieldByName("vlDespesaEmpenhada_l").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = auxContainer.FieldByName("vlDespesaLiquidada_m").Sum
            glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency = auxContainer.FieldByName("vlDespesaPaga").Sum
            glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = auxContainer.FieldByName("vlInscricaoRP").Sum
            ' Percentages are recomputed for the first header.
            If glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                If glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percl").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("Percm").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
                If glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                    glfDespesaSubfuncao.FieldByName("PercDespPaga").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency / glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                End If
            End If
            ' Releases the group 2 copy. A new one is built for the total.
            auxContainer = Nothing
            ' The counter moves from 21 to 22, the number stored in aux_Indices(7).
            parnrLinha = parnrLinha + 1
            ' The TOTAL row is appended only after every header holds its sum, because its own
            ' values come from those headers.
            glfDespesaSubfuncao.Insert()

            With glfDespesaSubfuncao
                ' Row 22 closes the grid.
                .FieldByName("nrLinha").AsInteger = parnrLinha
                .FieldByName("idTitulo").AsInteger = -1
                ' The TOTAL row also carries idGrupo 1, the same as the headers.
                .FieldByName("idGrupo").AsInteger = 1
                ' This is the only row with idTotalGeral set, which marks it as the grand total.
                .FieldByName("idTotalGeral").AsInteger = -1
                ' The label names the seven headers, IV to X, that its amounts add up.
                .FieldByName("dsLinha").AsString = "TOTAL (XI) = (IV + V + VI + VII + VIII + IX + X)"
                ' Moves away from the new row so the copy starts from the first row. Setting Index
                ' to 22 below makes the TOTAL row current again.
                .MoveFirst()
                ' The copy is taken after all seven headers received their sums, so their final
                ' values are included.
                auxContainer = New SULibrary.clsContainer
                auxContainer.DeleteAll()
                auxContainer.DeleteFields()
                auxContainer.LoadFromContainer(glfDespesaSubfuncao, "", False)
                ' The idGrupo 1 filter selects the header rows.
                auxContainer.FilterApplyWhere("idGrupo=1")

                ' Returns to row 22 after MoveFirst, so the sums are written into the TOTAL row.
                .Index = aux_Indices(7)
                ' Adds the seven header values. For example, headers of 350,000, 1,200,000 and
                ' five others of 0 give 1,550,000.
                .FieldByName("vlOrcado").AsCurrency = auxContainer.FieldByName("vlOrcado").Sum
                .FieldByName("vlOrcadoAtualizado").AsCurrency = auxContainer.FieldByName("vlOrcadoAtualizado").Sum
                .FieldByName("vlDespesaEmpenhada_l").AsCurrency = auxContainer.FieldByName("vlDespesaEmpenhada_l").Sum
                .FieldByName("vlDespesaLiquidada_m").AsCurrency = auxContainer.FieldByName("vlDespesaLiquidada_m").Sum
                .FieldByName("vlDespesaPaga").AsCurrency = auxContainer.FieldByName("vlDespesaPaga").Sum
                .FieldByName("vlInscricaoRP").AsCurrency = auxContainer.FieldByName("vlInscricaoRP").Sum
                ' The total's percentages come from its own sums, following the same guards as
                ' every other row.
                If .FieldByName("vlOrcadoAtualizado").AsCurrency > 0 Then
                    If .FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
                        .FieldByName("Percl").AsCurrency = (.FieldByName("vlDespesaEmpenhada_l").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                    End If
                    If .FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
                        .FieldByName("Percm").AsCurrency = (.FieldByName("vlDespesaLiquidada_m").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                    End If
                    If .FieldByName("vlDespesaPaga").AsCurrency > 0 Then
                        .FieldByName("PercDespPaga").AsCurrency = (.FieldByName("vlDespesaPaga").AsCurrency / .FieldByName("vlOrcadoAtualizado").AsCurrency) * 100
                    End If
                End If

                ' The total's budget, committed, liquidated and paid amounts are kept in
                ' module-level variables. vlInscricaoRP and the percentages are not stored there.
                glfTotalVlOrcado_DespesasComSaude_Quadro2 = glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency
                glfTotalvlOrcadoAtualizado_DespesasComSaude_Quadro2 = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency
                glfTotalDespesasEmpenhadas_DespesasComSaude_Quadro2 = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency
                glfTotalDespesasLiquidadas_DespesasComSaude_Quadro2 = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency
                glfTotalDespesasPagas_DespesasComSaude_Quadro2 = glfDespesaSubfuncao.FieldByName("vlDespesaPaga").AsCurrency

                ' The extra container is built only for the XML and IA generation types. Other
                ' types end with the grid and the totals alone.
                If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML _
                        Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then

                    ' Called only after the grid and the totals are complete.
                    Call subGerarContainer_Quadro2()
                End If
            End With
            ' Releases the query result.
            aux_Despesa = Nothing

        Catch e As Exception
            ' Any exception raised in the query, the container calls or the called routine is
            ' shown as a critical message box with a translated error text. The method then
            ' returns normally, keeping whatever rows and totals were written before the failure.
            Call SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub


End Module
