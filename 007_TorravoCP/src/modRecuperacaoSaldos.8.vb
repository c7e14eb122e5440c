' Adds the current movement's amount to a running debit or credit total in SaldoContaEncerramento,
' keyed by management unit, accounting account and month. It reads the movement from the shared
' recordset snpMovimento, so the caller must have it on the row to post. It looks up the matching
' total into snpMovimentacao, then builds either an INSERT or an UPDATE in the shared glbSQL and
' runs it. Movement types 460 to 463 always post to month 0 instead of the movement's month.
Option Explicit On
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.Math
Imports VBLibrary.Conversion
Imports SULibrary.ConstantesGlobalsSIAFEM
Imports Torravo.ExcecoesCriticas

Partial Public Module modRecuperacaoSaldos


#Region "Variáveis gerais "
#End Region


    ' VERIFICAR SE A CONTA A SER MOVIMENTADA EH UMA DAS CONTAS DE ENCERRAMENTO 
    ' PARA POSSIVEL ENCERRAMENTO NO ULTIMO DIA DO EXERCICIO
    Private Function RecuperaSaldoContaEncerramento() As Boolean
        ' Stays False unless both database calls succeed; either Exit Function returns this
        ' default.
        Dim Retorno As Boolean = False

        ' Types 460 to 463 share the month-0 row, so for example a type 461 movement dated in
        ' March reads the row with dtMesMovimento = 0, not 3.
        If (snpMovimento.Item("cdTipoMovimento").Value >= 460) And (snpMovimento.Item("cdTipoMovimento").Value <= 463) Then
            glbSQL = "Select * From SaldoContaEncerramento Where cdUnidadeGestora = " & snpMovimento.Item("cdUnidadeGestora").Value & " And cdContaContabil = " & snpMovimento.Item("cdContaContabil").Value & " And dtMesMovimento = 0"
        Else
            glbSQL = "Select * From SaldoContaEncerramento Where cdUnidadeGestora = " & snpMovimento.Item("cdUnidadeGestora").Value & " And cdContaContabil = " & snpMovimento.Item("cdContaContabil").Value & " And dtMesMovimento = " & Month(snpMovimento.Item("dtMovimento").Value)
        End If
        ' The lookup result lands in snpMovimentacao, which is only used to test whether the key
        ' already has a row.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpAberturaPadrao, glbPlataforma, snpMovimentacao) Then
            Exit Function
        End If

        ' No row yet, so the first movement creates the row with its amount already in place
        ' rather than inserting zeros and updating afterwards.
        If snpMovimentacao.EOF Then
            glbSQL = "INSERT INTO SaldoContaEncerramento ("
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "cdContaContabil, "
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "vlDebito, "
            glbSQL = glbSQL & "vlCredito) "
            glbSQL = glbSQL & "VALUES ("

            glbSQL = glbSQL & snpMovimento.Item("cdUnidadeGestora").Value
            glbSQL = glbSQL & ", " & snpMovimento.Item("cdContaContabil").Value

            ' Must pick the same month as the lookup above, or the next movement would miss this
            ' row and insert a duplicate key.
            If (snpMovimento.Item("cdTipoMovimento").Value >= 460) And (snpMovimento.Item("cdTipoMovimento").Value <= 463) Then
                glbSQL = glbSQL & ", " & "0 "
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Month(snpMovimento.Item("dtMovimento").Value))
            End If

            ' And binds tighter than Or, so this reads as the 402 to 404 range or any of the
            ' listed single codes; these post as debits.
            If snpMovimento.Item("cdTipoMovimento").Value >= 402 And snpMovimento.Item("cdTipoMovimento").Value <= 404 Or snpMovimento.Item("cdTipoMovimento").Value = 453 Or snpMovimento.Item("cdTipoMovimento").Value = 460 Or snpMovimento.Item("cdTipoMovimento").Value = 464 Or snpMovimento.Item("cdTipoMovimento").Value = 472 Then
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento.Item("vlMovimento").Value)
                glbSQL = glbSQL & ", " & "0 "

            ElseIf snpMovimento.Item("cdTipoMovimento").Value >= 405 And snpMovimento.Item("cdTipoMovimento").Value <= 408 Or snpMovimento.Item("cdTipoMovimento").Value = 454 Or snpMovimento.Item("cdTipoMovimento").Value = 462 Or snpMovimento.Item("cdTipoMovimento").Value = 466 Or snpMovimento.Item("cdTipoMovimento").Value = 473 Then
                glbSQL = glbSQL & ", " & "0 "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento.Item("vlMovimento").Value)
            ElseIf snpMovimento.Item("cdTipoMovimento").Value = 445 Or snpMovimento.Item("cdTipoMovimento").Value = 461 Or snpMovimento.Item("cdTipoMovimento").Value = 465 Or snpMovimento.Item("cdTipoMovimento").Value = 474 Then
                glbSQL = glbSQL & ", " & "0 "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento.Item("vlMovimento").Value)
            ElseIf snpMovimento.Item("cdTipoMovimento").Value = 446 Or snpMovimento.Item("cdTipoMovimento").Value = 463 Or snpMovimento.Item("cdTipoMovimento").Value = 467 Or snpMovimento.Item("cdTipoMovimento").Value = 475 Then
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento.Item("vlMovimento").Value)
                glbSQL = glbSQL & ", " & "0 "
            End If

            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE SaldoContaEncerramento SET "
            ' Same four groups as the INSERT, but only the matching column is incremented. For
            ' example, a later type 461 movement of 30 on that row gives vlCredito + 30 and leaves
            ' vlDebito at 80.
            If snpMovimento.Item("cdTipoMovimento").Value >= 402 And snpMovimento.Item("cdTipoMovimento").Value <= 404 Or snpMovimento.Item("cdTipoMovimento").Value = 453 Or snpMovimento.Item("cdTipoMovimento").Value = 460 Or snpMovimento.Item("cdTipoMovimento").Value = 464 Or snpMovimento.Item("cdTipoMovimento").Value = 472 Then
                glbSQL = glbSQL & "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(snpMovimento.Item("vlMovimento").Value)
            ElseIf snpMovimento.Item("cdTipoMovimento").Value >= 405 And snpMovimento.Item("cdTipoMovimento").Value <= 408 Or snpMovimento.Item("cdTipoMovimento").Value = 454 Or snpMovimento.Item("cdTipoMovimento").Value = 462 Or snpMovimento.Item("cdTipoMovimento").Value = 466 Or snpMovimento.Item("cdTipoMovimento").Value = 473 Then
                glbSQL = glbSQL & "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(snpMovimento.Item("vlMovimento").Value)
            ElseIf snpMovimento.Item("cdTipoMovimento").Value = 445 Or snpMovimento.Item("cdTipoMovimento").Value = 461 Or snpMovimento.Item("cdTipoMovimento").Value = 465 Or snpMovimento.Item("cdTipoMovimento").Value = 474 Then
                glbSQL = glbSQL & "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(snpMovimento.Item("vlMovimento").Value)
            ElseIf snpMovimento.Item("cdTipoMovimento").Value = 446 Or snpMovimento.Item("cdTipoMovimento").Value = 463 Or snpMovimento.Item("cdTipoMovimento").Value = 467 Or snpMovimento.Item("cdTipoMovimento").Value = 475 Then
                glbSQL = glbSQL & "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(snpMovimento.Item("vlMovimento").Value)
            End If
            ' The WHERE repeats the lookup key exactly, so the row found above is the one changed.
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpMovimento.Item("cdUnidadeGestora").Value & " And cdContaContabil = " & snpMovimento.Item("cdContaContabil").Value

            If snpMovimento.Item("cdTipoMovimento").Value >= 460 And snpMovimento.Item("cdTipoMovimento").Value <= 463 Then
                glbSQL = glbSQL & " AND dtMesMovimento = 0 "
            Else
                glbSQL = glbSQL & " AND dtMesMovimento = " & Month(snpMovimento.Item("dtMovimento").Value)
            End If
        End If
        ' The lookup recordset is closed before glbSQL is executed as a direct statement.
        snpMovimentacao.Close()
        ' Runs the built INSERT or UPDATE with no output recordset; a failure here returns False,
        ' and the lookup has already been closed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDireto, glbPlataforma) Then
            Exit Function
        End If


        Retorno = True

        Return Retorno
    End Function

End Module
