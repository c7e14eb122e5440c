' Builds layout II of the disbursement schedule as an Excel sheet: a control-break report that
' walks the snpRelatorio recordset and writes one block per expense group, with months 1 to 6 on
' one row and the later months on the next. Running totals live in seven form-level arrays indexed
' by month, one per level (expense, source, application, UG, executing unit, unit and agency),
' which stay visible to the Totaliza and CompletaValorAteMes routines. Each change of key closes
' the lower levels first, then prints the new heading. Page breaks depend on locTotalLinhas being
' updated before each VerificaSaltoPagina call. The recordset must allow MovePrevious, because the
' loop reads the next record and then steps back to it.
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUFuncoes
Imports VB = Microsoft.VisualBasic


Imports GARMETIX.Financeira.Dominio

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm


#Region "Modelo II"

    ''' <summary>
    ''' Headers and seed keys are read from snpRelatorio before the loop, so the recordset is
    ''' expected to sit on its first row when this runs.
    ''' </summary>
    Private Sub ImprimeModeloII()
        'Essa função é utilizada para imprimir o modelo II
        'Opcao 1: Por Mês por Aplicação de Despesa
        'Opcao 2: Por Trimestre por Aplicação de Despesa
        'Opcao 3: Por Semestre por Aplicação de Despesa
        'Opcao 4: Por Mês por Unidade Gestora e Unidade Orçamentária
        'Opcao 5: Por Trimestre por Unidade Gestora e Unidade Orçamentária
        'Opcao 6: Por Semestre por Unidade Gestora e Unidade Orçamentária
        'Opcao 7: Por Trimestre Mês por Aplicação de Despesa
        'Opcao 8: Por Semestre Mês por Aplicação de Despesa

        Dim locImprimeLinhaUG As Boolean


        ' ReDim(14) gives slots 0 to 14; only 1 to 14 are used, holding the value for each month
        ' code, and slot 13 also collects the yearly sum of months 1 to 12.
        ReDim locVlTotalDespesa(14)
        ReDim locvlTotalFonte(14)
        ReDim locvlTotalAplicacao(14)
        ReDim locvlTotalUG(14)
        ReDim locvlTotalUE(14)
        ReDim locVlTotalUnidade(14)
        ReDim locVlTotalOrgao(14)

        ' Column that receives each row's total: 11 by default, 10 when optOpcao(2) is selected.
        locColunaFinal = 11

        If optOpcao(2).Value Then
            locColunaFinal = 10
        End If


        '**********************************************
        'INICIALIZA AS VARIÁVEIS TEMPORÁRIAS
        '**********************************************

        loccdFonteRecurso = 999999
        ' 999999 and locTodosCodigosAplicacao act as "no key yet" markers, so the first record
        ' opens every level without closing a previous one.
        LocCdAplicacao = locTodosCodigosAplicacao
        LocControle = 0
        locCdUG = 999999
        locvlTotal = 0
        locVlCalculo = 0
        locMesAnterior = 0
        For locContador = 1 To 14
            locVlTotalDespesa(locContador) = 0
            locvlTotalFonte(locContador) = 0
            locvlTotalAplicacao(locContador) = 0
            locvlTotalUG(locContador) = 0
            locvlTotalUE(locContador) = 0
            locVlTotalUnidade(locContador) = 0
            locVlTotalOrgao(locContador) = 0
        Next locContador


        ' optOpcao 0, 1, 6 and 7 use eleven columns (two narrow indent columns, a description
        ' column and eight value columns); the other options use ten, with a wider last column.
        If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then

            supXLSAjustaColuna(1, 3)
            supXLSAjustaColuna(2, 3)
            supXLSAjustaColuna(3, 28)
            supXLSAjustaColuna(4, 12)
            supXLSAjustaColuna(5, 12)
            supXLSAjustaColuna(6, 12)
            supXLSAjustaColuna(7, 12)
            supXLSAjustaColuna(8, 12)
            supXLSAjustaColuna(9, 12)
            supXLSAjustaColuna(10, 12)
            supXLSAjustaColuna(11, 12)
        Else
            supXLSAjustaColuna(1, 3)
            supXLSAjustaColuna(2, 3)
            supXLSAjustaColuna(3, 30)
            supXLSAjustaColuna(4, 13)
            supXLSAjustaColuna(5, 13)
            supXLSAjustaColuna(6, 13)
            supXLSAjustaColuna(7, 13)
            supXLSAjustaColuna(8, 13)
            supXLSAjustaColuna(9, 13)
            supXLSAjustaColuna(10, 15)
        End If

        ImprimeCabecalho()


        ' The UG passed to the institutional headers comes from the filter field, or from the
        ' first record when the report is broken down by UG.
        locUG = Val(mskcdUG.Text)
        If chkPorUG.Value = vbChecked Then
            locUG = snpRelatorio("cdUG").Value
        End If

        ' Seeds the agency, unit and department keys from the first record, so the first pass
        ' through the institutional block sees no change and prints no extra totals; locUnidade
        ' and locUnidadeExecutora are filled only in the cronograma modes that use them.
        If chkClassifInstitucional.Value = vbChecked Then
            ImprimeCabecalhoUE("COMPLETO", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
            locOrgao = snpRelatorio("cdOrgao").Value
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                locUnidade = snpRelatorio("cdUnidade").Value
            End If
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
            End If
            ' Marks that a header was just printed, which stops a separate unit header from being
            ' printed for the same record further down.
            locImprimeLinhaUG = True
        End If

        ' Starting line count for the page check; the institutional header and the per-UG layout
        ' leave different amounts of space used.
        If chkPorUG.Value = vbChecked Then
            locTotalLinhas = 8
        Else
            locTotalLinhas = 10
        End If

        While Not snpRelatorio.EOF


            '************* CÓDIGO DA UG ***************
            If chkPorUG.Value = vbChecked Then
                ' UG break: the previous UG is closed only if one was already open, that is, if
                ' locCdUG no longer holds the 999999 marker.
                If locCdUG <> snpRelatorio("cdUG").Value Then
                    If locCdUG <> 999999 Then
                        ' If the last month seen was before December, the rest of the year is
                        ' filled first. Example: last month 8 gives locMesAnterior 9 and
                        ' locMesControle 13 before CompletaValorAteMes.
                        If locMesControle < 12 Then
                            locMesAnterior = locMesControle + 1
                            locMesControle = 13
                            CompletaValorAteMes()
                        End If
                        ' Totals are closed from the lowest level up (application, source,
                        ' institutional levels, UG), so each level is closed before the one above
                        ' it.
                        TotalizaAplicacao()
                        TotalizaFonteRecurso()
                        If chkClassifInstitucional.Value = vbChecked Then
                            TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                            TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                            TotalizaOrgao(1, locUG, locOrgao)
                        End If
                        TotalizaUG()
                        If chkClassifInstitucional.Value = vbChecked Then
                            ' The institutional keys are moved to the new UG's record after
                            ' totalling, so the checks further down see no change for this record.
                            locOrgao = snpRelatorio("cdOrgao").Value
                            locUnidade = snpRelatorio("cdUnidade").Value
                            locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                            locUG = snpRelatorio("cdUG").Value
                        End If
                        ' Sets the counter to 42 before the page check, so the new UG is checked
                        ' as if the page were at that line count.
                        locTotalLinhas = 42
                        VerificaSaltoPagina()

                    End If

                    ' The UG heading is written only without institutional classification, because
                    ' the institutional header already names the UG.
                    If chkClassifInstitucional.Value = vbUnchecked Then
                        supXLSImprimeCelula("Unidade Gestora: " & snpRelatorio("cdUG").Value & " - " & funBuscaUG(snpRelatorio("cdUG").Value),
                                            locLinhaXLS, 1, "E", locFonte, 1)
                        'carrega linha com o merge inicial
                        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)

                        supXLSPulaLinha(1, locLinhaXLS)
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    End If

                    ' Resetting the source and application keys forces both headings to print
                    ' again under the new UG.
                    loccdFonteRecurso = 999999
                    LocCdAplicacao = locTodosCodigosAplicacao
                    locCdUG = snpRelatorio("cdUG").Value
                    locvlTotal = 0
                End If
            End If


            If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                ' Closes the previous source only if one was open, with the same year completion
                ' as the UG break, followed by a blank row.
                If loccdFonteRecurso <> 999999 Then
                    If locMesControle < 12 Then
                        locMesAnterior = locMesControle + 1
                        locMesControle = 13
                        CompletaValorAteMes()
                    End If
                    TotalizaAplicacao()
                    TotalizaFonteRecurso()

                    supXLSPulaLinha(1, locLinhaXLS)
                    locTotalLinhas += 1
                    VerificaSaltoPagina()

                End If

                loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value
                ' Source heading spans from column 1 to locTotalCelulas.
                supXLSImprimeCelula(
                                "Fonte de Recurso: " & snpRelatorio("cdFonteRecurso").Value & " - " & funBuscaFonteRecurso(snpRelatorio("cdFonteRecurso").Value),
                                locLinhaXLS, 1, "E", locFonte, 1)
                'carrega linha com o merge inicial
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)

                supXLSPulaLinha(1, locLinhaXLS)
                locTotalLinhas += 1
                VerificaSaltoPagina()

                ' A new source restarts the application level and the running values, so its first
                ' record always prints an application heading.
                LocCdAplicacao = locTodosCodigosAplicacao
                LocControle = 0
                locvlTotal = 0
                locVlCalculo = 0
                locMesAnterior = 0

            End If

            '************* CÓDIGO DA APLICAÇÃO DE DESPESA ***************
            If LocCdAplicacao <> snpRelatorio("cdAplicacao").Value Then
                ' Closes the previous application unless the key is still the "none yet" marker.
                If LocCdAplicacao <> locTodosCodigosAplicacao Then
                    If locMesControle < 12 Then
                        locMesAnterior = locMesControle + 1
                        locMesControle = 13
                        CompletaValorAteMes()
                    End If
                    TotalizaAplicacao()
                    VerificaSaltoPagina()
                End If


                'imprime a linha com o código da aplicação caso for sintético
                LocCdAplicacao = snpRelatorio("cdAplicacao").Value

                ' The heading is written in column 2 only when application codes are in use; the "
                ' - " separator appears only for a code above 0.
                If glbidUtilizaAplicacao <> enuidAplicacao.intNenhum Then
                    supXLSImprimeCelula(fraAplicacao.Caption & " " & funEditaCodigoAplicacao(CStr(fugRetornaCdAplicacaoID(snpRelatorio("cdAplicacao").Value))) &
                                        If(snpRelatorio("cdAplicacao").Value > 0, " - ", "") &
                                        funBuscaCodigoAplicacao(fugRetornaCdAplicacaoID(snpRelatorio("cdAplicacao").Value), Nothing, Nothing, Nothing), locLinhaXLS, 2, "E", locFonte, 1)
                End If

                'carrega linha com o merge inicial
                supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, locTotalCelulas)

                supXLSPulaLinha(1, locLinhaXLS)
                locTotalLinhas += 1
                VerificaSaltoPagina()

                ' Setting loccdGrupo to 0 makes the group heading print again under the new
                ' application even if the group code repeats.
                LocControle = 0
                loccdGrupo = 0
                locvlTotal = 0
                locVlCalculo = 0
                locMesAnterior = 0
            End If


            If chkClassifInstitucional.Value = vbChecked Then

                ' Agency break: closes department, unit and agency totals in that order, takes the
                ' new keys from the current record and prints the agency header.
                If locOrgao <> snpRelatorio("cdOrgao").Value Then
                    TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                    TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                    TotalizaOrgao(1, locUG, locOrgao)
                    locOrgao = snpRelatorio("cdOrgao").Value
                    loccdGrupo = 0
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        locUnidade = snpRelatorio("cdUnidade").Value
                    End If
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                    End If
                    ImprimeCabecalhoUE("ORGAO", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    locImprimeLinhaUG = True
                End If

                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    ' Unit break: closes department and unit totals; the unit header is requested
                    ' only if no agency header was printed for this record.
                    If locUnidade <> snpRelatorio("cdUnidade").Value Then
                        TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                        TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                        loccdGrupo = 0
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            locUnidade = snpRelatorio("cdUnidade").Value
                        End If
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                        End If
                        If locImprimeLinhaUG = False Then locImprimeCabecalhoUnidade = True
                    End If
                End If

                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    ' Department break closes only the department totals; no department header is
                    ' requested here, and locImprimeCabecalhoUE is only acted on below.
                    If locUnidadeExecutora <> snpRelatorio("cdDepartamento").Value Then
                        TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                        locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                        loccdGrupo = 0
                    End If
                End If

                If locImprimeCabecalhoUnidade = True Then
                    ImprimeCabecalhoUE("UNIDADE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    locImprimeCabecalhoUnidade = False
                End If

                If locImprimeCabecalhoUE = True Then
                    ImprimeCabecalhoUE("UE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    locImprimeCabecalhoUE = False
                End If

                ' Clears the flags that record which institutional levels were closed, before the
                ' record is printed.
                locTotalizouOrgao = False
                locTotalizouUnidade = False
                locTotalizouExecutora = False
            End If

            '************************* IMPRIME O GRUOO **************************************************
            If loccdGrupo <> snpRelatorio("cdGrupo").Value Then

                If locTotalLinhas >= 41 Then
                    locTotalLinhas = 42
                    VerificaSaltoPagina()
                    locvlTotal = 0
                Else
                    locvlTotal = 0
                End If

                LocControle = 0

                'busca a descrição do grupo
                locIndice = 1
                ' Looks up the group name by a linear scan that stops at the first code above the
                ' current one, so glbarrayGrupoDespesa is expected in ascending code order; a code
                ' not in the array prints no name.
                loccdGrupo = snpRelatorio("cdGrupo").Value
                While Not (glbarrayGrupoDespesa(locIndice).cdGrupoDespesa > snpRelatorio("cdGrupo").Value)
                    If glbarrayGrupoDespesa(locIndice).cdGrupoDespesa = snpRelatorio("cdGrupo").Value Then
                        'Verifica se o Orgao ou Unidade deve quebrar para impressão de novo cabeçalho
                        If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                            locTotalLinhas += 10
                            VerificaSaltoPagina()
                        End If
                        supXLSImprimeCelula(snpRelatorio("cdGrupo").Value & " - " &
                                            glbarrayGrupoDespesa(locIndice).nmGrupoDespesa,
                                            locLinhaXLS, 3, "E", locFonte, 0, "", Nothing, Nothing, "C")
                        Exit While
                    Else
                        locIndice += 1
                    End If
                End While

            End If


            If optOpcao(4).Value Or optOpcao(5).Value Then
                ' For optOpcao 4 and 5 the previous month is set to the current one, so the gap
                ' test for months above 6 below is never true for them.
                locMesAnterior = snpRelatorio("dtMesCronograma").Value
            End If

            ' Month code picks the column: months 1 to 6 go to columns 4 to 9 on the first row
            ' (month 1 + 3 = 4), later months go to month − 3 on the second row (July gives 4,
            ' December 9, codes 13 and 14 give 10 and 11).
            Select Case snpRelatorio("dtMesCronograma").Value
                Case 1, 2, 3, 4, 5, 6   'do primeiro ao sexto mês de Janeiro a Junho
                    LocControle = 1

                    locPosicao = snpRelatorio("dtMesCronograma").Value + 3
                    locMesControle = snpRelatorio("dtMesCronograma").Value
                Case Else   'do sétimo ao décimo segundo mês de julho a dezembro
                    ' Runs the page check when the record jumps from the first half into the
                    ' second with months missing. Example: previous month 2 and current month 9
                    ' give 9 > 3, 9 > 6 and 3 < 6; a jump straight to December also adds one line
                    ' to the counter.
                    If snpRelatorio("dtMesCronograma").Value > locMesAnterior + 1 And _
                       snpRelatorio("dtMesCronograma").Value > 6 And _
                       locMesAnterior + 1 < 6 Then

                        'se o mês de Dezembro está sem desembolso
                        If snpRelatorio("dtMesCronograma").Value = 12 Then
                            locTotalLinhas += 1
                        End If

                        VerificaSaltoPagina()

                    End If

                    LocControle = 2

                    locPosicao = snpRelatorio("dtMesCronograma").Value - 3
                    locMesControle = snpRelatorio("dtMesCronograma").Value
            End Select


            ' optOpcao 2 and 3 print a running balance instead of each month's fixed value: if
            ' months were skipped, CompletaValorAteMes fills them first and the column moves one
            ' to the right.
            If optOpcao(2).Value Or optOpcao(3).Value Then

                    If snpRelatorio("dtMesCronograma").Value > locMesAnterior + 1 Then
                        locMesAnterior += 1
                        CompletaValorAteMes()
                        locPosicao += 1
                    End If

                    ' The balance carries over inside the group. Example: Cred 100 and Deb 30 in
                    ' month 1 print 70; Cred 50 and Deb 0 in month 2 print 120.
                    locVlCalculo += snpRelatorio("Cred").Value - snpRelatorio("Deb").Value

                    supXLSImprimeCelula(locVlCalculo, locLinhaXLS, locPosicao, "D", locFonte, 0, "", Nothing, Nothing, , 3)

                    'incrementa campos temporários de apoio para o cálculo do relatório
                    locVlTotalDespesa(snpRelatorio("dtMesCronograma").Value) = locVlTotalDespesa(snpRelatorio("dtMesCronograma").Value) + locVlCalculo
                    locvlTotalFonte(snpRelatorio("dtMesCronograma").Value) = locvlTotalFonte(snpRelatorio("dtMesCronograma").Value) + locVlCalculo
                    locvlTotalAplicacao(snpRelatorio("dtMesCronograma").Value) = locvlTotalAplicacao(snpRelatorio("dtMesCronograma").Value) + locVlCalculo
                    locvlTotalUG(snpRelatorio("dtMesCronograma").Value) = locvlTotalUG(snpRelatorio("dtMesCronograma").Value) + locVlCalculo
                    locvlTotalUE(snpRelatorio("dtMesCronograma").Value) = locvlTotalUE(snpRelatorio("dtMesCronograma").Value) + locVlCalculo
                    locVlTotalUnidade(snpRelatorio("dtMesCronograma").Value) = locVlTotalUnidade(snpRelatorio("dtMesCronograma").Value) + locVlCalculo
                    locVlTotalOrgao(snpRelatorio("dtMesCronograma").Value) = locVlTotalOrgao(snpRelatorio("dtMesCronograma").Value) + locVlCalculo

                    ' Remembering the month lets the next record of the group detect a gap.
                    locMesAnterior = snpRelatorio("dtMesCronograma").Value

            Else
                    ' Other options print each record's vlFixado and add it to the same month slot
                    ' in every total array.
                    supXLSImprimeCelula(snpRelatorio("vlFixado"), locLinhaXLS, locPosicao, "D", locFonte, 0, "", Nothing, Nothing, , 3)

                    locVlTotalDespesa(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                    locvlTotalFonte(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                    locvlTotalAplicacao(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                    locvlTotalUG(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                    locvlTotalUE(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                    locVlTotalUnidade(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                    locVlTotalOrgao(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
            End If


            ' Only month codes 1 to 12 count toward the row total and slot 13, so codes 13 and 14
            ' are printed but left out of the yearly sum.
            If snpRelatorio("dtMesCronograma").Value < 13 Then
                locvlTotal += snpRelatorio("vlFixado").Value
            End If

            If snpRelatorio("dtMesCronograma").Value < 13 Then
                locVlTotalDespesa(13) += snpRelatorio("vlFixado").Value
                locvlTotalFonte(13) += snpRelatorio("vlFixado").Value
                locvlTotalAplicacao(13) += snpRelatorio("vlFixado").Value
                locvlTotalUG(13) += snpRelatorio("vlFixado").Value
                locvlTotalUE(13) += snpRelatorio("vlFixado").Value
                locVlTotalUnidade(13) += snpRelatorio("vlFixado").Value
                locVlTotalOrgao(13) += snpRelatorio("vlFixado").Value
            End If

            ' Month 6 ends the first row of the group. The last month code (14 for optOpcao 0, 1,
            ' 6 and 7, 12 for the others) ends the second row with the group total in
            ' locColunaFinal.
            If snpRelatorio("dtMesCronograma").Value = 6 Then
                supXLSPulaLinha(1, locLinhaXLS)
                locTotalLinhas += 1
                VerificaSaltoPagina()
            ElseIf snpRelatorio("dtMesCronograma").Value = If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 12) Then
                If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 40 Then
                    locTotalLinhas += 10
                    VerificaSaltoPagina()
                End If
                supXLSImprimeCelula(locvlTotal, locLinhaXLS, locColunaFinal, "D", locFonte, 0, "", Nothing, Nothing, , 3)
                supXLSPulaLinha(1, locLinhaXLS)
                VerificaSaltoPagina()
            End If
            ' Reads ahead one record to find out whether the current group ends here.
            snpRelatorio.MoveNext()

            If Not snpRelatorio.EOF Then

                ' Any change in agency, unit, department (only in the department mode), source,
                ' application or group means the record just printed was the group's last.
                If locOrgao <> snpRelatorio("cdOrgao").Value Or
                   locUnidade <> snpRelatorio("cdUnidade").Value Or
                   (glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento AndAlso locUnidadeExecutora <> snpRelatorio("cdDepartamento").Value) Or
                   loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Or
                   LocCdAplicacao <> snpRelatorio("cdAplicacao").Value Or
                   loccdGrupo <> snpRelatorio("cdGrupo").Value Then

                    ' Steps back so the closing logic reads the month of the group's last record.
                    snpRelatorio.MovePrevious()

                    ' The group ended before June: optOpcao 2 and 3 fill the first row up to
                    ' locMesControle 7, and the others just close the first row.
                    If snpRelatorio("dtMesCronograma").Value < 6 Then
                        If optOpcao(2).Value Or optOpcao(3).Value Then
                            locMesAnterior = locMesControle + 1
                            locMesControle = 7
                            CompletaValorAteMes()
                        Else
                            'imprime o totalizador pois já está no último regsitro
                            supXLSPulaLinha(1, locLinhaXLS)
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                    End If

                    ' The group ended before its last month code, so the second row is still open.
                    If snpRelatorio("dtMesCronograma").Value < If(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 12) Then
                        ' For optOpcao 2 and 3 the empty months are filled up to 13 so that the
                        ' half-year totals have a value in every month. The start month becomes
                        ' the month after the last one seen, unless it already points past the
                        ' second-half start.
                        If optOpcao(2).Value Or optOpcao(3).Value Then
                            'cria os nós vazios para que os totais possam ser por semestre
                            If locMesAnterior <= 6 Then
                                locMesAnterior = locMesControle + 1
                            ElseIf locMesAnterior <> 7 Then
                                If locMesAnterior = locMesControle Then
                                    locMesAnterior = locMesControle + 1
                                End If
                            End If
                            locMesControle = 13
                            CompletaValorAteMes()
                        Else
                            If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                                locTotalLinhas += 10
                                VerificaSaltoPagina()
                            End If
                            ' Other options print the row total, then draw borders on the two rows
                            ' just written (locLinhaXLS − 2 to locLinhaXLS − 1).
                            supXLSImprimeCelula(locvlTotal,
                                                locLinhaXLS, locColunaFinal, "D", locFonte, 0, "",
                                                Nothing, Nothing, , 3)
                            supXLSPulaLinha(1, locLinhaXLS)
                            supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, 0)
                            supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, 1)
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                    End If

                    ' The running balance and previous month restart for the next group.
                    locVlCalculo = 0
                    locMesAnterior = 0

                    ' Returns to the record that was read ahead, so the next pass starts on it.
                    snpRelatorio.MoveNext()

                End If
            Else
                ' At end of file the last group is closed with the same steps, using
                ' locMesControle (the last month printed) since no record is left to step back to.
                If locMesControle < 6 Then
                    If optOpcao(2).Value Or optOpcao(3).Value Then
                        locMesAnterior = locMesControle + 1
                        locMesControle = 7
                        CompletaValorAteMes()
                    Else
                        'imprime o totalizador pois já está no último regsitro
                        supXLSPulaLinha(1, locLinhaXLS)
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                        If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                            locTotalLinhas += 10
                            VerificaSaltoPagina()
                        End If
                        supXLSImprimeCelula(locvlTotal,
                                            locLinhaXLS, locColunaFinal, "D", locFonte, 0, "",
                                            Nothing, Nothing, , 3)
                        supXLSPulaLinha(1, locLinhaXLS)
                        supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, 0)
                        supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, 1)
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    End If
                End If

                ' Closes the second row of the last group if it ended before December.
                If locMesControle < 12 Then
                    If optOpcao(2).Value Or optOpcao(3).Value Then
                        'cria os nós vazios para que os totais possam ser por semestre
                        If locMesAnterior <= 6 Then
                            locMesAnterior = locMesControle + 1
                        ElseIf locMesAnterior <> 7 Then
                            If locMesAnterior = locMesControle Then
                                locMesAnterior = locMesControle + 1
                            End If
                        End If
                        locMesControle = 13
                        CompletaValorAteMes()
                    Else
                        If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                            locTotalLinhas += 10
                            VerificaSaltoPagina()
                        End If

                        supXLSImprimeCelula(locvlTotal,
                                            locLinhaXLS, locColunaFinal, "D", locFonte, 0, "", Nothing,
                                            Nothing, , 3)
                        supXLSPulaLinha(1, locLinhaXLS)
                        supXLSPoeBordas(locLinhaXLS - 2, 3, locLinhaXLS - 1, locTotalCelulas, 0)
                        supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, 12, 1)
                        locTotalLinhas += 1
                        VerificaSaltoPagina()
                    End If
                End If
            End If

            ' The flag only covers the record on which the header was printed.
            locImprimeLinhaUG = False

        End While

        ' After the loop the open levels are closed from the bottom up; the UG total is printed
        ' only in the per-UG layout.
        TotalizaAplicacao()
        TotalizaFonteRecurso()
        If chkClassifInstitucional.Value = vbChecked Then
            TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
            TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
            TotalizaOrgao(1, locUG, locOrgao)
        End If
        If chkPorUG.Value = vbChecked Then
            TotalizaUG()
        End If
        ' The grand total is printed only when the source filter equals locTodasFonteRecurso, that
        ' is, when the report is not limited to one source.
        If Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Then
            TotalGeral()
        End If

        ImprimeComentarioFinal()

        'Agora que todas as células do formulário foram carregadas pode
        For locLinhaXLS = 1 To 2
            ' locLinhaXLS is reused here as a column index for columns 1 and 2, so it no longer
            ' holds the sheet row after this loop.
            supXLSAjustaColuna(locLinhaXLS, 0)
        Next locLinhaXLS

    End Sub


#End Region


End Class
