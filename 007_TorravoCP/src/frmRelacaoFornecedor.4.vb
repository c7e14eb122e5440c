' Prints the alphabetical supplier balance listing from the already-open snpRelatorio recordset,
' or hands the whole job to imprimeAlfaCompleta when chkSaldo is checked. For each supplier row it
' works out a budget balance and an extra-budget balance and prints the row only if either is
' positive. Every row still adds to the running totals that feed the closing "Total" line. Page
' headers are written whenever glbSaltouPagina is set. Optional activity group headings and, when
' chkCredorSaldo is checked, per-month balance lines come from extra queries made for each row.
Imports System.Windows.Forms.Cursors
Imports System.Windows.Forms.Form
Imports System.Windows.Forms.Screen
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUMail
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN.CheckBoxConstants

Partial Public Class frmRelacaoFornecedor
    Inherits SUForm

#Region "Atributos"
#End Region

#Region "Métodos Privados"
    Private Sub imprimeRelacaoAlfa()

        ' With chkSaldo checked, imprimeAlfaCompleta produces the report, and none of the work
        ' below runs.
        If chkSaldo.Value = vbChecked Then
            Call imprimeAlfaCompleta()
            Exit Sub
        End If

        ' locdsAtividade keeps the current activity name so it can be printed again under a new
        ' page header; an empty value means no group heading has been printed yet.
        locdsAtividade = ""

        locSaldoOrcamentario = 0
        locSaldoExtra = 0
        locTotalSaldo = 0

        locTotalOrcamentario = 0
        locTotalExtra = 0

        Do While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then Exit Do

            ' When monthly detail is wanted and fewer than 6 lines remain, a page break is forced
            ' before the row, so the supplier line and its monthly lines start on a fresh page.
            If chkCredorSaldo.Value = vbChecked And glbLinhasRestantes < 6 Then
                Call supNovaPagina()
                glbSaltouPagina = True
            End If

            locLinha = VB6Methods.String6(132, " ")

            If glbSaltouPagina Then

                Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                Call supImprimeLinha(locLinha, "")
                Call supImprimeLinha(locLinha, "")

                ' UG codes of 9000 or more add a four-digit UG column at position 1, so the header
                ' text shifts to match.
                If Val(mskcdUG.Text) >= 9000 Then

                    Call supImprimeLinha(" UG Credor  Nome                                                  Saldo Orçamentário    Extra-orçamentário                 Total", "<N>")

                Else

                    Call supImprimeLinha("    Credor  Nome                                                  Saldo Orçamentário    Extra-orçamentário                 Total", "<N>")

                End If

                If chkCredorSaldo.Value = vbChecked Then

                    Call supImprimeLinha("                         Janeiro           Fevereiro               Março               Abril                Maio               Junho", "<N>")

                    Call supImprimeLinha("                           Julho              Agosto            Setembro             Outubro            Novembro            Dezembro", "<N>")

                End If

                Call supImprimeLinha("", "")

            End If

            ' Grouping applies only to rows with a positive cdAtividade; rows with zero or
            ' negative codes print without a heading.
            If chkTipo.Value = vbChecked And snpRelatorio("cdAtividade").Value > 0 Then

                ' A new activity code loads its description once and prints it as a heading. This
                ' relies on snpRelatorio being ordered so that equal codes are adjacent.
                If locTipoCredor <> snpRelatorio("cdAtividade").Value Then

                    locTipoCredor = snpRelatorio("cdAtividade").Value

                    glbSQL = "SELECT * FROM AtividadeFornecedor WHERE cdAtividade = " & locTipoCredor

                    ' If a query fails, the mouse pointer is reset and the routine returns without
                    ' printing the totals line.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, SnpAtividadeFornecedor) Then
                        VisualBasic6_Support.Screen6.MousePointer = 0
                        Exit Sub
                    End If

                    If Not SnpAtividadeFornecedor.EOF Then

                        Call supImprimeLinha(locLinha, "")

                        Call supMontaLinha(locLinha, SnpAtividadeFornecedor("dsAtividade").Value, 40, "E", 1)

                        locdsAtividade = SnpAtividadeFornecedor("dsAtividade").Value

                        Call supImprimeLinha(locLinha, "")

                    End If

                    SnpAtividadeFornecedor.Close()

                ElseIf glbSaltouPagina And locdsAtividade <> "" Then

                    Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
                    Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
                    Call supImprimeLinha(locLinha, "")
                    Call supImprimeLinha(locLinha, "")

                    Call supMontaLinha(locLinha, locdsAtividade, 40, "E", 1)

                    Call supImprimeLinha(locLinha, "")

                End If

            End If

            locSaldoOrcamentario = 0
            locSaldoExtra = 0
            locTotalSaldo = 0

            ' Null amounts count as zero. Example: vlLiquidado 1000 and vlPago 400 give 600; a
            ' null vlEmpenhadoExtra with vlPagoExtra 50 gives -50, so locTotalSaldo is 550 and the
            ' row prints because 600 > 0.
            locSaldoOrcamentario = CDec(If(IsNull(snpRelatorio("vlLiquidado").Value), 0, snpRelatorio("vlLiquidado").Value) - If(IsNull(snpRelatorio("vlPago").Value), 0, snpRelatorio("vlPago").Value))
            locSaldoExtra = CDec(If(IsNull(snpRelatorio("vlEmpenhadoExtra").Value), 0, snpRelatorio("vlEmpenhadoExtra").Value) - If(IsNull(snpRelatorio("vlPagoExtra").Value), 0, snpRelatorio("vlPagoExtra").Value))

            locTotalSaldo = locSaldoOrcamentario + locSaldoExtra

            ' The totals are accumulated before the positivity test, so negative or zero balances
            ' on rows that are not printed still change the grand totals.
            locTotalOrcamentario += locSaldoOrcamentario
            locTotalExtra += locSaldoExtra

            If locSaldoOrcamentario > 0 Or locSaldoExtra > 0 Then

                If Val(mskcdUG.Text) >= 9000 Then
                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)
                End If

                Call supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 6)
                locCredor = snpRelatorio("cdFornecedor").Value

                Call supMontaLinha(locLinha, Strings.Left(snpRelatorio("nmFornecedor").Value, 50), 50, "E", 13)

                Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoOrcamentario, "####,###,###,##0.00", 0, 0), 19, "D", 66)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locSaldoExtra, "####,###,###,##0.00", 0, 0), 19, "D", 88)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalSaldo, "####,###,###,##0.00", 0, 0), 19, "D", 110)

                Call supImprimeLinha(locLinha, "")

                If chkCredorSaldo.Value = vbChecked Then

                    glbSQL = "SELECT cdFornecedor, dtMesMovimento, vlEmpenhado, vlPago"
                    glbSQL = glbSQL & " FROM SaldoFornecedor"

                    If Val(mskcdUG.Text) >= 9000 Then
                        glbSQL = glbSQL & ", UnidadeGestora"
                    End If

                    glbSQL = glbSQL & " WHERE cdFornecedor = " & locCredor

                    ' A non-consolidated group limits the months to the group's UG list; a
                    ' consolidated group skips that filter.
                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    If Val(mskcdUG.Text) >= 9000 Then

                        glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"

                        ' For the row whose UG equals locCdUG, the query takes every joined UG
                        ' with idFormaContabilizacao = 1. Any other UG restricts the query to that
                        ' UG alone.
                        If snpRelatorio("cdUnidadeGestora").Value = locCdUG Then
                            glbSQL = glbSQL & " AND UnidadeGestora.idFormaContabilizacao = 1"
                        Else
                            glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
                        End If

                    Else
                        glbSQL = glbSQL & " AND SaldoFornecedor.cdUnidadeGestora = " & Val(mskcdUG.Text)
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpSaldoFornecedor) Then
                        VisualBasic6_Support.Screen6.MousePointer = 0
                        Exit Sub
                    End If

                    ' When no monthly rows are found, locMesSaldo is set to 13, beyond the twelve
                    ' month columns, before control passes to completaSaldoMesAnterior; otherwise
                    ' buscaSaldoMensal walks the rows.
                    If snpSaldoFornecedor.EOF Then

                        locMesSaldo = 13

                        Call completaSaldoMesAnterior()

                    Else

                        Call buscaSaldoMensal()

                    End If

                    snpSaldoFornecedor.Close()
                End If
            End If

            snpRelatorio.MoveNext()
        Loop

        locLinha = VB6Methods.String6(132, " ")
        Call supImprimeLinha(locLinha, "")

        ' Imprime totais
        locLinha = VB6Methods.String6(132, " ")

        ' The total line uses the same columns as the detail rows (66, 88, 110), so the sums line
        ' up under each amount.
        Call supMontaLinha(locLinha, "Total ...:", 10, "E", 54)

        Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrcamentario, "####,###,###,##0.00", 0, 0), 19, "D", 66)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalExtra, "####,###,###,##0.00", 0, 0), 19, "D", 88)

        ' The grand total is recomputed from the two running sums and is not taken from the last
        ' row's locTotalSaldo.
        locTotalSaldo = locTotalOrcamentario + locTotalExtra

        Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalSaldo, "####,###,###,##0.00", 0, 0), 19, "D", 110)

        Call supImprimeLinha(locLinha, "")

    End Sub

#End Region

End Class
