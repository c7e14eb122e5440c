' Posts one movement from snpMovimento into the SaldoContaFinanceira balance table, keyed by
' management unit, accounting account and month slot. RecuperaSaldoContaContabil first probes for
' an existing balance row through snpMovimentacao. It then builds either an INSERT that creates
' the row or an UPDATE that adds the amount to vlDebito or vlCredito, and runs it through
' supCreateRecordset. The movement type code decides both the month slot and whether the amount
' counts as debit or credit. Every statement passes through the shared glbSQL variable, so each
' one must be built and run before the next overwrites it.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTELAS
Imports VBLibrary
Imports VBLibrary.FuncoesGerais

Partial Public Module modRecuperacaoSaldos

  ''' <summary>
  ''' Returns True when the movement is not flagged for the balance or when the write succeeds.
  ''' Returns False when either database call fails, because those exits leave the initial False
  ''' assignment untouched. Reads the current row of snpMovimento, so the caller must have it
  ''' positioned.
  ''' </summary>
  Private Function RecuperaSaldoContaContabil() As Boolean
    Dim Sucesso As Boolean

    RecuperaSaldoContaContabil = False

    ' Only movements flagged "S" touch the balance; any other value skips straight to returning
    ' True.
    If snpMovimento("idBcteFinanceiro").Value = "S" Then

      ' Types 460 to 463 go to month slot 0 instead of the calendar month of dtMovimento. For
      ' example, type 461 dated in July uses slot 0, while type 405 dated in July uses slot 7. The
      ' INSERT and UPDATE repeat this test so that all three statements address the same row.
      If snpMovimento("cdTipoMovimento").Value >= 460 And snpMovimento("cdTipoMovimento").Value <= 463 Then
        glbSQL = "Select 1 From SaldoContaFinanceira " & _
                 "Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " " & _
                 "And cdContaContabil = " & snpMovimento("cdContaContabil").Value & " " & _
                 "And dtMesMovimento = 0"
      Else
        glbSQL = "Select 1 From SaldoContaFinanceira " & _
                 "Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " " & _
                 "And cdContaContabil = " & snpMovimento("cdContaContabil").Value & " " & _
                 "And dtMesMovimento = " & Month(CDate(snpMovimento("dtMovimento").Value))
      End If
      ' Forward-only read that only tests whether a balance row exists; its selected column is
      ' never read.
      Sucesso = supCreateRecordset(glbSQL, 0 _
                               , glbDatabaseMvto _
                               , glbDatabaseMvtoODBC _
                               , dbOpenForwardOnly _
                               , glbPlataforma, snpMovimentacao)
      If Not Sucesso Then
        Exit Function
      End If

      ' No row yet: create it with the amount in one column and zero in the other, so that later
      ' movements can accumulate onto it with UPDATE.
      If snpMovimentacao.EOF Then
        glbSQL = "INSERT INTO SaldoContaFinanceira ("
        glbSQL += "cdUnidadeGestora, "
        glbSQL += "cdContaContabil, "
        glbSQL += "dtMesMovimento, "
        glbSQL += "vlDebito, "
        glbSQL += "vlCredito) "
        glbSQL += "VALUES ("
        glbSQL &= snpMovimento("cdUnidadeGestora").Value
        glbSQL &= ", " & snpMovimento("cdContaContabil").Value
        If (snpMovimento("cdTipoMovimento").Value >= 460 And snpMovimento("cdTipoMovimento").Value <= 463) Then
          glbSQL += ", 0 "
        Else
          glbSQL += ", " & supConverteNumeroFormatoAmericano(Month(CDate(snpMovimento("dtMovimento").Value)))
        End If
        ' Debit group: the amount goes to vlDebito and vlCredito starts at 0. Type 463 falls in
        ' the fourth group below, which also places it as a debit.
        If ((snpMovimento("cdTipoMovimento").Value >= 402 And snpMovimento("cdTipoMovimento").Value <= 404) Or _
            (snpMovimento("cdTipoMovimento").Value = 453) Or _
            (snpMovimento("cdTipoMovimento").Value = 460) Or _
            (snpMovimento("cdTipoMovimento").Value = 464) Or _
            (snpMovimento("cdTipoMovimento").Value = 472) Or _
            (snpMovimento("cdTipoMovimento").Value = 412) Or _
            (snpMovimento("cdTipoMovimento").Value = 414) Or _
            (snpMovimento("cdTipoMovimento").Value = 447)) Then
          glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
          glbSQL += ", 0 "

        ElseIf ((snpMovimento("cdTipoMovimento").Value >= 405 And snpMovimento("cdTipoMovimento").Value <= 408) Or _
                (snpMovimento("cdTipoMovimento").Value = 454) Or _
                (snpMovimento("cdTipoMovimento").Value = 462) Or _
                (snpMovimento("cdTipoMovimento").Value = 466) Or _
                (snpMovimento("cdTipoMovimento").Value = 473) Or _
                (snpMovimento("cdTipoMovimento").Value = 448)) Then

          ' Credit group: vlDebito starts at 0 and the amount goes to vlCredito.
          glbSQL += ", 0 "
          glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)

        ElseIf ((snpMovimento("cdTipoMovimento").Value = 445) Or _
                (snpMovimento("cdTipoMovimento").Value = 461) Or _
                (snpMovimento("cdTipoMovimento").Value = 465) Or _
                (snpMovimento("cdTipoMovimento").Value = 474) Or _
                (snpMovimento("cdTipoMovimento").Value = 411) Or _
                (snpMovimento("cdTipoMovimento").Value = 413)) Then

          ' Same credit placement as the branch above, for a further set of type codes.
          glbSQL += ", 0 "
          glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)

        ElseIf ((snpMovimento("cdTipoMovimento").Value = 446) Or _
                (snpMovimento("cdTipoMovimento").Value = 463) Or _
                (snpMovimento("cdTipoMovimento").Value = 467) Or _
                (snpMovimento("cdTipoMovimento").Value = 475)) Then
          ' Debit placement again, matching the first group.
          glbSQL &= ", " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
          glbSQL += ", 0 "

        End If
        glbSQL += ")"
      Else
        ' Row exists: add the amount to the running total instead of replacing it. The type groups
        ' match the INSERT branches, so a given type always lands in the same column.
        glbSQL = "UPDATE SaldoContaFinanceira SET "
        If ((snpMovimento("cdTipoMovimento").Value >= 402 And snpMovimento("cdTipoMovimento").Value <= 404) Or _
            (snpMovimento("cdTipoMovimento").Value = 453) Or _
            (snpMovimento("cdTipoMovimento").Value = 460) Or _
            (snpMovimento("cdTipoMovimento").Value = 464) Or _
            (snpMovimento("cdTipoMovimento").Value = 472) Or _
            (snpMovimento("cdTipoMovimento").Value = 412) Or _
            (snpMovimento("cdTipoMovimento").Value = 414) Or _
            (snpMovimento("cdTipoMovimento").Value = 447)) Then

          glbSQL &= "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)
        ElseIf ((snpMovimento("cdTipoMovimento").Value >= 405 And snpMovimento("cdTipoMovimento").Value <= 408) Or _
                (snpMovimento("cdTipoMovimento").Value = 454) Or _
                (snpMovimento("cdTipoMovimento").Value = 462) Or _
                (snpMovimento("cdTipoMovimento").Value = 466) Or _
                (snpMovimento("cdTipoMovimento").Value = 473) Or _
                (snpMovimento("cdTipoMovimento").Value = 448)) Then

          glbSQL &= "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)

        ElseIf ((snpMovimento("cdTipoMovimento").Value = 445) Or _
                (snpMovimento("cdTipoMovimento").Value = 461) Or _
                (snpMovimento("cdTipoMovimento").Value = 465) Or _
                (snpMovimento("cdTipoMovimento").Value = 474) Or _
                (snpMovimento("cdTipoMovimento").Value = 411) Or _
                (snpMovimento("cdTipoMovimento").Value = 413)) Then

          glbSQL &= "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)

        ElseIf ((snpMovimento("cdTipoMovimento").Value = 446) Or _
                (snpMovimento("cdTipoMovimento").Value = 463) Or _
                (snpMovimento("cdTipoMovimento").Value = 467) Or _
                (snpMovimento("cdTipoMovimento").Value = 475)) Then

          glbSQL &= "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value)

        End If
        ' Repeats the key of the existence probe, including the month slot rule, so the update
        ' hits the row that was found.
        glbSQL &= " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                  " And cdContaContabil = " & snpMovimento("cdContaContabil").Value
        If (snpMovimento("cdTipoMovimento").Value >= 460 And snpMovimento("cdTipoMovimento").Value <= 463) Then
          glbSQL += " AND dtMesMovimento = 0 "
        Else
          glbSQL += " AND dtMesMovimento = " & Month(CDate(snpMovimento("dtMovimento").Value))
        End If
      End If

      ' Releases the probe cursor before the write runs; snpMovimentacao is not used again here.
      snpMovimentacao.Close()

      ' Runs the INSERT or UPDATE built above. Unlike the probe, no recordset variable is passed,
      ' and a failure leaves the function returning False.
      Sucesso = supCreateRecordset(glbSQL, 512 _
                               , glbDatabaseMvto _
                               , glbDatabaseMvtoODBC _
                               , dbOpenDynaset _
                               , glbPlataforma)
      If Not Sucesso Then
        Exit Function
      End If

    End If

    RecuperaSaldoContaContabil = True
  End Function

End Module
