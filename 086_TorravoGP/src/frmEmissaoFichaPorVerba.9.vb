' Accumulates one row of the employee recordset snpFuncionario into per-level totals and into a
' matrix indexed by level, period, verba and calculation type, for use by the form's report.
' SomaValor2 reads the row's category, retification flag, monthly value, competence date and verba
' code, then adds or subtracts the monthly value according to those flags. It depends on form
' state prepared elsewhere: the current level index locIndNivel, the period string
' LocStringPeriodos, the verba pointer table locApontadorVerba and the running total
' locTotalValor. The recordset must therefore sit on a valid row before each call.
Imports GP.Comum
Imports GP.DAO
Imports VBLibrary

Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

    Private Sub SomaValor2()

        ' And binds tighter than Or, so this matches category P with flag D, or category D with
        ' flag C. These rows reduce the level total, the overall total and the cell value instead
        ' of raising them.
        If (snpFuncionario("TpCategoria").Value = "P") And (snpFuncionario("inRetificacao").Value = "D") Or (snpFuncionario("TpCategoria").Value = "D") And (snpFuncionario("inRetificacao").Value = "C") Then

            locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu - Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")
            locTotalValor = locTotalValor - Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")

            LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba - Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")
            LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).cdverba = snpFuncionario("cdVerba").Value
            LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).dsVerba = snpFuncionario("DsAbreviada").Value
            ' The cell is labelled here as well, because the Exit Sub below skips the shared
            ' labelling at the end of the method.
            LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlComplemento.Value = Format6(snpFuncionario("DtCompetencia").Value, "mm/yyyy")
            Exit Sub

        Else

            ' Handles category F rows flagged D or C. How they count depends on the
            ' chkSomarFormadorascomRetificacao checkbox.
            If (snpFuncionario("TpCategoria").Value = "F") And (snpFuncionario("inRetificacao").Value = "D") Or (snpFuncionario("TpCategoria").Value = "F") And (snpFuncionario("inRetificacao").Value = "C") Then

                ' With the box unchecked, the amount is recorded only inside the cell. The level
                ' total and the overall total stay unchanged.
                If DirectCast(chkSomarFormadorascomRetificacao, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbUnchecked Then

                    If snpFuncionario("inRetificacao").Value = "B" Then
                        LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba + Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")
                    ElseIf snpFuncionario("inRetificacao").Value = "C" Then
                        ' Flag C accumulates into vlRetificacao(1). Any other flag that reaches
                        ' the Else accumulates into vlRetificacao(2), so C and D amounts are kept
                        ' apart within the same cell.
                        LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlRetificacao(1) = LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlRetificacao(1) + Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")
                    Else
                        LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlRetificacao(2) = LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlRetificacao(2) + Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")
                    End If

                Else

                    ' With the box checked, F retification rows count like ordinary rows and raise
                    ' the level total, the overall total and the cell value.
                    locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")
                    locTotalValor = locTotalValor + Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")
                    LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba + funFormataValor(snpFuncionario("vlMensal").Value, 2)

                End If

            Else

                ' Every other category and flag combination is a plain addition to the level,
                ' overall and cell totals.
                locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")
                locTotalValor = locTotalValor + Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")
                LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba = LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlVerba + Format6(funFormataValor(snpFuncionario("vlMensal").Value, 2), "###,##0.00")

            End If
        End If

        ' Runs on every path that did not exit early. It stamps the cell with the verba code, its
        ' abbreviation and the competence as mm/yyyy. When several rows land in the same cell, the
        ' last row written sets these fields.
        LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).cdverba = snpFuncionario("cdVerba").Value
        LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).dsVerba = snpFuncionario("DsAbreviada").Value
        LocVerbasNivel(locIndNivel, CInt((InStr(LocStringPeriodos, "@" & Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") & "@") + 7) / 8), locApontadorVerba(snpFuncionario("cdVerba").Value).cdverba, snpFuncionario("tpCalculo").Value).vlComplemento.Value = Format6(snpFuncionario("DtCompetencia").Value, "mm/yyyy")

    End Sub


End Class
