' Prints the expense report for the chosen month range as fixed-width text lines. It builds the
' period caption and the title from the form's option groups, then runs one DISTINCT query that
' lists the category combinations, optionally per órgão, unidade and departamento, and walks that
' snapshot in sort order. For each row it detects changes in the grouping codes and in category
' levels 1 to 4, runs a sum query filtered by the month range for each changed level, and prints
' code, description, amount, share of the general sum and, in committed-and-paid mode, the paid
' amount. Running subtotals are printed and reset at each group break, followed by a form feed and
' a fresh header. The routine relies on form-level state (snpDespesa, snpDespesaGeral, locLinha,
' the totals and locResumoFinal) and on the report being initialised before the first line and
' finalised after the last.
#Region "Declarações"

Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary.clsConfiguracaoRelatorio
Imports System.Drawing


#End Region

Partial Public Class frmControleDespesaOrgao
    Inherits SUControls.SUForm

#Region "Métodos Privados"


#Region "Métodos de Impressao"

    ''' <summary>
    ''' Reads every choice straight from the form controls when it runs and takes no parameters. It
    ''' returns early when the main query fails, when it yields no rows, or when publishing the
    ''' signatories or initialising the report fails; the last two also close snpDespesa first. Any
    ''' exception is caught and reported in a message box instead of propagating.
    ''' </summary>
    Private Sub ImprimeDespesa()

        ' Holds one aggregate result at a time: each level block opens it for its own sum query
        ' and closes it before the next block runs.
        Dim snpOrgao As DAORecordset
        ' Last printed category code per level. A level's line is printed only when its code
        ' differs from this value, and setting one level resets all deeper levels to 0 so they
        ' print again under the new parent.
        Dim locCategoriaNivel1Anterior As Short
        Dim locCategoriaNivel2Anterior As Short
        Dim locCategoriaNivel3Anterior As Short
        Dim locCategoriaNivel4Anterior As Short
        ' TotalGeral adds up level-1 sums for the current órgão and is printed at each órgão break
        ' when all órgãos are listed; the Pagas counterparts carry the paid sums used only in
        ' committed-and-paid mode.
        Dim TotalGeral As Decimal, TotalGeralPagas As Decimal
        ' Unit subtotal built from level-1 sums, printed at unit breaks and in the closing
        ' subtotal when no department or all-órgãos total applies.
        Dim TotalUnid As Decimal, totalUnidPagas As Decimal
        ' Department subtotal built from level-1 sums, printed when the department changes and at
        ' the end when a department was being tracked.
        Dim TotalDepartamento As Decimal, TotalDepartamentoPagas As Decimal

        ' First and last day of the chosen month range, passed only to the additional-information
        ' print at the end.
        Dim locDtInicialOrgao As Date
        Dim locDtFinalOrgao As Date
        ' Report title assembled from the two option groups and placed in the header through
        ' locConfigTodo.
        Dim locConfiguracao As String
        Dim locConfigTodo As String
        ' Reused to send the form-feed character that ends the current page at each group break.
        Dim cmdOpcao As String
        ' Val gives 0 for an empty or non-numeric mask, so an unfilled UG code goes to the
        ' signatory and additional-information calls as 0.
        Dim codunid As Integer = Val(Me.mskcdUG.Text)

#Region " Monta Cabecalho "

        Try

            ' The comparisons use the raw mask text, so the quarter and whole-year captions appear
            ' only for exactly these digit strings. For example, 4 and 6 give "2º Trimestre de"
            ' plus the year of glbDtMovimento, and 2 and 5 fall through to "Meses 2-5 de".
            If Me.mskDtMesInicial.Text = Me.mskDtMesFinal.Text Then
                Me.lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(Me.mskDtMesFinal.Text))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
            ElseIf Me.mskDtMesInicial.Text = "1" And Me.mskDtMesFinal.Text = "12" Then
                Me.lblDsMesExtenso.Caption = "Exercício de " & Year(VariaveisGlobais.glbDtMovimento)
            ElseIf Me.mskDtMesInicial.Text = "1" And Me.mskDtMesFinal.Text = "3" Then
                Me.lblDsMesExtenso.Caption = "1º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            ElseIf Me.mskDtMesInicial.Text = "4" And Me.mskDtMesFinal.Text = "6" Then
                Me.lblDsMesExtenso.Caption = "2º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            ElseIf Me.mskDtMesInicial.Text = "7" And Me.mskDtMesFinal.Text = "9" Then
                Me.lblDsMesExtenso.Caption = "3º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            ElseIf Me.mskDtMesInicial.Text = "10" And Me.mskDtMesFinal.Text = "12" Then
                Me.lblDsMesExtenso.Caption = "4º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
            Else
                Me.lblDsMesExtenso.Caption = "Meses " & Me.mskDtMesInicial.Text & "-" & Me.mskDtMesFinal.Text & " de " & Year(VariaveisGlobais.glbDtMovimento)
            End If

            ' The trimmed caption becomes the period line of the printed header.
            locExercicio = Trim(Me.lblDsMesExtenso.Caption)
            locConfiguracao = ""

            ' The summary option prefixes the title; for example, summary with the liquidated
            ' option gives "Resumo Geral da Despesa Liquidada ".
            If Me.optOpcaoRelatorio(0).Value = True Then
                locConfiguracao = "Resumo Geral da "
            End If

            If Me.optOpcaoRelatorio1(0).Value = True Then
                locConfiguracao = locConfiguracao & "Despesa Fixada "
            ElseIf Me.optOpcaoRelatorio1(1).Value = True Then
                locConfiguracao = locConfiguracao & "Despesa Empenhada "
            ElseIf Me.optOpcaoRelatorio1(2).Value = True Then
                locConfiguracao = locConfiguracao & "Despesa Liquidada "
            ElseIf Me.optOpcaoRelatorio1(3).Value = True Then
                locConfiguracao = locConfiguracao & "Despesa Paga "
            Else
                locConfiguracao = locConfiguracao & "Despesa Empenhada e Paga "
            End If

            ' In by-órgão mode, órgão 99 with unit 0 is the listing of every órgão without units
            ' and is titled "por Órgão"; every other combination is titled "por Órgão e Unidade".
            If Me.optOpcaoRelatorio(1).Value = True Then
                If Val(Me.mskCdOrgao.Text) = 99 And Val(Me.mskCdUnidade.Text) = 0 Then
                    locConfiguracao = locConfiguracao & "por Órgão"
                Else
                    locConfiguracao = locConfiguracao & "por Órgão e Unidade"
                End If
            End If

            ' The hourglass stays on during the whole print; the no-rows, publishing and
            ' initialisation exits below set it back to vbDefault.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

#End Region

#Region " Monta a SQL "

            ' The grouping columns chosen here must match the fields the loop reads. Summary mode
            ' lists only categories, a non-zero department adds órgão, unit and department, unit 0
            ' adds only órgão, and otherwise órgão and unit are added. cdUnidade and
            ' cdDepartamento are read later only in modes where this SELECT includes them.
            If Me.optOpcaoRelatorio(0).Value Then
                glbSQL = "SELECT DISTINCT cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3,"
                glbSQL = glbSQL & " cdCategoriaNivel4"

            ElseIf glbUsaDepartamento And Val(Me.mskcdDepartamento.Text) <> 0 Then
                glbSQL = "SELECT DISTINCT cdOrgao, cdUnidade, cdDepartamento, cdCategoriaNivel1,"
                glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4"

            ElseIf Val(Me.mskCdUnidade.Text) = 0 Then
                glbSQL = "SELECT DISTINCT cdOrgao, cdCategoriaNivel1, cdCategoriaNivel2,"
                glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4"

            Else
                glbSQL = "SELECT DISTINCT cdOrgao, cdUnidade, cdCategoriaNivel1, cdCategoriaNivel2,"
                glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4"

            End If

            ' Natureza id and its code, taken from the function in the database named with
            ' glbPrefixoPPA, supply the printed code column. Because they belong to the DISTINCT
            ' list, one category combination can span several adjacent rows, and the previous-code
            ' checks in the loop stop it from printing twice.
            glbSQL = glbSQL & " , idNaturezaDespesa, " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa"

            ' Joins Despesa to SaldoDespesa on cdDespesa and cdUnidadeGestora and lists only
            ' category-1 codes 3, 4, 7 and 9. There is no month filter here, so a combination with
            ' no movement in the range is still listed, and its sum queries print zeros.
            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel1 IN (3,4,7,9)"

            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

            ' When the management-unit group is not consolidated, inGrupoUnidadeGestora is
            ' appended directly after IN, so it has to hold a complete parenthesised list.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If


            '----------------------------------------------------------------------------------
            If Me.optOpcaoRelatorio(1).Value = True Then
                ' Órgão 99 means every órgão, so no órgão filter is added.
                If Val(Me.mskCdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & " AND cdOrgao = " & Val(Me.mskCdOrgao.Text)
                End If

                ' Unit 0 and the all-units code (99 for a two-digit unit mask, 999 otherwise) both
                ' leave units unfiltered.
                If Val(Me.mskCdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) And
                   Val(Me.mskCdUnidade.Text) <> 0 Then
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(Me.mskCdUnidade.Text)
                End If

                If glbUsaDepartamento Then
                    ' The all-departments code is 99, 999 or 9999 for department masks of two,
                    ' three or any other length; that code and 0 both leave departments
                    ' unfiltered.
                    If Val(Me.mskcdDepartamento.Text) <> IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) And
                       Val(Me.mskcdDepartamento.Text) <> 0 Then
                        glbSQL = glbSQL & " AND cdDepartamento = " & Val(Me.mskcdDepartamento.Text)
                    End If
                End If
            End If

            '----------------------------------------------------------------------------------
            If Me.optOpcaoRelatorio(0).Value Then
                ' Sorting by the grouping columns and then by categories 1 to 4 keeps each group's
                ' rows together, and the control breaks in the loop depend on that, since they
                ' compare only with the previous row.
                glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1,cdCategoriaNivel2,"
                glbSQL = glbSQL & " cdCategoriaNivel3,cdCategoriaNivel4"

            ElseIf Val(Me.mskCdUnidade.Text) = 0 Then
                glbSQL = glbSQL & " ORDER BY cdOrgao,"
                glbSQL = glbSQL & " cdCategoriaNivel1,cdCategoriaNivel2,"
                glbSQL = glbSQL & " cdCategoriaNivel3,cdCategoriaNivel4"

            ElseIf Val(Me.mskCdUnidade.Text) <> 0 And Val(Me.mskcdDepartamento.Text) = 0 Then
                glbSQL = glbSQL & " ORDER BY cdOrgao,cdUnidade,"
                glbSQL = glbSQL & " cdCategoriaNivel1,cdCategoriaNivel2,"
                glbSQL = glbSQL & " cdCategoriaNivel3,cdCategoriaNivel4"

            ElseIf glbUsaDepartamento Then
                glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade, cdDepartamento,"
                glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2,"
                glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4"

            Else
                glbSQL = glbSQL & " ORDER BY cdOrgao, cdUnidade,  "
                glbSQL = glbSQL & " cdCategoriaNivel1, cdCategoriaNivel2,"
                glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4"
            End If

            ' snpDespesa is the form-level snapshot the loop walks; if it cannot be created the
            ' routine returns immediately.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoSnapShot, glbPlataforma, snpDespesa) Then Exit Sub

            ' An empty result ends the routine with a warning before any report output is started.
            If snpDespesa.EOF Then
                supSMsgBox("M1950 - Não existem registros a serem impressos!", vbExclamation)
                snpDespesa.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

#End Region

#Region " Carrega configuracao do relatorio "


            ' Header directives: four <@ text@> entries carry the state name, period caption,
            ' prefeitura name and title. <MS:nn> and <ME:nn> give the top-margin lines and
            ' left-margin spaces as two digits (3 becomes "03"), <1/6> is appended unchanged, and
            ' <SR> is added only when ImprimeRodape is "N".
            locConfigTodo = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " &
                                              glbnmPrefeitura & "@><@ " &
                                              locConfiguracao & "@>" &
                                               "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" &
                                               "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") &
                                               ">" & "<1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

            ' Signatories are published for this report and UG as text output before the report
            ' starts; on failure the snapshot is closed and nothing is printed.
            If Not FugPublicarAssinantesRelatorio(loccdRelatorio, codunid, enuTipoSaidaRelatorio.enuTexto, locConfigTodo) Then
                snpDespesa.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            ' Every supImprimeLinha call below assumes this initialisation succeeded, so a failure
            ' stops here after closing the snapshot.
            If Not supInicializaRelatorio(loccdRelatorio, locConfigTodo, Nothing) Then
                snpDespesa.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Every percentage below divides by snpDespesaGeral("Soma"), and that recordset is
            ' closed at the end, so it must be open once this call returns.
            Call CalculaTotalDespesas()

#End Region

            '------------------------------------------------------------------
            'Inicializacao de totais e variaveis
            '------------------------------------------------------------------
            Total = 0
            ' Total and totalPago collect the level-2 sums, plus contingency-reserve rows at level
            ' 4, and feed the closing Total Geral line.
            totalPago = 0

            TotalGeral = 0
            TotalGeralPagas = 0

            TotalUnid = 0
            totalUnidPagas = 0

            TotalDepartamento = 0
            TotalDepartamentoPagas = 0

            ' Previous grouping codes start at 0; in by-órgão mode they are then loaded from the
            ' first row so that row does not trigger a break total.
            locOrgaoAnterior = 0
            locUnidadeAnterior = 0
            locDepartamentoAnterior = 0

            '------------------------------------------------------------------
            'Inicializacao de orgao, unidade anterior e acumulador
            '------------------------------------------------------------------
            If Me.optOpcaoRelatorio(1).Value Then
                locOrgaoAnterior = snpDespesa("cdOrgao").Value

                ' The previous unit is loaded only when a unit was entered, which is the only case
                ' where the main query returns cdUnidade.
                If Val(Me.mskCdUnidade.Text) <> 0 Then
                    locUnidadeAnterior = snpDespesa("cdUnidade").Value
                End If

                If glbUsaDepartamento Then
                    If Val(Me.mskcdDepartamento.Text) <> 0 Then
                        locDepartamentoAnterior = snpDespesa("cdDepartamento").Value
                    End If
                End If

            End If

            ' Counts the entries in locResumoFinal. It is incremented before ReDim Preserve, so
            ' entries start at index 1 and index 0 is never filled.
            locContador = 0

            ' Zeroed so the first row prints every level from 1 down, provided real category codes
            ' are never 0.
            locCategoriaNivel1Anterior = 0
            locCategoriaNivel2Anterior = 0
            locCategoriaNivel3Anterior = 0
            locCategoriaNivel4Anterior = 0

            ' One pass per DISTINCT row: group breaks are handled first, then levels 1 to 4 in
            ' order, so subtotals close before the next group's lines are printed.
            Do While Not snpDespesa.EOF

                ' Each pass starts from a blank 132-column buffer that supMontaLinha fills at
                ' fixed columns: code at 3, description at 22, 23 or 24 by level, amount at 64,
                ' percentage at 85 and paid amount at 100.
                locLinha = String6(132, " ")

                ' A cancelled report leaves the loop early, but the closing totals, footer and
                ' finalisation below still run.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' glbSaltouPagina reports that the last printed line moved to a new page; the
                ' header is reprinted before more lines follow, and the same check is repeated
                ' after most prints below.
                If glbSaltouPagina Then
                    Call ImprimeCabecalho()
                End If

                '------------------------------------------------------------------
                'Se o orgao do cursor eh diferente do orgao anterior
                '------------------------------------------------------------------
                If Me.optOpcaoRelatorio(1).Value Then
                    ' Órgão break, only when every órgão (99) is listed: a change of cdOrgao
                    ' closes the previous órgão.
                    If Val(Me.mskCdOrgao.Text) = 99 Then
                        If snpDespesa("cdOrgao").Value <> locOrgaoAnterior Then
                            'Se o orgao = 99 e a unidade = 0, imprime total por orgao=99 e unidade=0
                            If Val(Me.mskCdOrgao.Text) = 99 And Val(Me.mskCdUnidade.Text) = 0 Then
                                'Monta Linha com Total
                                locLinha = String6(132, " ")
                                'Imprime Linha Branco
                                supImprimeLinha(locLinha)
                                ' The spacer line itself may have started a page, so the header
                                ' goes in before the total.
                                If glbSaltouPagina Then
                                    Call ImprimeCabecalho()
                                End If
                                ' Percentage is the group total divided by the general sum, times
                                ' 100; for example, 250000 against 1000000 prints 25,00. A zero
                                ' total prints the literal "0,00" without dividing.
                                supMontaLinha(locLinha, "Total ................", 22, "E", 25)
                                supMontaLinha(locLinha, Format6(TotalGeral, "#,###,###,###,##0.00"), 18, "D", 64)
                                ' The percentage column is omitted in committed-and-paid mode
                                ' (optOpcaoRelatorio1(4)), which prints the paid total at column
                                ' 100 instead.
                                If Not Me.optOpcaoRelatorio1(4).Value Then
                                    If TotalGeral <> 0 Then
                                        supMontaLinha(locLinha, Format6((TotalGeral / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                                    Else
                                        supMontaLinha(locLinha, "0,00", 10, "D", 85)
                                    End If
                                End If
                                If Me.optOpcaoRelatorio1(4).Value Then
                                    supMontaLinha(locLinha, Format6(TotalGeralPagas, "#,###,###,###,##0.00"), 18, "D", 100)
                                End If
                                supImprimeLinha(locLinha)
                                locLinha = String6(132, " ")
                                'se tipo de quebra de pagina AO, imprimir pagina
                                'para evitar quebra de pagina no relatorio de despesa com unidade x funcao,
                                'listando todos os orgaos
                                cmdOpcao = Chr(12) 'Caracter de Salto de Pagina
                                ' The form feed ends the page so each órgão starts on a new page,
                                ' and the header is printed again at its top.
                                supImprimeLinha(cmdOpcao)

                                Call ImprimeCabecalho()
                            End If
                            ' The new órgão becomes the reference, and the unit reference restarts
                            ' at 0.
                            locOrgaoAnterior = snpDespesa("cdOrgao").Value
                            'reinicia totais
                            locUnidadeAnterior = 0

                            ' TotalGeral restarts even when the all-órgãos-without-units case
                            ' above did not print it.
                            TotalGeral = 0
                            TotalGeralPagas = 0

                            ' Clearing the previous category codes makes levels 1 to 3, and level
                            ' 4 when non-zero, print again under the new órgão.
                            locCategoriaNivel1Anterior = 0
                            locCategoriaNivel2Anterior = 0
                            locCategoriaNivel3Anterior = 0
                            locCategoriaNivel4Anterior = 0

                        End If
                    End If
                End If

                '------------------------------------------------------------------
                'Se a unidade do cursor é diferente da unidade anterior
                '(quebra de pagina e reinicio dos totais)
                '------------------------------------------------------------------
                If Me.optOpcaoRelatorio(1).Value Then
                    ' Unit break, only when the all-units code (99 or 999) was entered. With a
                    ' specific órgão the first clause does not compare units; with órgão 99 the
                    ' block runs only when cdUnidade differs from the previous unit.
                    If (Val(Me.mskCdOrgao.Text) <> 99 And
                            Val(Me.mskCdUnidade.Text) = IIf(glbTamMascaraUnidade = 2, 99, 999)) Or
                            (Val(Me.mskCdOrgao.Text) = 99 And
                             Val(Me.mskCdUnidade.Text) = IIf(glbTamMascaraUnidade = 2, 99, 999) AndAlso
                             snpDespesa("cdUnidade").Value <> locUnidadeAnterior) Then


                        ' With departments in use and a department already seen, no unit total is
                        ' printed here. If the current department equals the previous one,
                        ' locDepartamentoAnterior is set to 9990, so the department comparison
                        ' below sees a different value.
                        If glbUsaDepartamento And locDepartamentoAnterior > 0 Then
                            If snpDespesa("cdDepartamento").Value = locDepartamentoAnterior Then
                                locDepartamentoAnterior = 9990
                            End If
                        Else
                            ' Unit subtotal line, laid out like the órgão total, followed by a
                            ' form feed and a new header.
                            locLinha = String6(132, " ")

                            supImprimeLinha(locLinha)
                            If glbSaltouPagina Then
                                Call ImprimeCabecalho()
                            End If

                            supMontaLinha(locLinha, "Total ................", 22, "E", 25)
                            supMontaLinha(locLinha, Format6(TotalUnid, "#,###,###,###,##0.00"), 18, "D", 64)
                            If Not Me.optOpcaoRelatorio1(4).Value Then
                                If TotalUnid <> 0 Then
                                    supMontaLinha(locLinha, Format6((TotalUnid / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                                Else
                                    supMontaLinha(locLinha, "0,00", 10, "D", 85)
                                End If
                            End If
                            If Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(totalUnidPagas, "#,###,###,###,##0.00"), 18, "D", 100)
                            End If
                            supImprimeLinha(locLinha)

                            locLinha = String6(132, " ")
                            'se tipo de quebra de pagina AO, imprimir pagina
                            'para evitar quebra de pagina no relatorio de despesa com unidade x funcao,
                            'listando todos os orgaos
                            cmdOpcao = Chr(12) 'Caracter de Salto de Pagina
                            supImprimeLinha(cmdOpcao)

                            Call ImprimeCabecalho()

                            ' The current unit becomes the reference, and the unit sums restart
                            ' for it.
                            locUnidadeAnterior = snpDespesa("cdUnidade").Value
                            'reinicia totais
                            TotalUnid = 0
                            totalUnidPagas = 0

                            locCategoriaNivel1Anterior = 0
                            locCategoriaNivel2Anterior = 0
                            locCategoriaNivel3Anterior = 0
                            locCategoriaNivel4Anterior = 0

                            ' The department subtotal restarts together with the unit.
                            TotalDepartamento = 0
                            TotalDepartamentoPagas = 0

                        End If
                    End If
                End If

                '------------------------------------------------------------------
                'Se o departamento do cursor é diferente do departamento anterior
                '------------------------------------------------------------------
                If Me.optOpcaoRelatorio(1).Value Then
                    ' Department break, only with departments in use and a department entered. It
                    ' requires the all-departments code, and when the all-units code was also
                    ' entered it additionally needs cdDepartamento to differ from the previous
                    ' department.
                    If glbUsaDepartamento And Val(Me.mskcdDepartamento.Text) <> 0 Then
                        If (Val(Me.mskCdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) And
                            Val(Me.mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999))) Or
                            (Val(Me.mskCdUnidade.Text) = IIf(glbTamMascaraUnidade = 2, 99, 999) And
                             Val(Me.mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) AndAlso
                             snpDespesa("cdDepartamento").Value <> locDepartamentoAnterior) Then

                            ' The first department seen has no earlier subtotal, so only its code
                            ' is stored (else branch); from the second department on, the previous
                            ' department's total is printed before a page break.
                            If locDepartamentoAnterior > 0 Then

                                locLinha = String6(132, " ")

                                supImprimeLinha(locLinha)
                                If glbSaltouPagina Then
                                    Call ImprimeCabecalho()
                                End If

                                supMontaLinha(locLinha, "Total ................", 22, "E", 25)
                                supMontaLinha(locLinha, Format6(TotalDepartamento, "#,###,###,###,##0.00"), 18, "D", 64)
                                If Not Me.optOpcaoRelatorio1(4).Value Then
                                    If TotalDepartamento <> 0 Then
                                        supMontaLinha(locLinha, Format6((TotalDepartamento / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                                    Else
                                        supMontaLinha(locLinha, "0,00", 10, "D", 85)
                                    End If
                                End If
                                If Me.optOpcaoRelatorio1(4).Value Then
                                    supMontaLinha(locLinha, Format6(TotalDepartamentoPagas, "#,###,###,###,##0.00"), 18, "D", 100)
                                End If
                                supImprimeLinha(locLinha)

                                locLinha = String6(132, " ")
                                'se tipo de quebra de pagina AO, imprimir pagina
                                'para evitar quebra de pagina no relatorio de despesa com unidade x funcao,
                                'listando todos os orgaos
                                cmdOpcao = Chr(12) 'Caracter de Salto de Pagina
                                supImprimeLinha(cmdOpcao)

                                Call ImprimeCabecalho()

                                ' The new department becomes the reference.
                                locDepartamentoAnterior = snpDespesa("cdDepartamento").Value

                                ' A new department may belong to a new unit; the unit reference
                                ' and unit sums restart only in that case.
                                If snpDespesa("cdUnidade").Value <> locUnidadeAnterior Then

                                    locUnidadeAnterior = snpDespesa("cdUnidade").Value

                                    TotalUnid = 0
                                    totalUnidPagas = 0

                                End If

                                'reinicia totais
                                TotalDepartamento = 0
                                ' Category references are cleared so the new department lists its
                                ' categories from level 1.
                                TotalDepartamentoPagas = 0

                                locCategoriaNivel1Anterior = 0
                                locCategoriaNivel2Anterior = 0
                                locCategoriaNivel3Anterior = 0
                                locCategoriaNivel4Anterior = 0

                            Else
                                locDepartamentoAnterior = snpDespesa("cdDepartamento").Value

                            End If
                        End If
                    End If
                End If

                '------------------------------------------------------------------
                'Se o nivel1 do cursor diferente do nivel1 anterior
                '------------------------------------------------------------------
                If snpDespesa("cdCategoriaNivel1").Value <> locCategoriaNivel1Anterior And
                  ((locidCategoriaDespesa = 3 And snpDespesa("cdCategoriaNivel1").Value <> 9) Or
                    locidCategoriaDespesa <> 3) Then
                    'Imprime Linha Branco
                    locLinha = String6(132, " ")
                    ' Level-1 line. The condition above skips levels 1 to 3 for category 9 when
                    ' locidCategoriaDespesa is 3; those rows are printed as contingency reserve in
                    ' the level-4 block instead.
                    supImprimeLinha(locLinha)
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If
                    ' The optOpcaoRelatorio1 choice sets the summed column: VlOrcado, VlEmpenhado
                    ' minus VlAnulado, VlLiquidado or VlPago. The committed-and-paid choice
                    ' returns the net committed sum as Soma plus SomaPago; for example, 1000
                    ' committed and 200 annulled give Soma 800.
                    If Me.optOpcaoRelatorio1(0).Value Then
                        glbSQL = "SELECT Sum(VlOrcado) as Soma "
                    ElseIf Me.optOpcaoRelatorio1(1).Value Then
                        glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma "
                    ElseIf Me.optOpcaoRelatorio1(2).Value Then
                        glbSQL = "SELECT Sum(VlLiquidado) as Soma "
                    ElseIf Me.optOpcaoRelatorio1(3).Value Then
                        glbSQL = "SELECT Sum(VlPago) as Soma "
                    Else
                        glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma, Sum(VlPago) as SomaPago "
                    End If

                    ' Same joins and group filter as the main query, narrowed to this row's
                    ' category 1 and to dtMesMovimento between the two month values compared as
                    ' numbers.
                    glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
                    glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel1 = " & snpDespesa("cdCategoriaNivel1").Value
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    glbSQL = glbSQL & " AND dtMesMovimento" &
                                       " BETWEEN " & Val(Me.mskDtMesInicial.Text) &
                                                               " AND " & Val(Me.mskDtMesFinal.Text)


                    ' In by-órgão mode the sum is restricted to the row's órgão, to its unit only
                    ' when a unit was entered, and to its department only when a department was
                    ' entered and the row's department is above 0.
                    If Me.optOpcaoRelatorio(1).Value Then
                        glbSQL = glbSQL & " AND cdOrgao = " & snpDespesa("cdOrgao").Value
                        If Val(Me.mskCdUnidade.Text) <> 0 Then
                            glbSQL = glbSQL & " AND cdUnidade = " & snpDespesa("cdUnidade").Value
                        End If

                        If glbUsaDepartamento And Val(Me.mskcdDepartamento.Text) <> 0 Then
                            If snpDespesa("cdDepartamento").Value > 0 Then
                                glbSQL = glbSQL & " AND cdDepartamento = " & snpDespesa("cdDepartamento").Value
                            End If
                        End If
                    End If

                    ' The aggregate has no GROUP BY, so it returns one row whose Soma is null when
                    ' nothing matches; both an empty result and a null sum print zeros below.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoSnapShot, glbPlataforma, snpOrgao) Then Exit Sub

                    '------------------------------------------------------------------
                    supMontaLinha(locLinha, fugRetornaCdNaturezaReceitaDespesaAteNivel(snpDespesa("cdNaturezaDespesa").Value, 1), 18, "E", 3)
                    ' The description comes from funBuscaCatEconomica with only the level-1 code
                    ' set; the deeper arguments are 0.
                    supMontaLinha(locLinha, funBuscaCatEconomica(snpDespesa("cdCategoriaNivel1").Value, 0, 0, 0, 0, 0, 0, 0), 40, "E", 22)

                    ' A missing or null sum prints zero amounts and adds nothing to any subtotal.
                    If Not snpOrgao.EOF Then
                        If Not IsNull(snpOrgao("Soma").Value) Then
                            supMontaLinha(locLinha, Format6(snpOrgao("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 64)

                            'se percentual despesa = diferente de Empenhado x Pago (pois a barra de % for ocultada para essa opcao,
                            'portanto, para esse caso as inf nao serao impressas )

                            If Not Me.optOpcaoRelatorio1(4).Value Then
                                ' Level 1 checks both its own sum and the general sum before
                                ' dividing, so neither a zero general sum nor a zero level sum
                                ' reaches the division.
                                If snpOrgao("Soma").Value <> 0 And snpDespesaGeral("Soma").Value <> 0 Then
                                    supMontaLinha(locLinha, Format6((snpOrgao("Soma").Value / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                                Else
                                    supMontaLinha(locLinha, "0,00", 10, "D", 85)
                                End If
                            End If

                            ' Only level-1 sums feed the órgão, unit and department subtotals, and
                            ' deeper levels never add to them, so each amount is counted once per
                            ' group.
                            TotalGeral = TotalGeral + IIf(IsNull(snpOrgao("Soma").Value), 0, snpOrgao("Soma").Value)
                            TotalUnid = TotalUnid + IIf(IsNull(snpOrgao("Soma").Value), 0, snpOrgao("Soma").Value)
                            TotalDepartamento = TotalDepartamento + IIf(IsNull(snpOrgao("Soma").Value), 0, snpOrgao("Soma").Value)
                            ' In committed-and-paid mode the paid sums go into the three paid
                            ' subtotals and are printed at column 100.
                            If Me.optOpcaoRelatorio1(4).Value Then
                                TotalGeralPagas = TotalGeralPagas + IIf(IsNull(snpOrgao("SomaPago").Value), 0, snpOrgao("SomaPago").Value)
                                totalUnidPagas = totalUnidPagas + IIf(IsNull(snpOrgao("SomaPago").Value), 0, snpOrgao("SomaPago").Value)
                                TotalDepartamentoPagas = TotalDepartamentoPagas + IIf(IsNull(snpOrgao("SomaPago").Value), 0, snpOrgao("SomaPago").Value)
                                supMontaLinha(locLinha, Format6(snpOrgao("SomaPago").Value, "#,###,###,###,##0.00"), 18, "D", 100)
                            End If
                        Else
                            ' A null sum prints zero amount, zero percentage (except in
                            ' committed-and-paid mode) and zero paid amount.
                            supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 64)
                            If Not Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(0, "###,##0.00"), 10, "D", 85)
                            End If
                            If Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 100)
                            End If
                        End If
                    Else
                        ' No result row at all is treated the same as a null sum.
                        supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 64)
                        If Not Me.optOpcaoRelatorio1(4).Value Then
                            supMontaLinha(locLinha, Format6(0, "###,##0.00"), 10, "D", 85)
                        End If
                        If Me.optOpcaoRelatorio1(4).Value Then
                            supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 100)
                        End If
                    End If
                    supImprimeLinha(locLinha)
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If
                    locLinha = String6(132, " ")
                    ' snpOrgao is closed before the next level reuses it.
                    snpOrgao.Close()

                    ' The new level-1 code is stored and levels 2 to 4 are cleared so they print
                    ' under it.
                    locCategoriaNivel1Anterior = snpDespesa("cdCategoriaNivel1").Value
                    locCategoriaNivel2Anterior = 0
                    locCategoriaNivel3Anterior = 0
                    locCategoriaNivel4Anterior = 0
                End If

                '------------------------------------------------------------------
                'Se o nivel2 do cursor diferente do nivel2 anterior
                '------------------------------------------------------------------
                If snpDespesa("cdCategoriaNivel2").Value <> locCategoriaNivel2Anterior And
                  ((locidCategoriaDespesa = 3 And snpDespesa("cdCategoriaNivel1").Value <> 9) Or
                    locidCategoriaDespesa <> 3) Then
                    ' Level-2 line, with the same category-9 exclusion; the sum query now also
                    ' filters on category 2.
                    If Me.optOpcaoRelatorio1(0).Value Then
                        glbSQL = "SELECT Sum(VlOrcado) as Soma "
                    ElseIf Me.optOpcaoRelatorio1(1).Value Then
                        glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma "
                    ElseIf Me.optOpcaoRelatorio1(2).Value Then
                        glbSQL = "SELECT Sum(VlLiquidado) as Soma "
                    ElseIf Me.optOpcaoRelatorio1(3).Value Then
                        glbSQL = "SELECT Sum(VlPago) as Soma "
                    Else
                        glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma, Sum(VlPago) as SomaPago "
                    End If

                    glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
                    glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel1 = " & snpDespesa("cdCategoriaNivel1").Value
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel2 = " & snpDespesa("cdCategoriaNivel2").Value
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    glbSQL = glbSQL & " AND dtMesMovimento" &
                                       " BETWEEN " & Val(Me.mskDtMesInicial.Text) &
                                                               " AND " & Val(Me.mskDtMesFinal.Text)


                    If Me.optOpcaoRelatorio(1).Value Then
                        glbSQL = glbSQL & " AND cdOrgao = " & snpDespesa("cdOrgao").Value
                        If Val(Me.mskCdUnidade.Text) <> 0 Then
                            glbSQL = glbSQL & " AND cdUnidade = " & snpDespesa("cdUnidade").Value
                        End If

                        If glbUsaDepartamento And Val(Me.mskcdDepartamento.Text) <> 0 Then
                            If snpDespesa("cdDepartamento").Value > 0 Then
                                glbSQL = glbSQL & " AND cdDepartamento = " & snpDespesa("cdDepartamento").Value
                            End If
                        End If
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoSnapShot, glbPlataforma, snpOrgao) Then Exit Sub

                    ' Code cut at level 2, with the description at column 23, one column further
                    ' in than level 1.
                    supMontaLinha(locLinha, fugRetornaCdNaturezaReceitaDespesaAteNivel(snpDespesa("cdNaturezaDespesa").Value, 2), 18, "E", 3)
                    supMontaLinha(locLinha, funBuscaCatEconomica(snpDespesa("cdCategoriaNivel1").Value,
                                 snpDespesa("cdCategoriaNivel2").Value,
                                 0, 0, 0, 0, 0, 0), 40, "E", 23)

                    If Not snpOrgao.EOF Then
                        If Not IsNull(snpOrgao("Soma").Value) Then
                            supMontaLinha(locLinha, Format6(snpOrgao("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 64)

                            'se percentual despesa = diferente de Empenhado x Pago (pois a barra de % for ocultada para essa opcao,
                            'portanto, para esse caso as inf nao serao impressas )
                            If Not Me.optOpcaoRelatorio1(4).Value Then
                                ' Only the general sum is checked here; a zero level-2 sum simply
                                ' divides to 0,00.
                                If snpDespesaGeral("Soma").Value <> 0 Then
                                    supMontaLinha(locLinha, Format6((snpOrgao("Soma").Value / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                                Else
                                    supMontaLinha(locLinha, "0,00", 10, "D", 85)
                                End If
                            End If

                            ' The grand Total is built from level-2 sums, so it includes each
                            ' printed combination once.
                            Total = Total + IIf(IsNull(snpOrgao("Soma").Value), 0, snpOrgao("Soma").Value)
                            If Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(snpOrgao("SomaPago").Value, "#,###,###,###,##0.00"), 18, "D", 100)
                                totalPago = totalPago + IIf(IsNull(snpOrgao("SomaPago").Value), 0, snpOrgao("SomaPago").Value)
                            End If
                        Else
                            supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 64)
                            If Not Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(0, "###,##0.00"), 10, "D", 85)
                            End If
                            If Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 100)
                            End If
                        End If
                    Else
                        supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 64)
                        If Not Me.optOpcaoRelatorio1(4).Value Then
                            supMontaLinha(locLinha, Format6(0, "###,##0.00"), 10, "D", 85)
                        End If
                        If Me.optOpcaoRelatorio1(4).Value Then
                            supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 100)
                        End If
                    End If

                    supImprimeLinha(locLinha)
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If

                    locLinha = String6(132, " ")

                    ' In summary mode each printed level-2 line adds one entry to locResumoFinal,
                    ' with codes and amounts stored as trimmed text via Str6, for the summary page
                    ' printed after the loop.
                    If Me.optOpcaoRelatorio(0).Value Then
                        locContador = locContador + 1
                        ReDim Preserve locResumoFinal(locContador)
                        locResumoFinal(locContador).CdNivel1 = Trim(Str6(snpDespesa("cdCategoriaNivel1").Value))

                        ' Category 9 gets the fixed reserve name instead of a lookup.
                        If snpDespesa("cdCategoriaNivel1").Value = 9 Then
                            locResumoFinal(locContador).nmCategoria = "RESERVA DE CONTINGÊNCIA"
                        Else
                            locResumoFinal(locContador).nmCategoria = Trim(funBuscaCatEconomica(snpDespesa("cdCategoriaNivel1").Value,
                                                                                                snpDespesa("cdCategoriaNivel2").Value,
                                                                                                0, 0, 0, 0, 0, 0))
                        End If

                        ' A null sum leaves vlTotal unset in the new entry.
                        If Not IsNull(snpOrgao("Soma").Value) Then
                            locResumoFinal(locContador).vlTotal = Trim(Str6(snpOrgao("Soma").Value))
                        End If

                        If Me.optOpcaoRelatorio1(4).Value AndAlso Not IsNull(snpOrgao("SomaPago").Value) Then
                            locResumoFinal(locContador).vlTotalPago = Trim(Str6(snpOrgao("SomaPago").Value))
                        End If
                    End If

                    ' Closed after the summary entry, which still reads snpOrgao.
                    snpOrgao.Close()

                    locCategoriaNivel2Anterior = snpDespesa("cdCategoriaNivel2").Value
                    locCategoriaNivel3Anterior = 0
                    locCategoriaNivel4Anterior = 0
                End If

                ' Level-3 line: sum for categories 1 to 3, printed only, with no subtotal or
                ' summary contribution.
                If snpDespesa("cdCategoriaNivel3").Value <> locCategoriaNivel3Anterior And
                   ((locidCategoriaDespesa = 3 And snpDespesa("cdCategoriaNivel1").Value <> 9) Or
                     locidCategoriaDespesa <> 3) Then
                    If Me.optOpcaoRelatorio1(0).Value Then
                        glbSQL = "SELECT Sum(VlOrcado) as Soma"
                    ElseIf Me.optOpcaoRelatorio1(1).Value Then
                        glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma"
                    ElseIf Me.optOpcaoRelatorio1(2).Value Then
                        glbSQL = "SELECT Sum(VlLiquidado) as Soma"
                    ElseIf Me.optOpcaoRelatorio1(3).Value Then
                        glbSQL = "SELECT Sum(VlPago) as Soma"
                    Else
                        glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma, Sum(VlPago) as SomaPago"
                    End If
                    glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
                    glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel1 = " & snpDespesa("cdCategoriaNivel1").Value
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel2 = " & snpDespesa("cdCategoriaNivel2").Value
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 = " & snpDespesa("cdCategoriaNivel3").Value
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    glbSQL = glbSQL & " AND dtMesMovimento" &
                                       " BETWEEN " & Val(Me.mskDtMesInicial.Text) &
                                                               " AND " & Val(Me.mskDtMesFinal.Text)

                    If Me.optOpcaoRelatorio(1).Value Then
                        glbSQL = glbSQL & " AND cdOrgao = " & snpDespesa("cdOrgao").Value
                        If Val(Me.mskCdUnidade.Text) <> 0 Then
                            glbSQL = glbSQL & " AND cdUnidade = " & snpDespesa("cdUnidade").Value
                        End If

                        If glbUsaDepartamento And Val(Me.mskcdDepartamento.Text) <> 0 Then
                            If snpDespesa("cdDepartamento").Value > 0 Then
                                glbSQL = glbSQL & " AND cdDepartamento = " & snpDespesa("cdDepartamento").Value
                            End If
                        End If
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoSnapShot, glbPlataforma, snpOrgao) Then Exit Sub

                    ' Code cut at level 3, with the description at column 23, the same column as
                    ' level 2.
                    supMontaLinha(locLinha, fugRetornaCdNaturezaReceitaDespesaAteNivel(snpDespesa("cdNaturezaDespesa").Value, 3), 18, "E", 3)
                    supMontaLinha(locLinha, funBuscaCatEconomica(snpDespesa("cdCategoriaNivel1").Value,
                                 snpDespesa("cdCategoriaNivel2").Value,
                                 snpDespesa("cdCategoriaNivel3").Value,
                                 0, 0, 0, 0, 0), 40, "E", 23)

                    If Not snpOrgao.EOF Then
                        If Not IsNull(snpOrgao("Soma").Value) Then
                            supMontaLinha(locLinha, Format6(snpOrgao("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 64)

                            'se percentual despesa = diferente de Empenhado x Pago (pois a barra de % for ocultada para essa opcao,
                            'portanto, para esse caso as inf nao serao impressas )
                            If Not Me.optOpcaoRelatorio1(4).Value Then
                                If snpDespesaGeral("Soma").Value <> 0 Then
                                    supMontaLinha(locLinha, Format6((snpOrgao("Soma").Value / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                                Else
                                    supMontaLinha(locLinha, "0,00", 10, "D", 85)
                                End If
                            End If


                            ' Paid amount printed without a null check, only in committed-and-paid
                            ' mode.
                            If Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(snpOrgao("SomaPago").Value, "#,###,###,###,##0.00"), 18, "D", 100)
                            End If
                        Else
                            supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 64)
                            If Not Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(0, "###,##0.00"), 10, "D", 85)
                            End If
                            If Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 100)
                            End If
                        End If
                    Else
                        supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 64)
                        If Not Me.optOpcaoRelatorio1(4).Value Then
                            supMontaLinha(locLinha, Format6(0, "###,##0.00"), 10, "D", 85)
                        End If
                        If Me.optOpcaoRelatorio1(4).Value Then
                            supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 100)
                        End If
                    End If

                    supImprimeLinha(locLinha)
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If

                    locLinha = String6(132, " ")
                    snpOrgao.Close()

                    locCategoriaNivel3Anterior = snpDespesa("cdCategoriaNivel3").Value
                    locCategoriaNivel4Anterior = 0
                End If

                ' Level 4 is skipped entirely for rows whose fourth-level code is 0.
                If Not snpDespesa("cdCategoriaNivel4").Value = 0 Then
                    ' Unlike levels 1 to 3, level 4 has no category-9 exclusion, so it runs for
                    ' every non-zero level-4 code that changes.
                    If snpDespesa("cdCategoriaNivel4").Value <> locCategoriaNivel4Anterior Then
                        If Me.optOpcaoRelatorio1(0).Value Then
                            glbSQL = "SELECT Sum(VlOrcado) as Soma"
                        ElseIf Me.optOpcaoRelatorio1(1).Value Then
                            glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma"
                        ElseIf Me.optOpcaoRelatorio1(2).Value Then
                            glbSQL = "SELECT Sum(VlLiquidado) as Soma"
                        ElseIf Me.optOpcaoRelatorio1(3).Value Then
                            glbSQL = "SELECT Sum(VlPago) as Soma"
                        Else
                            glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) as Soma, Sum(VlPago) as SomaPago"
                        End If
                        glbSQL = glbSQL & " FROM Despesa, SaldoDespesa"
                        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel1 = " & snpDespesa("cdCategoriaNivel1").Value
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel2 = " & snpDespesa("cdCategoriaNivel2").Value
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 = " & snpDespesa("cdCategoriaNivel3").Value
                        glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel4 = " & snpDespesa("cdCategoriaNivel4").Value
                        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"

                        If Not clsGrupoUnidadeGestora.Consolidado Then
                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If

                        glbSQL = glbSQL & " AND dtMesMovimento" &
                                           " BETWEEN " & Val(Me.mskDtMesInicial.Text) &
                                                               " AND " & Val(Me.mskDtMesFinal.Text)

                        If Me.optOpcaoRelatorio(1).Value Then
                            glbSQL = glbSQL & " AND cdOrgao = " & snpDespesa("cdOrgao").Value
                            If Val(Me.mskCdUnidade.Text) <> 0 Then
                                glbSQL = glbSQL & " AND cdUnidade = " & snpDespesa("cdUnidade").Value
                            End If

                            If glbUsaDepartamento And Val(Me.mskcdDepartamento.Text) <> 0 Then
                                If snpDespesa("cdDepartamento").Value > 0 Then
                                    glbSQL = glbSQL & " AND cdDepartamento = " & snpDespesa("cdDepartamento").Value
                                End If
                            End If
                        End If

                        ' Sum query for all four category levels, with the same group, month and
                        ' órgão filters as above.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoSnapShot, glbPlataforma, snpOrgao) Then Exit Sub

                        '------------------------------------------------------------------
                        'Tratamento para reserva de contingencia
                        '------------------------------------------------------------------
                        If locidCategoriaDespesa = 3 And
                            (snpDespesa("cdCategoriaNivel1").Value = 9) Then
                            '-------------------------------------------------------------------
                            If Me.optOpcaoRelatorio(0).Value Then
                                ' Contingency-reserve case (locidCategoriaDespesa 3, category 1
                                ' equal to 9): levels 1 to 3 were skipped for it, so in summary
                                ' mode this level alone adds the reserve entry to locResumoFinal.
                                locContador = locContador + 1
                                ReDim Preserve locResumoFinal(locContador)
                                locResumoFinal(locContador).CdNivel1 = Trim(Str6(snpDespesa("cdCategoriaNivel1").Value))
                                locResumoFinal(locContador).nmCategoria = "RESERVA DE CONTINGÊNCIA"

                                If Not IsNull(snpOrgao("Soma").Value) Then
                                    locResumoFinal(locContador).vlTotal = Trim(Str6(snpOrgao("Soma").Value))
                                End If

                                If Me.optOpcaoRelatorio1(4).Value AndAlso Not IsNull(snpOrgao("SomaPago").Value) Then
                                    locResumoFinal(locContador).vlTotalPago = Trim(Str6(snpOrgao("SomaPago").Value))
                                End If

                            End If

                            ' The reserve amount goes into Total and totalPago here because the
                            ' skipped level 2 never added it; it reads snpOrgao("Soma") before the
                            ' EOF check below.
                            Total = Total + IIf(IsNull(snpOrgao("Soma").Value), 0, snpOrgao("Soma").Value)

                            If Me.optOpcaoRelatorio1(4).Value Then
                                totalPago = totalPago + IIf(IsNull(snpOrgao("SomaPago").Value), 0, snpOrgao("SomaPago").Value)
                            End If

                            ' The still-blank buffer is printed first as a spacer line, then
                            ' filled with the level-4 code and the fixed reserve label at column
                            ' 24.
                            supImprimeLinha(locLinha)
                            supMontaLinha(locLinha, fugRetornaCdNaturezaReceitaDespesaAteNivel(snpDespesa("cdNaturezaDespesa").Value, 4), 18, "E", 3)

                            supMontaLinha(locLinha, "RESERVA DE CONTINGÊNCIA", 40, "E", 24)
                        Else
                            ' Ordinary level-4 line: code cut at level 4, and a description from
                            ' all four category codes at column 24.
                            supMontaLinha(locLinha, fugRetornaCdNaturezaReceitaDespesaAteNivel(snpDespesa("cdNaturezaDespesa").Value, 4), 18, "E", 3)

                            supMontaLinha(locLinha, funBuscaCatEconomica(snpDespesa("cdCategoriaNivel1").Value,
                                                 snpDespesa("cdCategoriaNivel2").Value,
                                                 snpDespesa("cdCategoriaNivel3").Value,
                                                 snpDespesa("cdCategoriaNivel4").Value,
                                                 0, 0, 0, 0), 40, "E", 24)

                        End If

                        ' Amounts follow the same rules as the upper levels, but level-4 values
                        ' feed no subtotal, except the reserve case above.
                        If Not snpOrgao.EOF Then
                            If Not IsNull(snpOrgao("Soma").Value) Then
                                supMontaLinha(locLinha, Format6(snpOrgao("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 64)

                                'se percentual despesa = diferente de Empenhado x Pago (pois a barra de % for ocultada para essa opcao,
                                'portanto, para esse caso as inf nao serao impressas )
                                If Not Me.optOpcaoRelatorio1(4).Value Then
                                    If snpDespesaGeral("Soma").Value <> 0 Then
                                        supMontaLinha(locLinha, Format6((snpOrgao("Soma").Value / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)

                                    Else
                                        supMontaLinha(locLinha, "0,00", 10, "D", 85)
                                    End If
                                End If

                                If Me.optOpcaoRelatorio1(4).Value Then
                                    supMontaLinha(locLinha, Format6(snpOrgao("SomaPago").Value, "#,###,###,###,##0.00"), 18, "D", 100)
                                End If
                            Else
                                supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 64)
                                If Not Me.optOpcaoRelatorio1(4).Value Then
                                    supMontaLinha(locLinha, Format6(0, "###,##0.00"), 10, "D", 85)
                                End If
                                If Me.optOpcaoRelatorio1(4).Value Then
                                    supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 100)
                                End If
                            End If
                        Else
                            supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 64)
                            If Not Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(0, "###,##0.00"), 10, "D", 85)
                            End If
                            If Me.optOpcaoRelatorio1(4).Value Then
                                supMontaLinha(locLinha, Format6(0, "#,###,###,###,##0.00"), 18, "D", 100)
                            End If
                        End If

                        ' There is no glbSaltouPagina check after this print; the check at the top
                        ' of the next pass reprints the header.
                        supImprimeLinha(locLinha)
                        locLinha = String6(132, " ")
                        snpOrgao.Close()

                        ' Level 4 is the deepest level, so no reset of deeper codes is needed.
                        locCategoriaNivel4Anterior = snpDespesa("cdCategoriaNivel4").Value
                    End If
                End If

                ' Only the level blocks that saw a changed code have printed anything on this
                ' pass.
                snpDespesa.MoveNext()

            Loop

            ' The summary page (its own header plus the locResumoFinal lines) follows a form feed,
            ' only in summary mode and not in committed-and-paid mode.
            If Not Me.optOpcaoRelatorio1(4).Value Then
                If Me.optOpcaoRelatorio(0).Value Then
                    cmdOpcao = Chr(12) 'Caracter de Salto de Pagina
                    supImprimeLinha(cmdOpcao)
                    ImprimeCabecalhoResumo()
                    ImprimeResumoFinal()
                End If
            End If

            ' A blank spacer line separates the listing from the closing totals.
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha)

            ' In summary mode Total Geral is placed at columns 47 and 75 with no percentage; in
            ' committed-and-paid mode it uses columns 25 and 64, with totalPago at 100.
            If Me.optOpcaoRelatorio(0).Value Then
                If Not Me.optOpcaoRelatorio1(4).Value Then
                    supMontaLinha(locLinha, "Total Geral ..........", 22, "E", 47)
                    supMontaLinha(locLinha, Format6(Total, "#,###,###,###,##0.00"), 18, "D", 75)
                Else
                    If Me.optOpcaoRelatorio1(4).Value Then
                        supMontaLinha(locLinha, "Total Geral ..........", 22, "E", 25)
                        supMontaLinha(locLinha, Format6(Total, "#,###,###,###,##0.00"), 18, "D", 64)
                        supMontaLinha(locLinha, Format6(totalPago, "#,###,###,###,##0.00"), 18, "D", 100)
                    End If
                End If
            Else
                ' Outside summary mode, the last group's subtotal, which no break has printed yet,
                ' comes first: the department total when unit, department and a tracked department
                ' are all set, the órgão total when every órgão is listed without units, and
                ' otherwise the unit total.
                If Val(Me.mskCdUnidade.Text) <> 0 And Val(Me.mskcdDepartamento.Text) <> 0 And glbUsaDepartamento And locDepartamentoAnterior > 0 Then
                    supMontaLinha(locLinha, "Total ................", 22, "E", 25)
                    supMontaLinha(locLinha, Format6(TotalDepartamento, "#,###,###,###,##0.00"), 18, "D", 64)
                    If Not Me.optOpcaoRelatorio1(4).Value Then
                        If snpDespesaGeral("Soma").Value <> 0 Then
                            supMontaLinha(locLinha, Format6((TotalDepartamento / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                        Else
                            supMontaLinha(locLinha, "0,00", 10, "D", 85)
                        End If
                    End If
                    If Me.optOpcaoRelatorio1(4).Value Then
                        supMontaLinha(locLinha, Format6(TotalDepartamentoPagas, "#,###,###,###,##0.00"), 18, "D", 100)
                    End If
                    supImprimeLinha(locLinha)
                ElseIf Val(Me.mskCdOrgao.Text) = 99 And Val(Me.mskCdUnidade.Text) = 0 Then
                    ' Órgão total for the last órgão, with its share of the general sum.
                    supMontaLinha(locLinha, "Total ................", 22, "E", 25)
                    supMontaLinha(locLinha, Format6(TotalGeral, "#,###,###,###,##0.00"), 18, "D", 64)
                    If Not Me.optOpcaoRelatorio1(4).Value Then
                        If TotalGeral <> 0 Then
                            supMontaLinha(locLinha, Format6((TotalGeral / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                        Else
                            supMontaLinha(locLinha, "0,00", 10, "D", 85)
                        End If
                    End If
                    If Me.optOpcaoRelatorio1(4).Value Then
                        supMontaLinha(locLinha, Format6(TotalGeralPagas, "#,###,###,###,##0.00"), 18, "D", 100)
                    End If
                    supImprimeLinha(locLinha)
                Else
                    ' Unit total for the last unit; with a single unit this is the only subtotal
                    ' printed.
                    supMontaLinha(locLinha, "Total ................", 22, "E", 25)
                    supMontaLinha(locLinha, Format6(TotalUnid, "#,###,###,###,##0.00"), 18, "D", 64)
                    If Not Me.optOpcaoRelatorio1(4).Value Then
                        If snpDespesaGeral("Soma").Value <> 0 Then
                            supMontaLinha(locLinha, Format6((TotalUnid / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                        Else
                            supMontaLinha(locLinha, "0,00", 10, "D", 85)
                        End If
                    End If
                    If Me.optOpcaoRelatorio1(4).Value Then
                        supMontaLinha(locLinha, Format6(totalUnidPagas, "#,###,###,###,##0.00"), 18, "D", 100)
                    End If
                    supImprimeLinha(locLinha)
                End If

                ' Total Geral follows the subtotal, with its share of the general sum; a Total
                ' equal to the general Soma prints 100,00.
                supImprimeLinha(locLinha)
                supMontaLinha(locLinha, "Total Geral ..........", 22, "E", 25)
                supMontaLinha(locLinha, Format6(Total, "#,###,###,###,##0.00"), 18, "D", 64)
                If Not Me.optOpcaoRelatorio1(4).Value Then
                    If Total <> 0 Then
                        supMontaLinha(locLinha, Format6((Total / snpDespesaGeral("Soma").Value) * 100, "###,##0.00"), 10, "D", 85)
                    Else
                        supMontaLinha(locLinha, "0,00", 10, "D", 85)
                    End If
                Else
                    ' In committed-and-paid mode totalPago takes column 100 instead of the
                    ' percentage.
                    supMontaLinha(locLinha, Format6(totalPago, "#,###,###,###,##0.00"), 18, "D", 100)
                End If

            End If

            ' Prints whichever Total Geral line was built above.
            supImprimeLinha(locLinha)
            locLinha = String6(132, " ")

            '---------------------------------------------------------------------------------------------------------------
            'Carrega as variáveis do intervalo de meses para impressao de informação do relatório
            '---------------------------------------------------------------------------------------------------------------
            locDtInicialOrgao = CDate6("01/" & Me.mskDtMesInicial.Text & "/" & glbExercicio)
            ' Dates run from the 1st of the initial month to the last day of the final month of
            ' glbExercicio, with the day first in the strings; for months 4 to 6 that is 1 April
            ' to 30 June.
            locDtFinalOrgao = fugRetornaUltimoDiaMes(CDate("01/" & Me.mskDtMesFinal.Text & "/" & glbExercicio))

            ' When no additional information is printed for this UG and report, the closing
            ' comment is printed instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(codunid, loccdRelatorio, enuTipoSaidaRelatorio.enuRelatorio, locDtInicialOrgao, locDtFinalOrgao, 0) Then
                Call ImprimeComentarioFinal()
            End If

            ' The footer is printed after all content and before the report is finalised.
            Call ImprimeRodapeRelatorioRel()

            ' Finalisation has to come after the last supImprimeLinha call.
            supFinalizaRelatorio()

            ' Both snapshots are closed only on this normal path; the early exits above close
            ' snpDespesa themselves.
            snpDespesa.Close()
            snpDespesaGeral.Close()

        Catch EXC As Exception
            ' Any runtime error ends the print with a critical message that names this routine and
            ' adds the translated error from supRetornaErroTraduzido.
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeDespesa" & vbNewLine & vbNewLine & vbNewLine &
                        supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub


#End Region

#End Region

End Class
