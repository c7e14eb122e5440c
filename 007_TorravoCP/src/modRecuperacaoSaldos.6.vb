' Posts one movement's amount into the SaldoCentroCusto balance row for a cost center and the
' month number of the movement date. The function first queries for that row through
' snpMovimentacao. If there is none it builds an INSERT that supplies all four amount columns in a
' fixed order; otherwise it builds an UPDATE that adjusts only the affected columns. The value of
' snpMovimento!cdTipoMovimento picks the column and the sign, and glbidUtilizaCentroCusto can hold
' back the vlEmpenhado or VlLiquidado share. The caller must have positioned snpMovimento and set
' locCdCentroCusto and locValorCentroCusto before calling.
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.modVBLIB
Imports SULibrary.modSBWIN
Imports SULibrary.modSUSQL
Imports VBLibrary.modVBSQL
Partial Public Module modRecuperacaoSaldos

   ''' <summary>
   ''' Returns True only when both the lookup and the write statement succeed through
   ''' supCreateRecordset; otherwise the result stays at the Boolean default of False.
   ''' parRecuperacaoPrestacaoContas only affects the vlPago value on the insert path.
   ''' </summary>
   Private Function RecuperaSaldoCentroCusto(ByVal parRecuperacaoPrestacaoContas As Boolean) As Boolean

      ' The row key is the cost center plus Month() of the movement date, which is 1 to 12, so
      ' every year's movements for a given month land on the same row.
      glbSQL = "Select 1 " & _
               "From SaldoCentroCusto " & _
               "Where cdCentroCusto = " & locCdCentroCusto & " And " & _
               "dtMesMovimento = " & Month(snpMovimento!dtMovimento.Value)

      ' The lookup result is opened into snpMovimentacao and used only to test whether the row
      ' exists. If opening fails, nothing is written and the function returns False.
      If supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockOptimistic, glbPlataforma, snpMovimentacao) = True Then

         ' An empty result means there is no balance row yet for this cost center and month, so a
         ' new one is inserted with the movement amount as its opening value.
         If snpMovimentacao.EOF Then

            ' The column order here fixes the order of the values appended below. Each branch must
            ' add exactly four amounts, in the order vlEmpenhado, VlLiquidado, vlReservado,
            ' vlPago.
            glbSQL = "INSERT INTO SaldoCentroCusto ("
            glbSQL = glbSQL & "cdCentroCusto, "
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "vlEmpenhado, "
            glbSQL = glbSQL & "VlLiquidado, "
            glbSQL = glbSQL & "vlReservado, "
            glbSQL = glbSQL & "vlPago) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & locCdCentroCusto
            glbSQL = glbSQL & ", " & Month(snpMovimento!dtMovimento.Value)

            ' These types add a positive amount to vlEmpenhado, and the other three columns start
            ' at zero.
            If snpMovimento!cdTipoMovimento.Value = 430 Or snpMovimento!cdTipoMovimento.Value = 431 Or _
               snpMovimento!cdTipoMovimento.Value = 432 Or snpMovimento!cdTipoMovimento.Value = 434 Then

               ' In the enuCentroCustoLiquidacao mode the vlEmpenhado amount is written as 0, so
               ' only the liquidation-side column can ever receive values.
               If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                  glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
               Else
                  glbSQL = glbSQL & ", 0 "
               End If

               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", 0 "

            ElseIf snpMovimento!cdTipoMovimento.Value = 433 Then

               If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                  ' Reversal types store the amount negated on insert. For example, a
                  ' locValorCentroCusto of 150 creates a row with vlEmpenhado = -150.
                  glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto * (-1))
               Else
                  glbSQL = glbSQL & ", 0 "
               End If

               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", 0 "

            ElseIf snpMovimento!cdTipoMovimento.Value = 440 Or snpMovimento!cdTipoMovimento.Value = 442 Or _
               snpMovimento!cdTipoMovimento.Value = 443 Then

               ' These types credit the second column, VlLiquidado, so vlEmpenhado is given 0
               ' first. The amount is suppressed in the enuCentroCustoEmpenho mode.
               glbSQL = glbSQL & ", 0 "

               If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                  glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
               Else
                  glbSQL = glbSQL & ", 0 "
               End If

               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", 0 "

            ElseIf snpMovimento!cdTipoMovimento.Value = 441 Or snpMovimento!cdTipoMovimento.Value = 444 Then

               ' This is the negated counterpart of the previous branch and is subject to the same
               ' enuCentroCustoEmpenho suppression.
               glbSQL = glbSQL & ", 0 "

               If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                  glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto * (-1))
               Else
                  glbSQL = glbSQL & ", 0 "
               End If

               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", 0 "

            ElseIf snpMovimento!cdTipoMovimento.Value = 411 Then

               ' Reserve movements fill only vlReservado, and no utilization mode suppresses them.
               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
               glbSQL = glbSQL & ", 0 "

            ElseIf snpMovimento!cdTipoMovimento.Value = 412 Then

               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", 0 "
               glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto * (-1))
               glbSQL = glbSQL & ", 0 "

            ElseIf snpMovimento!cdTipoMovimento.Value = 445 Or snpMovimento!cdTipoMovimento.Value = 472 Then
               ' The combined test requires glbUsaVencimento, type 445 specifically (not 472),
               ' cdhistoricosistema 513 and a numeric glbExercicio above 2006. Val returns 0 for
               ' non-numeric text, so such a value fails the test. When the test passes,
               ' vlEmpenhado and VlLiquidado each receive the amount unless the mode suppresses
               ' that column.
               If (glbUsaVencimento And snpMovimento!cdTipoMovimento.Value = 445 And
                   snpMovimento!cdhistoricosistema.Value = 513 And Val(glbExercicio) > 2006) Then
                  If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                     glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
                  Else
                     glbSQL = glbSQL & ", 0"
                  End If
                  If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                     glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
                  Else
                     glbSQL = glbSQL & ", 0"
                  End If
               Else
                  glbSQL = glbSQL & ", 0"
                  glbSQL = glbSQL & ", 0"
               End If
               ' vlReservado is always 0 for these types.
               glbSQL = glbSQL & ", 0 "
               ' vlPago receives the amount only in the enuCentroCustoEmpenhoUM_UM mode, and only
               ' when parRecuperacaoPrestacaoContas is False.
               If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                  If Not parRecuperacaoPrestacaoContas Then
                     glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
                  Else
                     glbSQL = glbSQL & ", 0 "
                  End If
               Else
                  glbSQL = glbSQL & ", 0 "
               End If
            ElseIf snpMovimento!cdTipoMovimento.Value = 446 Or snpMovimento!cdTipoMovimento.Value = 473 Then
               ' This mirrors the 445/472 branch with history 512 and negated amounts, so a value
               ' of 80 inserts -80 into each column that qualifies.
               If (glbUsaVencimento And snpMovimento!cdTipoMovimento.Value = 446 And
                   snpMovimento!cdhistoricosistema.Value = 512 And Val(glbExercicio) > 2006) Then
                  If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                     glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto * (-1))
                  Else
                     glbSQL = glbSQL & ", 0"
                  End If
                  If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                     glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto * (-1))
                  Else
                     glbSQL = glbSQL & ", 0"
                  End If
               Else
                  glbSQL = glbSQL & ", 0"
                  glbSQL = glbSQL & ", 0"
               End If
               glbSQL = glbSQL & ", 0 "
               If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                  If Not parRecuperacaoPrestacaoContas Then
                     glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCentroCusto * (-1))
                  Else
                     glbSQL = glbSQL & ", 0 "
                  End If
               Else
                  glbSQL = glbSQL & ", 0 "
               End If
            End If

            ' This closes the VALUES list that was opened after the cost center and month values.
            glbSQL = glbSQL & ")"

         Else

            ' When the row already exists, the amounts are applied relative to the stored values
            ' rather than overwriting them.
            glbSQL = "UPDATE SaldoCentroCusto SET "

            If snpMovimento!cdTipoMovimento.Value = 430 Or snpMovimento!cdTipoMovimento.Value = 431 Or _
               snpMovimento!cdTipoMovimento.Value = 432 Or snpMovimento!cdTipoMovimento.Value = 434 Then

               If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                  glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado + " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
               Else
                  ' The self-assignment keeps the SET clause non-empty, so the WHERE clause
                  ' appended later still forms a valid statement when the mode suppresses the
                  ' amount.
                  glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado"
               End If

            ElseIf snpMovimento!cdTipoMovimento.Value = 433 Then

               If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                  ' For example, a stored vlEmpenhado of 1000 and a type 433 value of 200 leave
                  ' 800.
                  glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado - " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
               Else
                  glbSQL = glbSQL & "vlEmpenhado = vlEmpenhado"
               End If

            ElseIf snpMovimento!cdTipoMovimento.Value = 440 Or snpMovimento!cdTipoMovimento.Value = 442 Or _
               snpMovimento!cdTipoMovimento.Value = 443 Then

               If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                  glbSQL = glbSQL & "VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
               Else
                  glbSQL = glbSQL & "VlLiquidado = VlLiquidado"
               End If

            ElseIf snpMovimento!cdTipoMovimento.Value = 441 Or snpMovimento!cdTipoMovimento.Value = 444 Then

               If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                  glbSQL = glbSQL & "VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
               Else
                  glbSQL = glbSQL & "VlLiquidado = VlLiquidado"
               End If

            ElseIf snpMovimento!cdTipoMovimento.Value = 411 Then

               ' Reserve adjustments are applied to vlReservado in every utilization mode.
               glbSQL = glbSQL & "vlReservado = vlReservado + " & supConverteNumeroFormatoAmericano(locValorCentroCusto)

            ElseIf snpMovimento!cdTipoMovimento.Value = 412 Then

               glbSQL = glbSQL & "vlReservado = vlReservado - " & supConverteNumeroFormatoAmericano(locValorCentroCusto)

            ElseIf snpMovimento!cdTipoMovimento.Value = 445 Or snpMovimento!cdTipoMovimento.Value = 472 Then

               ' The vlPago assignment always comes first in this branch. Unlike the insert path,
               ' this branch does not consult parRecuperacaoPrestacaoContas.
               If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                  glbSQL = glbSQL & "vlPago = vlPago + " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
               Else
                  glbSQL = glbSQL & "vlPago = vlPago"
               End If

               ' The extra assignments start with a comma because a vlPago assignment has always
               ' been written before them. Each one is left out entirely when its mode suppresses
               ' it, instead of being written as a self-assignment.
               If (glbUsaVencimento And snpMovimento!cdTipoMovimento.Value = 445 And
                   snpMovimento!cdhistoricosistema.Value = 513 And Val(glbExercicio) > 2006) Then
                  If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                     glbSQL = glbSQL & ", VlLiquidado = VlLiquidado + " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
                  End If
                  If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                     glbSQL = glbSQL & ", vlEmpenhado = vlEmpenhado + " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
                  End If
               End If
            ElseIf snpMovimento!cdTipoMovimento.Value = 446 Or snpMovimento!cdTipoMovimento.Value = 473 Then
               ' This is the subtracting counterpart of the 445/472 update, with the same mode
               ' checks and the history 512 condition.
               If glbidUtilizaCentroCusto = enuidUtilizaCentroCusto.enuCentroCustoEmpenhoUM_UM Then
                  glbSQL = glbSQL & "vlPago = vlPago - " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
               Else
                  glbSQL = glbSQL & "vlPago = vlPago"
               End If
               If (glbUsaVencimento And snpMovimento!cdTipoMovimento.Value = 446 And
                   snpMovimento!cdhistoricosistema.Value = 512 And Val(glbExercicio) > 2006) Then
                  If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoEmpenho Then
                     glbSQL = glbSQL & ", VlLiquidado = VlLiquidado - " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
                  End If
                  If glbidUtilizaCentroCusto <> enuidUtilizaCentroCusto.enuCentroCustoLiquidacao Then
                     glbSQL = glbSQL & ", vlEmpenhado = vlEmpenhado - " & supConverteNumeroFormatoAmericano(locValorCentroCusto)
                  End If
               End If
            End If

            ' The WHERE clause repeats the cost center and month key used by the initial lookup,
            ' so exactly the row that was tested is changed.
            glbSQL = glbSQL & " WHERE cdCentroCusto = " & locCdCentroCusto
            glbSQL = glbSQL & " AND dtMesMovimento = " & Month(snpMovimento!dtMovimento.Value)

         End If

         ' The lookup recordset is closed before the write, so the snpMovimentacao variable is
         ' released before the INSERT or UPDATE runs.
         snpMovimentacao.Close()

         ' No recordset variable is passed for the write statement, and success here is the only
         ' path that sets the result to True.
         If supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, adLockReadOnly, glbPlataforma) = True Then
            RecuperaSaldoCentroCusto = True
         End If

      End If

   End Function

End Module
