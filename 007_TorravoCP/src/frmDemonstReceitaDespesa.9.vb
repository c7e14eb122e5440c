' Handles the toolbar print command for the revenue and expense statement. It checks that printing
' is allowed, logs the consultation and reads layout settings from ConfiguracaoRelatorio. It then
' builds and opens an expense recordset (snpDespesa) and, without revenue deduction, a revenue
' recordset (snpRelatorio), according to the selected option: 0 uses budgeted values, 1 the
' updated budget up to the final month, and 2 committed and collected amounts between the initial
' and final months. Option 0 also opens revenue and expense correction recordsets. When the
' Year(glbDtMovimento) test passes and the UG code is below 9000 or the intra box is checked, each
' query gains a computed Tipo column and is sorted by it first. If data exists, ImprimeRelatorio
' is called, and a shared exit block resets the pointer, closes the recordsets and clears the
' form.
Imports VBLibrary.VB6
Imports VBLibrary.VBMaskedEditBox
Imports SULibrary.modSULIB
Imports SULibrary.modSUMENSAGEM
Imports SULibrary.modSUTOOLBARICON
Imports SULibrary.modSUCTRLARVORE
Imports SULibrary.modSUSQL
Imports SULibrary.modSUSCREEN
Imports SULibrary.modSUIMPORTACAO
Imports SULibrary.modSUFORM
Imports SULibrary.modSUGRID
Imports SULibrary.modSUDATAGRID
Imports SULibrary.modSUCONSISTENCIA
Imports SULibrary.modSUDATE
Imports SULibrary.modSUSTRING
Imports VBLibrary.VB6Support
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDemonstReceitaDespesa
	Inherits SUControls.SUForm

    ''' <summary>
    ''' Results are not returned but left in module-level recordsets, loc fields and glb globals, so
    ''' ImprimeRelatorio is called only after every one of them has been filled for the chosen
    ''' option.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ' Until the handler switch below, any error goes to TrataErro, which shows the translated
        ' message plus the failing line when Erl reports one.
        On Error GoTo TrataErro

        ' Lets pending window messages be processed before the long-running work begins.
        Call VBLibrary.VB6Methods.DoEvents6()

        'Inclui o Código da UG de Criação.
        If mskcdUG.Text = "" Then mskcdUG.Text = glbCdUgCriacao
        ' From here on, errors go to TrataErroDialogCanceled, which skips missing-item errors and
        ' lets supVerificaErro choose between retrying and leaving.
        On Error GoTo TrataErroDialogCanceled

        ' If printing is not allowed, the sub leaves before any log entry, query or change to the
        ' UI.
        If Not funPodeImprimir() Then Exit Sub

        'Preenche a Glb de Função
        glbFuncao = Me.Caption

        'Preeenche a Glb de Serviço
        If optOpcao(0).Value Then
            ' glbServico records which option produced the report; it is written to the
            ' consultation log just below.
            glbServico = "Relatório: " & "Opção Orçamento"
        ElseIf optOpcao(1).Value Then
            glbServico = "Relatório: " & "Opção Orçamento Atualizado"
        Else
            ' For the monthly option the text names the range: initial 03 and final 05 give
            ' "Relatório: mês 03 a 05", while equal months give "Relatório: mês 03 " with a
            ' trailing space instead of a range.
            glbServico = "Relatório: " & "mês " & mskdtMesInicial.Text & If(mskdtMesFinal.Text = mskdtMesInicial.Text, " ", " a " & mskdtMesFinal.Text)
        End If

        'INCLUI LOG DE CONSULTA
        If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then Exit Sub

        ' Reads this report's layout settings, with loccdRelatorio concatenated directly into the
        ' WHERE clause.
        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        glbSQL = glbSQL & "WHERE cdRelatorio = " & loccdRelatorio

        ' The comparison is exact, trailing space included. Only a match reads from the
        ' glbDatabaseCP pair; every other value reads from glbDatabase.
        If SISTEMA_ENTRADA = "IAcetil " Then
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC,
                                  TipoRecordset.Forward, glbPlataforma, snpConfiguracaoRelatorio) Then Exit Sub
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC,
                                  TipoRecordset.Forward, glbPlataforma, snpConfiguracaoRelatorio) Then Exit Sub
        End If

        ' With no configuration row, the loc layout fields keep whatever values they held before
        ' this call.
        If Not snpConfiguracaoRelatorio.EOF Then
            locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
            locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
            locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
            locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
            ' The footer flag becomes "S" only when idRodape is exactly 1; any other value gives
            ' "N".
            locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
            locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
            locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
        End If

        ' The recordset is closed at once because every needed value has already been copied into
        ' loc fields.
        snpConfiguracaoRelatorio.Close()

        ' The Imprime button is disabled before the slow queries, so a second click cannot start
        ' another run while this one is working.
        Me.sbbButtonBar.ButtonEnabled("Imprime") = False
        ' 11 is the VB6 hourglass pointer; the exit block sets it back to 0, the default pointer.
        VisualBasic6_Support.Screen6.MousePointer = 11

        ' With revenue deduction in use, MontaSQLReceita is called before the option queries, and
        ' the revenue queries below that fill snpRelatorio are then skipped.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            Call MontaSQLReceita()
        End If

        ' Options 0 and 1 share one expense query shape and differ only in the summed column and
        ' the month filter.
        If optOpcao(0).Value Or optOpcao(1).Value Then

            locSQL = "SELECT cdCategoriaNivel1, cdCategoriaNivel2,"

            ' Tipo splits expense categories 3 and 4 by whether level 3 equals 91. Category 3 with
            ' level 3 = 91 gives Tipo 4, category 4 with level 3 = 20 gives Tipo 5, and any other
            ' category keeps its own number. The SELECT, GROUP BY and ORDER BY copies must use the
            ' same condition and expression, or the query no longer groups and sorts by the column
            ' it returns.
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 <> 91, 3,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 = 91, 4,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 <> 91, 5,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 = 91, 6,"
                locSQL = locSQL & " Despesa.cdCategoriaNivel1)))) AS Tipo,"
            End If

            If optOpcao(0).Value = True Then
                locSQL = locSQL & " SUM(vlOrcado) As vlDespesa"

            ElseIf optOpcao(1).Value = True Then
                ' The updated budget per group is orcado + suplementado + crédito especial +
                ' crédito extraordinário − redução; for example 1000 + 200 + 50 + 0 − 100 = 1150.
                locSQL = locSQL & " SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord - vlReducao) As vlDespesa"
            End If

            locSQL = locSQL & " FROM Despesa, SaldoDespesa"
            locSQL = locSQL & " WHERE Despesa.cdDespesa = saldoDespesa.cdDespesa"
            locSQL = locSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

            ' Only the updated-budget option limits months, taking every movement month up to the
            ' final one. Option 0 sums all months.
            If optOpcao(1).Value Then
                locSQL = locSQL & " AND dtMesMovimento <= " & Val(mskdtMesFinal.Text)
            End If

            ' For UG codes of 9000 and above without the intra box, rows with level-3 code 91 are
            ' dropped instead of being split into their own Tipo. This is the exact negation of
            ' the Tipo condition within the year test.
            If Year(glbDtMovimento) >= 2007 Then
                If Val(mskcdUG.Text) >= 9000 And chkIntra.Value <> vbChecked Then
                    locSQL = locSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                End If
            End If

            ' When the view is not consolidated, inGrupoUnidadeGestora is appended verbatim after
            ' IN, so it must already be a parenthesised SQL list.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                locSQL = locSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' Grouping by Tipo as well as levels 1 and 2 gives one sum per level-2 category inside
            ' each Tipo.
            locSQL = locSQL & " GROUP BY "
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 <> 91, 3,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 = 91, 4,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 <> 91, 5,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 = 91, 6,"
                locSQL = locSQL & " Despesa.cdCategoriaNivel1)))),"
            End If
            locSQL = locSQL & " cdCategoriaNivel1, cdCategoriaNivel2"

            ' Rows are sorted by Tipo first when that column exists, then by levels 1 and 2.
            locSQL = locSQL & " ORDER BY "
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 <> 91, 3,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 = 91, 4,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 <> 91, 5,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 = 91, 6,"
                locSQL = locSQL & " Despesa.cdCategoriaNivel1)))),"
            End If
            locSQL = locSQL & " cdCategoriaNivel1, cdCategoriaNivel2"

            ' Expense rows for options 0 and 1 come from the movement database; a failed open ends
            ' the sub here.
            If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward, glbPlataforma, snpDespesa) Then Exit Sub

            ' The revenue side is built in this routine only without deduction. In the deduction
            ' mode, snpRelatorio is not opened in this branch.
            If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then

                'Faz a Union com as receitas gerais (Ordinarias, Vinculadas e Transferências Constitucionais)
                glbSQL = "SELECT Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora,"

                ' Revenue Tipo maps category 7 to 2, 2 to 3 and 8 to 4, and leaves 1 as 1. As a
                ' result, category 7 rows sort between categories 1 and 2.
                If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                    glbSQL = glbSQL & " Receita.cdCategoriaNivel1))) AS Tipo, "
                End If

                glbSQL = glbSQL & " SUM(vlReceitaPrevista) As vlReceita FROM Receita, SaldoReceita "
                glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
                ' The first UNION part takes only rows with idContaRedutora = 1. The second part
                ' takes idContaRedutora = 2 with the same joins and month and group filters, but
                ' without the category list.
                glbSQL = glbSQL & " AND Receita.idContaRedutora = 1"

                If optOpcao(1).Value Then
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskdtMesFinal.Text)
                End If

                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                    ' When the year and UG test passes, categories 7 and 8 are read along with 1
                    ' and 2; otherwise only 1 and 2 are read.
                    glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN(1,2,7,8) "
                Else
                    glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN(1,2)"
                End If

                glbSQL = glbSQL & " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora "

                ' UNION removes identical rows, but since each part carries its own
                ' idContaRedutora value, rows from the two parts never coincide and both sets of
                ' sums survive.
                glbSQL = glbSQL & " UNION SELECT Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora, "

                If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                    glbSQL = glbSQL & " Receita.cdCategoriaNivel1))) AS Tipo, "
                End If

                ' Options 0 and 1 both sum the forecast; the updated-budget option adds the month
                ' cutoff just below.
                glbSQL = glbSQL & " SUM(vlReceitaPrevista) As vlReceita FROM Receita, SaldoReceita "
                glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
                glbSQL = glbSQL & " AND Receita.idContaRedutora = 2 "

                If optOpcao(1).Value Then
                    glbSQL = glbSQL & " AND dtMesMovimento <= " & Val(mskdtMesFinal.Text)
                End If
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                glbSQL = glbSQL & " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora "

                ' The ORDER BY closes the whole UNION. Platform 3 gets unqualified column names,
                ' and the other platforms keep the Receita prefix. idContaRedutora comes before
                ' level 2, so within each level-1 group the account 1 rows precede the account 2
                ' rows.
                If glbPlataforma = 3 Then
                    glbSQL = glbSQL & "ORDER BY "
                    If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                        glbSQL = glbSQL & " Receita.cdCategoriaNivel1))), "
                    End If
                    glbSQL = glbSQL & " cdCategoriaNivel1, idContaRedutora, cdCategoriaNivel2"
                Else
                    glbSQL = glbSQL & "ORDER BY "
                    If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                        glbSQL = glbSQL & " Receita.cdCategoriaNivel1))), "
                    End If
                    glbSQL = glbSQL & " Receita.cdCategoriaNivel1, idContaRedutora, Receita.cdCategoriaNivel2"
                End If

                ' The revenue union becomes snpRelatorio, which is checked for emptiness together
                ' with snpDespesa before printing.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward, glbPlataforma, snpRelatorio) Then Exit Sub

            End If

        ElseIf optOpcao(2).Value Then

            ' Option 2 reports executed amounts for the chosen month range instead of budget
            ' figures.
            locSQL = "SELECT Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2,"
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 <> 91, 3,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 = 91, 4,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 <> 91, 5,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 = 91, 6,"
                locSQL = locSQL & " Despesa.cdCategoriaNivel1)))) AS Tipo,"
            End If
            ' The executed expense is committed minus annulled per group; for example 500
            ' committed and 30 annulled give 470.
            locSQL = locSQL & " SUM(vlEmpenhado) - SUM(vlAnulado) As vlDespesa"
            locSQL = locSQL & " FROM Despesa, SaldoDespesa"
            locSQL = locSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            ' Val turns the masked month texts into numbers, so "03" and "05" become the inclusive
            ' range 3 to 5.
            locSQL = locSQL & " AND dtMesMovimento between " & Val(mskdtMesInicial.Text) & " And " & Val(mskdtMesFinal.Text)
            ' Rows where both amounts are zero are left out, so groups made only of zeros do not
            ' appear.
            locSQL = locSQL & " AND (vlEmpenhado <> 0 or vlAnulado <> 0)"
            ' Expense categories 7 and 9 are excluded only in this option.
            locSQL = locSQL & " AND Despesa.cdCategoriaNivel1 <> 7 And Despesa.cdCategoriaNivel1 <> 9"
            locSQL = locSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

            If Year(glbDtMovimento) >= 2007 Then
                If Val(mskcdUG.Text) >= 9000 And chkIntra.Value <> vbChecked Then
                    locSQL = locSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                End If
            End If

            If Not clsGrupoUnidadeGestora.Consolidado Then
                locSQL = locSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            locSQL = locSQL & " GROUP BY "
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 <> 91, 3,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 = 91, 4,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 <> 91, 5,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 = 91, 6,"
                locSQL = locSQL & " Despesa.cdCategoriaNivel1)))),"
            End If
            locSQL = locSQL & " cdCategoriaNivel1, cdCategoriaNivel2"

            locSQL = locSQL & " ORDER BY "
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 <> 91, 3,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 = 91, 4,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 <> 91, 5,"
                locSQL = locSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 = 91, 6,"
                locSQL = locSQL & " Despesa.cdCategoriaNivel1)))),"
            End If
            locSQL = locSQL & " cdCategoriaNivel1, cdCategoriaNivel2"

            If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward, glbPlataforma, snpDespesa) Then Exit Sub

            ' As in options 0 and 1, the revenue recordset is built here only when deduction is
            ' not used.
            If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then

                glbSQL = "SELECT Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora,"
                If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                    glbSQL = glbSQL & " Receita.cdCategoriaNivel1))) AS Tipo, "
                End If
                ' Collected revenue takes the place of the forecast here, using the same split
                ' into account 1 and account 2 as in options 0 and 1.
                glbSQL = glbSQL & " SUM(vlReceitaArrecadada) As vlReceita FROM Receita, SaldoReceita "
                glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                glbSQL = glbSQL & " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & " And " & Val(mskdtMesFinal.Text)
                glbSQL = glbSQL & " And vlReceitaArrecadada <> 0 "
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
                glbSQL = glbSQL & " AND Receita.idContaRedutora = 1 "

                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                    glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN(1,2,7,8) "
                Else
                    glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN(1,2)"
                End If

                glbSQL = glbSQL & " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora "

                glbSQL = glbSQL & " UNION SELECT Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora, "
                If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                    glbSQL = glbSQL & " Receita.cdCategoriaNivel1))) AS Tipo, "
                End If
                glbSQL = glbSQL & "SUM(vlReceitaArrecadada) As vlReceita FROM Receita, SaldoReceita "
                glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita"
                glbSQL = glbSQL & " AND dtMesMovimento Between " & Val(mskdtMesInicial.Text) & " And " & Val(mskdtMesFinal.Text)
                glbSQL = glbSQL & " And vlReceitaArrecadada <> 0 "
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
                glbSQL = glbSQL & " AND Receita.idContaRedutora = 2 "

                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN" & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                glbSQL = glbSQL & " GROUP BY Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2, idContaRedutora "

                If glbPlataforma = 3 Then
                    glbSQL = glbSQL & "ORDER BY "
                    If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                        glbSQL = glbSQL & " Receita.cdCategoriaNivel1))), "
                    End If
                    glbSQL = glbSQL & " cdCategoriaNivel1, idContaRedutora, cdCategoriaNivel2"
                Else
                    glbSQL = glbSQL & "ORDER BY "
                    If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                        glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                        glbSQL = glbSQL & " Receita.cdCategoriaNivel1))), "
                    End If
                    glbSQL = glbSQL & " Receita.cdCategoriaNivel1, idContaRedutora, Receita.cdCategoriaNivel2"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward, glbPlataforma, snpRelatorio) Then Exit Sub

            End If

        End If

        ' locSnpDespesa is only ever set to True, and only when expense rows exist. An empty
        ' result leaves its earlier value unchanged.
        If snpDespesa.EOF = False Then locSnpDespesa = True

        ' Only option 0 needs the correction recordsets, and cleanup closes them under the same
        ' test.
        If optOpcao(0).Value Then

            glbSQL = "SELECT cdCategoriaNivel1, cdCategoriaNivel2, idContaRedutora, "
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                glbSQL = glbSQL & " Receita.cdCategoriaNivel1))) AS Tipo, "
            End If
            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                ' With deduction, the sign of each movement comes from the
                ' locPrevisao.SqlReceitaAtualizada condition: matching rows add and all others
                ' subtract.
                glbSQL = glbSQL & "SUM(IIF(" & locPrevisao.SqlReceitaAtualizada & ", vlMovimento, vlMovimento *-1)) AS vlCorrecao "
            Else
                ' Without deduction, history codes below 553 add and the rest subtract. A movement
                ' of 100 under code 552 adds 100; under 553 it subtracts 100.
                glbSQL = glbSQL & "SUM(IIF(cdHistoricoSistema < 553, vlMovimento, vlMovimento *-1)) AS vlCorrecao "
            End If
            glbSQL = glbSQL & " FROM Receita, Movimento "
            glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
            glbSQL = glbSQL & " AND Receita.cdReceita = Movimento.cdReceita "

            'Correções - Reestimativa ou Reestimativa de Dedução de Receita
            glbSQL = glbSQL & " AND (" & locPrevisao.SqlReestimativa
            'Exclui Reestimativa de Dedução de Receita de Correção e de Estorno
            glbSQL = glbSQL & " AND NOT (" & locPrevisao.SqlReestimativaDeducaoCorrecao & " OR " & locPrevisao.SqlReestimativaDeducaoCorrecaoEstorno & "))"
            ' Only account 1 rows feed this first part. The parentheses opened with the reestimate
            ' conditions are all closed before this filter.
            glbSQL = glbSQL & " AND Receita.idContaRedutora = 1"

            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN(1,2,7,8) "
            Else
                glbSQL = glbSQL & " AND Receita.cdCategoriaNivel1 IN(1,2)"
            End If

            glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2, idContaRedutora "

            ' Without deduction, a second UNION part adds the corrections posted to account 2
            ' under history codes 551 to 553, with its own sign rule.
            If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then

                'Pega as correções lançadas pelo contas redutoras
                glbSQL = glbSQL & " UNION SELECT cdCategoriaNivel1, cdCategoriaNivel2, idContaRedutora, "
                If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                    glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                    glbSQL = glbSQL & " Receita.cdCategoriaNivel1))) AS Tipo, "
                End If
                ' In this part only code 552 subtracts, while 551 and 553 add. A movement of 100
                ' under 552 counts as −100, and under 553 as +100.
                glbSQL = glbSQL & " SUM(IIF(cdHistoricoSistema <> 552, vlMovimento, vlMovimento *-1)) AS vlCorrecao "
                glbSQL = glbSQL & " FROM Receita, Movimento "
                glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora "
                glbSQL = glbSQL & " AND Receita.cdReceita = Movimento.cdReceita "

                'Correções - Inclusão, Supressão ou Reestimativa de Dedução de Receita
                glbSQL = glbSQL & " AND cdHistoricoSistema IN (551, 552, 553) "

                If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                    glbSQL = glbSQL & " AND Receita.idContaRedutora = 2"
                End If

                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2, idContaRedutora "

            End If
            ' One ORDER BY applies to the whole UNION, using the same Tipo-first order as the
            ' revenue recordset.
            glbSQL = glbSQL & " ORDER BY "
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 7, 2, "
                glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 2, 3, "
                glbSQL = glbSQL & " IIF(Receita.cdCategoriaNivel1 = 8, 4, "
                glbSQL = glbSQL & " Receita.cdCategoriaNivel1))), "
            End If
            glbSQL = glbSQL & " cdCategoriaNivel1, idContaRedutora, cdCategoriaNivel2"

            ' Revenue corrections for option 0 go to snpReceitaCorrecao.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward, glbPlataforma, snpReceitaCorrecao) Then Exit Sub

            ' Expense corrections sum movements under history codes 551 to 553 per Tipo and
            ' category, with no sign rule, and go into snpDespesaCorrecao.
            glbSQL = "SELECT cdCategoriaNivel1, cdCategoriaNivel2, "
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 <> 91, 3,"
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 = 91, 4,"
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 <> 91, 5,"
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 = 91, 6,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel1)))) AS Tipo,"
            End If
            glbSQL = glbSQL & " SUM(vlMovimento) AS vlCorrecao "
            glbSQL = glbSQL & " FROM Despesa, Movimento "
            glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora "
            glbSQL = glbSQL & " AND Despesa.cdDespesa = Movimento.cdDespesa "

            'Correções - Inclusão, Supressão ou Reestimativa de Dedução de Receita
            glbSQL = glbSQL & " AND cdHistoricoSistema IN (551, 552, 553) "

            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Year(glbDtMovimento) >= 2007 Then
                ' This is the negation of the Tipo condition, so rows with level-3 code 91 are
                ' dropped exactly when no Tipo column is built.
                If Not (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                End If
            End If

            glbSQL = glbSQL & " GROUP BY "
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 <> 91, 3,"
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 = 91, 4,"
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 <> 91, 5,"
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 = 91, 6,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel1)))),"
            End If
            glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2"

            glbSQL = glbSQL & " ORDER BY "
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 <> 91, 3,"
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 3 And Despesa.cdCategoriaNivel3 = 91, 4,"
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 <> 91, 5,"
                glbSQL = glbSQL & " IIF(Despesa.cdCategoriaNivel1 = 4 And Despesa.cdCategoriaNivel3 = 91, 6,"
                glbSQL = glbSQL & " Despesa.cdCategoriaNivel1)))),"
            End If
            glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward, glbPlataforma, snpDespesaCorrecao) Then Exit Sub

        End If

        ' The report is skipped only when both the revenue and the expense recordsets are empty;
        ' one non-empty side is enough to print. The no-data path still passes through the shared
        ' cleanup.
        If snpRelatorio.EOF And snpDespesa.EOF Then
            Call supSMsgBox("Não existem registros a serem impressos!", vbExclamation)
            GoTo Exit_sbbButtonBar_Imprime
        End If

        'Chama a sub de impressão
        Call ImprimeRelatorio()

' Shared exit, reached after printing or after the no-data message.
Exit_sbbButtonBar_Imprime:

        VisualBasic6_Support.Screen6.MousePointer = 0

        ' Both main recordsets are closed on every normal exit, whichever option ran.
        snpRelatorio.Close()
        snpDespesa.Close()

        ' The correction recordsets are opened only for option 0, so closing them is guarded by
        ' the same test.
        If optOpcao(0).Value Then
            snpReceitaCorrecao.Close()
            snpDespesaCorrecao.Close()
        End If

        ' supLimpaForm(Me) runs last, after all recordsets are closed.
        Call supLimpaForm(Me)

        Exit Sub

' Resume Next continues with the statement after the one that raised the error, so a missing field
' or index only skips that statement.
TrataErroDialogCanceled:
        '3265 - Item nao encontrado na collection
        '3011 - Não há indice primario com esse nome
        If Err.Number = 3265 Or Err.Number = 3011 Then Resume Next

        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and
        ' cancel or any other result leaves the sub directly from the handler.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case vbCancel
                Exit Sub

            Case Else
                Exit Sub

        End Select

' Only errors raised before the handler switch near the top come here. The message includes the
' line number when Erl is greater than 0.
TrataErro:
        Call supSMsgBox("O seguinte erro aconteceu na Sub: sbbButtonBar_Imprime" & vbNewLine & vbNewLine & vbNewLine & _
                        supRetornaErroTraduzido(Err(), True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), _
                        vbCritical _
                       )

    End Sub

End Class
