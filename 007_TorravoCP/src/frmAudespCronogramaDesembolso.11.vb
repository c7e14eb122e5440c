' Builds the summarised disbursement-schedule report in an Excel sheet. It picks one of four
' layouts from the optOpcao buttons: fixed initial budget, released amount, budget against
' released by expense group, or committed/reserved/available balances. Each layout builds one main
' SQL statement from the form's filters (unit group, funding source, aplicação, expense group,
' órgão, unidade, departamento and month range), opens it into snpRelatorio and walks the rows in
' funding-source order. It prints a heading when the source changes, a detail row per record and
' subtotal rows on each break. The last two layouts run extra per-row queries for released or
' available amounts. Running totals live in form-level fields, and locLinhaXLS and
' locLinhaAtualXLS track the sheet row and the lines used on the current page for
' subVerificaQuebraDePagina.
#Region " Option & Imports "

Option Explicit On
Imports System.Environment
Imports Microsoft.Office.Interop.Excel
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports System.IO.Directory
Imports GARMETIX.Financeira.Aplicacao.Service.UnidadeGestora

#End Region

#Region " CLASS DECLARATION "
Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUForm
#Region " METHODS "

    ''' <summary>
    ''' Writes the summary body of the report below a freshly started page and header. snpRelatorio
    ''' must be open on entry because it is closed first and then reused for the main query. The
    ''' method reads form-level state set outside it (locLinhaXLS, locFonte, locTodasFonteRecurso,
    ''' locTodosCodigosAplicacao, glfCdConta* account codes). If the main query fails, options 0 and
    ''' 1 leave through Exit Sub right after the header, and options 2 and 3 skip their body.
    ''' </summary>
    Private Sub subImprimeResumo()
        'Rotina para detalhair no relatório os registros de cronograma resumidamente 
        Dim locvlTemp As Decimal
        ' Holds, in the balances layout only, the sum of fixed-budget saldos for one expense
        ' group. It is opened and closed on every pass of the inner group loop.
        Dim locSnpTemp As DAORecordset
        ' Holds, in the balances layout only, the available saldo per expense group for the
        ' current source and aplicação. It is closed after its loop or when an inner query fails.
        Dim locSnpTemp2 As DAORecordset

        '|  Fecha o snapShot.
        snpRelatorio.Close()

        'Coluna final do relatorio - *************************************** ********************************************
        locColunaFinal = 6
        ' The fixed-initial layout has no sixth column, so the final column drops to 5 for option
        ' 0 and stays 6 for the others.
        If optOpcao(0).Value = True Then
            locColunaFinal = 5
        End If
        '********************************************* ********************************************

        '|  Imprime o relatório de acordo com o código de Fonte de Recurso selecionado.
        locResumo = True
        ' Every accumulator is zeroed so that amounts from an earlier run do not leak into this
        ' report. With loccdFonteRecurso at 0, the first record counts as a new funding source
        ' unless its own code is 0.
        locvlFonte = 0
        loccdFonteRecurso = 0
        locvlTotalFonte = 0
        locLinhaAtualXLS = 0
        locVlOrcado = 0
        locvlLiberado = 0
        locvlTotalOrcado = 0
        locvlTotalLiberado = 0
        ' These per-aplicação accumulators serve the expense-group layout. Being locals, they
        ' start at zero on every call, unlike the form-level totals above.
        Dim locVlOrcadoAplicacao As Decimal = 0
        Dim locvlLiberadoAplicacao As Decimal = 0

        'LINHA_MODIFICADA 231639 início
        LocCdAplicacao = locTodosCodigosAplicacao
        ''LINHA_MODIFICADA FIM
        locvlTotalEmpenhadoUG = 0
        ' Per-unit balance totals start at zero here and are cleared again after each unit's total
        ' row in the balances layout.
        locvlTotalReservadoUG = 0
        locvlTotalDisponivelUG = 0

        ' The page and header are written before any query runs, so an empty result or a failed
        ' query still leaves a page that carries the header.
        supXLSNovaPagina(locLinhaXLS)
        subImprimeCabecalho()
        'Monta SQL

        If optOpcao(0).Value = True Or optOpcao(1).Value = True Then

            ' Options 0 and 1 share the printing loop below and differ only in their SQL. Option 0
            ' sums vlOrcado from the budget tables, while option 1 sums debits minus credits of
            ' the fixação-inicial account in the schedule view.
            If optOpcao(0).Value = True Then
                '|  Fixado Inicial.
                glbSQL = "SELECT Despesa.cdFonteRecurso, Despesa.cdAplicacao, "
                ' Sums the budgeted amount per funding source and aplicação. This query has no
                ' month range, so the whole budget is read whatever months the form shows.
                glbSQL = glbSQL & " SUM(vlOrcado) AS vlFixado"
                glbSQL = glbSQL & " FROM Despesa, SaldoDespesa "
                glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
                ' The two tables are joined on both the expense code and the unit code, so each
                ' balance row pairs only with the expense of its own unit.
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                'Grupo de Unidades Gestoras
                '|  Executa a pesquisa para todas as Unidades Gestoras do grupo.
                If Not clsGrupoUnidadeGestora.Consolidado Then glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                'Fonte de Recurso
                If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                    ' Val turns the masked text into a number, and the filter is added only when
                    ' that number differs from the all-sources value in locTodasFonteRecurso.
                    ' Example: text "01" gives 1, which appends "AND Despesa.cdFonteRecurso = 1".
                    glbSQL = glbSQL & " AND Despesa.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                End If

                'Aplicação 
                If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                    ' The test reads the typed aplicação code, but the value put into the SQL is
                    ' glfIdCodigoAplicacao, the aplicação id kept by the form.
                    glbSQL = glbSQL & " AND Despesa.cdAplicacao = " & Val(glfIdCodigoAplicacao)
                End If

                'Grupo de Despesa
                If Not cmbGrupoDespesa.ListIndex = 0 Then glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel2 = " & If(cmbGrupoDespesa.ListIndex = 8, 9, cmbGrupoDespesa.ListIndex)

                'Classificações Institucionais, se informado.
                If chkClassifInstitucional.Value = 1 Then
                    ' The expense-group line above maps the combo index straight to the group
                    ' code, except index 8, which becomes 9; index 0 adds no filter at all.
                    ' Example: index 3 gives "= 3" and index 8 gives "= 9". For órgão, both 0 and
                    ' 99 mean no filter, and since Val of blank text is 0, an empty box skips it
                    ' too. Example: "07" appends "cdOrgao = 7".
                    If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskCdOrgao.Text)
                    End If
                    ' The unidade filter uses the same 0/99 rule and is independent of the órgão
                    ' test, so a unidade can be filtered without an órgão.
                    If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                    End If
                    '' novo 16 10 2019
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        ' A typed departamento only filters when the schedule is set to work per
                        ' órgão, unidade and departamento; under any other glbidUtilizaCronograma
                        ' setting it is ignored.
                        If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    End If
                End If

                'Agrupamento.
                '|  Realiza a pesquisa para todos os códigos de Fonte de Recurso.
                glbSQL = glbSQL & " GROUP BY Despesa.cdFonteRecurso, Despesa.cdAplicacao"

                'Ordenação.
                glbSQL = glbSQL & " ORDER BY Despesa.cdFonteRecurso, Despesa.cdAplicacao"
            ElseIf optOpcao(1).Value = True Then
                '|  Liberada
                glbSQL = "SELECT DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao,"
                ' The released amount is debit minus credit of the schedule-view rows for the
                ' fixação-inicial account, limited to account type 'A' and the chosen months.
                ' Example: debits of 500 and credits of 120 in the range give vlFixado 380.
                glbSQL = glbSQL & " SUM(vlDebito - vlCredito) AS vlFixado"
                glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil "
                glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = ContaContabil.cdContaContabil "
                ' BETWEEN includes both ends, so the start and end months both count. Val turns
                ' blank boxes into 0.
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaFixacaoInicial
                glbSQL = glbSQL & " AND ContaContabil.idTipoConta = 'A'"

                'Grupo de Unidades Gestoras
                '|  Executa a pesquisa para todas as Unidades Gestoras do grupo.
                If Not clsGrupoUnidadeGestora.Consolidado Then glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                'Fonte de Recurso
                If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
                End If

                'Aplicação 
                If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & Val(glfIdCodigoAplicacao)
                End If

                'Grupo de Despesa
                If Not cmbGrupoDespesa.ListIndex = 0 Then glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = " & If(cmbGrupoDespesa.ListIndex = 8, 9, cmbGrupoDespesa.ListIndex)

                'Classificações Institucionais, se informado.
                If chkClassifInstitucional.Value = 1 Then
                    If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & Val(mskCdOrgao.Text)
                    End If
                    If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & Val(mskCdUnidade.Text)
                    End If
                    '' novo 16 10 2019
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    End If
                End If

                'Agrupamento.
                '|  Realiza a pesquisa para todos os códigos de Fonte de Recurso.
                glbSQL = glbSQL & " GROUP BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao"

                'Ordenação.
                glbSQL = glbSQL & " ORDER BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao"

            End If

            '|  Inicia o snapShot com o SQL acima.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpRelatorio) Then Exit Sub

            'Exibe os dados até chegar ao fim do arquivo.
            Do While Not snpRelatorio.EOF = True
                ' Converts the row's aplicação code into the id that funMontaLinhaCodigoAplicacao
                ' formats. It must run before the detail row, which is built from
                ' glfCdAplicacaoAtual.
                glfCdAplicacaoAtual = fugRetornaCdAplicacaoID(snpRelatorio("cdAplicacao").Value)

                ' Control break on funding source. It relies on the ORDER BY source, aplicação
                ' above, so each source's rows arrive together. The previous source's subtotal
                ' prints only when non-zero, so the first row gets just the new heading, and a
                ' source whose rows sum to zero gets no subtotal.
                If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                    '|  Imprime o Código da Fonte de Recurso e seu Total.
                    If locvlFonte <> 0 Then
                        ' Columns 1 and 2 are merged so the source text spans both before the
                        ' subtotal is written beside it.
                        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
                        ' With the released option and institutional classification both checked,
                        ' the layout shifts right. Columns 3 and 4 merge for the aplicação, detail
                        ' values go to column 5 and subtotals to column 6. Otherwise details sit
                        ' in column 4 and subtotals in column 5.
                        If optOpcao(1).Value And chkClassifInstitucional.Value = 1 Then

                            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)

                            supXLSImprimeCelula(locvlFonte, locLinhaXLS, 6, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                            ' The border covers this row and the next, framing the subtotal with
                            ' the heading row that follows.
                            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6)
                        Else
                            supXLSImprimeCelula(locvlFonte, locLinhaXLS, 5, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 5)
                        End If
                        ' Each written row moves the sheet row forward, adds one to the page-line
                        ' counter and checks for a page break before the subtotal is cleared.
                        supXLSPulaLinha(1, locLinhaXLS)
                        locLinhaAtualXLS += 1
                        subVerificaQuebraDePagina()
                        locvlFonte = 0
                    End If

                    ' The new source code is stored before its heading is printed, and
                    ' funBuscaFonteRecurso supplies the description shown after the code.
                    loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value

                    supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "J", locFonte, , , , , "C", , , True)
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)

                End If

                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
                ' The detail row places the aplicação text in column 3, with its value in column 5
                ' or 4 by the same rule as the subtotals.
                If optOpcao(1).Value And chkClassifInstitucional.Value = 1 Then 'BD 56615

                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(glfCdAplicacaoAtual), locLinhaXLS, 3, "J", locFonte, , , , , "C", , , True)
                    ' SUM returns NULL when no row contributes, so a null vlFixado is printed as
                    ' 0.
                    supXLSImprimeCelula(If(IsNull(snpRelatorio("vlFixado").Value), 0, snpRelatorio("vlFixado")), locLinhaXLS, 5, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)
                Else
                    supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(glfCdAplicacaoAtual), locLinhaXLS, 3, "J", locFonte, , , , , "C", , , True)
                    supXLSImprimeCelula(If(IsNull(snpRelatorio("vlFixado").Value), 0, snpRelatorio("vlFixado")), locLinhaXLS, 4, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , ) 'BD 56615
                    ' The border width follows the layout: five columns here, six in the shifted
                    ' layout above.
                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5)
                End If
                supXLSPulaLinha(1, locLinhaXLS)
                locLinhaAtualXLS += 1
                subVerificaQuebraDePagina()

                ' The source subtotal and the grand total add the same null-safe value, so the
                ' grand total equals the sum of all subtotals. Example: rows of 100 and 250 under
                ' source 1, then 40 under source 2, give subtotals 350 and 40 and a grand total of
                ' 390.
                locvlFonte = locvlFonte + If(IsNull(snpRelatorio("vlFixado").Value), 0, snpRelatorio("vlFixado").Value)
                locvlTotalFonte = locvlTotalFonte + If(IsNull(snpRelatorio("vlFixado").Value), 0, snpRelatorio("vlFixado").Value)
                snpRelatorio.MoveNext()
            Loop
            ' When the loop ends, the last source's subtotal is still pending. It is written here
            ' with no test, so a zero subtotal also prints, including when the query returned no
            ' rows.
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2)
            If optOpcao(1).Value And chkClassifInstitucional.Value = 1 Then 'BD 56615
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS + 1, 4)
                supXLSImprimeCelula(locvlFonte, locLinhaXLS, 6, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , ) 'BD 56615
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6)
            Else
                ' The same five- or six-column choice as in the loop decides where the closing
                ' subtotal goes.
                supXLSImprimeCelula(locvlFonte, locLinhaXLS, 5, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 5)
            End If

            ' Moving two rows leaves a blank line between the last subtotal and the grand total.
            supXLSPulaLinha(2, locLinhaXLS)

            'linha_modificada inicio

            supXLSImprimeCelula("   Total Geral: ", locLinhaXLS, 1, "E", , , , , , , , , , False)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)

            ' The grand total goes to column 6 in the shifted layout and column 5 otherwise,
            ' underlined with a double black bottom border.
            If optOpcao(1).Value And chkClassifInstitucional.Value = 1 Then 'BD 56615

                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)

                supXLSImprimeCelula(locvlTotalFonte, locLinhaXLS, 6, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR_DUPLA, , , , , , enuIndiceCores.PRETO)
            Else
                supXLSImprimeCelula(locvlTotalFonte, locLinhaXLS, 5, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 5, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR_DUPLA, , , , , , enuIndiceCores.PRETO)
            End If
            ' Steps past the grand-total row so that anything written later starts on a fresh row.
            supXLSPulaLinha(1, locLinhaXLS)
        ElseIf optOpcao(2).Value Then 'POR GRUPO DE DESPESA
            'linha_modificada fim

            glbSQL = "SELECT Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2 AS cdGrupo,"
            ' Expense-group layout. It reads the budget per source, aplicação and expense group.
            ' When chkPorUG is checked, the unit code joins the SELECT so that each unit gets its
            ' own rows.
            If chkPorUG.Value = 1 Then glbSQL = glbSQL & " Despesa.cdUnidadeGestora, "
            glbSQL = glbSQL & " SUM(vlOrcado) AS vlFixado"
            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

            ' Unlike option 0, the budget here only counts SaldoDespesa rows whose movement month
            ' lies inside the chosen range.
            glbSQL = glbSQL & " AND SaldoDespesa.dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)

            'Grupo de Unidades Gestoras
            '|  Executa a pesquisa para todas as Unidades Gestoras do grupo.
            If Not clsGrupoUnidadeGestora.Consolidado Then glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

            'Fonte de Recurso
            If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                ' These filters match the ones used by options 0 and 1, so the same form input
                ' narrows every layout the same way.
                glbSQL = glbSQL & " AND Despesa.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
            End If

            'Aplicação 
            If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                glbSQL = glbSQL & " AND Despesa.cdAplicacao = " & Val(glfIdCodigoAplicacao)
            End If


            'Grupo de Despesa
            If Not cmbGrupoDespesa.ListIndex = 0 Then glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel2 = " & If(cmbGrupoDespesa.ListIndex = 8, 9, cmbGrupoDespesa.ListIndex)

            'Classificações Institucionais, se informado.
            If chkClassifInstitucional.Value = 1 Then
                If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskCdOrgao.Text)
                End If
                If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                End If
                '' novo 16 10 2019
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                        glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If
            End If

            'Agrupamento.
            '|  Realiza a pesquisa para todos os códigos de Fonte de Recurso.
            glbSQL = glbSQL & " GROUP BY Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdCategoriaNivel2"
            ' The unit column is added to GROUP BY under the same chkPorUG test as in the SELECT.
            ' The two must stay in step, or the database rejects the query. Rows are ordered by
            ' source and aplicação only, so the order of groups and units inside one aplicação is
            ' left to the database.
            If chkPorUG.Value = 1 Then glbSQL = glbSQL & ", Despesa.cdUnidadeGestora "

            'Ordenação.
            glbSQL = glbSQL & " ORDER BY Despesa.cdFonteRecurso, Despesa.cdAplicacao"

            '|  Inicia o snapShot com o SQL acima.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpRelatorio) = True Then
                ' Inside this branch, locVlOrcado and locvlLiberado hold the current source's
                ' budget and released amounts, and the locvlTotal fields hold the whole report's.
                locVlOrcado = 0
                locvlLiberado = 0
                locvlTotalOrcado = 0
                locvlTotalLiberado = 0

                ' The tracked aplicação starts equal to glfCdAplicacaoAtual, so the first row does
                ' not trigger an aplicação break. glfCdAplicacaoAtual keeps whatever value it held
                ' before this branch.
                LocCdAplicacao = glfCdAplicacaoAtual
                ' With chkPorUG, the first row's unit is remembered in locCdUG. The EOF test
                ' avoids reading a field from an empty result.
                If chkPorUG.Value = 1 Then
                    If Not snpRelatorio.EOF Then
                        locCdUG = snpRelatorio("cdUnidadeGestora").Value 'LINHA_MODIFICADA 228655
                    End If
                End If

                'Exibe os dados até chegar ao fim do arquivo.
                Do While Not snpRelatorio.EOF = True

                    ' Aplicação break. The finished aplicação's line is written with budget in
                    ' column 4, released in column 5 and their difference in column 6, and then
                    ' its accumulators are cleared. Example: budget 1,000.00 and released 400.00
                    ' print 600.00 in column 6.
                    If LocCdAplicacao <> glfCdAplicacaoAtual Then

                        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
                        supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 3, "J", locFonte, , , , , "C", , , True)
                        supXLSImprimeCelula(locVlOrcadoAplicacao, locLinhaXLS, 4, "D", locFonte, , , , , "C", XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                        supXLSImprimeCelula(locvlLiberadoAplicacao, locLinhaXLS, 5, "D", locFonte, , , , , "C", XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                        supXLSImprimeCelula(locVlOrcadoAplicacao - locvlLiberadoAplicacao, locLinhaXLS, 6, "D", locFonte, , , , , "C", XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)

                        supXLSPulaLinha(1, locLinhaXLS)
                        locLinhaAtualXLS += 1
                        subVerificaQuebraDePagina()
                        LocCdAplicacao = glfCdAplicacaoAtual
                        locVlOrcadoAplicacao = 0
                        locvlLiberadoAplicacao = 0

                        ' If the source changed as well, its total is printed and cleared here.
                        ' The source check below then sees locVlOrcado = 0 and does not print it a
                        ' second time.
                        If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then

                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
                            ' The source total row is bold and laid out like the detail rows:
                            ' budget, released, and budget minus released in columns 4 to 6.
                            supXLSImprimeCelula("Total da Fonte de Recursos " & loccdFonteRecurso & " - " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_NEGRITO, , , , )
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                            supXLSImprimeCelula(locVlOrcado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locvlLiberado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locVlOrcado - locvlLiberado, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6)
                            supXLSPulaLinha(1, locLinhaXLS)
                            locLinhaAtualXLS += 1
                            subVerificaQuebraDePagina()

                            locVlOrcado = 0
                            locvlLiberado = 0
                        End If
                    End If

                    ' Source break. Any pending aplicação line with a non-zero budget is flushed
                    ' first, then the source total when non-zero, then the new source heading. On
                    ' the first row all of these are zero, so only the heading appears.
                    If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                        If LocCdAplicacao = glfCdAplicacaoAtual And locVlOrcadoAplicacao <> 0 Then

                            supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 3, "J", locFonte, , , , , "C", , , True)
                            supXLSImprimeCelula(locVlOrcadoAplicacao, locLinhaXLS, 4, "D", locFonte, , , , , "C", XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                            supXLSImprimeCelula(locvlLiberadoAplicacao, locLinhaXLS, 5, "D", locFonte, , , , , "C", XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                            supXLSImprimeCelula(locVlOrcadoAplicacao - locvlLiberadoAplicacao, locLinhaXLS, 6, "D", locFonte, , , , , "C", XL_FORMATO.XL_FORMATO_NUMERO_MILHAR, , , )
                            locVlOrcadoAplicacao = 0
                            locvlLiberadoAplicacao = 0
                            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6)
                            supXLSPulaLinha(1, locLinhaXLS)
                            locLinhaAtualXLS += 1
                            subVerificaQuebraDePagina()

                            locVlOrcadoAplicacao = 0
                        End If

                        ' This total prints only when the previous source had budget, which also
                        ' stops a duplicate after the aplicação-break branch has already printed
                        ' and cleared it.
                        If Not locVlOrcado = 0 Then
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                            supXLSImprimeCelula("Total da Fonte de Recursos " & loccdFonteRecurso & " - " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "J", 0, XL_ESTILO.XL_ESTILO_NEGRITO, , , , "C", , , True)
                            supXLSImprimeCelula(locVlOrcado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locvlLiberado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locVlOrcado - locvlLiberado, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 6)
                            supXLSPulaLinha(1, locLinhaXLS)
                            locLinhaAtualXLS += 1
                            subVerificaQuebraDePagina()

                            locVlOrcado = 0
                            locvlLiberado = 0
                        End If

                        ' The source code must be updated here. Otherwise every later row of this
                        ' source would be seen as another break.
                        loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value


                        ' The heading goes in column 1 of the current row, and the aplicação line
                        ' written later fills the other columns of that same row.
                        supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "J", locFonte, , , , , "C", , , True)
                        locVlOrcado = 0
                        locvlLiberado = 0
                    End If

                    '|  Pesquisa o Orçado e Liberado.
                    locVlCalculo = 0

                    ' Released amount for this row alone. It sums vlSaldo of the fixação-inicial
                    ' account for exactly this row's source, aplicação and expense group within
                    ' the month range. locVlCalculo is zeroed just above, so an empty result
                    ' counts as nothing released.
                    glbSQL = "SELECT SUM(vlSaldo) AS vlLiberado"
                    glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil "
                    glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = ContaContabil.cdContaContabil "
                    glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaFixacaoInicial
                    glbSQL = glbSQL & " AND ContaContabil.idTipoConta = 'A'"

                    '|  Grupo de Unidades Gestoras.
                    If chkPorUG.Value = 1 Then
                        ' With chkPorUG, the query narrows to this row's unit; without it, the
                        ' unit-group setting applies instead.
                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value 'LINHA_MODIFICADA 228655 
                    Else
                        If Not clsGrupoUnidadeGestora.Consolidado Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If
                    End If

                    'Fonte de Recurso
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & snpRelatorio("cdFonteRecurso").Value

                    'APLICAÇÃO 
                    '|  Obtem a conta contabil que é usada para identificar a aplicação.     
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & snpRelatorio("cdAplicacao").Value

                    'Grupo de Despesa
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = " & snpRelatorio("cdGrupo").Value

                    'Classificações Institucionais, se informado.
                    If chkClassifInstitucional.Value = 1 Then
                        If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & Val(mskCdOrgao.Text)
                        End If
                        If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & Val(mskCdUnidade.Text)
                        End If
                        ' ' novo 16 10 2019
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & Val(mskcdDepartamento.Text)
                            End If
                        End If
                    End If

                    '|  Inicia o snapShot com o SQL acima.     
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    '|  Obtem o Liberado da despesa.
                    If Not glbSnapShot.EOF Then
                        ' This query was opened without an output recordset, and its result is
                        ' read from glbSnapShot. If it fails, the Exit Sub above ends the method
                        ' with only the rows printed so far and no totals.
                        locVlCalculo = If(IsNull(glbSnapShot("vlLiberado").Value), 0, glbSnapShot("vlLiberado").Value)
                    End If
                    ' The row's budget and fetched released amount are added at three levels at
                    ' once: aplicação, source and report. That way each printed total is the sum
                    ' of the rows beneath it.
                    locVlOrcadoAplicacao = locVlOrcadoAplicacao + snpRelatorio("vlFixado").Value
                    locvlLiberadoAplicacao = locvlLiberadoAplicacao + locVlCalculo
                    locVlOrcado = locVlOrcado + snpRelatorio("vlFixado").Value
                    locvlLiberado = locvlLiberado + locVlCalculo
                    locvlTotalOrcado = locvlTotalOrcado + snpRelatorio("vlFixado").Value
                    locvlTotalLiberado = locvlTotalLiberado + locVlCalculo

                    'Próxima Unidade Gestora.
                    snpRelatorio.MoveNext()
                Loop

                ' After the loop, the last aplicação line and the last source total are still
                ' pending, so both are written here before the grand total.
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
                supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 3, "J", locFonte, , , , , "C", , , True)
                supXLSImprimeCelula(locVlOrcadoAplicacao, locLinhaXLS, 4, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locvlLiberadoAplicacao, locLinhaXLS, 5, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locVlOrcadoAplicacao - locvlLiberadoAplicacao, locLinhaXLS, 6, "D", locFonte, , , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)

                supXLSPulaLinha(1, locLinhaXLS)
                locLinhaAtualXLS += 1
                subVerificaQuebraDePagina()

                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                ' The closing source total has no non-zero test, so it prints even when the query
                ' returned no rows.
                supXLSImprimeCelula("Total da Fonte de Recursos " & loccdFonteRecurso & " - " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "J", 0, XL_ESTILO.XL_ESTILO_NEGRITO, , , , "C", , , True)
                supXLSImprimeCelula(locVlOrcado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locvlLiberado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locVlOrcado - locvlLiberado, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                locVlOrcado = 0
                locvlLiberado = 0

                ' A double black bottom border separates the last source total from the grand
                ' total, which starts two rows further down.
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR_DUPLA, , , , , , enuIndiceCores.PRETO)
                supXLSPulaLinha(2, locLinhaXLS)
                locLinhaAtualXLS += 2
                subVerificaQuebraDePagina()

                ' The grand total row shows budget, released, and budget minus released for the
                ' whole report.
                supXLSImprimeCelula("Total Geral", locLinhaXLS, 1, "E", , XL_ESTILO.XL_ESTILO_NEGRITO, , , , , )
                supXLSImprimeCelula(locvlTotalOrcado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locvlTotalLiberado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locvlTotalOrcado - locvlTotalLiberado, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)

                ' Columns 1 to 3 are merged over the blank row and the total row (locLinhaXLS − 1
                ' to locLinhaXLS), and the same two-row block gets the closing border.
                supXLSAgrupaCelulas(locLinhaXLS - 1, 1, locLinhaXLS, 3)
                supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR_DUPLA, , , , , , enuIndiceCores.PRETO)
                supXLSPulaLinha(1, locLinhaXLS)
            End If

        ElseIf optOpcao(3).Value = True Then
            '|  Saldos.

            '|  Onde:
            '|     Conta [754] Despesa Fixada Inicial.
            '|     Conta [755] Despesa Fixada Adicional.
            '|     Conta [756] Despesa Liberada.
            '|     Conta [7610] Em Liquidação.
            '|     Conta [7620] Restos a Pagar Não Processados a Liquidar.
            '|     Conta [622110116] Fixação de Cota.


            glbSQL = "SELECT DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao,"
            'Por UG
            If chkPorUG.Value = 1 Then
                glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora, "
            End If
            ' Conditional sums split one pass over the view into three columns. Rows of the
            ' empenhado account feed vlEmpenhado, the reservado account feeds vlReservado and the
            ' disponível account feeds vlDisponivel; any other account adds 0. Example: saldos of
            ' 300 on empenhado and 50 on reservado for one source and aplicação give 300, 50 and
            ' 0.
            glbSQL = glbSQL & " SUM(IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaEmpenhado & ",(vlSaldo),0)) AS vlEmpenhado, "
            glbSQL = glbSQL & " SUM(IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaReservado & ",(vlSaldo),0)) AS vlReservado, "
            glbSQL = glbSQL & " SUM(IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaDisponivel & ",(vlSaldo),0)) AS vlDisponivel "
            glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil "
            glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = ContaContabil.cdContaContabil "
            glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)

            ' Both the movement month and the schedule month must fall inside the range, whereas
            ' options 1 and 2 filter on the movement month alone.
            glbSQL = glbSQL & " AND dtMesCronograma BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)
            glbSQL = glbSQL & " AND ContaContabil.idTipoConta = 'A'"

            'Grupo de Unidades Gestoras
            '|  Executa a pesquisa para todas as Unidades Gestoras do grupo.
            If Not clsGrupoUnidadeGestora.Consolidado Then glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

            'Fonte de Recurso
            If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
                ' The same source, aplicação, expense-group and institutional filters as the other
                ' layouts are applied to the balances query.
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
            End If

            'Aplicação 
            If Val(mskcdAplicacao.Text) <> locTodosCodigosAplicacao Then
                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & Val(glfIdCodigoAplicacao)
            End If

            'Grupo de Despesa
            If Not cmbGrupoDespesa.ListIndex = 0 Then glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = " & If(cmbGrupoDespesa.ListIndex = 8, 9, cmbGrupoDespesa.ListIndex)

            'Classificações Institucionais, se informado.
            If chkClassifInstitucional.Value = 1 Then
                If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & Val(mskCdOrgao.Text)
                End If
                If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & Val(mskCdUnidade.Text)
                End If
                '' novo 16 10 2019
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If
            End If

            'Agrupamento.
            '|  Realiza a pesquisa para todos os códigos de Fonte de Recurso.
            glbSQL = glbSQL & " GROUP BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao "
            'Por UG
            If chkPorUG.Value = 1 Then
                ' Grouping by unit under chkPorUG matches the unit column added to the SELECT, and
                ' the two tests must stay in step.
                glbSQL = glbSQL & ", DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora "
            End If

            'Ordenação.
            glbSQL = glbSQL & " ORDER BY "
            ' With chkPorUG, the unit sorts first, so every unit's rows arrive together and the
            ' unit break in the loop fires once per unit.
            If chkPorUG.Value = 1 Then glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora, "
            glbSQL = glbSQL & " DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao"

            '|  Inicia o snapShot com o SQL acima.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, snpRelatorio) = True Then

                ' Source-level (locvl*) and report-level (locvlTotal*) balance sums start at zero.
                ' The per-unit sums were already cleared at the top of the method.
                locvlEmpenhado = 0
                locvlReservado = 0
                locvlDisponivel = 0
                locvlTotalEmpenhado = 0
                locvlTotalReservado = 0
                locvlTotalDisponivel = 0
                'Por UG
                If chkPorUG.Value = 1 Then
                    ' The first row's unit is remembered so that the first record does not count
                    ' as a unit change.
                    If Not snpRelatorio.EOF Then locCdUG = snpRelatorio("cdUnidadeGestora").Value 'LINHA_MODIFICADA 228655
                End If

                'Exibe os dados até chegar ao fim do arquivo.
                Do While Not snpRelatorio.EOF = True
                    'Por UG
                    If chkPorUG.Value = 1 Then
                        ' Unit break. The previous unit's open source total and then the unit
                        ' total are printed, the source and unit sums are cleared, and a new page
                        ' starts. The new row's source and aplicação are stored and their headings
                        ' printed here, so the source and aplicação checks below do not fire again
                        ' for this row.
                        If locCdUG <> snpRelatorio("cdUnidadeGestora").Value Then
                            supXLSImprimeCelula("Total da Fonte de Recursos " & loccdFonteRecurso & " - " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_NEGRITO, , , , "C")
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                            supXLSImprimeCelula(locvlEmpenhado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locvlReservado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locvlDisponivel, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR, , , , , , enuIndiceCores.PRETO)

                            supXLSPulaLinha(1, locLinhaXLS)
                            ' The source total is followed by a page-break check. The unit total
                            ' is not, because the new page below resets the line counter to 0.
                            locLinhaAtualXLS += 1
                            subVerificaQuebraDePagina()
                            supXLSImprimeCelula("Total da Unidade Gestora " & funBuscaUG(locCdUG), locLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , )
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                            supXLSImprimeCelula(locvlTotalEmpenhadoUG, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locvlTotalReservadoUG, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locvlTotalDisponivelUG, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR, , , , , , enuIndiceCores.PRETO)

                            supXLSPulaLinha(1, locLinhaXLS)
                            locLinhaAtualXLS += 1
                            ' locContador and loccdGrupo are cleared along with the sums. This
                            ' method itself does not read them.
                            locvlEmpenhado = 0
                            locvlReservado = 0
                            locvlDisponivel = 0
                            locvlTotalEmpenhadoUG = 0
                            locvlTotalReservadoUG = 0
                            locvlTotalDisponivelUG = 0
                            locContador = 0
                            loccdGrupo = 0
                            loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value
                            LocCdAplicacao = glfCdAplicacaoAtual
                            locCdUG = snpRelatorio("cdUnidadeGestora").Value
                            ' A new page for each unit restarts the page-line counter at 0.
                            supXLSNovaPagina(locLinhaXLS)
                            locLinhaAtualXLS = 0
                            ' In this layout the source heading sits in column 1 and the aplicação
                            ' text in column 2, unlike column 3 in the expense-group layout.
                            supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "J", locFonte, , , , , "C", , , True)
                            supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(LocCdAplicacao), locLinhaXLS, 2, "J", locFonte, , , , , "C", , , True)
                        End If
                    End If
                    ' Source break within a unit. The previous source's total prints only when at
                    ' least one of its three sums is non-zero, so the first row gets just the
                    ' heading.
                    If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                        If locvlEmpenhado <> 0 Or locvlReservado <> 0 Or locvlDisponivel <> 0 Then
                            supXLSImprimeCelula("Total da Fonte de Recursos " & loccdFonteRecurso & " - " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_NEGRITO, , , , "C")
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                            supXLSImprimeCelula(locvlEmpenhado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locvlReservado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSImprimeCelula(locvlDisponivel, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR, , , , , , enuIndiceCores.PRETO)

                            supXLSPulaLinha(1, locLinhaXLS)
                            locLinhaAtualXLS += 1
                            subVerificaQuebraDePagina()
                        End If

                        loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value

                        ' The new source's heading is printed, and its three sums start from zero
                        ' for the rows that follow.
                        supXLSImprimeCelula(loccdFonteRecurso & "  " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "J", locFonte, , , , , "C", , , True)
                        locvlEmpenhado = 0
                        locvlReservado = 0
                        locvlDisponivel = 0
                    End If

                    ' Aplicação break. It writes the aplicação text in column 2, a top border over
                    ' columns 2 to 6, and the row's empenhado and reservado (null as 0) in columns
                    ' 4 and 5. These cells are written only on this break, while column 6 is
                    ' filled below for every row.
                    If Not LocCdAplicacao = glfCdAplicacaoAtual Then
                        LocCdAplicacao = glfCdAplicacaoAtual
                        supXLSImprimeCelula(funMontaLinhaCodigoAplicacao(glfCdAplicacaoAtual), locLinhaXLS, 2, "J", locFonte, , , , , "C", , , True)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_SUPERIOR, , , XL_BORDAINTERNA.XL_BORDAINT_NAO)
                        supXLSImprimeCelula(If(IsNull(snpRelatorio("vlEmpenhado").Value), 0, snpRelatorio("vlEmpenhado")), locLinhaXLS, 4, "D", locFonte, , , , , "C", XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                        supXLSImprimeCelula(If(IsNull(snpRelatorio("vlReservado").Value), 0, snpRelatorio("vlReservado")), locLinhaXLS, 5, "D", locFonte, , , , , "C", XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                    End If

                    '|  Obtem o Disponível.
                    If glfCdAplicacaoAtual > 0 Then

                        ' For an aplicação id above zero, the available amount is rebuilt from the
                        ' expense groups instead of taken from the main row. locVlTemp starts at
                        ' 0, and only groups with a non-zero fixed budget add to it.
                        locVlTemp = 0
                        ' This query reads the available saldo per expense group for this row's
                        ' source and aplicação, within both month ranges and the form's filters.
                        glbSQL = "SELECT DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, cdGrupoDespesa,"
                        glbSQL = glbSQL & " SUM(IIF(DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = " & glfCdContaDisponivel & ",(vlSaldo),0)) AS vlDisponivel "
                        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil"
                        glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = ContaContabil.cdContaContabil "
                        glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)

                        glbSQL = glbSQL & " AND dtMesCronograma BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskdtMesFinal.Text)
                        glbSQL = glbSQL & " AND ContaContabil.idTipoConta = 'A'"

                        'Grupo de Unidades Gestoras
                        If Not clsGrupoUnidadeGestora.Consolidado Then glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        'Fonte de Recurso
                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & snpRelatorio("cdFonteRecurso").Value
                        'Aplicação 
                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & snpRelatorio("cdAplicacao").Value
                        'Por UG
                        If chkPorUG.Value = 1 Then
                            ' Per-unit runs narrow the group query to the current row's unit.
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value 'LINHA_MODIFICADA 228655
                        End If

                        'Grupo de Despesa
                        If Not cmbGrupoDespesa.ListIndex = 0 Then glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = " & If(cmbGrupoDespesa.ListIndex = 8, 9, cmbGrupoDespesa.ListIndex)

                        'Classificações Institucionais, se informado.
                        If chkClassifInstitucional.Value = 1 Then
                            If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & Val(mskCdOrgao.Text)
                            End If
                            If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & Val(mskCdUnidade.Text)
                            End If
                            '' NOVO 16 10 2019
                            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & Val(mskcdDepartamento.Text)
                                End If
                            End If
                        End If

                        'Agrupamento.
                        '|  Realiza a pesquisa para todos os códigos de Conta Corrente de Despesa.
                        glbSQL = glbSQL & " GROUP BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, cdGrupoDespesa"

                        'Ordenação.
                        glbSQL = glbSQL & " ORDER BY DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso, DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao, cdGrupoDespesa"

                        '|  Inicia o snapShot com o SQL acima.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, locSnpTemp2) Then
                            snpRelatorio.Close()
                            Exit Sub
                        End If

                        ' For each expense group, a second query sums the fixação-inicial and
                        ' alteração-adicional saldos for the same source, aplicação and group. The
                        ' group's vlDisponivel is added only when that sum exists and is non-zero.
                        ' Example: group A (fixed 1,000, available 200) and group B (fixed 0,
                        ' available 50) give locVlTemp = 200.
                        Do While Not locSnpTemp2.EOF
                            '|  Pesquisa o Orçado e Liberado.
                            glbSQL = "SELECT SUM(vlSaldo) as Saldo"
                            glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO ContaContabil"
                            glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil = ContaContabil.cdContaContabil"
                            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdContaContabil IN (" & glfCdContaFixacaoInicial & "," & glfCdContaAlteracaoAdicional & ")"
                            'Grupo de Unidades Gestoras
                            If Not clsGrupoUnidadeGestora.Consolidado Then glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                            glbSQL = glbSQL & " And DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = " & locSnpTemp2("cdFonteRecurso").Value

                            glbSQL = glbSQL & " And DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = " & locSnpTemp2("cdAplicacao").Value

                            ' The group filter comes from the current row of locSnpTemp2, not from
                            ' the combo, so each pass checks exactly one group.
                            glbSQL = glbSQL & " And cdGrupoDespesa = " & locSnpTemp2("cdGrupoDespesa").Value

                            'Classificações Institucionais, se informado.
                            If chkClassifInstitucional.Value = 1 Then
                                If Val(mskCdOrgao.Text) <> 99 And Val(mskCdOrgao.Text) <> 0 Then
                                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & Val(mskCdOrgao.Text)
                                End If
                                If Val(mskCdUnidade.Text) <> 99 And Val(mskCdUnidade.Text) <> 0 Then
                                    glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & Val(mskCdUnidade.Text)
                                End If
                                '' novo 16 10 2019
                                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                                    If Val(mskcdDepartamento.Text) <> 99 And Val(mskcdDepartamento.Text) <> 0 Then
                                        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & Val(mskcdDepartamento.Text)
                                    End If
                                End If
                            End If
                            ''Por UG

                            If chkPorUG.Value = 1 Then
                                ' Per-unit runs limit the fixed-budget check to the current row's
                                ' unit as well.
                                glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
                            End If
                            '|  Inicia o snapShot com o SQL acima.
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma, locSnpTemp) Then
                                ' When the inner query fails, both open recordsets are closed
                                ' before the method exits, and no totals are written.
                                snpRelatorio.Close()
                                locSnpTemp2.Close()
                                Exit Sub
                            End If

                            '|  Obtem o Saldo Liberado.

                            If Not locSnpTemp.EOF Then
                                ' Three tests must pass before a group's available amount counts:
                                ' a row exists, its fixed sum is not null, and that sum is not
                                ' zero.
                                If Not IsNull(locSnpTemp("saldo").Value) Then
                                    If locSnpTemp("saldo").Value <> 0 Then
                                        If Not IsNull(locSnpTemp2("vlDisponivel").Value) Then

                                            locVlTemp = locVlTemp + locSnpTemp2("vlDisponivel").Value
                                        End If
                                    End If
                                End If
                            End If

                            ' locSnpTemp is closed on each pass because the next pass opens a new
                            ' result into the same variable.
                            locSnpTemp.Close()
                            locSnpTemp2.MoveNext()
                        Loop

                        locSnpTemp2.Close()
                    Else
                        ' For an aplicação id of 0 or below, the available amount is taken
                        ' straight from the main row's vlDisponivel.
                        If Not IsNull(snpRelatorio("vlDisponivel").Value) Then
                            locVlTemp = snpRelatorio("vlDisponivel").Value
                        End If
                    End If
                    ' Column 6 of the current row receives the available amount for every record,
                    ' whether or not the aplicação line was written above.
                    supXLSImprimeCelula(locVlTemp, locLinhaXLS, 6, "D", locFonte, , , , , "C", XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6)

                    supXLSPulaLinha(1, locLinhaXLS)
                    locLinhaAtualXLS += 1.35
                    subVerificaQuebraDePagina()

                    ' Each record's empenhado, reservado and available amounts feed three sets of
                    ' sums. The source sums are cleared on source or unit breaks, the report sums
                    ' never, and the unit sums only on unit breaks. Example: two rows of empenhado
                    ' 300 and 200 in one source give a source total of 500.
                    locvlEmpenhado = locvlEmpenhado + If(IsNull(snpRelatorio("vlEmpenhado").Value), 0, snpRelatorio("vlEmpenhado").Value)
                    locvlReservado = locvlReservado + If(IsNull(snpRelatorio("vlReservado").Value), 0, snpRelatorio("vlReservado").Value)
                    locvlDisponivel = locvlDisponivel + locVlTemp
                    locvlTotalEmpenhado = locvlTotalEmpenhado + If(IsNull(snpRelatorio("vlEmpenhado").Value), 0, snpRelatorio("vlEmpenhado").Value)
                    locvlTotalReservado = locvlTotalReservado + If(IsNull(snpRelatorio("vlReservado").Value), 0, snpRelatorio("vlReservado").Value)
                    locvlTotalDisponivel = locvlTotalDisponivel + locVlTemp
                    locvlTotalEmpenhadoUG = locvlTotalEmpenhadoUG + If(IsNull(snpRelatorio("vlEmpenhado").Value), 0, snpRelatorio("vlEmpenhado").Value)
                    locvlTotalReservadoUG = locvlTotalReservadoUG + If(IsNull(snpRelatorio("vlReservado").Value), 0, snpRelatorio("vlReservado").Value)
                    locvlTotalDisponivelUG = locvlTotalDisponivelUG + locVlTemp
                    ' Records the aplicação just handled, so a following row with the same id does
                    ' not write a new aplicação line.
                    LocCdAplicacao = glfCdAplicacaoAtual
                    'Proxima Unidade Gestora.
                    snpRelatorio.MoveNext()
                Loop

                ' After the loop, the last source total is still pending and is printed without a
                ' test. The unit total follows when chkPorUG is set, then the grand total.
                supXLSImprimeCelula("Total da Fonte de Recursos " & loccdFonteRecurso & " - " & funBuscaFonteRecurso(loccdFonteRecurso), locLinhaXLS, 1, "J", 0, XL_ESTILO.XL_ESTILO_NEGRITO, , , , "C", , , True)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                supXLSImprimeCelula(locvlEmpenhado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locvlReservado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locvlDisponivel, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR, , , , , , enuIndiceCores.PRETO)
                locVlOrcado = 0
                locvlLiberado = 0

                supXLSPulaLinha(1, locLinhaXLS)
                locLinhaAtualXLS += 1
                subVerificaQuebraDePagina()
                'Por UG

                If chkPorUG.Value = 1 Then
                    ' This is the last unit's total, which the unit break inside the loop never
                    ' reaches.
                    supXLSImprimeCelula("Total da Unidade Gestora " & funBuscaUG(locCdUG), locLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , )
                    supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    supXLSImprimeCelula(locvlTotalEmpenhadoUG, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                    supXLSImprimeCelula(locvlTotalReservadoUG, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                    supXLSImprimeCelula(locvlTotalDisponivelUG, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR, , , , , , enuIndiceCores.PRETO)

                    supXLSPulaLinha(1, locLinhaXLS)
                    locLinhaAtualXLS += 1
                    subVerificaQuebraDePagina()
                End If

                'TOTAL GERAL
                supXLSImprimeCelula("Total Geral", locLinhaXLS, 1, "E", 0, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , )
                ' The grand-total label spans columns 1 to 3, and the empenhado, reservado and
                ' available sums for the whole report go to columns 4 to 6.
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                supXLSImprimeCelula(locvlTotalEmpenhado, locLinhaXLS, 4, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locvlTotalReservado, locLinhaXLS, 5, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSImprimeCelula(locvlTotalDisponivel, locLinhaXLS, 6, "D", locFonte, XL_ESTILO.XL_ESTILO_NEGRITO, , , , , XL_FORMATO.XL_FORMATO_NUMERO_MILHAR)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 6, XL_BORDAEXTERNA.XL_BORDAEXT_INFERIOR, , , , , , enuIndiceCores.PRETO)

                supXLSPulaLinha(1, locLinhaXLS)
                locLinhaAtualXLS += 1
                subVerificaQuebraDePagina()

            End If
        End If
    End Sub
#End Region
End Class
#End Region
