' Prints two report lines for the current subproject/subactivity row of snpRelatorio: a code line
' with organ, unit, optional department, function and program codes, then a line with the
' description and a summed expense amount. The amount comes from a grouped query on Despesa and
' SaldoDespesa, built from the option buttons and the final month. When optOpcao(0) is set,
' correction amounts from snpDespesaCorrecao are also added into locVlCapitalCorrecao and
' locVlCorrentesCorrecao, and that recordset's position is restored afterwards. It shares state
' with the rest of the form through the loc and glb fields and the open snpRelatorio row.
Imports SULibrary

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm


    Private Sub ProcuraSubprojSubativ()
        ' The correction totals are reset on every call, so they only ever hold amounts gathered
        ' for the current row.
        locVlCapitalCorrecao = 0
        locVlCorrentesCorrecao = 0

        ' Each printed line starts as a 132-character blank buffer, and supMontaLinha places each
        ' field into it at a fixed column.
        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        ' The page-break flag is checked before and after printing, so a header is printed again
        ' whenever the previous print started a new page.
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        ' CShort raises an error when the code is outside the Short range.
        locSubprojSubativ = CShort(snpRelatorio("cdSubprojetoSubatividade").Value)

        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 4)
        supMontaLinha(locLinha, ".", 1, "E", 6)

        ' The unit width follows glbTamMascaraUnidade. With a width of 3, the unit fills columns 7
        ' to 9 and the dot goes at column 10.
        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 7)
        supMontaLinha(locLinha, ".", 1, "E", 7 + glbTamMascaraUnidade)

        locTamDepto = 0

        ' The department is printed only when departments are enabled and the code is positive.
        ' Otherwise locTamDepto stays 0 and later columns move left.
        If (glbUsaDepartamento And (snpRelatorio("cdDepartamento").Value > 0)) Then
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "D", 7 + glbTamMascaraUnidade + 1)
            supMontaLinha(locLinha, ".", 1, "E", 7 + glbTamMascaraUnidade + 1 + glbTamMascaraDepartamento)
            ' The extra 1 counts the dot. With a department mask of 4 and a unit width of 3, the
            ' function starts at 7+3+1+5 = 16.
            locTamDepto = CShort(glbTamMascaraDepartamento + 1)
        End If

        supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpRelatorio("cdFuncao").Value, "00", 0, 0), 2, "D", 7 + glbTamMascaraUnidade + 1 + locTamDepto)

        If glbPortaria42 = 1 Then
            ' The codes are joined into one string, and the "&" mask puts a dot after the first
            ' six characters. The result fills a 13-character field two columns after the
            ' function.
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio("cdPrograma").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snpRelatorio("cdSubprograma").Value, "000", 0, 0) & snpRelatorio("cdDestino").Value & VBLibrary.VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpRelatorio("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&&&&&.&&&&&&", 0, 0), 13, "E", 7 + glbTamMascaraUnidade + 1 + locTamDepto + 2)
        ElseIf glbPortaria42 = 2 Then
            ' This layout uses wider program and subprogram codes. The mask puts the dot after the
            ' eighth character, in a 15-character field.
            supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(snpRelatorio("cdPrograma").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpRelatorio("cdSubprograma").Value, "0000", 0, 0) & snpRelatorio("cdDestino").Value & VBLibrary.VB6Methods.Format6(snpRelatorio("cdProjetoAtividade").Value, "000", 0, 0) & VBLibrary.VB6Methods.Format6(snpRelatorio("cdSubprojetoSubatividade").Value, "000", 0, 0), "&&&&&&&&.&&&&&&", 0, 0), 15, "E", 7 + glbTamMascaraUnidade + 1 + locTamDepto + 2)
        End If

        supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        locdsProjetoAtividade = funBuscaProjetoAtiv(CShort(snpRelatorio("cdDestino").Value), CShort(snpRelatorio("cdProjetoAtividade").Value), CShort(snpRelatorio("cdSubprojetoSubatividade").Value), False)

        If locdsProjetoAtividade <> "" Then
            ' The description is written at column 4, up to 80 characters, on the second line. An
            ' empty result leaves that area blank.
            supMontaLinha(locLinha, locdsProjetoAtividade, 80, "E", 4)
        End If

        If optOpcao(0).Value Or optOpcao(1).Value Then
            ' Categories 7 and 9 are counted together with category 3, so each query returns at
            ' most one row per resulting category.
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1,"
            If optOpcao(0).Value Then
                glbSQL = glbSQL & " Sum(vlOrcado) AS Valor"
            ElseIf optOpcao(1).Value Then
                ' This option sums the updated allocation: budgeted plus supplements and special
                ' and extraordinary credits, minus reductions.
                glbSQL = glbSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS Valor"
            End If
        ElseIf optOpcao(2).Value Then
            glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor"
        End If

        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If optOpcao(0).Value = False Then
            ' Only options 1 and 2 are limited to months 1 through the final month typed in.
            ' Option 0 sums every month.
            glbSQL = glbSQL & " AND dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
        End If

        glbSQL = glbSQL & " AND cdOrgao = " & snpRelatorio("cdOrgao").Value
        glbSQL = glbSQL & " AND cdUnidade = " & snpRelatorio("cdUnidade").Value
        glbSQL = glbSQL & " AND cdFuncao = " & snpRelatorio("cdFuncao").Value
        glbSQL = glbSQL & " AND cdPrograma = " & snpRelatorio("cdPrograma").Value
        glbSQL = glbSQL & " AND cdSubprograma = " & snpRelatorio("cdSubprograma").Value
        glbSQL = glbSQL & " AND cdDestino = " & snpRelatorio("cdDestino").Value
        glbSQL = glbSQL & " AND cdProjetoAtividade = " & snpRelatorio("cdProjetoAtividade").Value
        glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & snpRelatorio("cdSubprojetoSubatividade").Value
        glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"

        ' If the recordset cannot be opened, the cursor is reset and the routine leaves before
        ' printing the second line.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.tpRsTypeSnapshot, glbPlataforma, snpDespesa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If (optOpcao(0).Value) Then
            If (Not snpDespesaCorrecao.EOF) Then
                VBLibrary.VB6ArrayMethods.Erase6(locChave)
                ' The current bookmark is saved so the scan below can move forward and then return
                ' snpDespesaCorrecao to the row it started from.
                locChave = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                Do
                    ' The scan stops on the first row where this test is true. Rows before that
                    ' are added into the correction totals.
                    If ((snpDespesaCorrecao("cdOrgao").Value <> snpRelatorio("cdOrgao").Value) Or
                        (snpDespesaCorrecao("cdUnidade").Value <> snpRelatorio("cdUnidade").Value) Or
                        (snpDespesaCorrecao("cdDepartamento").Value <> snpRelatorio("cdDepartamento").Value) Or
                        (snpDespesaCorrecao("cdFuncao").Value <> snpRelatorio("cdFuncao").Value) Or
                        (snpDespesaCorrecao("cdPrograma").Value <> snpRelatorio("cdPrograma").Value) Or
                        (snpDespesaCorrecao("cdSubprograma").Value = snpRelatorio("cdSubprograma").Value) Or
                        (snpDespesaCorrecao("cdDestino").Value <> snpRelatorio("cdDestino").Value) Or
                        (snpDespesaCorrecao("cdProjetoAtividade").Value <> snpRelatorio("cdProjetoAtividade").Value) Or
                        (snpDespesaCorrecao("cdSubprojetoSubatividade").Value = snpRelatorio("cdSubprojetoSubatividade").Value)
                       ) Then Exit Do

                    ' Category 4 goes to the capital total and every other category to the current
                    ' total. A Null value adds 0.
                    If (snpDespesaCorrecao("cdCategoriaNivel1").Value = 4) Then
                        locVlCapitalCorrecao += If(IsNull(snpDespesaCorrecao("valor").Value), 0, snpDespesaCorrecao("valor").Value)
                    Else
                        locVlCorrentesCorrecao += If(IsNull(snpDespesaCorrecao("valor").Value), 0, snpDespesaCorrecao("valor").Value)
                    End If

                    snpDespesaCorrecao.MoveNext()
                    If snpDespesaCorrecao.EOF Then Exit Do

                Loop

                snpDespesaCorrecao.Bookmark = VBLibrary.VB6Support.CloneArray6(Of Byte)(locChave, False)
            End If
        End If

        ' The amount goes at column 111, right-aligned in 19 characters. It is printed only when
        ' the query returned rows and locVlCalculo is not zero.
        If (Not snpDespesa.EOF) Then
            MontaLinhaValor()

            If locVlCalculo <> 0 Then
                supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
            End If
        End If

        supImprimeLinha(locLinha, "")

        snpDespesa.Close()
    End Sub


End Class
