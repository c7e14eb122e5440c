' Prints one project/activity block of the detailed budget report for the current snpRelatorio
' row. It first writes the classification code line, then the description on one or two lines. It
' then totals the row's expenses by first-level category from Despesa and SaldoDespesa into
' snpDespesa. For the first option only, it also adds up snpDespesaCorrecao rows with the same
' keys before MontaLinhaValor fills in the value columns. The shared loc* fields carry these
' totals, and locLinha carries the line being built, between this routine and MontaLinhaValor.
Imports Torravo.CLS.Cadastros
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

    Private Sub ProcuraProjAtividade()

        Dim locPosicao As Short

        ' Correction totals start from zero on every call so one project's amounts never carry
        ' into the next.
        locVlCapitalCorrecao = 0
        locVlCorrentesCorrecao = 0
        locLinha = VB6Methods.String6(132, " ")

        ' Reprints the header if the previous output moved to a new page.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If
        locDestino = snpRelatorio("cdDestino").Value
        locProjetoAtividade = snpRelatorio("cdProjetoAtividade").Value

        ' Columns are fixed: órgão at 4, a dot at 6 and unidade at 7, with unidade two or three
        ' digits wide depending on glbTamMascaraUnidade.
        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 4)
        Call supMontaLinha(locLinha, ".", 1, "E", 6)
        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 7)
        Call supMontaLinha(locLinha, ".", 1, "E", 7 + glbTamMascaraUnidade)

        locTamDepto = 0

        ' The department segment appears only when enabled and nonzero. locTamDepto then shifts
        ' every later column by the mask width plus its dot.
        If glbUsaDepartamento And snpRelatorio("cdDepartamento").Value > 0 Then
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "D", 7 + glbTamMascaraUnidade + 1)
            Call supMontaLinha(locLinha, ".", 1, "E", 7 + glbTamMascaraUnidade + 1 + glbTamMascaraDepartamento)
            locTamDepto = glbTamMascaraDepartamento + 1
        End If

        ' Função follows right after the unidade or department dot. For example, with a unit mask
        ' of 3 and no department, função sits at 11 and the program code at 13.
        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdFuncao").Value, "00", 0, 0), 2, "D", 7 + glbTamMascaraUnidade + 1 + locTamDepto)

        ' Values 1 and 2 choose the digit widths of programa and subprograma. When destino is one
        ' character, case 1 gives "02"+"012"+"1"+"007" = "020121.007" in 10 columns. Case 2 yields
        ' 12 columns. Any other value prints no program code.
        Select Case glbPortaria42
            Case 1
                Call supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpRelatorio("cdPrograma").Value, "00", 0, 0) & VB6Methods.Format6(snpRelatorio("cdSubprograma").Value, "000", 0, 0) & snpRelatorio("cdDestino").Value & VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0), "&&&&&&.&&&", 0, 0), 10, "E", 7 + glbTamMascaraUnidade + 1 + locTamDepto + 2)
            Case 2
                Call supMontaLinha(locLinha, VB6Methods.Format6(VB6Methods.Format6(snpRelatorio("cdPrograma").Value, "000", 0, 0) & VB6Methods.Format6(snpRelatorio("cdSubprograma").Value, "0000", 0, 0) & snpRelatorio("cdDestino").Value & VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0), "&&&&&&&&.&&&", 0, 0), 12, "E", 7 + glbTamMascaraUnidade + 1 + locTamDepto + 2)
        End Select

        Call supImprimeLinha(locLinha, "")

        ' The printed line may have triggered a page break, so the header is checked again before
        ' the description.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If

        locLinha = VB6Methods.String6(132, " ")

        locdsProjetoAtividade = funBuscaProjetoAtiv(snpRelatorio("cdDestino").Value, snpRelatorio("cdProjetoAtividade").Value, 0, False)

        If locdsProjetoAtividade <> "" Then
            ' A trimmed description under 51 characters fits on one line. Longer text is split at
            ' the last space found scanning down from position 52.
            If VB6Methods.Len6(Trim(locdsProjetoAtividade)) < 51 Then
                Call supMontaLinha(locLinha, Strings.Left(locdsProjetoAtividade, 50), 50, "E", 4)
            Else
                For locPosicao = 52 To 1 Step -1
                    If Mid(locdsProjetoAtividade, locPosicao, 1) = " " Then
                        Exit For
                    End If
                Next
                ' With a space at position 48, characters 1–47 go on the first line. The second
                ' line gets 33 characters (81 − 48) starting at position 49.
                Call supMontaLinha(locLinha, Strings.Left(locdsProjetoAtividade, locPosicao - 1), locPosicao - 1, "E", 4)
                Call supImprimeLinha(locLinha, "")
                locLinha = VB6Methods.String6(132, " ")
                Call supMontaLinha(locLinha, Mid(locdsProjetoAtividade, locPosicao + 1, 81 - locPosicao), 81 - locPosicao, "E", 4)
            End If
        End If


        ' Categories 7 and 9 are reported together with category 3. The summed column depends on
        ' the option: 0 is the original budget, 1 is the budget after supplements, special and
        ' extraordinary credits minus reductions, and 2 is committed minus annulled.
        If optOpcao(0).Value Or optOpcao(1).Value Then
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1,"
            If optOpcao(0).Value Then
                glbSQL = glbSQL & " Sum(vlOrcado) AS Valor"
            ElseIf optOpcao(1).Value Then
                glbSQL = glbSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS Valor"
            End If
        ElseIf optOpcao(2).Value Then
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor"
        End If

        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

        ' Without consolidation, only the unit group chosen in clsGrupoUnidadeGestora is summed.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL &= " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' The original budget ignores months. The other options accumulate from month 1 through
        ' the final month typed on the form.
        If Not optOpcao(0).Value Then
            glbSQL = glbSQL & " And dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
        End If
        glbSQL = glbSQL & " And cdOrgao = " & snpRelatorio("cdOrgao").Value
        glbSQL = glbSQL & " And cdUnidade = " & snpRelatorio("cdUnidade").Value
        glbSQL = glbSQL & " And cdFuncao = " & snpRelatorio("cdFuncao").Value
        glbSQL = glbSQL & " And cdPrograma = " & snpRelatorio("cdPrograma").Value
        glbSQL = glbSQL & " And cdSubprograma = " & snpRelatorio("cdSubprograma").Value
        glbSQL = glbSQL & " And cdDestino = " & snpRelatorio("cdDestino").Value
        glbSQL = glbSQL & " And cdProjetoAtividade = " & snpRelatorio("cdProjetoAtividade").Value
        glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"

        ' If the query cannot be opened, the mouse pointer is restored and nothing more is printed
        ' for this block.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.trForwardOnly, glbPlataforma, snpDespesa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'COM A DESPESA A SER EXCLUIDA
        If optOpcao(0).Value = True Then
            ' The loop sums consecutive correction rows while all eight keys match the report row,
            ' sending category 4 into the capital total and every other category into the current
            ' total. If the current row does not match, nothing is added. Null amounts count as
            ' zero.
            If Not snpDespesaCorrecao.EOF Then
                VB6ArrayMethods.Erase6(locChave, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                locChave = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                Do Until snpRelatorio("cdOrgao").Value <> snpDespesaCorrecao("cdOrgao").Value Or
                        snpRelatorio("cdUnidade").Value <> snpDespesaCorrecao("cdUnidade").Value Or
                        snpRelatorio("cdDepartamento").Value <> snpDespesaCorrecao("cdDepartamento").Value Or
                        snpRelatorio("cdFuncao").Value <> snpDespesaCorrecao("cdFuncao").Value Or
                        snpRelatorio("cdPrograma").Value <> snpDespesaCorrecao("cdPrograma").Value Or
                        snpRelatorio("cdSubprograma").Value <> snpDespesaCorrecao("cdSubprograma").Value Or
                        snpRelatorio("cdDestino").Value <> snpDespesaCorrecao("cdDestino").Value Or
                        snpRelatorio("cdProjetoAtividade").Value <> snpDespesaCorrecao("cdProjetoAtividade").Value
                    If snpDespesaCorrecao("cdCategoriaNivel1").Value = 4 Then
                        locVlCapitalCorrecao += If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value)
                    Else
                        locVlCorrentesCorrecao += If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value)
                    End If
                    snpDespesaCorrecao.MoveNext()
                    If snpDespesaCorrecao.EOF Then Exit Do
                Loop
                ' Returning to the saved bookmark leaves snpDespesaCorrecao where it was before
                ' the loop.
                snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(Of Byte)(locChave, False)
            End If
        End If
        If Not snpDespesa.EOF Then
            Call MontaLinhaValor()
            ' A zero result leaves the column at 111 blank.
            If locVlCalculo <> 0 Then
                Call supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
            End If
        End If

        Call supImprimeLinha(locLinha, "")

        ' snpDespesa is reopened on every call, so it is closed here before the level markers are
        ' cleared.
        snpDespesa.Close()

        locNivel1 = ""
        locNivel2 = ""

    End Sub


End Class
