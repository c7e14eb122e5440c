' Builds the liquidated-expense month grid and the personnel-expense percentage for this report,
' and writes them into a spreadsheet. subCarregaAnosMeses must run first: it fills
' glfClsTotalMeses with twelve month records. subCarregaValores then runs the SQL from
' funSQLVlLiquidacao once per month and loads the results into glfClsValores. subTotalizaTipo sums
' those rows by type, account, month and year back into the month records, and the print routines
' write them out. Every routine works on shared global containers and on the row cursor
' glfLinhaXLS, so the order of calls decides what each one reads.
Imports Torravo.CP.modContainer
Imports Torravo.CP.modFuncoesGerais
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modFuncoesRelacionamentos
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods

Partial Public Class clsSICONFI_RGF_ANEXO01

    ''' <summary>
    ''' Returns the combined current and previous totals as a percentage of the combined current and
    ''' previous revenue, rounded to two places.
    ''' </summary>
    Private Function funObterPercentualDespesaTotal(parvlTotalIII As Decimal, parvlTotalIIIAnt As Decimal) As Decimal

        funObterPercentualDespesaTotal = 0

        ' Guards the division: when both revenues add up to zero, the result stays 0 and the
        ' shared global is left unchanged.
        If glfVlReceitaAno + glfVlReceitaAnt <> 0 Then

            ' Example: totals 300 and 200 over revenues 4000 and 1000 give 500 / 5000 * 100 = 10.
            ' The global keeps this unrounded value.
            funObterPercentualDespesaTotal = ((parvlTotalIII + parvlTotalIIIAnt) / (glfVlReceitaAno + glfVlReceitaAnt)) * 100
            'Verificar SICONFI e manter glfDespesaComPessoalPercentualDTP para totalização de exercícios encerrados
            glfDespesaComPessoalPercentualDTP = funObterPercentualDespesaTotal

        End If

        funObterPercentualDespesaTotal = funArredondarPerc(funObterPercentualDespesaTotal, 2)

    End Function

    ''' <summary>
    ''' Rebuilds glfClsTotalMeses as twelve consecutive months ending at month glfDtMesFinal of the
    ''' movement year, each with zeroed totals.
    ''' </summary>
    Private Sub subCarregaAnosMeses()
        Dim vintCont As Short
        Dim dtMes As Date
        Dim vintMsg As Short

        ' Starting at -12 and incrementing before use gives offsets -11 through 0, so the last
        ' record is the final month itself.
        vintMsg = -12

        glfClsTotalMeses.DeleteAll()

        For vintCont = 1 To 12

            vintMsg = vintMsg + 1

            ' The date is built on day 1, so adding months never lands on a missing day. With
            ' final month 6, the first record is July of the previous year and the last is June of
            ' the movement year.
            dtMes = DateAdd6("m", vintMsg, CDate6("01/" & glfDtMesFinal & "/" & Year(glbDtMovimento)))

            'Cria um registro com o Ano e Mes

            glfClsTotalMeses.Insert()
            glfClsTotalMeses.FieldByName("nrAno").AsInteger = Year(dtMes)
            glfClsTotalMeses.FieldByName("nrMes").AsInteger = Month(dtMes)
            ' Totals start at zero, so months with no matching values print 0 and the later
            ' subtraction in subTotalizaTipo has a base.
            glfClsTotalMeses.FieldByName("vlLiquidacao").AsCurrency = 0
            glfClsTotalMeses.FieldByName("TotalLiquido").AsCurrency = 0

        Next vintCont

    End Sub

    ''' <summary>
    ''' Needs the month records from subCarregaAnosMeses. It creates the TMP3 temporary table and
    ''' loads one query result per month into glfClsValores.
    ''' </summary>
    Private Sub subCarregaValores()
        Dim strTempTipo1 As String

        'Cria temporaria para os tipos 4, 5 e Restos Pagar (8 e 9)
        strTempTipo1 = funCriaTemporariaDespesaPessoal("TMP3", 0)

        ' Cleared only once, before the loop, so every month's query result goes into the same
        ' container.
        glfClsValores.DeleteAll()

        ' Each month runs funSQLVlLiquidacao with that record's own month and year against the
        ' temporary table.
        glfClsTotalMeses.MoveFirst()

        'Realiza um loop para os meses anteriores
        While Not glfClsTotalMeses.EOF

            '1-Carrega os valores de Liquidação, Exercícios anteriores e Inscritos em restos
            CarregaSQL_Mvto(funSQLVlLiquidacao(glfClsTotalMeses.FieldByName("nrMes").AsInteger, glfClsTotalMeses.FieldByName("nrAno").AsInteger, strTempTipo1), glfClsValores, True)

            glfClsTotalMeses.MoveNext()

        End While

    End Sub

    ''' <summary>
    ''' Fills vlNaoProcessado for type 2 report rows whose account has no non-processed value yet,
    ''' taking it from funRetornaValorNaoProcessado.
    ''' </summary>
    Private Sub subCarregaValoresNaoProcessados()
        glfClsRelatorio.FilterFields = "idTipo,cdConta"
        glfClsRelatorio.MoveFirst()
        While Not glfClsRelatorio.EOF
            ' Only type 2 rows whose own value is zero are candidates.
            If glfClsRelatorio.FieldByName("idTipo").AsInteger = 2 And glfClsRelatorio.FieldByName("vlNaoProcessado").AsCurrency = 0 Then
                glfClsRelatorio.Filter.FieldByName("idTipo").AsInteger = 2
                glfClsRelatorio.Filter.FieldByName("cdConta").AsInteger = glfClsRelatorio.FieldByName("cdConta").AsInteger
                ' FilterSum covers every type 2 row of the same account. Once one row of an
                ' account receives a non-zero value, later zero rows of that account are skipped,
                ' so the value is not repeated across rows.
                If glfClsRelatorio.FilterSum("vlNaoProcessado") = 0 Then
                    glfClsRelatorio.FieldByName("vlNaoProcessado").AsCurrency = funRetornaValorNaoProcessado(glfClsRelatorio.FieldByName("cdConta").AsInteger)
                End If
            End If
            glfClsRelatorio.MoveNext()
        End While
        ' Rewinds the container so the next routine that reads it starts at the first row.
        glfClsRelatorio.MoveFirst()
    End Sub

    ''' <summary>
    ''' For each month record, sums ValorAno from glfClsValores for the given type, optional account
    ''' list and that month and year, then stores the sum in vlLiquidacao and optionally in
    ''' TotalLiquido.
    ''' </summary>
    Private Sub subTotalizaTipo(ByVal parTipo As Short, Optional ByVal parContas As String = "", Optional ByVal parOperadorComparacaoConta As enuContainerComparisonOperator = enuContainerComparisonOperator.ctnListHas, Optional ByVal parSomarDespesa As Boolean = False)
        Dim vcurValor As Decimal

        glfClsTotalMeses.MoveFirst()

        'Define o operador de comparacao para o campo Conta
        glfClsValores.FilterComparisonOperator("cdConta") = parOperadorComparacaoConta

        While Not glfClsTotalMeses.EOF

            ' The filter is emptied and given one fresh criteria row each month, so criteria from
            ' the previous month do not carry over.
            glfClsValores.Filter.DeleteAll()
            glfClsValores.Filter.Insert()

            glfClsValores.Filter.FieldByName("idTipo").AsInteger = parTipo

            ' With no account list, no account criterion is set and every account of the type is
            ' summed.
            If parContas <> "" Then
                'Insere as contas no filtro
                glfClsValores.Filter.FieldByName("cdConta").AsString = parContas
            End If

            glfClsValores.Filter.FieldByName("nrMes").AsInteger = glfClsTotalMeses.FieldByName("nrMes").AsInteger
            glfClsValores.Filter.FieldByName("nrAno").AsInteger = glfClsTotalMeses.FieldByName("nrAno").AsInteger

            '1-Totaliza os valores de Liquidação
            vcurValor = glfClsValores.FilterSum("ValorAno")
            ' vlLiquidacao is overwritten on every call, so it holds only the sums of the most
            ' recent call.
            glfClsTotalMeses.FieldByName("vlLiquidacao").AsCurrency = vcurValor

            ' Net totals depend on call order: type 1 must run first with parSomarDespesa to set
            ' the base, and later calls subtract. Example: 1000 for type 1 then 150 for type 2
            ' leaves TotalLiquido at 850.
            If parSomarDespesa Then
                If parTipo = 1 Then
                    glfClsTotalMeses.FieldByName("TotalLiquido").AsCurrency = vcurValor
                Else
                    'Tipo 2
                    glfClsTotalMeses.FieldByName("TotalLiquido").AsCurrency -= vcurValor
                End If
            End If

            glfClsTotalMeses.MoveNext()

        End While

    End Sub

    ''' <summary>
    ''' Sets the comparison operator, type and optional account list on the report container's
    ''' filter for later filtered reads. It returns no value.
    ''' </summary>
    Private Function subFiltroRelatorio(ByVal parTipo As Short, Optional ByVal parContas As String = "", Optional ByVal parOperadorComparacaoConta As enuContainerComparisonOperator = enuContainerComparisonOperator.ctnListHas)
        'Define o operador de comparacao para o campo Conta
        glfClsRelatorio.FilterComparisonOperator("cdConta") = parOperadorComparacaoConta

        'Insere o Tipo No Filtro
        glfClsRelatorio.Filter.FieldByName("idTipo").AsInteger = parTipo
        ' An empty list leaves any account criterion already in the filter untouched.
        If parContas <> "" Then
            'Insere as contas no filtro
            glfClsRelatorio.Filter.FieldByName("cdConta").AsString = parContas
        End If
    End Function

    ''' <summary>
    ''' Writes the twelve monthly liquidation values across consecutive columns, splitting them over
    ''' two spreadsheet lines.
    ''' </summary>
    Private Sub subImprimeXLSVlLiquidacoesMes()
        Dim vbytCol As Byte

        Try

            ' Output starts at column 4 on the current line.
            vbytCol = 4

            glfClsTotalMeses.MoveFirst()

            While Not glfClsTotalMeses.EOF

                ' When the container index reaches 7, output moves down one line. It restarts at
                ' column 4 when glfGeracaoRelatorio is set, otherwise at column 12.
                If glfClsTotalMeses.Index = 7 Then
                    subXLSPulaLinha(1, glfLinhaXLS)

                    If glfGeracaoRelatorio Then
                        vbytCol = 4
                    Else
                        vbytCol = 12
                    End If

                End If

                ' Prints the container's formula field vlLiquidacaoFormula rather than the raw
                ' vlLiquidacao value, tagged with glfCodigoLinha.
                subXLSImprimeCelula(glfClsTotalMeses.FormulaValue("vlLiquidacaoFormula"), glfLinhaXLS, vbytCol, "D", glfFonteXLS - 1, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0, glfCodigoLinha)

                vbytCol = vbytCol + 1

                glfClsTotalMeses.MoveNext()

            End While

            'Somatório da Data Atual
            supXLSAgrupaCelulas(glfLinhaXLS - 1, 10, glfLinhaXLS, 10)
            ' Columns 10 and 11 are merged over the previous and current line. This forms the
            ' two-line block that subImprimeValorLiqNaoProc fills with totals.
            supXLSAgrupaCelulas(glfLinhaXLS - 1, 11, glfLinhaXLS, 11)

        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown, so the caller carries on with
            ' whatever was written.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the liquidation total to column 10 and the non-processed total to column 11 on the
    ''' previous line, both divided by the scale glfValor. It then merges from parColunaAgrupar to
    ''' column 3 over the previous and current lines.
    ''' </summary>
    Private Sub subImprimeValorLiqNaoProc(ByVal parValorLiquidacao As Decimal, ByVal parValorAnterior As Decimal, ByVal parTotalNaoProc As Decimal, ByVal parColunaAgrupar As Short)
        'Imprimi valor da liquidacao
        If Val(glfDtMesFinal) = 12 Then
            ' When the final month is December, only the current liquidation is printed. Any other
            ' month adds parValorAnterior first. Example: 5000000 plus 1000000 with glfValor 1000
            ' prints 6000.
            subXLSImprimeCelula(parValorLiquidacao / glfValor, glfLinhaXLS - 1, 10, "D", glfFonteXLS - 1, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0, "")
        Else
            subXLSImprimeCelula((parValorLiquidacao + parValorAnterior) / glfValor, glfLinhaXLS - 1, 10, "D", glfFonteXLS - 1, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0, "")
        End If
        'Imprimi valor nao processado
        subXLSImprimeCelula(parTotalNaoProc / glfValor, glfLinhaXLS - 1, 11, "D", glfFonteXLS - 1, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0, "")
        'Agrupa colunas
        supXLSAgrupaCelulas(glfLinhaXLS - 1, parColunaAgrupar, glfLinhaXLS, 3)
    End Sub

    ''' <summary>
    ''' Prints a title on the previous line at the given column and alignment, then draws borders
    ''' over that line and the current one up to column 11.
    ''' </summary>
    Private Sub subImprimeTituloDespesa(ByVal parTitulo As String, ByVal parAlinhamento As String, Optional ByVal parColuna As Short = 1)
        subXLSImprimeCelula(parTitulo, glfLinhaXLS - 1, parColuna, parAlinhamento, glfFonteXLS, 0, "", 0, 0, "C", glfMascaraXLS, "", False, 0, glfCodigoLinha)
        ' The first border call starts at the title's column. The second spans columns 1 to 11.
        supXLSPoeBordas(glfLinhaXLS - 1, parColuna, glfLinhaXLS, 11, 0, , , 1, -4138)
        supXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, 11, 8, -4138)
    End Sub

    ''' <summary>
    ''' Same two-line month layout as subImprimeXLSVlLiquidacoesMes, but it prints the
    ''' TotalLiquidoFormula field with no line code and merges no cells.
    ''' </summary>
    Private Sub subImprimeTotaisMes()
        Dim vbytCol As Byte

        Try
            vbytCol = 4

            glfClsTotalMeses.MoveFirst()

            While Not glfClsTotalMeses.EOF

                ' The same index-7 line break and restart column are used, so these totals line up
                ' under the liquidation values.
                If glfClsTotalMeses.Index = 7 Then
                    subXLSPulaLinha(1, glfLinhaXLS)

                    If glfGeracaoRelatorio Then
                        vbytCol = 4
                    Else
                        vbytCol = 12
                    End If

                End If

                subXLSImprimeCelula(glfClsTotalMeses.FormulaValue("TotalLiquidoFormula"), glfLinhaXLS, vbytCol, "D", glfFonteXLS - 1, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0, "")

                vbytCol = vbytCol + 1

                glfClsTotalMeses.MoveNext()

            End While

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Prints up to three configured footer comments, each merged across columns 1 to 11 on its own
    ''' line.
    ''' </summary>
    Private Sub ImprimeComentarioFinal2011()
        Dim vintCont As Short

        '2-Imprime comentários do XLS caso seja configurado:
        If glfIdImprimeRodape = "N" Then
            Exit Sub
        End If

        ' When all three comments are blank, nothing is printed and no lines are skipped.
        If Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "" Then
            Exit Sub
        End If

        'Salta linha para comentários
        For vintCont = 1 To glfNrSaltoLinhas
            ' Adds the configured number of blank lines before the first comment.
            supXLSPulaLinha(1, glfLinhaXLS)
        Next vintCont

        '3- Se comentario 1 não for vazio Imprime
        If Trim(glfDsComentario1) <> "" Then
            'Imprime comentario 1
            subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
            ' Merging columns 1 to 11 lets a long comment span the full report width.
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)

            supXLSPulaLinha(1, glfLinhaXLS)
        End If

        '3.1- Se comentario 2 não for vazio Imprime
        If Trim(glfDsComentario2) <> "" Then
            'Imprime comentario 2
            subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)

            supXLSPulaLinha(1, glfLinhaXLS)
        End If

        '3.2- Se comentario 3 não for vazio Imprime
        If Trim(glfDsComentario3) <> "" Then
            'Imprime comentario 3
            subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11)

            supXLSPulaLinha(1, glfLinhaXLS)
        End If

    End Sub

    ''' <summary>
    ''' Returns a UNION query of cdConta, idTipo, nrMes, nrAno and ValorAno for one month and year,
    ''' covering liquidations from the temporary table and type 1 and type 2 rows of
    ''' RelLRFDespesaPessoal.
    ''' </summary>
    Private Function funSQLVlLiquidacao(ByVal parNrMes As Short, ByVal parNrAno As Short, ByVal parTabela As String) As String
        Dim vstrSQL As String

        Try

            vstrSQL = ""

            '1-Obtem os valores de Liquidacao, Exercicios Anteriores e Inscritos em Restos
            'Produtos Tipo 1 (Liquidação)

            vstrSQL = "SELECT cdConta, idTipo, dtMesMovimento as nrMes, dtAno as nrAno,"

            ' Liquidation is summed only when the requested year is the movement year. For the
            ' other months in the window, this part yields rows whose ValorAno is 0.
            If parNrAno = Year(glbDtMovimento) Then
                vstrSQL = vstrSQL & " SUM(iif(dtMesMovimento = " & parNrMes & ", vlLiquidado,0) ) AS ValorAno"
            Else
                vstrSQL = vstrSQL & " 0 AS ValorAno"
            End If

            vstrSQL = vstrSQL & " FROM " & parTabela & ", SaldoDespesa, RelLRFDespesaPessoal"
            vstrSQL = vstrSQL & " WHERE " & parTabela & ".cdDespesa = SaldoDespesa.cdDespesa"
            vstrSQL = vstrSQL & " AND " & parTabela & ".cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            ' cdNivel is split by digit position: digit 1, digit 2, digits 3-4 and digits 5-6.
            ' Example: 319011010000 gives levels 3, 1, 90 and 11.
            vstrSQL = vstrSQL & " AND " & parTabela & ".cdCategoriaNivel1 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),1,1)"
            vstrSQL = vstrSQL & " AND " & parTabela & ".cdCategoriaNivel2 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),2,1)"
            vstrSQL = vstrSQL & " AND " & parTabela & ".cdCategoriaNivel3 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),3,2)"
            vstrSQL = vstrSQL & " AND " & parTabela & ".cdCategoriaNivel4 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),5,2)"
            ' Levels 5 to 7 are compared only when their digit pairs are non-zero. In the example,
            ' level 5 must be 01, while the 00 pairs for levels 6 and 7 are ignored. The inner IIF
            ' returns 2 on a mismatch, which fails the test against 1.
            vstrSQL = vstrSQL & " AND 1 =  IIF (SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),7,2) > 0,"
            vstrSQL = vstrSQL & " IIF(" & parTabela & ".cdCategoriaNivel5 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),7,2), 1, 2), 1)"
            vstrSQL = vstrSQL & " AND 1 =  IIF (SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),9,2) > 0, "
            vstrSQL = vstrSQL & " IIF(" & parTabela & ".cdCategoriaNivel6 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),9,2), 1, 2), 1)"
            vstrSQL = vstrSQL & " AND 1 =  IIF (SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),11,2) > 0, "
            vstrSQL = vstrSQL & " IIF(" & parTabela & ".cdCategoriaNivel7 = SUBSTRING(LTRIM(STR(RelLRFDespesaPessoal.cdNivel, 15)),11,2), 1, 2), 1)"
            ' Earlier months pass this filter, but the grouped SUM counts only month parNrMes.
            vstrSQL = vstrSQL & " AND dtMesMovimento <= " & parNrMes
            ' Outside institution 2, the executive excludes the chamber's organ and the
            ' legislative keeps only that organ.
            If glfInstituicao <> 2 Then
                If glfIsExecutivo Then
                    vstrSQL = vstrSQL & " AND cdOrgao <> " & glfCdOrgaoCamara
                ElseIf glfIsLegislativo Then
                    vstrSQL = vstrSQL & " AND cdOrgao = " & glfCdOrgaoCamara
                End If
            End If

            ' This first part maps to idPoder 1 for legislative or 2 otherwise when the
            ' institution type is 1 or the institution is 2, and to 3 in every other case.
            If glbTipoInstituicao = 1 Or glfInstituicao = 2 Then
                If glfIsLegislativo Then
                    vstrSQL = vstrSQL & " AND idPoder = 1"
                Else
                    vstrSQL = vstrSQL & " AND idPoder = 2"
                End If
            Else
                vstrSQL = vstrSQL & " AND idPoder = 3"
            End If

            vstrSQL = vstrSQL & " AND idTipo = 1"
            vstrSQL = vstrSQL & " AND dtAno = " & parNrAno
            vstrSQL = vstrSQL & " AND dtMes = 0 AND cdNivel > 0 "
            ' A unit code of 9999 adds no unit filter, so all units are included.
            If glfCdUG <> 9999 Then
                vstrSQL = vstrSQL & " AND " & parTabela & ".cdUnidadeGestora = " & glfCdUG
            End If

            vstrSQL = vstrSQL & " GROUP BY cdConta, idTipo, dtMesMovimento, dtAno "
            ' UNION, unlike UNION ALL, drops identical rows, so two parts returning the same
            ' account, type, month, year and value contribute that row once.
            vstrSQL = vstrSQL & " UNION "
            'Produtos Tipo 2 (Exercícios Anteriores)
            vstrSQL = vstrSQL & " SELECT cdConta, 1 AS idTipo, dtMes as nrMes, dtAno as nrAno, "
            ' Type 1 rows of RelLRFDespesaPessoal are labelled idTipo 1 and count only when both
            ' year and month match.
            vstrSQL = vstrSQL & " SUM(iif(dtAno = " & parNrAno & " AND dtMes = " & parNrMes & ", vlMes,0)) AS ValorAno "
            vstrSQL = vstrSQL & "FROM RelLRFDespesaPessoal "
            ' The entity view is joined only for institution 1 with a specific unit, which matches
            ' the filter added further down.
            If glfCdUG <> 9999 And glfInstituicao = 1 Then vstrSQL = vstrSQL & ", QueryEntidadeLRF "
            vstrSQL = vstrSQL & " WHERE idTipo = 1 "
            ' The remaining parts use a different power rule: institution 2 keeps idPoder 1, the
            ' executive excludes 1, and with neither flag set no power filter is added.
            If glbTipoInstituicao = 1 Or glfInstituicao = 2 Then
                If glfInstituicao <> 2 Then
                    If glfIsLegislativo Then
                        vstrSQL = vstrSQL & " AND idPoder = 1 "
                    ElseIf glfIsExecutivo Then
                        vstrSQL = vstrSQL & " AND idPoder <> 1 "
                    End If
                Else
                    vstrSQL = vstrSQL & " AND idPoder = 1 "
                End If
            Else
                vstrSQL = vstrSQL & " AND idPoder = 3 "
            End If
            If glfCdUG <> 9999 And glfInstituicao = 1 Then
                vstrSQL = vstrSQL & " AND RelLRFDespesaPessoal.cdEntidade = QueryEntidadeLRF.cdEntidade "
                vstrSQL = vstrSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & glfCdUG
            End If

            vstrSQL = vstrSQL & " GROUP BY cdConta, idTipo, dtMes, dtAno "

            vstrSQL = vstrSQL & " UNION"

            'Produtos Tipo 3 (Inscritos em restos a Pagar não Processados)
            vstrSQL = vstrSQL & " SELECT cdConta, idTipo, dtMes as nrMes, dtAno as nrAno,"

            ' Type 2 rows keep their own idTipo, so they stay separate from the liquidation sums.
            vstrSQL = vstrSQL & " SUM(iif(dtAno = " & parNrAno & " AND dtMes = " & parNrMes & ", vlMes,0)) AS ValorAno"

            vstrSQL = vstrSQL & " FROM RelLRFDespesaPessoal"
            If glfCdUG <> 9999 And glfInstituicao = 1 Then vstrSQL = vstrSQL & ", QueryEntidadeLRF"
            vstrSQL = vstrSQL & " WHERE idTipo = 2 "

            If glbTipoInstituicao = 1 Or glfInstituicao = 2 Then
                If glfInstituicao <> 2 Then
                    If glfIsLegislativo Then
                        vstrSQL = vstrSQL & " AND idPoder = 1 "
                    ElseIf glfIsExecutivo Then
                        vstrSQL = vstrSQL & " AND idPoder <> 1 "
                    End If
                Else
                    vstrSQL = vstrSQL & " AND idPoder = 1 "
                End If
            Else
                vstrSQL = vstrSQL & " AND idPoder = 3 "
            End If

            If glfCdUG <> 9999 And glfInstituicao = 1 Then
                vstrSQL = vstrSQL & " AND RelLRFDespesaPessoal.cdEntidade = QueryEntidadeLRF.cdEntidade"
                vstrSQL = vstrSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & glfCdUG
            End If
            vstrSQL = vstrSQL & " GROUP BY cdConta, idTipo, dtMes, dtAno"

            'Se filtrou uma UG ou os orgaos executivos e legislativos,
            'apura o valor inscrito em restos a pagar nao processados de despesas FIP (adm indireta) e intraorcamentaria,
            'pois o valor ja foi abatido no tipo 2.
            If glfInstituicao <> 2 And glfCdUG <> 9999 Then
                Dim vintContador As Short
                ' Runs twice, once against the primary expense table and once against the
                ' secondary table aliased as Despesa, so the same column names serve both.
                For vintContador = 1 To 2
                    vstrSQL = vstrSQL & " UNION SELECT cdConta, idTipo, dtMes as nrMes, dtAno as nrAno,"
                    vstrSQL = vstrSQL & " SUM(iif(dtAno = " & parNrAno & " AND dtMes = " & parNrMes & ", vlMes,0)) AS ValorAno"
                    vstrSQL = vstrSQL & " FROM RelLRFDespesaPessoal, " & If(vintContador = 1, "Despesa", "DespesaSecundaria") & " Despesa "
                    vstrSQL = vstrSQL & " WHERE idTipo = 2 "

                    If glbTipoInstituicao = 1 Or glfInstituicao = 2 Then
                        If glfInstituicao <> 2 Then
                            If glfIsLegislativo Then
                                vstrSQL = vstrSQL & " AND idPoder = 1 "
                            ElseIf glfIsExecutivo Then
                                vstrSQL = vstrSQL & " AND idPoder <> 1 "
                            End If
                        Else
                            vstrSQL = vstrSQL & " AND idPoder = 1 "
                        End If
                    Else
                        vstrSQL = vstrSQL & " AND idPoder = 3 "
                    End If

                    vstrSQL = vstrSQL & " AND RelLRFDespesaPessoal.cdEntidade = 0 "
                    ' Links rows with entity 0 to expense records through the reduced code, then
                    ' limits them to the selected unit.
                    vstrSQL = vstrSQL & " AND RelLRFDespesaPessoal.cdReduzido = " & If(vintContador = 1, "Despesa.cdDespesa", "Despesa.cdDespesaSecundaria")
                    vstrSQL = vstrSQL & " AND Despesa.cdUnidadeGestora = " & glfCdUG
                    vstrSQL = vstrSQL & " GROUP BY cdConta, idTipo, dtMes, dtAno "
                Next vintContador
            End If

            ' If building the query throws, the message box is shown and the function returns
            ' Nothing.
            funSQLVlLiquidacao = vstrSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

End Class
