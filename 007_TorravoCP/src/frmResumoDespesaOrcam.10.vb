' Prints a summary by funding source from a per-user table. For each source it writes a
' description line and three rows of right-aligned amounts, and it can add the same layout for
' each application code under that source. It ends with Total Geral rows built from sums kept
' during the loop. Page flow relies on shared state: glbRelatorioCancelado stops output,
' glbLinhasRestantes decides when to force a new page, and glbSaltouPagina triggers a header
' reprint through ImprimeCabecalhoResumo. Each row is composed in locLinha by supMontaLinha and
' emitted by supImprimeLinha.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VB6Types = VBLibrary.TiposEnumerados
Imports AccessConst = VBLibrary.AccessConstants
Imports System.Math

Imports SULibrary
Imports SUConstantes = SULibrary.Constantes
Imports SUEnumerados = SULibrary.TiposEnumerados
Imports SULIB = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL
Imports SUDTM = SULibrary.modSUDATAMANIPULA
Imports SUPRINT = SULibrary.modSUPRINT

Imports CPCons = GARMETIX.Financeira.CP.Dominio.Constantes
Imports CPENUM = GARMETIX.Financeira.CP.Dominio.TiposEnumerados

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    Private Sub ImprimeResumoFonteOrgao()

        ' A cancellation raised earlier in the report skips this section entirely, including its
        ' totals.
        If glbRelatorioCancelado Then Exit Sub

        ' The table name is suffixed with the user code, so each user reads a summary table of
        ' their own; ordering by source code fixes the print order of the blocks.
        glbSQL = "SELECT * FROM ResumoFonteRecurso" & glbCdUsuario
        glbSQL = glbSQL & " ORDER BY cdFonteRecurso"

        ' If the recordset cannot be opened or returns no rows, the method returns before starting
        ' a page, so no header and no Total Geral block are printed.
        If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ASNPSnapShot, SUSQL.glbPlataforma, snpResumo) Then Exit Sub
        If snpResumo.EOF Then Exit Sub

        ' A fresh page is started only once the data is known to exist.
        Call SUPRINT.supNovaPagina()

        While Not (snpResumo.EOF)

            ' Cancelling mid-loop leaves the loop but still closes the recordset and prints
            ' totals, which then cover only the sources already processed.
            If glbRelatorioCancelado Then Exit While

            If glbSaltouPagina Then
                Call ImprimeCabecalhoResumo()
            ElseIf (glbLinhasRestantes < 5) Then
                Call supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
                Call ImprimeCabecalhoResumo()
            End If

            Call supImprimeLinha(locLinha, "")
            locFonteRecurso = snpResumo("cdFonteRecurso").Value
            ' The source description is cut to 100 characters and left-aligned from column 1.
            Call supMontaLinha(locLinha, VB.Mid(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 1, 100), 100, "E", 1)

            Call supImprimeLinha(locLinha, "")
            ' The first row holds the budget amounts in six 19-wide right-aligned fields starting
            ' at columns 14, 34, 54, 74, 94 and 114. Each start is 20 apart, leaving one space
            ' between fields. The first field uses a shorter mask than the others; both masks
            ' group thousands and print two decimals.
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlOrcado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 14)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlSuplementado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlReducao").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlReservado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlCredito").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlDisponivel").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
            Call supImprimeLinha(locLinha, "")

            ' A row that crossed a page boundary leaves glbSaltouPagina set, so the header is
            ' redrawn before the next row is built.
            If glbSaltouPagina Then Call ImprimeCabecalhoResumo()
            ' The monthly row starts at column 34, leaving the first field position empty, so its
            ' figures line up under the last five budget columns.
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlEmpenhadoMes").Value, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlLiquidadoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlAnulado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlPagoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlAPagar").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                Call ImprimeCabecalhoResumo()
            End If

            ' The annual row uses the same five field positions as the monthly row.
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlEmpenhadoAno").Value, "####,###,###,##0.00", 0, 0), 19, "D", 34)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlLiquidadoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlAnuladoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlPagoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
            Call supMontaLinha(locLinha, VB6.Format6(snpResumo("vlAEfetuar").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then Call ImprimeCabecalhoResumo()

            'ACUMULAR AS VARIÁVEIS
            locVlOrcado = locVlOrcado + IIf(IsNull(snpResumo("vlOrcado").Value), 0, snpResumo("vlOrcado").Value)
            ' Each field's value is added to the running total, with Null treated as 0. This
            ' method only adds to the totals and never resets them, so they must be zero before
            ' the call for Total Geral to reflect this run alone.
            locVlSuplementado = locVlSuplementado + IIf(IsNull(snpResumo("vlSuplementado").Value), 0, snpResumo("vlSuplementado").Value)
            locVlReducao = locVlReducao + IIf(IsNull(snpResumo("vlReducao").Value), 0, snpResumo("vlReducao").Value)
            locvlReservado = locvlReservado + IIf(IsNull(snpResumo("vlReservado").Value), 0, snpResumo("vlReservado").Value)
            locvlCredito = locvlCredito + IIf(IsNull(snpResumo("vlCredito").Value), 0, snpResumo("vlCredito").Value)
            locvlDisponivel = locvlDisponivel + IIf(IsNull(snpResumo("vlDisponivel").Value), 0, snpResumo("vlDisponivel").Value)

            locvlEmpenhadoMes = locvlEmpenhadoMes + IIf(IsNull(snpResumo("vlEmpenhadoMes").Value), 0, snpResumo("vlEmpenhadoMes").Value)
            locVlLiquidadoMes = locVlLiquidadoMes + IIf(IsNull(snpResumo("vlLiquidadoMes").Value), 0, snpResumo("vlLiquidadoMes").Value)
            locVlAnuladoMes = locVlAnuladoMes + IIf(IsNull(snpResumo("vlAnulado").Value), 0, snpResumo("vlAnulado").Value)
            locVlAnuladoAno = locVlAnuladoAno + IIf(IsNull(snpResumo("vlAnuladoAno").Value), 0, snpResumo("vlAnuladoAno").Value)
            locVlReversao = locVlReversao + IIf(IsNull(snpResumo("vlReversao").Value), 0, snpResumo("vlReversao").Value)
            locVlAPagar = locVlAPagar + IIf(IsNull(snpResumo("vlAPagar").Value), 0, snpResumo("vlAPagar").Value)

            locVlEmpenhadoAno = locVlEmpenhadoAno + IIf(IsNull(snpResumo("vlEmpenhadoAno").Value), 0, snpResumo("vlEmpenhadoAno").Value)
            locVlLiquidadoAno = locVlLiquidadoAno + IIf(IsNull(snpResumo("vlLiquidadoAno").Value), 0, snpResumo("vlLiquidadoAno").Value)

            locvlPagoAno = locvlPagoAno + IIf(IsNull(snpResumo("vlPagoAno").Value), 0, snpResumo("vlPagoAno").Value)
            locvlPagoMes = locvlPagoMes + IIf(IsNull(snpResumo("vlPagoMes").Value), 0, snpResumo("vlPagoMes").Value)

            locvlAEfetuar = locvlAEfetuar + IIf(IsNull(snpResumo("vlAEfetuar").Value), 0, snpResumo("vlAEfetuar").Value)

            ' Application-code rows are printed only when PorCodigoAplicacao is set. They are not
            ' added to the running totals, so the grand total counts each source exactly once.
            If PorCodigoAplicacao Then
                glbSQL = "SELECT * FROM ResumoCodigoAplicacao" & glbCdUsuario
                ' The source code is concatenated without quotes, so the filter compares it as a
                ' numeric value.
                glbSQL &= " WHERE cdFonteRecurso = " & snpResumo("cdFonteRecurso").Value
                glbSQL = glbSQL & " ORDER BY cdFonteRecurso, cdAplicacao"

                ' If this inner query fails, the whole method returns immediately, leaving the
                ' outer recordset open and skipping the Total Geral block.
                If Not SUSQL.supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ASNPSnapShot, SUSQL.glbPlataforma, snpResumoAplicacao) Then Exit Sub

                While Not (snpResumoAplicacao.EOF)

                    ' Exit While here leaves only the inner loop; the outer loop checks the flag
                    ' again on its next pass and stops there.
                    If glbRelatorioCancelado Then Exit While

                    If glbSaltouPagina Then
                        Call ImprimeCabecalhoResumo()
                    ElseIf (glbLinhasRestantes < 5) Then
                        Call supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
                        Call ImprimeCabecalhoResumo()
                    End If

                    Call supImprimeLinha(locLinha, "")
                    AplicacaoAnterior = snpResumoAplicacao("cdAplicacao").Value

                    ' The application description is indented to column 5, so it reads as
                    ' subordinate to its source line at column 1.
                    Call supMontaLinha(locLinha, VB.Mid(funBuscaCodigoAplicacao(AplicacaoAnterior, False, 1, 1, 0), 1, 100), 100, "E", 5)
                    Call supImprimeLinha(locLinha, "")
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlOrcado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 14)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlSuplementado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlReducao").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlReservado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlCredito").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlDisponivel").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then Call ImprimeCabecalhoResumo()

                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlEmpenhadoMes").Value, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                    ' In this monthly row the fields are placed in the order columns 94, 54, 74,
                    ' 114, which differs from the order of the source rows.
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlLiquidadoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlAnulado").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlReversao").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlAPagar").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then Call ImprimeCabecalhoResumo()

                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlEmpenhadoAno").Value, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlLiquidadoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlPagoAno").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlPagoMes").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                    Call supMontaLinha(locLinha, VB6.Format6(snpResumoAplicacao("vlAEfetuar").Value, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then Call ImprimeCabecalhoResumo()

                    ' The inner cursor advances before the outer one, so every application row for
                    ' a source is printed before the next source begins.
                    snpResumoAplicacao.MoveNext()
                End While
                ' The inner recordset is reopened for each source, so it is closed at the end of
                ' each pass.
                snpResumoAplicacao.Close()
            End If

            snpResumo.MoveNext()
        End While
        ' The outer recordset is closed before totals are printed, whether the loop ended normally
        ' or through cancellation.
        snpResumo.Close()

        ' The same five-line test keeps the Total Geral label and its three rows together on one
        ' page.
        If glbLinhasRestantes < 5 Then
            Call supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
            Call ImprimeCabecalhoResumo()
        End If

        ' The label takes a 32-character field at column 1, on its own line above the amounts.
        Call supMontaLinha(locLinha, "Total Geral", 32, "E", 1)
        Call supImprimeLinha(locLinha, "")
        ' The total rows reuse the source-row column positions and masks, so the sums line up
        ' under the per-source figures.
        Call supMontaLinha(locLinha, VB6.Format6(locVlOrcado, "####,###,###,##0.00", 0, 0), 19, "D", 14)
        Call supMontaLinha(locLinha, VB6.Format6(locVlSuplementado, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
        Call supMontaLinha(locLinha, VB6.Format6(locVlReducao, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
        Call supMontaLinha(locLinha, VB6.Format6(locvlReservado, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
        Call supMontaLinha(locLinha, VB6.Format6(locvlCredito, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
        Call supMontaLinha(locLinha, VB6.Format6(locvlDisponivel, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
        Call supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then Call ImprimeCabecalhoResumo()

        ' The monthly totals are printed in the same field order as the source monthly row:
        ' empenhado, liquidado, anulado, pago, a pagar.
        Call supMontaLinha(locLinha, VB6.Format6(locvlEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 34)
        Call supMontaLinha(locLinha, VB6.Format6(locVlLiquidadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
        Call supMontaLinha(locLinha, VB6.Format6(locVlAnuladoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
        Call supMontaLinha(locLinha, VB6.Format6(locvlPagoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
        Call supMontaLinha(locLinha, VB6.Format6(locVlAPagar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
        Call supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then Call ImprimeCabecalhoResumo()

        ' The annual totals close the section; the header check after the last row only matters if
        ' that final row forced a page break.
        Call supMontaLinha(locLinha, VB6.Format6(locVlEmpenhadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 34)
        Call supMontaLinha(locLinha, VB6.Format6(locVlLiquidadoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
        Call supMontaLinha(locLinha, VB6.Format6(locVlAnuladoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
        Call supMontaLinha(locLinha, VB6.Format6(locvlPagoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
        Call supMontaLinha(locLinha, VB6.Format6(locvlAEfetuar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
        Call supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then Call ImprimeCabecalhoResumo()

    End Sub

End Class
