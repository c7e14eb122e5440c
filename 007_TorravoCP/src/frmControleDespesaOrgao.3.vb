' Builds the heading, the summary heading and the closing comment block of a printed expense
' report. Each routine works on the shared text buffer locLinha: supMontaLinha places a piece of
' text into it at a given width and column, and supImprimeLinha prints it. The column titles in
' both headings change with optOpcaoRelatorio1(4), and the heading needs snpDespesa to be on a
' current record when optOpcaoRelatorio(1) is selected. Each routine catches its own errors, shows
' a message naming the routine and does not rethrow.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmControleDespesaOrgao
    Inherits SUControls.SUForm

    Private Sub ImprimeCabecalho()

        Try

            ' The management unit group name is printed only when the unit field is not 9999.
            If VB6.Val(mskcdUG.Text) <> 9999 Then
                supMontaLinha(locLinha, "Unidade Gestora =", 17, "E", 3)
                supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 40, "E", 21)
                supImprimeLinha(locLinha, "")
                ' The extra blank line is added only when the organ branch below is skipped,
                ' because that branch ends with its own blank line.
                If optOpcaoRelatorio(1).Value = False Then
                    supImprimeLinha(locLinha, "")
                End If
            End If

            'Variáveis estruturas Orgão/Unidade/Depto
            If optOpcaoRelatorio(1).Value = True Then
                ' Header levels build on each other. Level 1 uses only the current record's organ,
                ' level 2 adds the unit, and level 3 adds the department. Each text is cut to 130
                ' characters so it fits in the 132-character line from column 3.
                supMontaLinha(locLinha, Left(funBuscaCabecalhoOrgaoUnidadeDepto(1, CInt(snpDespesa("cdOrgao").Value), 0, 0, 9999, False), 130), 130, "E", 3)
                supImprimeLinha(locLinha, "")
                If VB6.Val(mskCdUnidade.Text) <> 0 Then
                    ' CInt on the unit field's text throws on non-numeric input, and the Catch
                    ' below then reports it.
                    supMontaLinha(locLinha, Left(funBuscaCabecalhoOrgaoUnidadeDepto(2, CInt(snpDespesa("cdOrgao").Value), CInt(snpDespesa("cdUnidade").Value), 0, CInt(mskcdUG.Text), False), 130), 130, "E", 3)
                    supImprimeLinha(locLinha, "")
                End If
                ' The department line needs the global department flag, a non-zero department
                ' field and a positive department on the current record.
                If glbUsaDepartamento = True And VB6.Val(mskcdDepartamento.Text) <> 0 Then
                    If VB6.Val(snpDespesa("cdDepartamento").Value) > 0 Then
                        supMontaLinha(locLinha, Left(funBuscaCabecalhoOrgaoUnidadeDepto(3, CInt(snpDespesa("cdOrgao").Value), CInt(snpDespesa("cdUnidade").Value), CInt(snpDespesa("cdDepartamento").Value), CInt(mskcdUG.Text), False), 130), 130, "E", 3)
                        supImprimeLinha(locLinha, "")
                    End If
                End If
                locLinha = String6(132, " ")
                supImprimeLinha(locLinha, "")
            End If

            supMontaLinha(locLinha, "Código", 6, "E", 3)
            supMontaLinha(locLinha, "Especificação", 13, "E", 21)
            ' With option 4 the heading has two amount columns, Empenhada and Paga. Otherwise it
            ' has a single value column and a percentage column.
            If optOpcaoRelatorio1(4).Value = False Then
                supMontaLinha(locLinha, "Valor", 5, "E", 77)
                supMontaLinha(locLinha, "Percentual", 10, "E", 85)
            Else
                supMontaLinha(locLinha, "Empenhada", 9, "E", 73)
                supMontaLinha(locLinha, "Paga", 4, "E", 114)
            End If
            supImprimeLinha(locLinha, "")
            ' The buffer is reset to 132 blanks so the caller starts writing detail lines on a
            ' clean line.
            locLinha = String6(132, " ")

        Catch ex As System.Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeCabecalho" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    Private Sub ImprimeCabecalhoResumo()

        Try

            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Resumo Final", 15, "D", 60)
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")

            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")
            ' The Empenhada/Paga titles are repeated here only for option 4, matching the column
            ' choice in ImprimeCabecalho.
            If CBool(optOpcaoRelatorio1(4).Value) = True Then
                supMontaLinha(locLinha, "Empenhada", 18, "D", 75)
                supMontaLinha(locLinha, "Paga", 10, "D", 106)
                supImprimeLinha(locLinha, "")
                locLinha = String6(132, " ")
                supImprimeLinha(locLinha, "")
            End If

        Catch ex As System.Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeCabecalhoResumo" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    Private Sub ImprimeComentarioFinal()

        Try

            Dim locTamComentarios, loci, locNumTab As Short
            Dim locStr As String

            ' When all three comments are blank, nothing is printed at all, not even the spacing
            ' lines.
            If Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "" Then
                Exit Sub
            End If

            ' A line count of zero or less prints no spacing lines.
            For loci = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                locStr = " "
                supImprimeLinha(locStr, "")
            Next loci

            locTamComentarios = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            locTamComentarios = IIf(locTamComentarios > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locTamComentarios, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            locTamComentarios = IIf(locTamComentarios > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locTamComentarios, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
            ' The start column shrinks as the longest trimmed comment grows. For 45 characters,
            ' Int(45/20) is 2, so the column is 1 + (6 - 2) * 10 = 41. For fewer than 20
            ' characters it is 61.
            locNumTab = 1 + (6 - Int(locTamComentarios / 20)) * 10

            ' Chr(12) is a form feed. When only Comentario2 is filled in, the page breaks if fewer
            ' than 2 lines remain.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                ' se não existirem 3 linhas disponíveis para a
                ' impressão, imprime uma quebra de página.
                If glbLinhasRestantes < 3 Then
                    locStr = Chr6(12S)
                    supImprimeLinha(locStr, "")
                End If
            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" And glbLinhasRestantes < 2 Then
                locStr = Chr6(12S)
                supImprimeLinha(locStr, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                locLinha = String6(132, " ")
                ' Leading spaces in a comment shift it right. For "  Nota", RTrim gives length 6
                ' and Trim gives length 4, so it starts 2 columns after locNumTab.
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locNumTab + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locNumTab + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locNumTab + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                supImprimeLinha(locLinha, "")
            End If

        Catch ex As System.Exception
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeComentarioFinal" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

End Class
