' Builds one aggregate SQL query that totals debits and credits per account code, cut to its first
' locNumeroPosicoes characters, over the month range typed in the form, and opens it into
' snpContabil1. The text is built up in the shared glbSQL string, so glfSQL, glfAtiva,
' locidEncerramento, locNumeroPosicoes and the unit-group settings must be set before the call.
' The two outer branches differ in whether month 13 is included and whether balances come from
' SaldoContaEncerramento. When closing, December and the optional flag all apply, two
' five-character account prefixes are left out of the main SELECT and brought back through a UNION
' whose month range stops at the final month.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmVariacaoPatrimonialRPPSEspecial
    Inherits SUControls.SUForm

    ''' <summary>
    ''' pinUsaSaldoContaContabil only matters together with locidEncerramento, a final month of 12
    ''' and glbUsaAudesp. In that case the UNION split below is turned on.
    ''' </summary>
    Private Sub SelecionaContasContabeis(Optional ByVal pinUsaSaldoContaContabil As Boolean = False)

        ' This branch needs the Audesp flag, a movement year at or past the threshold and a final
        ' month of 12. Any other case falls to the Else branch.
        If glbUsaAudesp And Year(VariaveisGlobais.glbDtMovimento) >= 2009 And Val(mskdtMesFinal.Text) = 12 Then

            ' Grouping by a prefix rolls child accounts up to the requested level. For example,
            ' with locNumeroPosicoes = 3, codes "41234" and "41299" both add into "412".
            glbSQL = "SELECT Mid(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ") AS cdConta, "

            ' glfAtiva decides the sign of the balance. True gives credit minus debit, False gives
            ' debit minus credit.
            If glfAtiva Then

                glbSQL = glbSQL & " (SUM(vlCredito) - SUM(vlDebito)) AS vlSaldo "

            Else

                glbSQL = glbSQL & " (SUM(vlDebito) - SUM(vlCredito)) AS vlSaldo "

            End If

            glbSQL = glbSQL & " FROM QueryContaContabil, SaldoContaContabil "

            glbSQL = glbSQL & " WHERE QueryContaContabil.cdContaContabil = SaldoContaContabil.cdContaContabil "

            ' When the unit group is not consolidated, rows are limited to the units listed in
            ' inGrupoUnidadeGestora. That value is inserted as is, so it must already be a
            ' bracketed SQL list.
            If Not clsGrupoUnidadeGestora.Consolidado Then

                glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

            End If

            ' glfSQL is appended straight after the WHERE conditions, so it must be empty or begin
            ' with a connective such as AND.
            glbSQL = glbSQL & " " & glfSQL

            ' The two special prefixes are excluded here so that the UNION half below can add them
            ' with a different month range, without counting them twice.
            If locidEncerramento = True And Val(mskdtMesFinal.Text) = 12 And pinUsaSaldoContaContabil And glbUsaAudesp And Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then

                glbSQL = glbSQL & " AND (MID(cdNivelContabil, 1, 5) <> 52233 AND MID(cdNivelContabil, 1, 5) <> 62233)"

            End If

            ' With a final month of 12, the range reaches month 13. For example, initial 1 and
            ' final 12 become BETWEEN 1 AND 13.
            If glbUsaAudesp And Val(mskdtMesFinal.Text) = 12 Then

                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND 13"

            Else

                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text))

            End If

            glbSQL = glbSQL & " GROUP BY MID(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ")"

            ' With the checkbox unticked, groups whose net is zero are dropped. The test is the
            ' same whichever sign glfAtiva picked, since only zero is filtered.
            If chkContas.Value = vbUnchecked Then

                glbSQL = glbSQL & " HAVING (SUM(vlCredito) - SUM(vlDebito)) <> 0 "

            End If

            ' The second SELECT repeats the join, the sign and the filters, but keeps only the two
            ' special prefixes.
            If locidEncerramento = True And Val(mskdtMesFinal.Text) = 12 And pinUsaSaldoContaContabil And glbUsaAudesp And Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then

                glbSQL = glbSQL & " UNION "

                glbSQL = glbSQL & "SELECT Mid(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ") AS cdConta, "

                If glfAtiva Then

                    glbSQL = glbSQL & " (SUM(vlCredito) - SUM(vlDebito)) AS vlSaldo "

                Else

                    glbSQL = glbSQL & " (SUM(vlDebito) - SUM(vlCredito)) AS vlSaldo "

                End If

                glbSQL = glbSQL & " FROM QueryContaContabil, SaldoContaContabil "

                glbSQL = glbSQL & " WHERE QueryContaContabil.cdContaContabil = SaldoContaContabil.cdContaContabil "

                If Not clsGrupoUnidadeGestora.Consolidado Then

                    glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                End If

                glbSQL = glbSQL & " " & glfSQL


                glbSQL = glbSQL & " AND (MID(cdNivelContabil, 1, 5) = 52233 OR MID(cdNivelContabil, 1, 5) = 62233)"

                ' Unlike the main SELECT, this half stops at the final month, so month 13 is never
                ' counted for these prefixes.
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text))

                glbSQL = glbSQL & " GROUP BY MID(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ")"

                If chkContas.Value = vbUnchecked Then

                    glbSQL = glbSQL & " HAVING (SUM(vlCredito) - SUM(vlDebito)) <> 0 "

                End If

            End If

            ' ORDER BY comes after the UNION, so it sorts the combined result by the truncated
            ' code.
            glbSQL = glbSQL & " ORDER BY MID(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ")"

        Else

            glbSQL = "SELECT Mid(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ") AS cdConta, "

            ' When closing through December, balances are read from SaldoContaEncerramento with
            ' the sign reversed against the glfAtiva rule used elsewhere.
            If locidEncerramento = True And Val(mskdtMesFinal.Text) = 12 Then

                If glfAtiva Then

                    glbSQL = glbSQL & " (SUM(vlDebito) - SUM(vlCredito)) AS vlSaldo "

                Else

                    glbSQL = glbSQL & " (SUM(vlCredito) - SUM(vlDebito)) AS vlSaldo "

                End If

                glbSQL = glbSQL & " FROM QueryContaContabil, SaldoContaEncerramento "

                glbSQL = glbSQL & " WHERE QueryContaContabil.cdContaContabil = SaldoContaEncerramento.cdContaContabil "

                If Not clsGrupoUnidadeGestora.Consolidado Then

                    glbSQL = glbSQL & " AND SaldoContaEncerramento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                End If

            Else

                If glfAtiva Then

                    glbSQL = glbSQL & " (SUM(vlCredito) - SUM(vlDebito)) AS vlSaldo "

                Else

                    glbSQL = glbSQL & " (SUM(vlDebito) - SUM(vlCredito)) AS vlSaldo "

                End If

                glbSQL = glbSQL & " FROM QueryContaContabil, SaldoContaContabil "

                glbSQL = glbSQL & " WHERE QueryContaContabil.cdContaContabil = SaldoContaContabil.cdContaContabil "

                If Not clsGrupoUnidadeGestora.Consolidado Then

                    glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                End If

            End If

            glbSQL = glbSQL & " " & glfSQL

            If locidEncerramento = True And Val(mskdtMesFinal.Text) = 12 And pinUsaSaldoContaContabil And glbUsaAudesp And Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then

                glbSQL = glbSQL & " AND (MID(cdNivelContabil, 1, 5) <> 52233 AND MID(cdNivelContabil, 1, 5) <> 62233)"

            End If

            ' In this branch month 13 is included only when the movement year equals the threshold
            ' exactly, not for later years.
            If glbUsaAudesp And Year(VariaveisGlobais.glbDtMovimento) = 2008 And Val(mskdtMesFinal.Text) = 12 Then

                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND 13"

            Else

                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text))

            End If

            glbSQL = glbSQL & " GROUP BY MID(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ")"

            If chkContas.Value = vbUnchecked Then

                glbSQL = glbSQL & " HAVING (SUM(vlCredito) - SUM(vlDebito)) <> 0 "

            End If

            ' This is the same UNION split as in the first branch. Note that it still reads
            ' SaldoContaContabil even when the main SELECT used SaldoContaEncerramento.
            If locidEncerramento = True And Val(mskdtMesFinal.Text) = 12 And pinUsaSaldoContaContabil And glbUsaAudesp And Year(VariaveisGlobais.glbDtMovimento) >= 2008 Then

                glbSQL = glbSQL & " UNION "

                glbSQL = glbSQL & "SELECT Mid(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ") AS cdConta, "

                If glfAtiva Then

                    glbSQL = glbSQL & " (SUM(vlCredito) - SUM(vlDebito)) AS vlSaldo "

                Else

                    glbSQL = glbSQL & " (SUM(vlDebito) - SUM(vlCredito)) AS vlSaldo "

                End If

                glbSQL = glbSQL & " FROM QueryContaContabil, SaldoContaContabil "

                glbSQL = glbSQL & " WHERE QueryContaContabil.cdContaContabil = SaldoContaContabil.cdContaContabil "

                If Not clsGrupoUnidadeGestora.Consolidado Then

                    glbSQL = glbSQL & " AND SaldoContaContabil.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                End If

                glbSQL = glbSQL & " " & glfSQL

                glbSQL = glbSQL & " AND (MID(cdNivelContabil, 1, 5) = 52233 OR MID(cdNivelContabil, 1, 5) = 62233)"

                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & CStr(Val(mskdtMesInicial.Text)) & " AND " & CStr(Val(mskdtMesFinal.Text))

                glbSQL = glbSQL & " GROUP BY MID(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ")"

                If chkContas.Value = vbUnchecked Then

                    glbSQL = glbSQL & " HAVING (SUM(vlCredito) - SUM(vlDebito)) <> 0 "

                End If

            End If

            glbSQL = glbSQL & " ORDER BY MID(QueryContaContabil.cdNivelContabil,1," & CStr(locNumeroPosicoes) & ")"

        End If

        ' If opening the recordset fails, the method returns with no further action. Callers see
        ' the outcome only through snpContabil1.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinamico, glbPlataforma, snpContabil1) Then

            Exit Sub

        End If

    End Sub

End Class
