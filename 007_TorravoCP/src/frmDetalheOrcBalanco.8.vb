' Prints the organ, unit and department heading lines of a budget expense report as the report
' recordset snpRelatorio advances. When a code changes, it first closes the totals of the previous
' group and starts a new page. For each new group it prints a code line and a name line, then runs
' a grouped query over Despesa joined to SaldoDespesa to get the amount for the option chosen in
' optOpcao. With option 0 it also sums correction amounts from snpDespesaCorrecao, split into
' category 4 and the rest, and then puts that cursor back where it was. State is shared through
' the loc* fields, which hold the last printed codes and the running totals. The report rows must
' arrive grouped by organ, unit and department, because a heading is printed whenever a code
' differs from the last one seen.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

#Region "Funções"
#Region "SubRotina de Procura do Órgão / Unidade"

    ''' <summary>
    ''' Called once per report row. It compares the row's cdOrgao, cdUnidade and cdDepartamento with
    ''' locOrgao, locUnidade and locDepartamento, always in that order. A change at a higher level
    ''' blanks the lower codes, so the lower-level blocks below also print their heading for the
    ''' first group.
    ''' </summary>
    Private Sub ProcuraOrgaoUnidade()

        ' Clears the correction accumulators so amounts from the previous group are not added into
        ' this organ's line.
        locVlCapitalCorrecao = 0
        locVlCorrentesCorrecao = 0

        If glbSaltouPagina <> 0 Then
            ImprimeCabecalho()
        End If

        ' Starts from a 132-character blank line; supMontaLinha then writes each field into it at
        ' a given position and width.
        locLinha = VB6Methods.String6(132, " ")

        ' The organ totals are closed only when an organ was already printed (locOrgao is empty on
        ' the first row) and the code changed. Totals print innermost first: department when in
        ' use and positive, then unit, then organ. For example, moving from organ 02 to 03 prints
        ' department, unit and organ totals, in that order.
        If locOrgao <> "" And locOrgao <> CStr(snpRelatorio("cdOrgao").Value) Then
            If glbUsaDepartamento And Val(locDepartamento) > 0 Then
                TotalDepartamento()
            End If

            TotalUnidade()
            TotalOrgao()

            ' Zeroes every level's accumulator after the totals are printed, so the new organ does
            ' not inherit the old sums.
            locDepartamentoCorrentes = 0
            locDepartamentoCapital = 0
            locUnidadeCorrentes = 0
            locUnidadeCapital = 0
            locOrgaoCorrentes = 0
            locOrgaoCapital = 0

            'PULA PAGINA
            If Not glbSaltouPagina Then
                ' Character 12 is a form feed, so the next organ starts on a fresh page under a
                ' new header.
                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                ImprimeCabecalho()
            End If

        End If


        If locOrgao <> CStr(Me.snpRelatorio("cdOrgao").Value) Then

            locOrgao = snpRelatorio("cdOrgao").Value

            ' The code is formatted to two digits, so 5 becomes "05", and written in a 2-wide
            ' field at position 4.
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 4)

            supImprimeLinha(locLinha, "")

            'Atribui espaços em branco à linha
            locLinha = VB6Methods.String6(132, " ")

            ' The name goes in a 40-wide field at position 4 of a new blank line. The amount is
            ' added later to this same line, so both print together.
            supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpRelatorio("cdOrgao").Value, 0, 9999, False), 40, "E", 4)

            'monta sql
            If CType(optOpcao(0), VB6OptionButton).Value = True Or CType(optOpcao(1), VB6OptionButton).Value = True Then
                ' The IIF folds categories 7 and 9 into 3, so rows of categories 3, 7 and 9 come
                ' back as one group with code 3. Option 0 sums vlOrcado. Option 1 adds supplements
                ' plus special and extraordinary credits to vlOrcado, then subtracts reductions.
                ' Option 2 takes committed minus annulled.
                glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1,"
                If CType(optOpcao(0), VB6OptionButton).Value = True Then
                    glbSQL = glbSQL & " Sum(vlOrcado) AS Valor"
                ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
                    glbSQL = glbSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS Valor"
                End If
            ElseIf CType(optOpcao(2), VB6OptionButton).Value Then
                glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor"
            End If

            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            ' When not consolidated, the query is limited to the units listed in the group's IN
            ' clause text.
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' Only options 1 and 2 are limited by month, and they are cumulative from month 1. A
            ' final month of 6 covers months 1 to 6. Option 0 takes the whole budget regardless of
            ' month.
            If Not CType(optOpcao(0), VB6OptionButton).Value Then
                glbSQL = glbSQL & " AND dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
            End If

            glbSQL = glbSQL & " AND cdOrgao = " & Me.snpRelatorio("cdOrgao").Value

            'unidade
            If Val(mskcdUnidade.Text) <> (If(glbTamMascaraUnidade = 2, 99, 999)) Then
                ' The unit filter is added only when the field is not all nines (99 for a 2-digit
                ' mask, 999 otherwise). All nines therefore leaves every unit of the organ in the
                ' sum.
                glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
            End If

            'departamento
            If Val(mskcdDepartamento.Text) <> (If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) And glbUsaDepartamento Then
                ' Same rule for departments, with 99, 999 or 9999 by mask size. It applies only
                ' when departments are in use.
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
            End If

            ' The GROUP BY repeats the IIF expression so the grouping matches the folded category
            ' in the SELECT list.
            glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, cdCategoriaNivel1)"

            ' If the query fails, the mouse pointer is restored and the whole routine ends. The
            ' unit and department blocks are then skipped for this row.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, snpDespesa) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            'se for for orçado, calcula os valores das categorias econômicas '3 e 4
            If CType(optOpcao(0), VB6OptionButton).Value = True Then
                ' Saves the current position in snpDespesaCorrecao, walks forward while its organ
                ' matches the report row, then restores the position. Because of the restore, the
                ' unit and department scans below start from the same place. Category 4 adds to
                ' the capital correction and every other category adds to the current one; a null
                ' OrcadoEmpenhado counts as 0.
                If Not snpDespesaCorrecao.EOF Then
                    VB6ArrayMethods.Erase6(locChave)
                    locChave = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                    ' The condition is tested before the first pass. If the correction cursor is
                    ' already on another organ, nothing is added. The EOF check after MoveNext
                    ' stops before any field is read past the end.
                    Do Until snpRelatorio("cdOrgao").Value <> snpDespesaCorrecao("cdOrgao").Value
                        If snpDespesaCorrecao("cdCategoriaNivel1").Value = 4 Then
                            locVlCapitalCorrecao = locVlCapitalCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                        Else
                            locVlCorrentesCorrecao = locVlCorrentesCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                        End If
                        snpDespesaCorrecao.MoveNext()
                        If snpDespesaCorrecao.EOF Then
                            Exit Do
                        End If
                    Loop
                    snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(Of Byte)(locChave, False)
                End If
            End If

            ' Only when the query returned rows is the amount built. A non-zero locVlCalculo goes
            ' in a 19-wide field at position 111, with digit grouping and two decimals. A zero
            ' leaves the column blank.
            If Not snpDespesa.EOF Then
                Call MontaLinhaValor()
                If locVlCalculo <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
                End If
            End If
            supImprimeLinha(locLinha, "")

            ' Blanking the lower codes means the unit test below sees no previous unit, so no unit
            ' total is printed. The new-unit test sees a change, so the first unit of this organ
            ' gets its heading.
            locDepartamento = ""
            locUnidade = ""
            locFuncao = ""
            locPrograma = ""
            locSubprograma = 0
            locDestino = ""
            locProjetoAtividade = ""
            locSubprojSubativ = 0
            locNivel1 = ""
            locNivel2 = ""

        End If

        ' Reset again so the organ's correction sums are not carried into the unit line.
        locVlCapitalCorrecao = 0
        locVlCorrentesCorrecao = 0

        'Monta Linha da Unidade
        If locUnidade <> "" And locUnidade <> CStr(snpRelatorio("cdUnidade").Value) Then

            ' Reached only when the unit changed within the same organ, since an organ change has
            ' just blanked locUnidade. The department total, if any, is printed before the unit
            ' total.
            If glbUsaDepartamento And Val(locDepartamento) > 0 Then
                TotalDepartamento()
            End If

            TotalUnidade()

            ' The organ accumulators are kept here because the organ continues; only department
            ' and unit restart.
            locDepartamentoCorrentes = 0
            locDepartamentoCapital = 0
            locUnidadeCorrentes = 0
            locUnidadeCapital = 0

            'PULA PAGINA
            If Not glbSaltouPagina Then
                supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                ImprimeCabecalho()
            End If

        End If


        If locUnidade <> CStr(Me.snpRelatorio("cdUnidade").Value) Then

            ' The flag stays True while the unit line is built and is cleared right after it
            ' prints.
            locTotalUnidade = True

            'PULA PAGINA
            If glbSaltouPagina <> 0 Then
                ImprimeCabecalho()
            End If

            'Atribui espaços em branco à linha
            locLinha = VB6Methods.String6(132, " ")

            locUnidade = snpRelatorio("cdUnidade").Value

            'ÓRGÃO
            supMontaLinha(locLinha, VB6Methods.Format6(Me.snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 4)
            ' Builds the code line. The organ goes at position 4, a dot at 6 and the unit from 7,
            ' with 2 or 3 digits by mask. Organ 2, unit 15 and a 3-digit mask give "02.015".
            supMontaLinha(locLinha, ".", 1, "E", 6)
            supMontaLinha(locLinha, VB6Methods.Format6(Me.snpRelatorio("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 7)

            supImprimeLinha(locLinha, "")

            'Atribui espaços em branco à linha
            locLinha = VB6Methods.String6(132, " ")

            supMontaLinha(locLinha, funBuscaOrgaoUnidade(Me.snpRelatorio("cdOrgao").Value, Me.snpRelatorio("cdUnidade").Value, CType(Me.mskcdUG.Text, Integer), False), 40, "E", 4)


            'monta sql
            If CType(optOpcao(0), VB6OptionButton).Value = True Or CType(optOpcao(1), VB6OptionButton).Value = True Then
                glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, "
                If CType(optOpcao(0), VB6OptionButton).Value = True Then
                    glbSQL = glbSQL & " Sum(vlOrcado) AS Valor "
                ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
                    glbSQL = glbSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS Valor "
                End If
            ElseIf CType(optOpcao(2), VB6OptionButton).Value Then
                glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor "
            End If

            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa "
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Not CType(optOpcao(0), VB6OptionButton).Value Then
                glbSQL = glbSQL & " AND dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
            End If
            glbSQL = glbSQL & " AND cdOrgao = " & Me.snpRelatorio("cdOrgao").Value
            ' Unlike the organ query, the unit filter here always uses the current row's unit, not
            ' the screen field.
            glbSQL = glbSQL & " AND cdUnidade = " & Me.snpRelatorio("cdUnidade").Value

            'departamento
            If Val(mskcdDepartamento.Text) <> (If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) And glbUsaDepartamento Then
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
            End If

            glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, snpDespesa) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            'se for for orçado, calcula os valores das categorias econômicas '3 e 4
            If CType(optOpcao(0), VB6OptionButton).Value = True Then
                If Not snpDespesaCorrecao.EOF Then
                    VB6ArrayMethods.Erase6(locChave)
                    locChave = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                    ' Stops as soon as either the organ or the unit of the correction row differs
                    ' from the report row. Only corrections of this exact unit are summed.
                    Do Until snpRelatorio("cdOrgao").Value <> snpDespesaCorrecao("cdOrgao").Value Or _
                    snpRelatorio("cdUnidade").Value <> snpDespesaCorrecao("cdUnidade").Value
                        If snpDespesaCorrecao("cdCategoriaNivel1").Value = 4 Then
                            locVlCapitalCorrecao = locVlCapitalCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                        Else
                            locVlCorrentesCorrecao = locVlCorrentesCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                        End If
                        snpDespesaCorrecao.MoveNext()
                        If snpDespesaCorrecao.EOF Then
                            Exit Do
                        End If
                    Loop
                    snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(Of Byte)(locChave, False)
                End If
            End If

            If Not snpDespesa.EOF Then
                Call MontaLinhaValor()
                If locVlCalculo <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
                End If
            End If
            supImprimeLinha(locLinha, "")

            locTotalUnidade = False
            ' The query recordset is closed once its amount has been placed on the line.
            Me.snpDespesa.Close()

            ' Clearing locDepartamento makes its Val 0. The department-total block below is
            ' therefore skipped, while the new-department test still fires for the unit's first
            ' department.
            locDepartamento = ""
            locFuncao = ""
            locPrograma = ""
            locSubprograma = 0
            locDestino = ""
            locProjetoAtividade = ""
            locSubprojSubativ = 0
            locNivel1 = ""
            locNivel2 = ""

        End If

        'display do departamento
        If glbUsaDepartamento And Val(locDepartamento) > 0 Then

            ' Runs only when departments are used and a positive department was already printed.
            ' After an organ or unit change this is false, because locDepartamento was blanked.
            locVlCapitalCorrecao = 0
            locVlCorrentesCorrecao = 0

            If locDepartamento <> "" And locDepartamento <> CStr(snpRelatorio("cdDepartamento").Value) Then
                TotalDepartamento()

                ' Only the department accumulators restart; unit and organ keep summing.
                locDepartamentoCorrentes = 0
                locDepartamentoCapital = 0

                'PULA PAGINA
                If Not glbSaltouPagina Then
                    supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                    ImprimeCabecalho()
                End If

            End If
        End If

        ' A heading is printed only for a changed code greater than zero. Rows with department 0
        ' get no department block and keep no department sums.
        If locDepartamento <> CStr(Me.snpRelatorio("cdDepartamento").Value) And snpRelatorio("cdDepartamento").Value > 0 Then

            locTotalDepartamento = True

            'PULA PAGINA
            If glbSaltouPagina <> 0 Then
                ImprimeCabecalho()
            End If

            'Atribui espaços em branco à linha
            locLinha = VB6Methods.String6(132, " ")

            locDepartamento = snpRelatorio("cdDepartamento").Value

            'ÓRGÃO
            supMontaLinha(locLinha, VB6Methods.Format6(Me.snpRelatorio("cdOrgao").Value, "00", 0, 0), 2, "D", 4)
            ' The dots and the department position shift with the unit mask width. With a 3-digit
            ' unit and a 4-digit department, the unit sits at 7 to 9, the dot at 10 and the
            ' department from 11, giving "02.015.0003".
            supMontaLinha(locLinha, ".", 1, "E", 6)
            supMontaLinha(locLinha, VB6Methods.Format6(Me.snpRelatorio("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 7)
            supMontaLinha(locLinha, ".", 1, "E", 7 + glbTamMascaraUnidade)
            supMontaLinha(locLinha, VB6Methods.Format6(Me.snpRelatorio("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "D", 8 + glbTamMascaraUnidade)

            supImprimeLinha(locLinha, "")

            'Atribui espaços em branco à linha
            locLinha = VB6Methods.String6(132, " ")

            supMontaLinha(locLinha, funBuscaOrgaoUnidadeDepartamento(Me.snpRelatorio("cdOrgao").Value, Me.snpRelatorio("cdUnidade").Value, Me.snpRelatorio("cdDepartamento").Value, CType(Me.mskcdUG.Text, Integer), False), 40, "E", 4)

            If CType(optOpcao(0), VB6OptionButton).Value = True Or CType(optOpcao(1), VB6OptionButton).Value = True Then
                glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, "
                If CType(optOpcao(0), VB6OptionButton).Value = True Then
                    glbSQL = glbSQL & " Sum(vlOrcado) AS Valor "
                ElseIf CType(optOpcao(1), VB6OptionButton).Value = True Then
                    glbSQL = glbSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) AS Valor "
                End If
            ElseIf CType(optOpcao(2), VB6OptionButton).Value Then
                glbSQL = "SELECT IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1) AS cdCategoriaNivel1, Sum(vlEmpenhado) - Sum(vlAnulado) AS Valor "
            End If

            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa "
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Not CType(optOpcao(0), VB6OptionButton).Value Then
                glbSQL = glbSQL & " AND dtMesMovimento Between 1 And " & Val(mskdtMesFinal.Text)
            End If
            glbSQL = glbSQL & " AND cdOrgao = " & Me.snpRelatorio("cdOrgao").Value
            glbSQL = glbSQL & " AND cdUnidade = " & Me.snpRelatorio("cdUnidade").Value
            ' All three codes come from the current row, so the amount covers exactly this
            ' department.
            glbSQL = glbSQL & " AND cdDepartamento = " & Me.snpRelatorio("cdDepartamento").Value
            glbSQL = glbSQL & " GROUP BY IIF(Despesa.cdCategoriaNivel1 IN (7,9), 3, Despesa.cdCategoriaNivel1)"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, TipoRecordset), glbPlataforma, snpDespesa) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            'se for for orçado, calcula os valores das categorias econômicas '3 e 4
            If CType(optOpcao(0), VB6OptionButton).Value = True Then
                If Not snpDespesaCorrecao.EOF Then
                    VB6ArrayMethods.Erase6(locChave)
                    locChave = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                    ' The correction scan here ends when any of the organ, unit or department
                    ' codes differs from the report row.
                    Do Until snpRelatorio("cdOrgao").Value <> snpDespesaCorrecao("cdOrgao").Value Or _
                    snpRelatorio("cdUnidade").Value <> snpDespesaCorrecao("cdUnidade").Value Or snpRelatorio("cdDepartamento").Value <> snpDespesaCorrecao("cdDepartamento").Value
                        If snpDespesaCorrecao("cdCategoriaNivel1").Value = 4 Then
                            locVlCapitalCorrecao = locVlCapitalCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                        Else
                            locVlCorrentesCorrecao = locVlCorrentesCorrecao + (If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                        End If
                        snpDespesaCorrecao.MoveNext()
                        If snpDespesaCorrecao.EOF Then
                            Exit Do
                        End If
                    Loop
                    snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(Of Byte)(locChave, False)
                End If
            End If

            If Not snpDespesa.EOF Then
                Call MontaLinhaValor()
                If locVlCalculo <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
                End If
            End If
            supImprimeLinha(locLinha, "")

            ' Clears the flag and closes the query, as in the unit block.
            locTotalDepartamento = False
            Me.snpDespesa.Close()

            ' Blanks the lower-level codes so the next department starts its detail lines from a
            ' clean state.
            locFuncao = ""
            locPrograma = ""
            locSubprograma = 0
            locDestino = ""
            locProjetoAtividade = ""
            locSubprojSubativ = 0
            locNivel1 = ""
            locNivel2 = ""

        End If

    End Sub

#End Region
#End Region

End Class
