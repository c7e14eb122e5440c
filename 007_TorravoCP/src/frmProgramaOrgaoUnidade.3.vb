' Prints a 132-column report of budget amounts grouped by órgão and unidade, using the shared line
' buffer locLinha. supMontaLinha places text into the buffer and supImprimeLinha emits it.
' ImprimeCabecalho writes the page header. The other routines print objective text, unit and órgão
' subtotals and closing comments, and reprint the header whenever glbSaltouPagina reports a page
' jump. glbPortaria42 = 2 selects a three-column layout (projects, activities, special operations)
' over a two-column one, and locPeloOrcamento selects budgeted over realized accumulators. Each
' total routine zeroes its accumulators after printing, so it must run only after its group's rows
' are summed.
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the label at column 1 (width 23) and the managing-unit description right after it at
    ''' column 24 (1 + 23). The unit line is added only when the unit field is nonzero, and the
    ''' department line only when departments are in use and both department values are nonzero.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 1)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 24)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, locOrgao, 0, 0, 9999, False), 132, "E", 1)
        supImprimeLinha(locLinha, "")
        If Val(Me.mskCdUnidade.Text) <> 0 Then
            supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, locOrgao, locUnidade, 0, CInt(mskcdUG.Text), False), 132, "E", 1)
            supImprimeLinha(locLinha, "")
            If glbUsaDepartamento And Val(locDepartamento) > 0 Then
                If Val(Me.mskcdDepartamento.Text) <> 0 Then
                    supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, locOrgao, locUnidade, locDepartamento, CInt(mskcdUG.Text), False), 132, "E", 1)
                    supImprimeLinha(locLinha, "")
                End If
            End If
        End If
        supImprimeLinha(locLinha, "")

        ' locOpcao = 2 adds a banner at column 64, above the value columns, marking the figures as
        ' the updated appropriation.
        If locOpcao = 2 Then
            supMontaLinha(locLinha, "-------------- D O T A Ç Ã O        A T U A L I Z A D A -------------", 69, "E", 64)
            supImprimeLinha(locLinha, "")
        End If
        supImprimeLinha(locLinha, "")
        ' The column titles must match the value positions used by the total routines. With
        ' glbPortaria42 = 2 they are 63, 80, 97 and 114; otherwise they are 70, 91 and 112.
        If glbPortaria42 = 2 Then
            supImprimeLinha("Código                Especificação                                    Projetos       Atividades  Oper. Especiais              Total", "<N>")
        Else
            supImprimeLinha("Código                Especificação                                               Projetos           Atividades                Total", "<N>")
        End If
        supImprimeLinha(locLinha, "")
        ' -1 is the VB True value, recording that the header has been printed.
        locImprimiuCabecalho = -1
    End Sub

    ''' <summary>
    ''' Prints up to three configured comment lines at the end of the report. It does nothing when
    ''' all three are blank.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim locContaPosicao, locLinhasEmBranco As Short

        'Imprime Linhas de Salto
        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Or Trim(ConfiguracaoRelatorio.Comentario2) <> "" Or Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            Dim i As Short = ConfiguracaoRelatorio.NumeroLinhasSalto
            For locContaPosicao = 1 To i
                supImprimeLinha(" ", "")
            Next

            ' Finds the longest right-trimmed comment among the three, keeping the larger value at
            ' each of the two comparisons.
            locContaPosicao = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))

            If locContaPosicao > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) Then
            Else
                locContaPosicao = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2))
            End If

            If locContaPosicao > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) Then
            Else
                locContaPosicao = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3))
            End If

            ' Start column for the comments, which shrinks as the longest comment grows. For
            ' example, a 45-character comment gives Int(45/20) = 2, so 1 + (6 - 2) * 10 = 41. A
            ' 120-character comment gives 1 + 0 * 10 = 1.
            locLinhasEmBranco = 1 + (6 - Int(locContaPosicao / 20)) * 10

            ' Forces a form feed (Chr 12) when the remaining lines cannot hold the comments. With
            ' comments 2 and 3 both present it needs 3 lines. With comment 2 present and comment 3
            ' blank it needs 2 lines. No check is made in the other cases.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                If glbLinhasRestantes < 3 Then
                    supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")
                End If
            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then
                    supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")
                End If
            End If

            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                locLinha = VB6Methods.String6(132, " ")
                ' The text is trimmed, but its start column is moved right by the number of
                ' leading spaces (RTrim length minus Trim length), so the comment's indentation is
                ' kept. For example, "  Nota" at base column 41 is placed at column 43. The same
                ' placement is repeated below for comments 2 and 3.
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locLinhasEmBranco + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = VB6Methods.String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locLinhasEmBranco + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = VB6Methods.String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locLinhasEmBranco + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                supImprimeLinha(locLinha, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up and word-wraps the objective text of the current sub-project or sub-activity code.
    ''' </summary>
    Private Sub ListaObjetivo()
        Dim locObjetivo1 As String
        Dim locObjetivo As String

        locObjetivo = ""

        ' locSubProjetoSubAtividade is split by position: character 1 is the destination,
        ' characters 2-4 the project/activity and characters 5-7 the sub-project. Val turns each
        ' part into a number, so "1001002" queries destination 1, project 1 and sub-project 2.
        glbSQL = "SELECT dsObjetivo FROM Objetivo WHERE cdDestino = " & Val(Mid(locSubProjetoSubAtividade, 1, 1))
        glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(Mid(locSubProjetoSubAtividade, 2, 3))
        glbSQL = glbSQL & " AND cdSubProjetoSubAtividade = " & Val(Mid(locSubProjetoSubAtividade, 5, 3))

        ' If the query cannot be opened, the mouse pointer is reset to default before leaving, and
        ' nothing is printed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.LOCK_LEITURA, glbPlataforma, snpObjetivo) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no matching objective, the recordset is closed and nothing is printed.
        If snpObjetivo.EOF Then
            snpObjetivo.Close()
            Exit Sub
        End If

        locObjetivo1 = "" & snpObjetivo("dsObjetivo").Value

        locObjetivo = locObjetivo1

        ' The wrap arguments depend on the same layout switch as the header: 57 and 6 for the
        ' three-column layout, 47 and 22 otherwise. The returned Boolean is ignored.
        If glbPortaria42 = 2 Then
            If funWordWrapString(locObjetivo, 57, 6, True) Then
            End If
        Else
            If funWordWrapString(locObjetivo, 47, 22, True) Then
            End If
        End If

        ' The wrapped text may have crossed a page, so the header is reprinted when a page jump
        ' was flagged.
        If glbSaltouPagina Then ImprimeCabecalho()
        snpObjetivo.Close()
    End Sub

    ''' <summary>
    ''' Prints the órgão total line, preceded by the unit subtotal when a unit filter is set. It
    ''' then zeroes every órgão accumulator so the next órgão starts from zero.
    ''' </summary>
    Private Sub ListaTotalOrgao()
        'Imprime Total da Unidade
        If mskCdUnidade.Text <> "0" Then
            ListaTotalUnidade()
        End If
        supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then ImprimeCabecalho()

        supMontaLinha(locLinha, "Total do Órgão .........................", 40, "E", 23)

        ' Zero amounts are left blank instead of printed as 0.00. The columns are contiguous and
        ' end at column 132. In the three-column layout, widths 17, 17, 17 and 19 start at 63, 80,
        ' 97 and 114 (114 + 19 - 1 = 132). In the two-column layout, three width-21 fields start
        ' at 70, 91 and 112 (112 + 21 - 1 = 132).
        If locPeloOrcamento Then
            If glbPortaria42 = 2 Then
                If locTotalOrgaoOrcadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoOrcadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                If locTotalOrgaoOrcadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoOrcadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                If locTotalOrgaoOrcadoOperEsp <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoOrcadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                ' The Total column is the sum of the individual columns, recomputed here rather
                ' than kept in its own accumulator.
                If locTotalOrgaoOrcadoAtividade + locTotalOrgaoOrcadoProjeto + locTotalOrgaoOrcadoOperEsp <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoOrcadoAtividade + locTotalOrgaoOrcadoProjeto + locTotalOrgaoOrcadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            Else
                If locTotalOrgaoOrcadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                If locTotalOrgaoOrcadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoOrcadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                If locTotalOrgaoOrcadoAtividade + locTotalOrgaoOrcadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoOrcadoAtividade + locTotalOrgaoOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
            End If
        Else
            If glbPortaria42 = 2 Then
                If locTotalOrgaoRealizadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoRealizadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                If locTotalOrgaoRealizadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoRealizadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                If locTotalOrgaoRealizadoOperEsp <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoRealizadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                If locTotalOrgaoRealizadoAtividade + locTotalOrgaoRealizadoProjeto + locTotalOrgaoRealizadoOperEsp <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoRealizadoAtividade + locTotalOrgaoRealizadoProjeto + locTotalOrgaoRealizadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            Else
                If locTotalOrgaoRealizadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                If locTotalOrgaoRealizadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoRealizadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                If locTotalOrgaoRealizadoAtividade + locTotalOrgaoRealizadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalOrgaoRealizadoAtividade + locTotalOrgaoRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
            End If
        End If

        supImprimeLinha(locLinha, "")

        ' Both budgeted and realized accumulators are cleared, whichever of them was printed.
        locTotalOrgaoOrcadoProjeto = 0
        locTotalOrgaoOrcadoAtividade = 0
        locTotalOrgaoOrcadoOperEsp = 0
        locTotalOrgaoRealizadoProjeto = 0
        locTotalOrgaoRealizadoAtividade = 0
        locTotalOrgaoRealizadoOperEsp = 0
    End Sub


    ''' <summary>
    ''' Prints the unit subtotal using the same column positions and zero-suppression rules as the
    ''' órgão total, then clears all six unit accumulators.
    ''' </summary>
    Private Sub ListaTotalUnidade()

        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Total Unidade Orçamentária...........", 45, "E", 23)

        If locPeloOrcamento Then
            If glbPortaria42 = 2 Then
                If locTotalUnidadeOrcadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeOrcadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                If locTotalUnidadeOrcadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeOrcadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                If locTotalUnidadeOrcadoOperEsp <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeOrcadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                If locTotalUnidadeOrcadoAtividade + locTotalUnidadeOrcadoProjeto + locTotalUnidadeOrcadoOperEsp <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeOrcadoAtividade + locTotalUnidadeOrcadoProjeto + locTotalUnidadeOrcadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            Else
                If locTotalUnidadeOrcadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                If locTotalUnidadeOrcadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeOrcadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                If locTotalUnidadeOrcadoProjeto + locTotalUnidadeOrcadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeOrcadoProjeto + locTotalUnidadeOrcadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
            End If
        Else
            If glbPortaria42 = 2 Then
                If locTotalUnidadeRealizadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeRealizadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                If locTotalUnidadeRealizadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeRealizadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                If locTotalUnidadeRealizadoOperEsp <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeRealizadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                If locTotalUnidadeRealizadoAtividade + locTotalUnidadeRealizadoProjeto + locTotalUnidadeRealizadoOperEsp <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeRealizadoAtividade + locTotalUnidadeRealizadoProjeto + locTotalUnidadeRealizadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
            Else
                If locTotalUnidadeRealizadoProjeto <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                If locTotalUnidadeRealizadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeRealizadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                If locTotalUnidadeRealizadoProjeto + locTotalUnidadeRealizadoAtividade <> 0 Then supMontaLinha(locLinha, VB6Methods.Format6(locTotalUnidadeRealizadoProjeto + locTotalUnidadeRealizadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
            End If
        End If

        supImprimeLinha(locLinha, "")
        ' Unlike the órgão total, the page-jump check here comes after the line is printed, so a
        ' new header follows the subtotal.
        If glbSaltouPagina Then ImprimeCabecalho()
        locTotalUnidadeOrcadoProjeto = 0
        locTotalUnidadeOrcadoAtividade = 0
        locTotalUnidadeOrcadoOperEsp = 0
        locTotalUnidadeRealizadoProjeto = 0
        locTotalUnidadeRealizadoAtividade = 0
        locTotalUnidadeRealizadoOperEsp = 0
    End Sub
    ''' <summary>
    ''' Builds the functional classification key of the current snpValores row by concatenating its
    ''' code fields in a fixed order. cdUnidade is included only when a unit filter is set.
    ''' </summary>
    Private Sub MontaFuncional()

        If mskCdUnidade.Text <> "0" Then
            locFuncional = snpValores("cdOrgao").Value & snpValores("cdUnidade").Value & snpValores("cdFuncao").Value
            locFuncional &= snpValores("cdPrograma").Value & snpValores("cdSubprograma").Value
            locFuncional &= snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
            locFuncional &= snpValores("cdSubprojetoSubatividade").Value
        Else
            locFuncional = snpValores("cdOrgao").Value & snpValores("cdFuncao").Value
            locFuncional &= snpValores("cdPrograma").Value & snpValores("cdSubprograma").Value
            locFuncional &= snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
            locFuncional &= snpValores("cdSubprojetoSubatividade").Value
        End If
    End Sub

    ''' <summary>
    ''' Builds the same key as MontaFuncional, with the same field order and the same unit rule, but
    ''' stores it in locFuncionalAnterior. This keeps the two strings aligned character for
    ''' character.
    ''' </summary>
    Private Sub MontaFuncionalAnterior()

        If mskCdUnidade.Text <> "0" Then
            locFuncionalAnterior = snpValores("cdOrgao").Value & snpValores("cdUnidade").Value & snpValores("cdFuncao").Value
            locFuncionalAnterior &= snpValores("cdPrograma").Value & snpValores("cdSubprograma").Value
            locFuncionalAnterior &= snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
            locFuncionalAnterior &= snpValores("cdSubprojetoSubatividade").Value
        Else
            locFuncionalAnterior = snpValores("cdOrgao").Value & snpValores("cdFuncao").Value
            locFuncionalAnterior &= snpValores("cdPrograma").Value & snpValores("cdSubprograma").Value
            locFuncionalAnterior &= snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
            locFuncionalAnterior &= snpValores("cdSubprojetoSubatividade").Value
        End If
    End Sub
End Class
