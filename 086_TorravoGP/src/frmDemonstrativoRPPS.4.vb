' Prints two sections of the RPPS contribution report as fixed-width text lines: a general summary
' of totals and a list of insured women receiving maternity pay. Both routines read form-level
' record containers and write through the shared line buffer locLinha with supMontaLinha and
' supImprimeLinha. The summary runs in two modes. In per-situation mode it totals the current
' functional-situation containers and copies them into the _Geral containers. In final mode it
' totals those _Geral containers on a new page. Breakdown rows by payroll type appear only when
' cboTipoCalculo is set to regular payroll or regular vacation.
Imports Torravo.VBLibrary

Imports Torravo.VBLibrary.VB6Methods
Imports Torravo.VBLibrary.VB6ComboBox
Imports Torravo.VBLibrary.VB6CheckBox
Imports Torravo.VBLibrary.VB6Label
Imports Torravo.VBLibrary.VB6CommonDialog
Imports Torravo.CONTABIL
Imports Torravo.GP.GP.DAO
Imports Torravo.GP.GP.Dominio

Imports SUControls
Imports SULibrary

Partial Public Class frmDemonstrativoRPPS
    Inherits frmBase

    ''' <summary>
    ''' Builds the summary in two columns. Left-column totals are first collected as 132-character
    ''' rows in locLinhaGeral. The right-column totals are then written into those same rows from
    ''' column 80 on, and finally every row is printed in order. parInResumoTotalizacaoFinal selects
    ''' final mode (the _Geral containers, no situation label) over per-situation mode.
    ''' </summary>
    Private Sub subImprimeResumoGeral(ByVal parInResumoTotalizacaoFinal As Boolean, ByVal parinSituacaoFuncional As SituacaoFuncional)

        Dim locTotalContribuicaoEmpresa As Decimal
        Dim locTotalContribuicaoEmpresaRecuperacao As Decimal
        Dim locTotalSalarioMaternidade As Decimal
        Dim locDsSituacaoFuncional As String = ""
        Dim locDtRescisao As String = ""

        Dim locRelacaoContribuintes As SULibrary.clsContainer
        Dim locRelacaoSalarioMaternidade As SULibrary.clsContainer
        Dim locLinhaGeral As SULibrary.clsContainer

        ' Finds a termination date that drives the 13th-salary fallback below. In final mode every
        ' general row is scanned, and the last one whose dtRescisao has the same year and month as
        ' the period start keeps its date. mskDtDe is prefixed with "01/" so that it can be
        ' formatted as a full date.
        If parInResumoTotalizacaoFinal Then
            glfRelacaoContribuintes_Geral.MoveFirst()
            While glfRelacaoContribuintes_Geral.EOF = False
                If Format6(glfRelacaoContribuintes_Geral.FieldByName("dtRescisao").AsString, "YYYYMM") = Format6("01/" & Me.mskDtDe.FormattedText, "YYYYMM") Then
                    locDtRescisao = glfRelacaoContribuintes_Geral.FieldByName("dtRescisao").AsString
                End If
                glfRelacaoContribuintes_Geral.MoveNext()
            End While
            ' Rewinds the per-situation container after the scan of the general one.
            glfRelacaoContribuintes.MoveFirst()
        Else
            ' In per-situation mode only the current row's termination date is used, so the result
            ' depends on where the caller left the glfRelacaoContribuintes cursor.
            locDtRescisao = glfRelacaoContribuintes.FieldByName("dtRescisao").AsString
        End If

        Try

            locDsSituacaoFuncional = "(" & funDsSituacaoFuncional(parinSituacaoFuncional) & ")"

            ' From here on every total is read through locRelacaoContribuintes and
            ' locRelacaoSalarioMaternidade, so the same code serves both modes.
            If parInResumoTotalizacaoFinal Then
                locDsSituacaoFuncional = ""
                locRelacaoContribuintes = glfRelacaoContribuintes_Geral
                locRelacaoSalarioMaternidade = glfRelacaoSalarioMaternidade_Geral
                supNovaPagina()
            Else
                locDsSituacaoFuncional = "(" & funDsSituacaoFuncional(parinSituacaoFuncional) & ")"
                locRelacaoContribuintes = glfRelacaoContribuintes
                locRelacaoSalarioMaternidade = glfRelacaoSalarioMaternidade
                ' Copies the current situation's rows into the general containers, which a later
                ' call with parInResumoTotalizacaoFinal = True reads for the overall summary.
                glfRelacaoContribuintes_Geral.LoadFromContainer(glfRelacaoContribuintes, , True)
                glfRelacaoSalarioMaternidade_Geral.LoadFromContainer(glfRelacaoSalarioMaternidade, , True)
            End If

            locLinhaGeral = New SULibrary.clsContainer
            locLinhaGeral.DeleteAll()
            ' Each row holds one complete printed line in a single string column, so the right
            ' column can later be merged into it.
            locLinhaGeral.AddField("dsLinha", SULibrary.enuContainerDataType.CTR_STRING)

            'TOTAL CONTRIBUIÇÃO EMPRESA'
            '--------------------------'
            locTotalContribuicaoEmpresa = locRelacaoContribuintes.FieldByName("vlContribuicaoEmpresaFolFer").Sum + locRelacaoContribuintes.FieldByName("vlContribuicaoEmpresa13slr").Sum
            ' When a valid termination date was found and the 13th-salary column sums to zero, the
            ' 13th-salary part is taken from the on-payroll column instead. Example: FolFer sums
            ' to 1000, 13slr to 0 and 13slr_NaFolha to 80, giving 1080 rather than 1000.
            If IsDate6(locDtRescisao) And locRelacaoContribuintes.FieldByName("vlContribuicaoEmpresa13slr").Sum = 0 Then
                locTotalContribuicaoEmpresa = locRelacaoContribuintes.FieldByName("vlContribuicaoEmpresaFolFer").Sum + locRelacaoContribuintes.FieldByName("vlContribuicaoEmpresa13slr_NaFolha").Sum
            End If

            locTotalContribuicaoEmpresaRecuperacao = locRelacaoContribuintes.FieldByName("vlContribuicaoEmpresaRecuperacao").Sum

            'TOTAL SALÁRIO MATERNIDADE'
            '--------------------------'
            locTotalSalarioMaternidade = locRelacaoSalarioMaternidade.FieldByName("vlBeneficio").Sum

            ' Starts a new page when glbLinhasRestantes is below 20. The block that follows prints
            ' six header lines and then 11 body rows, or 16 when the breakdown rows are included.
            If glbLinhasRestantes < 20 Then
                supNovaPagina()
            End If

            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            ' Header lines are assembled in locLinha and emitted by the supImprimeLinha call that
            ' follows.
            supMontaLinha(locLinha, "----------------------------------------------------------------------------------------------------------------------------------", 130)

            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "                                                    Resumo Geral " & locDsSituacaoFuncional & "                                                         ", 130)

            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "----------------------------------------------------------------------------------------------------------------------------------", 130)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            ' Resets the buffer to 132 spaces so each left-column row starts blank. The
            ' right-column values written later at column 117 with width 15 end exactly at column
            ' 132.
            locLinha = Space(132)

            supMontaLinha(locLinha, "Total Segurados..........................:  ", 45)
            ' The insured count is the number of rows, padded to five characters.
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.Count, "@@@@@"), 5, "D", 55)
            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

            locLinha = Space(132)
            supMontaLinha(locLinha, "Total Salário Maternidade (em GOZO)......:  ", 45)
            supMontaLinha(locLinha, Format6(locTotalSalarioMaternidade, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            ' Blank spacer rows separate groups. The right-column pass steps over them by
            ' position, so they also line up the right-hand groups.
            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = Space(132)

            locLinha = Space(132)
            supMontaLinha(locLinha, "Total Proventos..........................:  ", 45)
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("vlProventos").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            ' The Folha and Férias breakdowns apply only to regular payroll or regular vacation.
            ' The same test is repeated in the right-column pass, so both columns gain or lose
            ' rows together.
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FolhaNormal Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FeriasNormal Then
                'Folha '
                '------'
                locLinha = Space(132)
                supMontaLinha(locLinha, "                           Folha.........:  ", 45)
                supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("Folha_VlProventos").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
                locLinhaGeral.Insert()
                locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

                'Férias'
                '------'
                locLinha = Space(132)
                supMontaLinha(locLinha, "                           Férias........:  ", 45)
                supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("Ferias_VlProventos").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
                locLinhaGeral.Insert()
                locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            End If

            '13_salário'
            '-----------     
            locLinha = Space(132)
            supMontaLinha(locLinha, "                           13º Salário...:  ", 45)
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("13_VlProventos").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = Space(132)

            locLinha = Space(132)
            supMontaLinha(locLinha, "Total Base RPPS..........................:  ", 45)
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("vlBaseRPPS").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FolhaNormal Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FeriasNormal Then
                'Folha '
                '------'
                locLinha = Space(132)
                supMontaLinha(locLinha, "                           Folha.........:  ", 45)
                supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("Folha_VlBaseRPPS").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
                locLinhaGeral.Insert()
                locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

                'Férias'
                '------'
                locLinha = Space(132)
                supMontaLinha(locLinha, "                           Férias........:  ", 45)
                supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("Ferias_VlBaseRPPS").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
                locLinhaGeral.Insert()
                locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            End If

            '13_salário'
            '-----------     
            locLinha = Space(132)
            supMontaLinha(locLinha, "                           13º Salário...:  ", 45)
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("13_VlBaseRPPS").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = Space(132)


            locLinha = Space(132)
            supMontaLinha(locLinha, "Passivo Atuarial.........................:  ", 45)
            ' Actuarial liability is the sum of its payroll-and-vacation part and its 13th-salary
            ' part, each shown below.
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("vlPassivoAtuarialFolFer").Sum + locRelacaoContribuintes.FieldByName("vlPassivoAtuarial13slr").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FolhaNormal Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FeriasNormal Then
                locLinha = Space(132)
                supMontaLinha(locLinha, "                           Folha e Férias:  ", 45)
                supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("vlPassivoAtuarialFolFer").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
                locLinhaGeral.Insert()
                locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            End If

            locLinha = Space(132)
            supMontaLinha(locLinha, "                           13º Salário...:  ", 45)
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("vlPassivoAtuarial13slr").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 45)
            locLinhaGeral.Insert()
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

            ' Second pass: rewinds to the first row and overlays the right column on rows that
            ' already exist. Each MoveNext moves down one row, and a double MoveNext skips one
            ' row. Without the breakdown rows the right column uses rows 1 to 10 of 11; with them
            ' it uses rows 1 to 13 of 16. Adding or removing a left-column row shifts every
            ' right-column entry below it.
            locLinhaGeral.MoveFirst()

            ' Reads the existing left-column row, adds the right-hand label and value, and stores
            ' the combined line back in the same row.
            locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
            supMontaLinha(locLinha, "Total Dependentes Salário Família..:  ", 40, "E", 80)
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("NrDependentes").Sum, "@@@@@"), 5, "D", 127)
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            locLinhaGeral.MoveNext()

            locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
            supMontaLinha(locLinha, "Total Salário Família..............:  ", 40, "E", 80)
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("vlSalarioFamilia").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 117)
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            locLinhaGeral.MoveNext()

            ' Skips the first spacer row so the insured contributions start on the Total Proventos
            ' row.
            locLinhaGeral.MoveNext()
            locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
            supMontaLinha(locLinha, "Contribuição Segurados.............:  ", 45, "E", 80)
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("vlContribuicaoRPPS").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 117)
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FolhaNormal Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FeriasNormal Then
                'Folha'
                '-----'
                locLinhaGeral.MoveNext()
                locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
                supMontaLinha(locLinha, "                     Folha.........:  ", 45, "E", 80)
                supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("Folha_vlContribuicaoRPPS").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 117)
                locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

                'Férias'
                '------'
                locLinhaGeral.MoveNext()
                locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
                supMontaLinha(locLinha, "                     Férias........:  ", 45, "E", 80)
                supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("Ferias_vlContribuicaoRPPS").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 117)
                locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            End If

            locLinhaGeral.MoveNext()
            locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
            supMontaLinha(locLinha, "                     13º Salário...:  ", 45, "E", 80)
            supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("13_vlContribuicaoRPPS").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 117)
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            locLinhaGeral.MoveNext()

            ' Skips one more row before the company contribution group.
            locLinhaGeral.MoveNext()
            locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
            supMontaLinha(locLinha, "Contribuição Empresa...............:  ", 45, "E", 80)
            supMontaLinha(locLinha, Format6(locTotalContribuicaoEmpresa, FORMATO_DE_VALOR_MONETARIO), 15, "D", 117)
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FolhaNormal Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = enuTipoCalculo.FeriasNormal Then
                'Folha'
                '-----'
                locLinhaGeral.MoveNext()
                locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
                supMontaLinha(locLinha, "                     Folha e Férias:  ", 45, "E", 80)
                supMontaLinha(locLinha, Format6(locRelacaoContribuintes.FieldByName("vlContribuicaoEmpresaFolFer").Sum, FORMATO_DE_VALOR_MONETARIO), 15, "D", 117)
                locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            End If

            locLinhaGeral.MoveNext()
            ' Repeats the termination fallback of locTotalContribuicaoEmpresa for the 13th-salary
            ' line, so this line matches what the total used. It is held as Double while the total
            ' is Decimal.
            Dim locVlContribuicaoEmpresa13slr As Double
            locVlContribuicaoEmpresa13slr = locRelacaoContribuintes.FieldByName("vlContribuicaoEmpresa13slr").Sum
            If locVlContribuicaoEmpresa13slr = 0 And IsDate6(locDtRescisao) Then
                locVlContribuicaoEmpresa13slr = locRelacaoContribuintes.FieldByName("vlContribuicaoEmpresa13slr_NaFolha").Sum
            End If

            locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
            supMontaLinha(locLinha, "                     13º Salário...:  ", 45, "E", 80)
            supMontaLinha(locLinha, Format6(locVlContribuicaoEmpresa13slr, FORMATO_DE_VALOR_MONETARIO), 15, "D", 117)
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha
            locLinhaGeral.MoveNext()
            ' Skips one row before the recovery line, which in both layouts is the last row the
            ' right column touches.
            locLinhaGeral.MoveNext()
            locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
            supMontaLinha(locLinha, "Contribuição Empresa (Recuperação).:  ", 45, "E", 80)
            supMontaLinha(locLinha, Format6(locTotalContribuicaoEmpresaRecuperacao, FORMATO_DE_VALOR_MONETARIO), 15, "D", 117)
            locLinhaGeral.FieldByName("dsLinha").AsString = locLinha

            '---------------------'
            'Impressão das linhas'
            '---------------------'
            locLinhaGeral.MoveFirst()

            ' Prints every merged row in insertion order. This is the only point where the body
            ' rows reach the page.
            While locLinhaGeral.EOF = False
                locLinha = locLinhaGeral.FieldByName("dsLinha").AsString
                supImprimeLinha(locLinha)
                locLinhaGeral.MoveNext()
            End While

            ' Drops the local references. In final mode, locRelacaoContribuintes still refers to
            ' the form-level container; this line only clears the local variable.
            locRelacaoContribuintes = Nothing
            locRelacaoSalarioMaternidade = Nothing
            locLinhaGeral = Nothing

        Catch e As Exception
            ' Any failure is shown as a translated error message and the routine returns. Header
            ' lines already printed stay on the page, and the body rows are not printed if the
            ' loop was not reached.
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the maternity list for the current situation. It writes a title and a column header,
    ''' then one line per row of glfRelacaoSalarioMaternidade, then a total line only when the list
    ''' is not empty, and ends with a blank line.
    ''' </summary>
    Private Sub subImprimeSeguradasSalarioMaternidade(ByVal parinSituacaoFuncional As SituacaoFuncional)

        Try

            supMontaLinha(locLinha, "------------------------------------------ Relação de Seguradas em GOZO de Salário Maternidade (" & funDsSituacaoFuncional(parinSituacaoFuncional) & ") ---------------------------", 132, , 1)

            supImprimeLinha(locLinha)
            supMontaLinha(locLinha, "  Matrícula  Nome                                   Valor Benefício", 90, , 1)
            supImprimeLinha(locLinha)

            glfRelacaoSalarioMaternidade.MoveFirst()
            While glfRelacaoSalarioMaternidade.EOF = False
                ' Registration number and contract sequence are joined with a slash in a
                ' 10-character field.
                supMontaLinha(locLinha, glfRelacaoSalarioMaternidade.FieldByName("cdMatricula").AsString & "/" & glfRelacaoSalarioMaternidade.FieldByName("sqContrato").AsString, 10, "D")
                ' Pads the name with 40 spaces and cuts it to 40 characters, so it always fills a
                ' fixed width at column 14. Example: a 3-letter name gets 37 trailing spaces, and
                ' a 50-letter name loses its last 10.
                supMontaLinha(locLinha, Strings.Left(glfRelacaoSalarioMaternidade.FieldByName("nmFuncionario").AsString & Space(40), 40), 40, , 14)
                ' The benefit value is formatted as currency in a 12-character field at column 56,
                ' in line with the Valor Benefício header.
                supMontaLinha(locLinha, Format6(glfRelacaoSalarioMaternidade.FieldByName("VlBeneficio").AsCurrency, FORMATO_DE_VALOR_MONETARIO), 12, "D", 56)
                supImprimeLinha(locLinha)
                glfRelacaoSalarioMaternidade.MoveNext()
            End While

            ' With no rows, only the title and column header are printed, and no separator or zero
            ' total.
            If glfRelacaoSalarioMaternidade.Count > 0 Then
                supMontaLinha(locLinha, "-----------------", 20, "E", 51)
                supImprimeLinha(locLinha)
                ' The total comes from the container's column sum, not from a running total inside
                ' the loop.
                supMontaLinha(locLinha, "TOTAL:      " & Format6(glfRelacaoSalarioMaternidade.FieldByName("vlBeneficio").Sum, FORMATO_DE_VALOR_MONETARIO), 40, "D", 28)
                supImprimeLinha(locLinha)
            End If

            Dim locLinhaVazia As String = ""
            ' A separate empty variable prints the closing blank line without touching locLinha.
            supImprimeLinha(locLinhaVazia)

        Catch e As Exception
            ' Errors are reported the same way as in the summary, leaving any lines already
            ' printed in place.
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Sub

End Class
