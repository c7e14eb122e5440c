' Prints the Ficha Financeira report from the form's print button. It checks the period and the
' calculation type, loads the organogram's lotações that drive page and total breaks, and copies
' the selected employees into a temporary table with SELECT … INTO. After ProcessaFuncionarios,
' which the code marks as generating all verbas, the rows in the table named by locNomeTabela are
' read back sorted by cargo, lotação, employee, verba and month. Each employee's rows are gathered
' into a year × calculation-type × month × verba matrix, saved with TabelaWorkGravar and printed
' in four-month blocks, while the Analisar_Quebra_* routines handle the lotação and cargo breaks.
' Labels at the end close the recordsets and drop the work and temporary tables.
#Region "Imports"

Imports SULibrary
Imports VBLibrary

#End Region

Partial Public Class frmEmissaoFichaFinanceira
    Inherits frmBase

    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    ''' realiza a impressão do relatório de Ficha Financeira.
    ''' </summary>
    ''' ------------------------------------------------------------------------------------
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim locSQL As String = ""

        Try

            ' Clears the shared state from a previous print so totals and the work-table name do
            ' not carry over; the work-table name is tested again during cleanup.
            locTabelaWork = ""
            locTpCalculo = 0
            glfMaiorQuadrimestre = 0

            Dim i As Short
            ' Totals are 1-based: the quadrimestre arrays use slots 1 to 13 and the other totals
            ' slots 1 to 5; slot 0 is left alone.
            For i = 1 To 13
                locTotalProventos_Quadrimestre(i) = 0
                locTotalDescontos_Quadrimestre(i) = 0
                locTotalVantagens_Quadrimestre(i) = 0
                locTotalFormadora_Quadrimestre(i) = 0
                If i <= 5 Then
                    locTotalLiquido(i) = 0
                    locTotalDescontos(i) = 0
                    locTotalVantagens(i) = 0
                    locTotalProventos(i) = 0
                End If
            Next

            ' inAnalitico = 0 selects the synthetic layout, which totals a single year. DateDiff
            ' counts calendar-year boundaries, so 01/2022 to 12/2023 gives 1 + 1 = 2 and is
            ' rejected, while 01/2023 to 12/2023 gives 1.
            If (dadosSelecaoFuncionario.inAnalitico = 0) And (VB6VariantMethods.DateDiff6("yyyy", mskDtDe.FormattedText, mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 > 1) Then
                supSMsgBox("Para a opção Sintético, é permitido a seleção de datas somente para o mesmo ano/exercício.", vbExclamation)
                Exit Sub
            End If

            Dim x, Y As Short
            ' Only the first selected entry in the list is used. If nothing is selected,
            ' locTpCalculo stays 0 and the print stops below.
            For i = 0 To lstTpCalculo.ListCount - 1
                If lstTpCalculo.Selected(i) Then
                    cboTpCalculoApurarCodigo(lstTpCalculo.List(i), locTpCalculo)
                    Exit For
                End If
            Next

            If locTpCalculo = 0 Then
                supSMsgBox("Selecione o tipo de cálculo.", vbExclamation)
                Exit Sub
            End If

            If Not TabelaTempCria() Then Exit Sub
            If Not TabelaWorkCria() Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' An organogram code of 0 falls back to the main organogram, and the value is written
            ' back into the shared selection that later queries read.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Header depth is the deeper of the totalization level and the page-break level, so 2
            ' and 3 give 3. LocTamanhoMascara is the length of the lotação code built for that
            ' level and is used as a prefix length when matching lotações. With depth 0 the length
            ' stays 0 and no lotação matching is done.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            ' snpControleQuebra walks the organogram's lotações down to the header depth in code
            ' order, in step with the report rows. If it is empty there is nothing to break on.
            glbSQL = "Select * From Lotacao "
            glbSQL = glbSQL & " Where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " and Lotacao.nrNivel <= " & locNivelCabecalho
            End If

            glbSQL = glbSQL & " order by Lotacao.CdLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpControleQuebra) Then Exit Sub

            If snpControleQuebra.EOF Then
                Call snpControleQuebra.Close()
                Call supSMsgBox("Não existe Lotação para classificação.", vbExclamation)
                GoTo exitLimpeza
            End If
            ' Work-table names come from the seconds since midnight in six digits, so 3725 seconds
            ' gives Work003725 and W003725.
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            locTabelaWorkTemp = "W" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, True, False, False)

            ' Builds a SELECT … INTO that copies each selected employee contract, with personal,
            ' contract and lotação data, into locTabelaWorkTemp. Nothing runs until
            ' supCreateRecordset executes it below.
            locSQL = "SELECT Pessoa.NmFuncionario, Pessoa.NrCarteiraProf,"
            locSQL = locSQL & " Pessoa.NrSerieCarteiraProf, Pessoa.SgEstadoCarteira,"
            locSQL = locSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
            locSQL = locSQL & " Funcionario.CdCargo, Funcionario.CdLocal,"
            locSQL = locSQL & " Funcionario.DtAdmissao, Funcionario.DtRescisao,"
            locSQL = locSQL & " Lotacao.cdLotacao"
            ' Organogram codes above 100 take each employee's lotação from
            ' TMPSELECAOMATRICULAQUEBRA through cdLotacaoQuebra. Other organograms match the
            ' lotação by the employee's cdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSQL = locSQL & ", cdLotacaoQuebra "
            End If
            locSQL = locSQL & " Into " & locTabelaWorkTemp
            locSQL = locSQL & " FROM Funcionario, Pessoa, Lotacao "
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSQL = locSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If
            locSQL = locSQL & " WHERE Pessoa.CdPessoa = Funcionario.CdPessoa"
            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                ' Unless dismissed employees are wanted, rows are kept only with no rescission or
                ' with a rescission after the cutoff. The cutoff is one day before dtAte plus one
                ' month, so dtAte 1 March gives 31 March, written as a #mm/dd/yyyy# literal.
                locSQL = locSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
            End If
            locSQL = locSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Fills the quebra table before the query that joins it is executed. The join also
                ' keeps only rows tagged with this user's glbCdUsuario and glbNrUsuario.
                Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSQL = locSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
                locSQL = locSQL & " and sqContratoTMP = Funcionario.sqContrato"
                locSQL = locSQL & " and cdUsuario =" & glbCdUsuario
                locSQL = locSQL & " and nrUsuario =" & glbNrUsuario
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                locSQL = locSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                locSQL = locSQL & " AND   Lotacao.cdLocal = Funcionario.cdLocal"
            End If

            ' Appends the selection criteria from funSQLSelecao, then passes the whole text
            ' through subTabWorkFuncionarioSubstituicao with locTabelaWork before it is executed.
            locSQL = locSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            locSQL = locSQL & " ORDER BY "
            locSQL = locSQL & " Funcionario.CdMatricula, Funcionario.SqContrato"
            locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSQL)

            If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then Exit Sub

            ' Reads the copied employees back in matrícula and contrato order.
            locSQL = "SELECT * FROM " & locTabelaWorkTemp
            locSQL = locSQL & " ORDER BY CdMatricula, SqContrato"

            If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpFuncionario) Then Exit Sub

            ' From here failures jump to cleanup labels. exitFunction skips the report recordset
            ' and report finalization, which are not open yet.
            If snpFuncionario.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                GoTo exitFunction
            End If

            ' The page header is passed as <@…@> segments: company name, the period as mm/yyyy,
            ' and the reference month.
            If supInicializaRelatorio(52, "<@" & glbNomeEmpresa & "@>" & "<@" & "Período de " & VB6Methods.Format6(mskDtDe.FormattedText, "mm/yyyy", 0, 0) & " ate " & VB6Methods.Format6(mskDtAte.FormattedText, "mm/yyyy", 0, 0) & "@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
                GoTo exitFunction
            End If

            'Gera todas as verbas
            Call ProcessaFuncionarios()

            ' The loops below rely on this order. Rows for one matrícula and contrato are
            ' contiguous, and within them rows for one verba and retificação are contiguous and
            ' sorted by month. Cargo goes before or after lotação depending on the chosen
            ' sequence.
            glbSQL = "SELECT * FROM " & locNomeTabela & " ORDER BY "

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
            End If

            If locNivelCabecalho > 0 Then
                'Temos n nivel de totalizações por exemplo 1.08.01 então vamos ordenar por  cdLotacao/ Matricula / verba
                glbSQL = glbSQL & locNomeTabela & ".cdLotacao, left(" & locNomeTabela & ".cdLotacao, " & LocTamanhoMascara & "), "
            End If

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
            End If

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & locNomeTabela & ".nmFuncionario, " & locNomeTabela & ".cdMatricula, " & locNomeTabela & ".sqContrato, "
            Else
                glbSQL = glbSQL & locNomeTabela & ".cdMatricula, " & locNomeTabela & ".sqContrato, "
            End If

            glbSQL = glbSQL & locNomeTabela & ".SqCategoria, "

            glbSQL = glbSQL & locNomeTabela & ".CdVerba, " & locNomeTabela & ".InRetificacao, "

            glbSQL = glbSQL & locNomeTabela & ".snpMes"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, SnpRelatorio) Then
                GoTo exitRelatorio
            End If

            If SnpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                GoTo exitRelatorio
            End If

            ' locTabNiveis has one slot per break level, from 0 up to the header depth and at
            ' least 0..1. Slot 0 is the grand total, and reglidos counts the employees read under
            ' each level.
            If locNivelCabecalho > 0 Then
                VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
            End If
            locPrimeiraVez = True
            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).nome = "Total Geral"
            locTabNiveis(0).reglidos = 0
            locCdCargoAnterior = 0
            locVlrTotalCargo = 0

            ' Opens the first break from the first control lotação before any row is printed.
            Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
            End If

            While Not SnpRelatorio.EOF

                ' In cargo-then-lotação order, a new cargo restarts the lotação walk. The control
                ' recordset goes back to its first row and level 1 is broken, so subtotals start
                ' again under the new cargo.
                If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value Then
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                        snpControleQuebra.MoveFirst()
                        Analisar_Quebra_De_Nivel(1)
                    End If
                End If

                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                    Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                End If


                ' cdLotacao == total das lotações Superiores(Pai/Filho...)
                '  mas devemos analisar somente a lotação raiz
                '  no nosso caso o nivel1 (1.xx.xxxx.xxx) para isto usamos a mask do Organograma
                '  que é (00. 00. 00 00 0000) e assim pegamos o formato da raiz (0000) vezes
                '  este numero compara com o cdLocal, e analisamos somente o que for igual
                Do Until Strings.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Strings.Left(SnpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                    ' Advances the control lotações until one shares the report row's code prefix,
                    ' breaking each level it passes. Because both recordsets are sorted by
                    ' cdLotacao, the matching lotação lies ahead of the current control row.
                    snpControleQuebra.MoveNext()
                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                Loop

                If glbRelatorioCancelado Then
                    Exit While
                End If

                If dadosSelecaoFuncionario.inAnalitico Then
                    ' In the analytic layout each employee starts a new page: a form feed
                    ' (character 12) is printed and the page flags are set so the header prints
                    ' again.
                    Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                    glbSaltouPagina = True
                    locSaltarDePagina = False
                    locImprimeCabecalho = True
                End If

                ' The current matrícula and contrato mark the group, and the other fields feed the
                ' employee header printed with the verbas.
                locMatriculaAnt = SnpRelatorio("cdMatricula").Value
                locSqContratoAnt = SnpRelatorio("sqContrato").Value
                locNomeFuncionario.Value = SnpRelatorio("nmFuncionario").Value
                LocCdCargo = SnpRelatorio("cdCargo").Value
                locdsCargo.Value = BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", "")
                locNrCarteiraProf.Value = SnpRelatorio("NrCarteiraProf").Value
                locNrSerieCarteiraProf.Value = SnpRelatorio("nrseriecarteiraprof").Value
                locSgEstadoCarteira.Value = SnpRelatorio("sgEstadoCarteira").Value
                ' A rescission date is kept only when it is a valid date; otherwise it becomes an
                ' empty string.
                If VB6Methods.IsDate6(SnpRelatorio("dtRescisao").Value) Then
                    locdtRescisao = SnpRelatorio("dtRescisao").Value
                Else
                    locdtRescisao = ""
                End If
                LocDtAdmissao = SnpRelatorio("dtAdmissao").Value

                Dim locmaior As Short

                locIndice = 0

                ' locValorVerbas is indexed by year (1 = first year of the period), calculation
                ' type 1..10, month 1..12 and verba slot. Month 0 holds the sum over months, and
                ' verba slot 0 also carries the inTotal flags marking which months have values.
                ' The verba slot is last because ReDim Preserve can grow only the last dimension.
                locIndiceData = VB6VariantMethods.DateDiff6("yyyy", mskDtDe.FormattedText, mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                ReDim locValorVerbas(locIndiceData, 10, 12, 0)
                VB6ArrayMethods.Redim6(locVerbas, 0, 0)

                ' Each pass of this loop handles one distinct verba and retificação of the
                ' employee and stores it in locVerbas at locIndice.
                While SnpRelatorio("cdMatricula").Value = locMatriculaAnt And SnpRelatorio("sqContrato").Value = locSqContratoAnt
                    locVerbas(locIndice).cdVerba = SnpRelatorio("cdVerba").Value
                    locVerbas(locIndice).DsVerba.Value = SnpRelatorio("DsVerba").Value
                    locVerbas(locIndice).inRetificacao.Value = SnpRelatorio("inRetificacao").Value
                    locVerbas(locIndice).TpCategoria.Value = SnpRelatorio("TpCategoria").Value
                    locmaior = 0

                    Do While locVerbas(locIndice).cdVerba = SnpRelatorio("cdVerba").Value And locVerbas(locIndice).inRetificacao.Value = SnpRelatorio("inRetificacao").Value
                        ' The year index comes from the competência: a period starting 01/2022
                        ' with competência 03/2023 gives 1 + 1 = 2.
                        locIndiceData = VB6VariantMethods.DateDiff6("yyyy", mskDtDe.FormattedText, SnpRelatorio("DtCompetencia").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                        ' The complement is overwritten rather than summed, so the last row for a
                        ' month is kept.
                        If Not IsNull(SnpRelatorio("vlComplemento").Value) Then
                            locValorVerbas(locIndiceData, SnpRelatorio("tpCalculo").Value, SnpRelatorio("snpMes").Value, locIndice).vlComplemento = SnpRelatorio("vlComplemento").Value
                        End If

                        ' Zero monthly values are skipped, so a month with only zeros is never
                        ' flagged. Nonzero values are added both to their own month and to month 0
                        ' of the same verba.
                        If SnpRelatorio("vlMensal").Value <> 0 Then
                            locValorVerbas(locIndiceData, SnpRelatorio("tpCalculo").Value, 0, 0).inTotal = "1"
                            locValorVerbas(locIndiceData, SnpRelatorio("tpCalculo").Value, SnpRelatorio("snpMes").Value, 0).inTotal = "1"
                            If SnpRelatorio("snpMes").Value > locmaior Then locmaior = SnpRelatorio("snpMes").Value
                            locValorVerbas(locIndiceData, SnpRelatorio("tpCalculo").Value, SnpRelatorio("snpMes").Value, locIndice).vlMensal = locValorVerbas(locIndiceData, SnpRelatorio("tpCalculo").Value, SnpRelatorio("snpMes").Value, locIndice).vlMensal + SnpRelatorio("vlMensal").Value
                            locValorVerbas(locIndiceData, SnpRelatorio("tpCalculo").Value, 0, locIndice).vlMensal = locValorVerbas(locIndiceData, SnpRelatorio("tpCalculo").Value, 0, locIndice).vlMensal + SnpRelatorio("vlMensal").Value
                        End If

                        ' Stops at end of data or when the employee changes. A new verba ends this
                        ' inner loop through its own Do While test.
                        SnpRelatorio.MoveNext()
                        If SnpRelatorio.EOF Then Exit Do
                        If SnpRelatorio("cdMatricula").Value <> locMatriculaAnt Or SnpRelatorio("sqContrato").Value <> locSqContratoAnt Then Exit Do
                    Loop

                    ' After an employee change, SnpRelatorio is left on the next employee's first
                    ' row for the next outer pass. Otherwise a new verba slot is added and
                    ' existing values are kept.
                    If SnpRelatorio.EOF Then Exit While
                    If SnpRelatorio("cdMatricula").Value <> locMatriculaAnt Or SnpRelatorio("sqContrato").Value <> locSqContratoAnt Then Exit While
                    locIndice = locIndice + 1
                    locIndiceData = VB6VariantMethods.DateDiff6("yyyy", mskDtDe.FormattedText, mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    ReDim Preserve locValorVerbas(locIndiceData, 10, 12, locIndice)
                    VB6ArrayMethods.RedimPreserve6(locVerbas, 0, locIndice)
                End While

                ' Counts this employee under the current control lotação's level.
                If locNivelCabecalho > 0 Then
                    locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                End If


                ' The work table is written once per employee, after all of that employee's verbas
                ' are in the matrix.
                TabelaWorkGravar()

                ' For each year and calculation type, the last month flagged with values picks a
                ' block start. Months up to 4 give 1, 5 to 8 give 5, and above 8 give 9, so a last
                ' month of 7 gives 5 and no flagged month (0) gives 1.
                locIndiceData = VB6VariantMethods.DateDiff6("yyyy", mskDtDe.FormattedText, mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                For i = 1 To locIndiceData
                    Dim locQtdMeses As Short = 0
                    For x = 1 To VB6ArrayMethods.UBound6(locValorVerbas, 2)
                        For Y = 1 To 12
                            If locValorVerbas(i, x, Y, 0).inTotal = "1" Then locQtdMeses = Y
                        Next
                        Select Case locQtdMeses
                            Case Is <= 4
                                locQtdMeses = 1
                            Case 5 To 8
                                locQtdMeses = 5
                            Case Is > 8
                                locQtdMeses = 9
                        End Select
                        locImprimirCabecNome = True
                        locImprimirCabecMes = True
                        locImpressaoResumo = False

                        ' Prints the blocks starting at months 1, 5 and 9, passing the start
                        ' chosen above. The month-header flag is set again before each call so
                        ' every block gets its own month header.
                        Call ImprimeLinhaDeVerba(" ", i, 1, locQtdMeses, x)
                        locImprimirCabecMes = True

                        Call ImprimeLinhaDeVerba(" ", i, 5, locQtdMeses, x)
                        locImprimirCabecMes = True

                        Call ImprimeLinhaDeVerba(" ", i, 9, locQtdMeses, x)
                    Next
                Next

                locmaior = Nothing

                ' End of data ends the employee loop. Otherwise the next pass starts on the row
                ' that broke the group.
                If SnpRelatorio.EOF = True Then Exit While
                locImprimeTotal = True
            End While

            ' Closes the open breaks. With cargo breaks, lotação level 1 and the cargo are closed
            ' before level 0, the grand total; without them only level 0 is needed.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Analisar_Quebra_De_Nivel(1)
                Analisar_Quebra_De_Cargo(False)
                Analisar_Quebra_De_Nivel(0)
            Else
                Analisar_Quebra_De_Nivel(0)
            End If


            ' The synthetic layout prints its totals after all employees, one set per four-month
            ' block. The period check at the top limits it to one year, so locIndiceData is 1
            ' here.
            If dadosSelecaoFuncionario.inAnalitico = False Then

                locIndiceData = VB6VariantMethods.DateDiff6("yyyy", mskDtDe.FormattedText, mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                For i = 1 To locIndiceData


                    Dim locMes As Short = 0

                    locImprimirCabecMes = True
                    locMes = 1
                    Call subImprimeTotalSintetico(i, locMes, locMes)

                    locImprimirCabecMes = True
                    locMes = 5
                    Call subImprimeTotalSintetico(i, locMes, locMes)

                    locImprimirCabecMes = True
                    locMes = 9
                    Call subImprimeTotalSintetico(i, locMes, locMes)
                Next

            End If

' The labels are ordered so each jump closes only what was opened before it. exitRelatorio also
' finalizes the report, exitFunction drops the employee work table, and exitLimpeza restores the
' pointer and drops the temporary tables.
exitRelatorio:
            SnpRelatorio.Close()

            Call supFinalizaRelatorio(Nothing)
exitFunction:
            Call snpFuncionario.Close()

            ' The name is compared with Funcionario so the employee table itself is not deleted.
            If locTabelaWork <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(locTabelaWork)
            End If

exitLimpeza:
            Call snpControleQuebra.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call TabelaDestroi(locTabelaWorkTemp)
            Call TabelaTempDestroi()
            Call TabelaWorkDestroi()
            MyBase.SetFocus()
        Catch ex As Exception
            ' Errors are passed to the shared handler through Err.
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
