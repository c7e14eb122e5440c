' Builds the per-subfunction health-expense table held in the module-level container
' glfDespesaSubfuncao. The table has one row for each subfunction code 301 to 306, one row for all
' other subfunctions, and a TOTAL row. A single SQL statement, made of two UNION halves, returns
' aggregate rows from the expense balance view and from the public-consortium accountability
' table. Both sources are limited to expense codes listed in RELLRFGASTOSSAUDE with idTipo 2 and
' to months up to glfnrMesFinal. The rows are copied into the container in a fixed order, the
' TOTAL row sums them, and a final pass turns each detail row's committed and settled amounts into
' percentages of that total. The routine reads glfnrMesFinal and glfGrupoUnidadeGestora, so both
' must be set before it runs.
Imports SULibrary
Imports SULibrary.modSULIB

Partial Public Module modAnexo12Receitas

  ''' <summary>
  ''' Recreates glfDespesaSubfuncao on every call, so earlier contents are discarded. intContador
  ''' numbers the output rows 1 to 8 in insertion order, and that number is stored in nrLinha.
  ''' </summary>
  Private Sub subAlimentaContainerDespesasPorSubfuncao()
    Dim intContador As Short
    Dim strSQL1 As String = ""
    Dim strSQL2 As String = ""
    Dim list As clsContainer
    Dim consolidado As clsContainer

    Try

      ' The field layout below is what readers of this container access by name. Percl and Percm
      ' are declared as currency but hold percentages, which only the final loop fills in.
      glfDespesaSubfuncao = New clsContainer

      glfDespesaSubfuncao.AddField("Nrlinha", enuContainerDataType.idTpInteger)
      glfDespesaSubfuncao.AddField("idGrupo", enuContainerDataType.idTpInteger)
      ' idTitulo and idTotalGeral are flags written as -1 when set. Only the TOTAL row sets
      ' idTotalGeral, and the percentage loop uses it to know where to stop.
      glfDespesaSubfuncao.AddField("idTitulo", enuContainerDataType.idTpByte)
      glfDespesaSubfuncao.AddField("idTotalGeral", enuContainerDataType.idTpByte)
      glfDespesaSubfuncao.AddField("dsLinha", enuContainerDataType.idTpString)
      glfDespesaSubfuncao.AddField("vlOrcado", enuContainerDataType.idTpCurrency)
      glfDespesaSubfuncao.AddField("vlOrcadoAtualizado", enuContainerDataType.idTpCurrency)
      glfDespesaSubfuncao.AddField("vlDespesaEmpenhada_l", enuContainerDataType.idTpCurrency)
      glfDespesaSubfuncao.AddField("Percl", enuContainerDataType.idTpCurrency)
      glfDespesaSubfuncao.AddField("vlDespesaLiquidada_m", enuContainerDataType.idTpCurrency)
      glfDespesaSubfuncao.AddField("Percm", enuContainerDataType.idTpCurrency)
      glfDespesaSubfuncao.AddField("vlInscricaoRP", enuContainerDataType.idTpCurrency)

      glfDespesaSubfuncao.DeleteAll()

      intContador = 0

      ' strSQL1 yields at most one row per subfunction 301–306, because its outer query
      ' re-aggregates the union of the balance-view part and the consortium part by code. A code
      ' with no matching data produces no row at all.
      strSQL1 = "SELECT"
      strSQL1 = strSQL1 & "   cdSubFuncao, "
      strSQL1 = strSQL1 & "   Coalesce (Sum (vlOrcado), 0)                  AS vlOrcado,"
      strSQL1 = strSQL1 & "   Coalesce (Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
      strSQL1 = strSQL1 & "   Coalesce (Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
      strSQL1 = strSQL1 & "   Coalesce (Sum (vlLiquidado), 0)               AS vlLiquidado,"
      ' vlInscricaoRP is committed minus settled, summed over both union parts. For example,
      ' committed 500 and settled 300 for code 301 gives 200. The consortium part contributes 0
      ' committed, so its settled amounts lower this figure.
      strSQL1 = strSQL1 & "   Coalesce (Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
      strSQL1 = strSQL1 & " FROM"
      strSQL1 = strSQL1 & "   (SELECT"
      strSQL1 = strSQL1 & "      DATAVIEW_SALDO_DESPESA.cdSubFuncao,"
      strSQL1 = strSQL1 & "      Sum (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
      strSQL1 = strSQL1 & "      Sum (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
      strSQL1 = strSQL1 & "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
      ' For rows flagged idConsorcioPublico = -1, the accountability value replaces the
      ' settled-minus-reversal amount as the settled figure.
      strSQL1 = strSQL1 & "      SUM(CASE WHEN DATAVIEW_SALDO_DESPESA.idConsorcioPublico = -1"
      strSQL1 = strSQL1 & "                  THEN DATAVIEW_SALDO_DESPESA.vlPrestacaoContas "
      strSQL1 = strSQL1 & "               ELSE DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno END) as vlLiquidado"
      strSQL1 = strSQL1 & "    FROM"

      ' After filtering movements by month, the innermost query collapses the balance view to one
      ' row per commitment key before the health-code join. The key is nature, managing unit,
      ' issue year, commitment and sub-commitment number, both expense codes, subfunction and
      ' consortium flag.
      strSQL1 = strSQL1 & " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
      strSQL1 = strSQL1 & "                       cdDespesa, cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico,"
      strSQL1 = strSQL1 & "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
      strSQL1 = strSQL1 & "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
      strSQL1 = strSQL1 & "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
      strSQL1 = strSQL1 & "                       SUM(vlprestacaocontas) vlprestacaocontas,"
      strSQL1 = strSQL1 & "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
      strSQL1 = strSQL1 & " FROM DATAVIEW_SALDO_DESPESA "
      ' glfnrMesFinal is concatenated as it stands, so the filter keeps movements from month 1
      ' through that month, compared on month number only.
      strSQL1 = strSQL1 & " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal

      ' The managing-unit filter applies only when the group is not consolidated and its list is
      ' non-blank. inGrupoUnidadeGestora is appended directly after IN, so it must already be a
      ' parenthesized SQL list.
      If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
        strSQL1 = strSQL1 & " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
      End If
      strSQL1 = strSQL1 & " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
      strSQL1 = strSQL1 & "           cdDespesa , cdDespesaSecundaria, cdSubFuncao, idConsorcioPublico"
      strSQL1 = strSQL1 & "   ) AS DATAVIEW_SALDO_DESPESA"
      strSQL1 = strSQL1 & "      INNER JOIN (SELECT"
      strSQL1 = strSQL1 & "                    RELLRFGASTOSSAUDE.cdReduzido,"
      strSQL1 = strSQL1 & "                    RELLRFGASTOSSAUDE.idNivel"
      strSQL1 = strSQL1 & "                  FROM"
      strSQL1 = strSQL1 & "                    RELLRFGASTOSSAUDE"
      strSQL1 = strSQL1 & "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
      strSQL1 = strSQL1 & "                  ) AS RELLRFGASTOSSAUDE"
      ' An expense counts as health spending when either its main or its secondary code is among
      ' the idTipo 2 reduced codes.
      strSQL1 = strSQL1 & "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
      strSQL1 = strSQL1 & "        "
      strSQL1 = strSQL1 & "    WHERE "
      strSQL1 = strSQL1 & "        DATAVIEW_SALDO_DESPESA.cdSubFuncao in (301, 302, 303, 304, 305, 306) "
      strSQL1 = strSQL1 & "    GROUP BY "
      strSQL1 = strSQL1 & "        DATAVIEW_SALDO_DESPESA.cdSubFuncao  "
      strSQL1 = strSQL1 & "    UNION ALL"
      strSQL1 = strSQL1 & "    "
      ' This second branch adds consortium accountability amounts, classified by the program code
      ' of the linked expense. That code is returned in the cdSubFuncao column, so the outer query
      ' groups these rows with the balance-view rows of the same code.
      strSQL1 = strSQL1 & "    SELECT"
      strSQL1 = strSQL1 & "      Despesas.cdPrograma AS cdSubFuncao,"
      strSQL1 = strSQL1 & "      0         AS vlOrcado,"
      strSQL1 = strSQL1 & "      0         AS vlOrcadoAtualizado,"
      strSQL1 = strSQL1 & "      0         AS vlEmpenhado,"
      strSQL1 = strSQL1 & "      Sum (CASE"
      ' Here the month test is on the consortium table's NrMes and sits inside the sum, so rows
      ' for later months still join but add 0. Val turns glfnrMesFinal into a number before it is
      ' concatenated.
      strSQL1 = strSQL1 & "             WHEN RELLRFConsorcioPublico.NrMes <= " & Val(glfnrMesFinal) & " THEN RELLRFConsorcioPublico.vlPrestacaoConta"
      strSQL1 = strSQL1 & "             ELSE 0"
      strSQL1 = strSQL1 & "           END) AS vlLiquidado"
      strSQL1 = strSQL1 & "    FROM"
      ' The same managing-unit rule as above is applied to the consortium table before the joins.
      strSQL1 = strSQL1 & "      (SELECT * FROM RELLRFConsorcioPublico "
      If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
        strSQL1 = strSQL1 & "   WHERE RELLRFConsorcioPublico.cdUnidadeGestora  IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
      End If
      strSQL1 = strSQL1 & "      ) AS RELLRFConsorcioPublico "
      strSQL1 = strSQL1 & "      INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesas"
      strSQL1 = strSQL1 & "        ON Despesas.cdUnidadeGestora = RELLRFConsorcioPublico.cdUnidadeGestora"
      strSQL1 = strSQL1 & "           AND Despesas.cdDespesa = RELLRFConsorcioPublico.cdDespesa"
      strSQL1 = strSQL1 & "      INNER JOIN (SELECT"
      strSQL1 = strSQL1 & "                    RELLRFGASTOSSAUDE.cdReduzido,"
      strSQL1 = strSQL1 & "                    RELLRFGASTOSSAUDE.idNivel"
      strSQL1 = strSQL1 & "                  FROM"
      strSQL1 = strSQL1 & "                    RELLRFGASTOSSAUDE"
      strSQL1 = strSQL1 & "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
      strSQL1 = strSQL1 & "                    ) AS RELLRFGASTOSSAUDE"
      ' Unlike the balance-view branch, only the consortium row's own cdDespesa is matched against
      ' the health codes.
      strSQL1 = strSQL1 & "        ON RELLRFGASTOSSAUDE.cdReduzido = RELLRFConsorcioPublico.cdDespesa"
      strSQL1 = strSQL1 & "    WHERE  "
      strSQL1 = strSQL1 & "       Despesas.cdPrograma in (301, 302, 303, 304, 305, 306) "
      strSQL1 = strSQL1 & "    GROUP BY"
      strSQL1 = strSQL1 & "       Despesas.cdPrograma"
      strSQL1 = strSQL1 & "    ) AS"
      strSQL1 = strSQL1 & "   DespesasPorSubfuncao "
      strSQL1 = strSQL1 & " GROUP BY"
      strSQL1 = strSQL1 & "    cdSubFuncao "

      ' strSQL2 mirrors strSQL1 but keeps every subfunction outside 301–306 and collapses them
      ' into one row tagged with the constant code 999999. The "Outras Subfunções" line later
      ' looks up that code. Its outer query is a plain aggregate with no GROUP BY, so it returns
      ' one row even when nothing matches, and Coalesce turns the empty sums into 0.
      strSQL2 = "SELECT"
      strSQL2 = strSQL2 & "   999999 as cdSubFuncao, "
      strSQL2 = strSQL2 & "   Coalesce (Sum (vlOrcado), 0)                  AS vlOrcado,"
      strSQL2 = strSQL2 & "   Coalesce (Sum (vlOrcadoAtualizado), 0)        AS vlOrcadoAtualizado,"
      strSQL2 = strSQL2 & "   Coalesce (Sum (vlEmpenhado), 0)               AS vlEmpenhado,"
      strSQL2 = strSQL2 & "   Coalesce (Sum (vlLiquidado), 0)               AS vlLiquidado,"
      strSQL2 = strSQL2 & "   Coalesce (Sum (vlEmpenhado - vlLiquidado), 0) AS vlInscricaoRP"
      strSQL2 = strSQL2 & " FROM"
      strSQL2 = strSQL2 & "   (SELECT"
      ' The inner parts select no code and have no GROUP BY, so each one sums all of its matching
      ' rows into a single row.
      strSQL2 = strSQL2 & "      Sum (DATAVIEW_SALDO_DESPESA.vlOrcadoMenosEstorno) AS vlOrcado,"
      strSQL2 = strSQL2 & "      Sum (DATAVIEW_SALDO_DESPESA.vlTotalDeCreditosMenosEstorno) AS vlOrcadoAtualizado,"
      strSQL2 = strSQL2 & "      Sum (DATAVIEW_SALDO_DESPESA.vlEmpenhadoLiquido) AS vlEmpenhado,"
      strSQL2 = strSQL2 & "      SUM(CASE WHEN DATAVIEW_SALDO_DESPESA.idConsorcioPublico = -1"
      strSQL2 = strSQL2 & "                  THEN DATAVIEW_SALDO_DESPESA.vlPrestacaoContas"
      strSQL2 = strSQL2 & "               ELSE DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstorno END) as vlLiquidado"
      strSQL2 = strSQL2 & "    FROM"


      strSQL2 = strSQL2 & " (SELECT  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
      strSQL2 = strSQL2 & "                       cdDespesa, cdDespesaSecundaria,  cdSubFuncao, idConsorcioPublico,"
      strSQL2 = strSQL2 & "                       SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno,"
      strSQL2 = strSQL2 & "                       SUM(vltotaldecreditosmenosestorno) vltotaldecreditosmenosestorno,"
      strSQL2 = strSQL2 & "                       SUM(vlempenhadoliquido) vlempenhadoliquido,"
      strSQL2 = strSQL2 & "                       SUM(vlprestacaocontas) vlprestacaocontas,"
      strSQL2 = strSQL2 & "                       SUM(vlliquidadomenosestorno) vlliquidadomenosestorno"
      strSQL2 = strSQL2 & " FROM DATAVIEW_SALDO_DESPESA "
      strSQL2 = strSQL2 & " WHERE MONTH(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & glfnrMesFinal
      If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
        strSQL2 = strSQL2 & " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
      End If
      strSQL2 = strSQL2 & " GROUP BY  cdNaturezaDespesa, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho,"
      strSQL2 = strSQL2 & "           cdDespesa , cdDespesaSecundaria,  cdSubFuncao, idConsorcioPublico"
      strSQL2 = strSQL2 & "   ) AS DATAVIEW_SALDO_DESPESA"
      strSQL2 = strSQL2 & "      INNER JOIN (SELECT"
      strSQL2 = strSQL2 & "                    RELLRFGASTOSSAUDE.cdReduzido,"
      strSQL2 = strSQL2 & "                    RELLRFGASTOSSAUDE.idNivel"
      strSQL2 = strSQL2 & "                  FROM"
      strSQL2 = strSQL2 & "                    RELLRFGASTOSSAUDE"
      strSQL2 = strSQL2 & "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
      strSQL2 = strSQL2 & "                  ) AS RELLRFGASTOSSAUDE"
      strSQL2 = strSQL2 & "        ON RELLRFGASTOSSAUDE.cdReduzido in (dataview_saldo_despesa.cdDespesa, dataview_saldo_despesa.cdDespesaSecundaria) "
      strSQL2 = strSQL2 & "        "
      strSQL2 = strSQL2 & "    WHERE "
      ' Rows whose cdSubFuncao is null satisfy neither this NOT IN nor the IN of strSQL1, so they
      ' appear in no line of the table.
      strSQL2 = strSQL2 & "        DATAVIEW_SALDO_DESPESA.cdSubFuncao not in (301, 302, 303, 304, 305, 306) "
      strSQL2 = strSQL2 & "    UNION ALL"
      strSQL2 = strSQL2 & "    "
      strSQL2 = strSQL2 & "    SELECT"
      strSQL2 = strSQL2 & "      0         AS vlOrcado,"
      strSQL2 = strSQL2 & "      0         AS vlOrcadoAtualizado,"
      strSQL2 = strSQL2 & "      0         AS vlEmpenhado,"
      strSQL2 = strSQL2 & "      Sum (CASE"
      strSQL2 = strSQL2 & "             WHEN RELLRFConsorcioPublico.NrMes <= " & Val(glfnrMesFinal) & " THEN RELLRFConsorcioPublico.vlPrestacaoConta"
      strSQL2 = strSQL2 & "             ELSE 0"
      strSQL2 = strSQL2 & "           END) AS vlLiquidado"
      strSQL2 = strSQL2 & "    FROM"
      strSQL2 = strSQL2 & "      (SELECT * FROM RELLRFConsorcioPublico "
      If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
        strSQL2 = strSQL2 & "   WHERE RELLRFConsorcioPublico.cdUnidadeGestora  IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
      End If
      strSQL2 = strSQL2 & "      ) AS RELLRFConsorcioPublico "
      strSQL2 = strSQL2 & "      INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesas"
      strSQL2 = strSQL2 & "        ON Despesas.cdUnidadeGestora = RELLRFConsorcioPublico.cdUnidadeGestora"
      strSQL2 = strSQL2 & "           AND Despesas.cdDespesa = RELLRFConsorcioPublico.cdDespesa"
      strSQL2 = strSQL2 & "      INNER JOIN (SELECT"
      strSQL2 = strSQL2 & "                    RELLRFGASTOSSAUDE.cdReduzido,"
      strSQL2 = strSQL2 & "                    RELLRFGASTOSSAUDE.idNivel"
      strSQL2 = strSQL2 & "                  FROM"
      strSQL2 = strSQL2 & "                    RELLRFGASTOSSAUDE"
      strSQL2 = strSQL2 & "                  WHERE  RELLRFGASTOSSAUDE.idTipo = 2"
      strSQL2 = strSQL2 & "                    ) AS RELLRFGASTOSSAUDE"
      strSQL2 = strSQL2 & "        ON RELLRFGASTOSSAUDE.cdReduzido = RELLRFConsorcioPublico.cdDespesa"
      strSQL2 = strSQL2 & "    WHERE  "
      strSQL2 = strSQL2 & "       Despesas.cdPrograma not in (301, 302, 303, 304, 305, 306) "
      strSQL2 = strSQL2 & "    ) AS"
      strSQL2 = strSQL2 & "   DespesasPorSubfuncao "

      ' The halves are joined with UNION ALL and ordered by code, so 999999 sorts after 301–306.
      ' The lookups below locate rows by code and do not depend on this order.
      Dim strSQL As String = strSQL1 & " UNION all " & strSQL2 & " ORDER BY cdSubFuncao"

      list = New clsContainer
      ' The query result goes into list, which the LocateWhere calls below search by cdsubfuncao.
      CarregaSQL_Mvto(strSQL, list, False)

      ' ACRESCENTA A LINHA "Total Atenção Básica"
      intContador = intContador + 1

      ' Every line follows the same pattern. It inserts a record, numbers it, sets the flags and
      ' label, then copies the five amounts from the query row with the matching code. If no row
      ' has that code, the line is still inserted but its amount fields are not assigned here.
      glfDespesaSubfuncao.Insert()
      glfDespesaSubfuncao.FieldByName("nrLinha").AsInteger = intContador
      glfDespesaSubfuncao.FieldByName("idTitulo").AsInteger = -1
      glfDespesaSubfuncao.FieldByName("idGrupo").AsInteger = 1
      glfDespesaSubfuncao.FieldByName("dsLinha").AsString = "Atenção Básica"

      ' LocateWhere positions list on the matching row, and the FieldByName reads that follow take
      ' their values from that row.
      If list.LocateWhere("cdsubfuncao=301", True) Then
        glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = list.FieldByName("vlOrcado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = list.FieldByName("vlOrcadoAtualizado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = list.FieldByName("vlEmpenhado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = list.FieldByName("vlLiquidado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = list.FieldByName("vlInscricaoRP").AsCurrency
      End If

      ' ACRESCENTA A "Assistencia Hospitalar e Ambulatorial"
      intContador = intContador + 1

      glfDespesaSubfuncao.Insert()
      glfDespesaSubfuncao.FieldByName("nrLinha").AsInteger = intContador
      glfDespesaSubfuncao.FieldByName("idTitulo").AsInteger = -1
      glfDespesaSubfuncao.FieldByName("idGrupo").AsInteger = 1
      glfDespesaSubfuncao.FieldByName("dsLinha").AsString = "Assistência Hospitalar e Ambulatorial"

      If list.LocateWhere("cdsubfuncao=302", True) Then
        glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = list.FieldByName("vlOrcado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = list.FieldByName("vlOrcadoAtualizado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = list.FieldByName("vlEmpenhado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = list.FieldByName("vlLiquidado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = list.FieldByName("vlInscricaoRP").AsCurrency
      End If

      ' ACRESCENTA A LINHA "Suporte Profilático e Terapêutico"
      intContador = intContador + 1

      glfDespesaSubfuncao.Insert()
      glfDespesaSubfuncao.FieldByName("nrLinha").AsInteger = intContador
      glfDespesaSubfuncao.FieldByName("idTitulo").AsInteger = -1
      glfDespesaSubfuncao.FieldByName("idGrupo").AsInteger = 1
      glfDespesaSubfuncao.FieldByName("dsLinha").AsString = "Suporte Profilático e Terapêutico"

      If list.LocateWhere("cdsubfuncao=303", True) Then
        glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = list.FieldByName("vlOrcado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = list.FieldByName("vlOrcadoAtualizado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = list.FieldByName("vlEmpenhado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = list.FieldByName("vlLiquidado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = list.FieldByName("vlInscricaoRP").AsCurrency
      End If

      ' ACRESCENTA A LINHA "Vigilância Sanitária"
      intContador = intContador + 1

      glfDespesaSubfuncao.Insert()
      glfDespesaSubfuncao.FieldByName("nrLinha").AsInteger = intContador
      glfDespesaSubfuncao.FieldByName("idTitulo").AsInteger = -1
      glfDespesaSubfuncao.FieldByName("idGrupo").AsInteger = 1
      glfDespesaSubfuncao.FieldByName("dsLinha").AsString = "Vigilância Sanitária"

      If list.LocateWhere("cdsubfuncao=304", True) Then
        glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = list.FieldByName("vlOrcado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = list.FieldByName("vlOrcadoAtualizado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = list.FieldByName("vlEmpenhado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = list.FieldByName("vlLiquidado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = list.FieldByName("vlInscricaoRP").AsCurrency
      End If

      ' ACRESCENTA A LINHA "Vigilância Epidemiológica"
      intContador = intContador + 1

      glfDespesaSubfuncao.Insert()
      glfDespesaSubfuncao.FieldByName("nrLinha").AsInteger = intContador
      glfDespesaSubfuncao.FieldByName("idTitulo").AsInteger = -1
      glfDespesaSubfuncao.FieldByName("idGrupo").AsInteger = 1
      glfDespesaSubfuncao.FieldByName("dsLinha").AsString = "Vigilância Epidemiológica"

      If list.LocateWhere("cdsubfuncao=305", True) Then
        glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = list.FieldByName("vlOrcado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = list.FieldByName("vlOrcadoAtualizado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = list.FieldByName("vlEmpenhado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = list.FieldByName("vlLiquidado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = list.FieldByName("vlInscricaoRP").AsCurrency
      End If

      ' ACRESCENTA A LINHA "Alimentação e Nutrição"
      intContador = intContador + 1

      glfDespesaSubfuncao.Insert()
      glfDespesaSubfuncao.FieldByName("nrLinha").AsInteger = intContador
      glfDespesaSubfuncao.FieldByName("idTitulo").AsInteger = -1
      glfDespesaSubfuncao.FieldByName("idGrupo").AsInteger = 1
      glfDespesaSubfuncao.FieldByName("dsLinha").AsString = "Alimentação e Nutrição"

      If list.LocateWhere("cdsubfuncao=306", True) Then
        glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = list.FieldByName("vlOrcado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = list.FieldByName("vlOrcadoAtualizado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = list.FieldByName("vlEmpenhado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = list.FieldByName("vlLiquidado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = list.FieldByName("vlInscricaoRP").AsCurrency
      End If

      ' ACRESCENTA A "Outras Subfunções"
      intContador = intContador + 1

      glfDespesaSubfuncao.Insert()
      glfDespesaSubfuncao.FieldByName("nrLinha").AsInteger = intContador
      glfDespesaSubfuncao.FieldByName("idTitulo").AsInteger = -1
      glfDespesaSubfuncao.FieldByName("idGrupo").AsInteger = 1
      glfDespesaSubfuncao.FieldByName("dsLinha").AsString = "Outras Subfunções"

      ' 999999 is the constant code produced by strSQL2 for all subfunctions outside 301–306.
      If list.LocateWhere("cdsubfuncao=999999", True) Then
        glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = list.FieldByName("vlOrcado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = list.FieldByName("vlOrcadoAtualizado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = list.FieldByName("vlEmpenhado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = list.FieldByName("vlLiquidado").AsCurrency
        glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = list.FieldByName("vlInscricaoRP").AsCurrency
      End If

      list = Nothing

      ' INSERE A LINHA DE TOTAL GERAL
      intContador = intContador + 1

      ' The TOTAL row is the only one that sets idTotalGeral. This is how the percentage loop
      ' recognises the end of the detail rows.
      glfDespesaSubfuncao.Insert()
      glfDespesaSubfuncao.FieldByName("nrLinha").AsInteger = intContador
      glfDespesaSubfuncao.FieldByName("idTitulo").AsInteger = -1
      glfDespesaSubfuncao.FieldByName("idGrupo").AsInteger = 1
      glfDespesaSubfuncao.FieldByName("idTotalGeral").AsInteger = -1
      glfDespesaSubfuncao.FieldByName("dsLinha").AsString = "TOTAL"
      ' The container's Sum of each amount column is written into the TOTAL row. These figures
      ' become the denominators for the percentages below.
      glfDespesaSubfuncao.FieldByName("vlOrcado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcado").Sum
      glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").AsCurrency = glfDespesaSubfuncao.FieldByName("vlOrcadoAtualizado").Sum
      glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").Sum
      glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency = glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").Sum
      glfDespesaSubfuncao.FieldByName("vlInscricaoRP").AsCurrency = glfDespesaSubfuncao.FieldByName("vlInscricaoRP").Sum


      'ATUALIZAR AS PORCENTAGENS DO TOTAL GERAL
      consolidado = New clsContainer
      ' consolidado receives the same field layout, then the record glfDespesaSubfuncao is
      ' positioned on, which is the TOTAL row just filled. Keeping the totals in a separate
      ' container lets the loop move through glfDespesaSubfuncao while still reading them.
      consolidado.LoadFieldsFromContainer(glfDespesaSubfuncao)

      consolidado.LoadRecordFromContainer(glfDespesaSubfuncao)

      glfDespesaSubfuncao.MoveFirst()

      ' Walks the detail rows from the first one. The detail rows never assign idTotalGeral, so
      ' the loop relies on it reading 0 for them and stops on reaching the TOTAL row.
      Do Until glfDespesaSubfuncao.EOF
        If glfDespesaSubfuncao.FieldByName("idTotalGeral").AsInteger <> 0 Then
          Exit Do
        End If
        'perc do Empenhado liquido
        If consolidado.FieldByName("vlDespesaEmpenhada_l").AsCurrency > 0 Then
          ' The percentage is computed only when the total is positive, which avoids division by
          ' zero; otherwise Percl stays unassigned. For example, 250,000 committed against a total
          ' of 1,000,000 gives 250,000 / 1,000,000 × 100 = 25.
          glfDespesaSubfuncao.FieldByName("Percl").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaEmpenhada_l").AsCurrency / consolidado.FieldByName("vlDespesaEmpenhada_l").AsCurrency) * 100
        End If
        'perc liquidada
        If consolidado.FieldByName("vlDespesaLiquidada_m").AsCurrency > 0 Then
          ' Percm uses the settled column the same way. For example, 40,000 settled out of 160,000
          ' gives 25.
          glfDespesaSubfuncao.FieldByName("Percm").AsCurrency = (glfDespesaSubfuncao.FieldByName("vlDespesaLiquidada_m").AsCurrency / consolidado.FieldByName("vlDespesaLiquidada_m").AsCurrency) * 100
        End If

        glfDespesaSubfuncao.MoveNext()
      Loop

      'Total geral
      glfDespesaSubfuncao.MoveLast()

      ' The TOTAL row, inserted last and so reached by MoveLast, is set to 100 directly rather
      ' than computed, even when its totals are zero.
      glfDespesaSubfuncao.FieldByName("Percl").AsCurrency = 100
      glfDespesaSubfuncao.FieldByName("Percm").AsCurrency = 100

      list = Nothing

    Catch Ex As Exception

      ' Any failure while building or running the query or filling the container is shown through
      ' supSMsgBox with the translated error, and the routine then returns normally.
      ' glfDespesaSubfuncao keeps whatever it held at the point of failure.
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Try
  End Sub

End Module
