' Writes one layout of a disbursement schedule into an Excel sheet by walking the recordset
' snpRelatorio once, where each record holds one month of one application within a funding source.
' Control breaks on UG, órgão, unidade, departamento, funding source and application compare each
' record's keys with the last values seen. On a change they call the Totaliza routines, innermost
' group first, and then print the new group's header. Months 1 to 6 fill one sheet row and later
' months a second row, so each application takes two rows. The month-indexed total arrays and
' locTotalLinhas are declared outside this method; locTotalLinhas is raised around each printed
' row and passed to VerificaSaltoPagina for paging.
Imports SULibrary.modSUEXCEL
Imports SULibrary.modFuncoes

Imports VB = Microsoft.VisualBasic
Imports SULibrary

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Imports System.Data.SqlClient

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Reads snpRelatorio before the loop, so the recordset must already sit on its first record.
    ''' The break tests only compare each record with the previous one, so records must arrive
    ''' grouped by UG, órgão, unidade, departamento, funding source and application, with months
    ''' ascending inside each application.
    ''' </summary>
    Private Sub ImprimeModeloIII()
        Dim locContador As Int32

        ' Each array is indexed by month: 1 to 12 hold monthly values, 13 holds the fixed total of
        ' months 1 to 12, and 14 is reached only when a record carries month 14. Index 0 is never
        ' used.
        ReDim locVlTotalDespesa(14)
        ReDim locvlTotalFonte(14)
        ReDim locvlTotalAplicacao(14)

        ReDim locvlTotalUG(14)
        ReDim locvlTotalUE(14)
        ReDim locVlTotalUnidade(14)
        ReDim locVlTotalOrgao(14)

        ' The column that receives the application's total depends on the option. Months 7 to 12
        ' land in columns 3 to 8, so the total goes in column 9, or in column 10 when month 14
        ' also takes a column.
        If optOpcao(2).Value Or optOpcao(3).Value Or optOpcao(5).Value Then
            locColunaFinal = 9
        Else
            locColunaFinal = 10
        End If
        ' 999999 means no group seen yet, so the first record sets up the funding source and UG
        ' without printing totals for an empty previous group.
        loccdFonteRecurso = 999999
        LocControle = 0
        locCdUG = 999999

        locvlTotal = 0
        locMesAnterior = 0
        locContador = 1

        ' Starts every group accumulator at zero for months 1 to 14 before any record is added.
        Do While locContador <= 14
            locVlTotalDespesa(locContador) = 0
            locvlTotalFonte(locContador) = 0
            locvlTotalUG(locContador) = 0
            locvlTotalUE(locContador) = 0
            locVlTotalUnidade(locContador) = 0
            locVlTotalOrgao(locContador) = 0
            locContador = locContador + 1
        Loop


        ' Four options give ten columns of width 12, because month 14 needs an extra column. The
        ' others give nine columns of width 13.
        If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then

            supXLSAjustaColuna(1, 3)
            supXLSAjustaColuna(2, 30)
            supXLSAjustaColuna(3, 12)
            supXLSAjustaColuna(4, 12)
            supXLSAjustaColuna(5, 12)
            supXLSAjustaColuna(6, 12)
            supXLSAjustaColuna(7, 12)
            supXLSAjustaColuna(8, 12)
            supXLSAjustaColuna(9, 12)
            supXLSAjustaColuna(10, 12)

        Else

            supXLSAjustaColuna(1, 3)
            supXLSAjustaColuna(2, 30)
            supXLSAjustaColuna(3, 13)
            supXLSAjustaColuna(4, 13)
            supXLSAjustaColuna(5, 13)
            supXLSAjustaColuna(6, 13)
            supXLSAjustaColuna(7, 13)
            supXLSAjustaColuna(8, 13)
            supXLSAjustaColuna(9, 13)

        End If


        'cabeçalho 
        ImprimeCabecalho()

        ' The UG comes from the form field unless the report is split by UG, in which case the
        ' first record's cdUG is used.
        locUG = Val(mskcdUG.Text)
        If chkPorUG.Value = 1 Then
            locUG = snpRelatorio("cdUG").Value
        End If

        ' The institutional header and the órgão key are loaded from the first record. Unidade and
        ' departamento are kept only when glbidUtilizaCronograma includes those levels, so the
        ' later break tests at levels not in use never fire.
        If chkClassifInstitucional.Value = 1 Then
            'Carrega o código do órgão e unidade
            ImprimeCabecalhoUE("COMPLETO", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)

            locOrgao = snpRelatorio("cdOrgao").Value

            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                locUnidade = snpRelatorio("cdUnidade").Value
            End If

            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
            End If

        End If

        'carrega o total de linhas possíveis de visualizar e controla o tamanho
        If chkPorUG.Value Then
            ' The starting line count differs by mode; later code adds to it and compares it with
            ' limits such as 38, 40 and 42.
            locTotalLinhas = 8
        Else
            locTotalLinhas = 10
        End If

        'percorre as linhas do movimento do recordset
        Do While Not snpRelatorio.EOF

            'Totaliza UG , Unidade , Orgao , Fonte
            Dim locImprimeCabecalhoOrgao As Boolean = False
            ' Set by the unidade break and read further down. It prints the unidade header only
            ' when no órgão header was printed for this same record.
            Dim locImprimeCabecalhoUnidade As Boolean = False

            'QUEBRA DA UG
            If chkPorUG.Value = 1 Then
                ' UG break. The previous UG is closed from the inner level out: fill the missing
                ' months, then the funding source, then departamento, unidade and órgão, and
                ' finally the UG.
                If locCdUG <> snpRelatorio("cdUG").Value Then
                    If locCdUG <> 999999 Then

                        'Totaliza fonte
                        If locMesControle < 12 Then
                            locMesAnterior = locMesControle + 1
                            locMesControle = 13
                            CompletaValorAteMes()
                        End If

                        TotalizaFonteRecurso()

                        'Totaliza UE Unidade Orgao
                        If chkClassifInstitucional.Value = 1 Then
                            TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                            TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                            TotalizaOrgao(1, locUG, locOrgao)
                        End If

                        'Totaliza UG
                        TotalizaUG()

                        ' Without institutional classification, each new UG starts on a new page.
                        ' Setting the counter to 42 is how this method forces VerificaSaltoPagina
                        ' to break.
                        If chkClassifInstitucional.Value = 0 Then
                            'força o salto de pagina
                            locTotalLinhas = 42
                            VerificaSaltoPagina()
                        End If

                    End If

                    ' The UG title is merged across all report columns, then the row pointer moves
                    ' down one line.
                    If chkClassifInstitucional.Value = 0 Then
                        'imprime cabeçalho UG
                        supXLSImprimeCelula("Unidade Gestora: " & snpRelatorio("cdUG").Value & " - " & funBuscaUG(snpRelatorio("cdUG").Value, False, ""), locLinhaXLS, 1, "E", locFonte, , " ")

                        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)

                        supXLSPulaLinha(1, locLinhaXLS)
                    Else
                        ' With institutional classification, the órgão, unidade and departamento
                        ' keys are reloaded from the new record. Their totals were already printed
                        ' above, so the órgão break below does not fire a second time for this
                        ' record.
                        If locCdUG <> 999999 Then
                            locOrgao = snpRelatorio("cdOrgao").Value
                            locUnidade = snpRelatorio("cdUnidade").Value
                            locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                            locUG = snpRelatorio("cdUG").Value

                            'força o salto de pagina
                            locTotalLinhas = 42

                            VerificaSaltoPagina()
                        End If
                    End If

                    'Carrega dados
                    loccdFonteRecurso = 999999
                    ' Resetting the funding source to the sentinel makes the funding-source break
                    ' below print a new header without totaling the source again, since it was
                    ' already totaled.
                    locCdUG = snpRelatorio("cdUG").Value

                End If
            End If

            ' These breaks run only with institutional classification, checked from outer (órgão)
            ' to inner (departamento).
            If chkClassifInstitucional.Value = 1 Then

                'QUEBRA ORGAO
                If locOrgao <> snpRelatorio("cdOrgao").Value Then

                    ' An órgão change closes the current application row and the departamento and
                    ' unidade below it before printing the órgão total.
                    If locMesControle < 12 Then
                        locMesAnterior = locMesControle + 1
                        locMesControle = 13
                        CompletaValorAteMes()
                    End If

                    'Totaliza Unidade Executora
                    TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)

                    'tOTALIZA UNIDADE
                    TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)

                    'imprime total Orgao 
                    TotalizaOrgao(1, locUG, locOrgao)

                    'Carrega dados
                    locOrgao = snpRelatorio("cdOrgao").Value
                    ' 88888 forces the application break on this record, so the first application
                    ' under the new órgão gets its label row. This holds unless a record actually
                    ' carries that code.
                    LocCdAplicacao = 88888

                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        locUnidade = snpRelatorio("cdUnidade").Value
                    End If

                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                    End If


                    ImprimeCabecalhoUE("ORGAO", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    ' The flag stops a separate unidade header from being printed on this same
                    ' record, because the ORGAO header has just been printed; it is cleared again
                    ' further down.
                    locTotalizouOrgao = True

                End If

                'QUEBRA UNIDADE
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then

                    ' A unidade change closes the departamento and unidade totals but leaves the
                    ' órgão open.
                    If locUnidade <> snpRelatorio("cdUnidade").Value Then

                        If locMesControle < 12 Then
                            locMesAnterior = locMesControle + 1
                            locMesControle = 13
                            CompletaValorAteMes()
                        End If

                        'Totaliza Unidade Executora
                        TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)

                        TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)

                        'Carrega dados
                        LocCdAplicacao = 88888

                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            locUnidade = snpRelatorio("cdUnidade").Value
                        End If

                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                        End If

                        ' The unidade header is printed only when this record did not already
                        ' print an órgão header.
                        If locTotalizouOrgao = False Then
                            locImprimeCabecalhoUnidade = True
                        End If

                    End If

                End If

                'QUEBRA UNIDADE EXECUTORA
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then

                    ' The innermost institutional break: only the departamento total is printed
                    ' and the key reloaded.
                    If locUnidadeExecutora <> snpRelatorio("cdDepartamento").Value Then
                        If locMesControle < 12 Then
                            locMesAnterior = locMesControle + 1
                            locMesControle = 13
                            CompletaValorAteMes()
                        End If

                        'Totaliza Unidade Executora
                        TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)

                        'Carrega dados
                        locUnidadeExecutora = snpRelatorio("cdDepartamento").Value
                        LocCdAplicacao = 88888
                    End If
                End If

                ' Printed only after the departamento block so its values use the current record's
                ' keys.
                If locImprimeCabecalhoUnidade = True Then
                    ImprimeCabecalhoUE("UNIDADE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    locImprimeCabecalhoUnidade = False
                End If

                ' When the page is nearly full (38 lines or more), adding 10 pushes the counter
                ' over the page-break limit instead of printing the UE header here.
                If locImprimeCabecalhoUE = True Then

                    'Força cabechalho nova pagina
                    If locTotalLinhas >= 38 Then
                        locTotalLinhas = locTotalLinhas + 10
                        VerificaSaltoPagina()
                    Else
                        ImprimeCabecalhoUE("UE", locUG, snpRelatorio("cdOrgao").Value, snpRelatorio("cdUnidade").Value, snpRelatorio("cdDepartamento").Value)
                    End If


                    locImprimeCabecalhoUE = False
                End If

                'Variavel que indica se já totalizou o orgão
                locTotalizouOrgao = False

                'Variavel que indica se já totalizou a unidade
                locTotalizouUnidade = False

                'Variavel que indica se já totalizou a unidade executora
                locTotalizouExecutora = False

            End If

            'QUEBRA FONTE DE RECURSO
            If loccdFonteRecurso <> snpRelatorio("cdFonteRecurso").Value Then
                ' Skipped for the first funding source, since there is no previous source to
                ' total.
                If loccdFonteRecurso <> 999999 Then

                    'Totaliza aplicação
                    If locMesControle < 12 Then
                        locMesAnterior = locMesControle + 1
                        locMesControle = 13
                        CompletaValorAteMes()
                    End If

                    TotalizaFonteRecurso()
                    supXLSPulaLinha(1, locLinhaXLS)
                    locTotalLinhas = locTotalLinhas + 1

                    VerificaSaltoPagina()

                End If

                loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value

                'Força cabechalho nova pagina
                If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 38 Then
                    locTotalLinhas = locTotalLinhas + 10
                    VerificaSaltoPagina()
                End If

                ' The funding-source title is merged across all report columns and counts as one
                ' line.
                supXLSImprimeCelula("Fonte de Recurso: " & snpRelatorio("cdFonteRecurso").Value & " - " & funBuscaFonteRecurso(snpRelatorio("cdFonteRecurso").Value, False), locLinhaXLS, 1, "E", locFonte, , , , , "S")

                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)

                supXLSPulaLinha(1, locLinhaXLS)

                locTotalLinhas = locTotalLinhas + 1
                VerificaSaltoPagina()

                ' Setting the application to locTodosCodigosAplicacao lets the application break
                ' below skip completing months for an application that was already closed. The
                ' break still fires for any record whose code differs from that value.
                LocCdAplicacao = locTodosCodigosAplicacao

                ' Per-source reset of the row half, the running calculated value and the last
                ' printed month.
                LocControle = 0
                locVlCalculo = 0
                locMesAnterior = 0

            End If

            ' qbra aplicação
            If LocCdAplicacao <> snpRelatorio("cdAplicacao").Value Then

                ' Months are completed only when a real previous application exists.
                If LocCdAplicacao <> locTodosCodigosAplicacao Then
                    If locMesControle < 12 Then
                        locMesAnterior = locMesControle + 1
                        locMesControle = 13
                        CompletaValorAteMes()
                    End If
                End If


                If (locTotalLinhas) > 40 Then
                    ' força o salto de pagina
                    locTotalLinhas = 42
                End If
                VerificaSaltoPagina()

                LocCdAplicacao = snpRelatorio("cdAplicacao").Value

                'Força cabechalho nova pagina
                If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 38 Then
                    locTotalLinhas = locTotalLinhas + 10
                    VerificaSaltoPagina()
                End If

                ' The label goes in column 2 and is merged over the two value rows. The " - "
                ' separator and description follow only when cdAplicacao is greater than 0.
                supXLSImprimeCelula(funEditaCodigoAplicacao(fugRetornaCdAplicacaoID(snpRelatorio("cdAplicacao").Value)) & (IIf(snpRelatorio("cdAplicacao").Value > 0, " - ", "")) & Trim(funBuscaCodigoAplicacao(fugRetornaCdAplicacaoID(snpRelatorio("cdAplicacao").Value))), locLinhaXLS, 2, "J")
                supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS + 1, 2)
                ' Resets the per-application accumulators so totals and running values don't carry
                ' over from the previous application.
                LocControle = 0
                locvlTotal = 0
                locVlCalculo = 0
                locMesAnterior = 0
            End If

            'verifica se o mês é menor que o mês do ultimo calculo
            If optOpcao(4).Value Or optOpcao(5).Value Then
                locMesAnterior = snpRelatorio("dtMesCronograma").Value
            End If

            ' Chooses the column and the row half. Months 1 to 6 go to columns 3 to 8 (month + 2).
            ' Later months go to month − 4, so 7 goes to 3, 12 to 8, 13 to 9 and 14 to 10.
            Select Case snpRelatorio("dtMesCronograma").Value
                Case 1, 2, 3, 4, 5, 6
                    LocControle = 1
                    locPosicao = snpRelatorio("dtMesCronograma").Value + 2
                    locMesControle = snpRelatorio("dtMesCronograma").Value
                Case Else


                    ' A record past month 6 that follows a first half ending before month 5 means
                    ' months were skipped; VerificaSaltoPagina is called then before moving to the
                    ' second row.
                    If (snpRelatorio("dtMesCronograma").Value > locMesAnterior + 1 And snpRelatorio("dtMesCronograma").Value > 6 And locMesAnterior + 1 < 6) Then
                        VerificaSaltoPagina()
                    End If



                    LocControle = 2
                    locPosicao = snpRelatorio("dtMesCronograma").Value - 4
                    locMesControle = snpRelatorio("dtMesCronograma").Value
            End Select

            ' These options print a running balance. If a month was skipped, for example the last
            ' printed month is 3 and this record is month 5, locMesAnterior becomes 4 and
            ' CompletaValorAteMes is called before the column advances.
            If optOpcao(2).Value Or optOpcao(3).Value Then
                'imprime valor calculado
                If (snpRelatorio("dtMesCronograma").Value > locMesAnterior + 1) Then
                    locMesAnterior += 1
                    CompletaValorAteMes()
                    locPosicao += 1
                End If

                ' The running value builds up across months. For example, a previous value of 200
                ' with Cred 100 and Deb 30 prints 270. The group arrays receive that running
                ' value, not the month's own movement.
                locVlCalculo += snpRelatorio("Cred").Value - snpRelatorio("Deb").Value

                supXLSImprimeCelula(locVlCalculo, locLinhaXLS, locPosicao, "D", locFonte, , , , , "C", XL_FORMATO.XL_SEPARADOR_DE_MILHAR)

                'Totaliza vl_calculo
                locVlTotalDespesa(snpRelatorio("dtMesCronograma").Value) += locVlCalculo
                locvlTotalFonte(snpRelatorio("dtMesCronograma").Value) += locVlCalculo
                locvlTotalUG(snpRelatorio("dtMesCronograma").Value) += locVlCalculo
                locvlTotalUE(snpRelatorio("dtMesCronograma").Value) += locVlCalculo
                locVlTotalUnidade(snpRelatorio("dtMesCronograma").Value) += locVlCalculo
                locVlTotalOrgao(snpRelatorio("dtMesCronograma").Value) += locVlCalculo

                locMesAnterior = snpRelatorio("dtMesCronograma").Value

            Else
                'imprime valor fixado
                supXLSImprimeCelula(snpRelatorio("vlFixado"), locLinhaXLS, locPosicao, "D", locFonte, , , , , "C", XL_FORMATO.XL_SEPARADOR_DE_MILHAR)

                locVlTotalDespesa(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                locvlTotalFonte(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                locvlTotalUG(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                locvlTotalUE(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                locVlTotalUnidade(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value
                locVlTotalOrgao(snpRelatorio("dtMesCronograma").Value) += snpRelatorio("vlFixado").Value

            End If

            'Totaliza valor total
            If snpRelatorio("dtMesCronograma").Value < 13 Then
                locvlTotal += snpRelatorio("vlFixado").Value
            End If

            If snpRelatorio("dtMesCronograma").Value < 13 Then
                locVlTotalDespesa(13) += snpRelatorio("vlFixado").Value
                locvlTotalFonte(13) += snpRelatorio("vlFixado").Value
                locvlTotalUG(13) += snpRelatorio("vlFixado").Value
                locvlTotalUE(13) += snpRelatorio("vlFixado").Value
                locVlTotalUnidade(13) += snpRelatorio("vlFixado").Value
                locVlTotalOrgao(13) += snpRelatorio("vlFixado").Value
            End If

            ' Month 6 ends the first row, so the row pointer moves to the second row.
            If snpRelatorio("dtMesCronograma").Value = 6 Then

                supXLSPulaLinha(1, locLinhaXLS)
                locTotalLinhas = locTotalLinhas + 1
                VerificaSaltoPagina()

            ElseIf snpRelatorio("dtMesCronograma").Value = (IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 12)) Then

                supXLSImprimeCelula(locvlTotal, locLinhaXLS, locColunaFinal, "D", locFonte, , , , , "C", XL_FORMATO.XL_SEPARADOR_DE_MILHAR)

                supXLSPulaLinha(1, locLinhaXLS)
                locTotalLinhas = locTotalLinhas + 1
                supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas)
                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, , , , XL_BORDAINTERNA.XL_INEXISTENTE)

                VerificaSaltoPagina()

            End If

            ' Looks ahead one record to see whether the application ends here. When it does, the
            ' code steps back to read the last month and then moves forward again, so the cursor
            ' ends up on the next record.
            snpRelatorio.MoveNext()

            If Not snpRelatorio.EOF Then

                If LocCdAplicacao <> snpRelatorio("cdAplicacao").Value Then
                    snpRelatorio.MovePrevious()
                    ' The application ended inside the first half. Calculated options fill months
                    ' up to 7, and the other options just move to the second row.
                    If snpRelatorio("dtMesCronograma").Value < 6 Then

                        If optOpcao(2).Value Or optOpcao(3).Value Then

                            locMesAnterior = locMesControle + 1
                            locMesControle = 7
                            CompletaValorAteMes()
                        Else
                            supXLSPulaLinha(1, locLinhaXLS)
                            locTotalLinhas = locTotalLinhas + 1
                            VerificaSaltoPagina()
                        End If

                    End If

                    ' The application ended before its last month, so the row is closed here
                    ' instead of at the month test above.
                    If snpRelatorio("dtMesCronograma").Value < (IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 12)) Then

                        If optOpcao(2).Value Or optOpcao(3).Value Then

                            ' Picks the first month to fill. After a first-half ending the fill
                            ' starts right after locMesControle. In the second half it advances
                            ' only when locMesAnterior is still on the last printed month, so that
                            ' month is not printed again.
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

                            'Força cabechalho nova pagina
                            If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 39 Then
                                locTotalLinhas = locTotalLinhas + 10
                                VerificaSaltoPagina()
                            End If

                            supXLSImprimeCelula(locvlTotal, locLinhaXLS, locColunaFinal, "D", locFonte, , , , , "C", XL_FORMATO.XL_SEPARADOR_DE_MILHAR)

                            supXLSPulaLinha(1, locLinhaXLS)
                            locTotalLinhas = locTotalLinhas + 1
                            VerificaSaltoPagina()

                            supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas)
                            supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, , , , XL_BORDAINTERNA.XL_INEXISTENTE)

                        End If

                    End If

                    ' Clears the running value before moving forward again, so the next
                    ' application starts from zero.
                    locVlCalculo = 0
                    locMesAnterior = 0
                    snpRelatorio.MoveNext()
                End If

            Else
                'processo quando passar todas as aplicações 

                'ZERADO DADOS DA APLICACAO
                If locMesControle < 6 Then
                    If optOpcao(2).Value Or optOpcao(3).Value Then

                        locMesAnterior = locMesControle + 1
                        locMesControle = 7
                        CompletaValorAteMes()
                    Else
                        supXLSPulaLinha(1, locLinhaXLS)
                        locTotalLinhas = locTotalLinhas + 1
                        VerificaSaltoPagina()
                    End If
                ElseIf locMesControle < 12 Then

                    'ZERADO DADOS DA APLICACAO
                    If optOpcao(2).Value Or optOpcao(3).Value Then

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
                        'Força cabechalho nova pagina
                        If chkClassifInstitucional.Value = 1 And locTotalLinhas >= 39 Then
                            locTotalLinhas = locTotalLinhas + 10
                            VerificaSaltoPagina()
                        End If

                        supXLSImprimeCelula(locvlTotal, locLinhaXLS, locColunaFinal, "D", locFonte, , , , , "C", XL_FORMATO.XL_SEPARADOR_DE_MILHAR)
                        supXLSPulaLinha(1, locLinhaXLS)
                        ' In this closing case the second border call limits the outer border to
                        ' the bottom edge.
                        supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, , , , XL_BORDAINTERNA.XL_CELULAS_DENTRO)
                        supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, , XL_BORDAEXTERNA.XL_APENAS_INFERIOR, , XL_BORDAINTERNA.XL_INEXISTENTE)

                        locTotalLinhas = locTotalLinhas + 1
                        VerificaSaltoPagina()
                    End If
                End If
            End If
        Loop

        ' After the loop, calculated options fill any months still missing for the last
        ' application before the final totals.
        If locMesControle < 12 Then
            If optOpcao(2).Value Or optOpcao(3).Value Then
                If locMesAnterior <= 6 Then
                    locMesAnterior = locMesControle + 1
                ElseIf locMesAnterior <> 7 Then
                    If locMesAnterior = locMesControle Then
                        locMesAnterior = locMesControle + 1
                    End If
                End If
                locMesControle = 13
                CompletaValorAteMes()
            End If
        End If

        'Totaliza fonte
        TotalizaFonteRecurso()

        If chkClassifInstitucional.Value = 1 Then
            'Totaliza UE Unidade Orgao
            TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
            TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
            TotalizaOrgao(1, locUG, locOrgao)
        End If

        If chkPorUG.Value = 1 Then
            'Totaliza UG
            TotalizaUG()
        End If

        ' The grand total is printed only when the report covers all funding sources.
        If Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Then
            'totaliza Total Geral 
            TotalGeral()
        End If

        'Imprime Comentário final
        ImprimeComentarioFinal()

        ' Runs once, for column 1 with width 0. The loop reuses locLinhaXLS as its counter, so
        ' locLinhaXLS is left at 2 when the loop ends.
        For locLinhaXLS = 1 To 1
            supXLSAjustaColuna(locLinhaXLS, 0)
        Next

    End Sub


End Class
