' Recomputes the monthly balance columns of SaldoDespesa from the Movimento table with two UPDATE
' statements run one after the other against glbDatabaseMvtoODBC. Each statement groups movements
' by management unit, expense and month. It turns each movement type into a positive or negative
' contribution to one or more balance columns and writes the sums into the matching SaldoDespesa
' rows. The first pass links movements through cdDespesa and the second through
' cdDespesaSecundaria. Both passes apply the same locTipoInstituicao filter, and the second runs
' only after the first succeeds.
Imports VBLibrary
Imports SULibrary

Partial Public Module modRecuperacaoSaldos

  ''' <summary>
  ''' Returns True only when both updates execute. SaldoDespesa rows with no qualifying movement
  ''' keep their previous values, because each update reaches a row only through the grouped result
  ''' it joins to.
  ''' </summary>
  Private Function RecuperaSaldoDespesaNovo() As Boolean
    Dim lngRt As Boolean = False
    Dim sql As New AutoStringBuilder

    ' In the UPDATE ... FROM (subquery) T INNER JOIN SaldoDespesa form, each column is overwritten
    ' with the total from T rather than incremented. Running the function again over unchanged
    ' movements therefore gives the same balances.
    sql = "UPDATE SaldoDespesa SET "
    sql += "  vlOrcado = T.vlOrcado,"
    sql += "  vlSuplementado = T.vlSuplementado,"
    sql += "  vlReducao = T.vlReducao,"
    sql += "  vlReserva = T.vlReserva,"
    sql += "  vlBloqueado = T.vlBloqueado,"
    sql += "  vlEmpenhado = T.vlEmpenhado,"
    sql += "  vlAnulado = T.vlAnulado,"
    sql += "  vlLiquidado = T.vlLiquidado,"
    sql += "  vlCreditoEspecial = T.vlCreditoEspecial,"
    sql += "  vlCreditoExtraord = T.vlCreditoExtraord,"
    sql += "  vlPago = T.vlPago"
    sql += "  "
    sql += " FROM (SELECT SaldoDespesa.cdUnidadeGestora, SaldoDespesa.cdDespesa, SaldoDespesa.dtMesMovimento, "
    ' Each column sums signed amounts. The CASE has no ELSE, so a type outside both lists yields
    ' NULL, which COALESCE turns into 0 so it adds nothing. For example, movements of type 401 for
    ' 500 and type 405 for 120 in the same month give vlOrcado 380.
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (401,564,567) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (405,565,566)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlOrcado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (402,560) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (406,562)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlSuplementado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (409,561) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (410,563)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlReducao,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 411 "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento = 412"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlReserva,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 413 "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento = 414"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlBloqueado,"
    ' One movement type can feed several columns. A type 448 movement of 100 adds 100 to
    ' vlEmpenhado, vlLiquidado and vlPago. A type 447 movement of 30 subtracts 30 from all three,
    ' leaving 70 in each.
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (430,431,432,448,480) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (447,481)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlEmpenhado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (433,826) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (434,829,862)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlAnulado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (440,442,443,448,480,828) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (441,444,447,481,825)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlLiquidado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 403"
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento = 407"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlCreditoEspecial,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 404"
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento = 408"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlCreditoExtraord,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (445,448,480)"
    sql += "                 THEN vlMovimento"
    sql += "                 WHEN Movimento.cdTipoMovimento IN (446,447,481)"
    sql += "                 THEN vlMovimento * -1"
    sql += "                 END),0) ) AS vlPago"
    sql += " "
    ' The inner join means only SaldoDespesa rows that already exist receive totals, and no rows
    ' are created. Month() compares only the month number of dtMovimento with dtMesMovimento.
    sql += " FROM SaldoDespesa INNER JOIN Movimento"
    sql += "   ON SaldoDespesa.cdUnidadeGestora = Movimento.cdUnidadeGestora "
    sql += "  AND SaldoDespesa.cdDespesa = Movimento.cdDespesa"
    sql += "  AND SaldoDespesa.dtMesMovimento = Month(Movimento.dtMovimento)"

    ' When locTipoInstituicao is 1, only movements of units whose idFormaContabilizacao is 1 are
    ' counted. Either branch ends with an open WHERE or AND, so the condition appended next must
    ' start without a connective.
    If locTipoInstituicao = 1 Then
      sql += "    INNER JOIN UnidadeGestora "
      sql += "    ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
      sql += "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
      sql += "    AND "
    Else
      sql += "    WHERE "
    End If
    sql += " Movimento.cdDespesa > 0 "
    sql += " AND Movimento.cdUnidadeGestora < 8000"
    ' Reserve movements (411 or 412) that carry an nrEmpenho other than '000000' but have
    ' nrNotaReservaSaldo 0 are dropped here, so they contribute to no column at all.
    sql += " AND NOT ((Movimento.cdTipoMovimento = 411 Or Movimento.cdTipoMovimento = 412) And Movimento.nrEmpenho <> '000000' And Movimento.nrNotaReservaSaldo = 0) "
    ' Only the listed type ranges and codes pass. A type inside a range but named in no CASE, such
    ' as 435, passes this filter yet adds 0 to every column.
    sql += " AND (((Movimento.cdTipoMovimento >= 401 And Movimento.cdTipoMovimento <= 414) "
    sql += " OR (Movimento.cdTipoMovimento >= 430 And Movimento.cdTipoMovimento <= 448) "
    sql += " OR (Movimento.cdTipoMovimento >= 560 And Movimento.cdTipoMovimento <= 567)) "
    sql += " OR (Movimento.cdTipoMovimento = 480 Or Movimento.cdTipoMovimento = 481) "
    sql += " OR (Movimento.cdTipoMovimento = 826 Or Movimento.cdTipoMovimento = 829 Or Movimento.cdTipoMovimento = 862) "
    sql += " OR (Movimento.cdTipoMovimento = 825 Or Movimento.cdTipoMovimento = 828) )"
    ' The grouping key is the same as the join key below. Each SaldoDespesa row therefore matches
    ' at most one row of T and receives a single value per column.
    sql += " GROUP BY SaldoDespesa.cdUnidadeGestora , "
    sql += "      SaldoDespesa.cdDespesa,"
    sql += "      SaldoDespesa.dtMesMovimento) T INNER JOIN SaldoDespesa"
    sql += " ON T.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
    sql += " AND T.cdDespesa = SaldoDespesa.cdDespesa"
    sql += " AND T.dtMesMovimento = SaldoDespesa.dtMesMovimento"
    ' On failure, Exit Function runs before the function name is assigned, so the Boolean result
    ' keeps its default of False. The second statement is not attempted.
    If Not supExecutaSQL(sql, 512, glbDatabaseMvtoODBC) = True Then
      lngRt = False
      Exit Function
    End If

    ' The second pass repeats the same column formulas. Because SET assigns, a row reached through
    ' both cdDespesa and cdDespesaSecundaria ends up with this pass's totals.
    sql = "UPDATE SaldoDespesa SET "
    sql += "  vlOrcado = T.vlOrcado,"
    sql += "  vlSuplementado = T.vlSuplementado,"
    sql += "  vlReducao = T.vlReducao,"
    sql += "  vlReserva = T.vlReserva,"
    sql += "  vlBloqueado = T.vlBloqueado,"
    sql += "  vlEmpenhado = T.vlEmpenhado,"
    sql += "  vlAnulado = T.vlAnulado,"
    sql += "  vlLiquidado = T.vlLiquidado,"
    sql += "  vlCreditoEspecial = T.vlCreditoEspecial,"
    sql += "  vlCreditoExtraord = T.vlCreditoExtraord,"
    sql += "  vlPago = T.vlPago"
    sql += "  "
    sql += " FROM (SELECT SaldoDespesa.cdUnidadeGestora, SaldoDespesa.cdDespesa, SaldoDespesa.dtMesMovimento, "
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (401,564,567) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (405,565,566)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlOrcado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (402,560) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (406,562)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlSuplementado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (409,561) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (410,563)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlReducao,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 411 "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento = 412"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlReserva,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 413 "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento = 414"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlBloqueado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (430,431,432,448,480) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (447,481)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlEmpenhado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (433, 826) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (434,829,862) "
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlAnulado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (440,442,443,448,480,828) "
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento IN (441,444,447,481,825)"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlLiquidado,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 403"
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento = 407"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlCreditoEspecial,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento = 404"
    sql += "                 THEN vlMovimento "
    sql += "                 WHEN Movimento.cdTipoMovimento = 408"
    sql += "                 THEN vlMovimento * -1 "
    sql += "                 END),0) ) AS vlCreditoExtraord,"
    sql += "  SUM(COALESCE((CASE WHEN Movimento.cdTipoMovimento IN (445,448,480)"
    sql += "                 THEN vlMovimento"
    sql += "                 WHEN Movimento.cdTipoMovimento IN (446,447,481)"
    sql += "                 THEN vlMovimento * -1"
    sql += "                 END),0) ) AS vlPago"
    sql += " "
    sql += " FROM SaldoDespesa INNER JOIN Movimento"
    sql += "   ON SaldoDespesa.cdUnidadeGestora = Movimento.cdUnidadeGestora "
    ' Movements here are attributed by their secondary expense code. The WHERE clause further down
    ' requires that code to be greater than 0.
    sql += "  AND SaldoDespesa.cdDespesa = Movimento.cdDespesaSecundaria"
    sql += "  AND SaldoDespesa.dtMesMovimento = Month(Movimento.dtMovimento)"

    If locTipoInstituicao = 1 Then
      sql += "    INNER JOIN UnidadeGestora "
      sql += "    ON Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
      sql += "    WHERE UnidadeGestora.idFormaContabilizacao = 1 "
      sql += "    AND "
    Else
      sql += "    WHERE "
    End If
    sql += " Movimento.cdDespesaSecundaria > 0 "
    sql += " AND Movimento.cdUnidadeGestora < 8000"
    ' Unlike the first pass, every 411 and 412 movement is excluded here. vlReserva therefore
    ' always computes to 0 for the rows this pass updates.
    sql += " AND NOT (Movimento.cdTipoMovimento = 411 Or Movimento.cdTipoMovimento = 412)  "
    sql += " AND (((Movimento.cdTipoMovimento >= 401 And Movimento.cdTipoMovimento <= 414) "
    sql += " OR (Movimento.cdTipoMovimento >= 430 And Movimento.cdTipoMovimento <= 448) "
    sql += " OR (Movimento.cdTipoMovimento >= 560 And Movimento.cdTipoMovimento <= 567)) "
    sql += " OR (Movimento.cdTipoMovimento = 480 Or Movimento.cdTipoMovimento = 481) "
    sql += " OR (Movimento.cdTipoMovimento = 826 Or Movimento.cdTipoMovimento = 829 Or Movimento.cdTipoMovimento = 862) "
    sql += " OR (Movimento.cdTipoMovimento = 825 Or Movimento.cdTipoMovimento = 828) )"
    sql += " GROUP BY SaldoDespesa.cdUnidadeGestora , "
    sql += "      SaldoDespesa.cdDespesa,"
    sql += "      SaldoDespesa.dtMesMovimento) T INNER JOIN SaldoDespesa"
    sql += " ON T.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
    sql += " AND T.cdDespesa = SaldoDespesa.cdDespesa"
    sql += " AND T.dtMesMovimento = SaldoDespesa.dtMesMovimento"
    ' Failure handling matches the first pass. The first update stays applied, since nothing in
    ' this function undoes it.
    If Not supExecutaSQL(sql, 512, glbDatabaseMvtoODBC) = True Then
      lngRt = False
      Exit Function
    End If

    ' Reached only after both statements report success.
    lngRt = True
    RecuperaSaldoDespesaNovo = lngRt
  End Function

End Module
