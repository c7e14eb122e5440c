' Prints vacation receipts for the employees selected on the form. The code first checks the date
' range and the number of copies. It then builds one large query of employees whose vacation
' concession starts, or is paid, inside that range, together with their acquisition period and
' payroll row. The main loop walks that result while keeping a second, cdLotacao-ordered recordset
' of lotações in step with it. Through Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo it
' handles lotação and cargo breaks, headers and page jumps. For each employee and each copy it
' prints the employee block, the payroll sections, the stored totals and the footer, and it
' records the receipt as emitted on the first copy. The shared fields glbSQL, glbSaltouPagina,
' snpWk and snpPeriodo are reused by every query and section, so each query string must be fully
' rebuilt before it is opened.
Imports GP.DAO
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods


Partial Public Class clrReciboFer
    Inherits SUControlador

    ''' <summary>
    ''' Runs the whole report in one pass. Both the empty-result paths and the normal end reach
    ''' Sai_Rotina, which closes SnpRelatorio, drops any work table and returns focus to the date
    ''' option in use.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        ' Collects a comma-separated list of verba codes for the process-20 section. It is reset
        ' to empty before each use.
        Dim loctpAumento As String = ""

        Try
            locNaoEmitiuNada.Value = ""

            ' Compares the dates as parsed from the masked text. When the start is after the end,
            ' the user gets a message, focus goes back to the button bar and no query runs.
            If CDate6(mskDtDe.FormattedText) > CDate6(MskDtAte.FormattedText) Then
                supSMsgBox("A Data (De) não pode ser maior que a data (Até).", vbExclamation)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

            ' The copy count is required. Later it is read with CDbl as the bound of the copies
            ' loop, so "0" passes this check but prints nothing for any employee and never calls
            ' GravaIndicadorRecibo.
            If CType(mskCdVias, ISUControl).Text = "" Then
                supSMsgBox("Informe o número de vias.", vbExclamation)
                supVoltaCampo(mskCdVias)
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' An organogram code of 0 means none was chosen. The main organogram is written back
            ' into dadosSelecaoFuncionario, so every later SQL fragment and
            ' GERATMPSELECAOMATRICULAQUEBRA see the filled-in value.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

            ' Keeps the lotação mask of the chosen organogram in a class field, where code outside
            ' this method can read it.
            locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

            Dim locNrNivelTotalizacao As Short

            ' The effective break level is the larger of the totalization level and the page-break
            ' level. For example, totalization 2 and page break 3 give 3, so the lotação prefix is
            ' long enough for both.
            locNrNivelTotalizacao = dadosSelecaoFuncionario.nrNivelTotalizacao
            If dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao Then locNrNivelTotalizacao = dadosSelecaoFuncionario.nrNivelSaltoPagina

            Dim locTamForm As Short
            locTamForm = 0

            ' locTamForm is the length of a lotação code built down to the effective level. It is
            ' the prefix length used in the SQL and in the break-matching loop. At level 0 it
            ' stays 0, and the matching loop is skipped.
            If locNrNivelTotalizacao > 0 Then
                locTamForm = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNrNivelTotalizacao)))  'monta a lotacao com zeros nas casas que nao tiverem nivel.
            End If

            ' The query runs against Funcionario by default. It switches to a per-run work table
            ' when the end date falls in a month other than the reference month or when cedência
            ' or função selection is on. The table name is "Work" plus Timer6 formatted to six
            ' digits, and the table is deleted again at Sai_Rotina.
            locTabelaWork = "Funcionario"
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            ' DISTINCT collapses the many FichaFinanceira/Verba rows of one concession into one
            ' row per distinct set of selected columns. Because inRetificacao and dtCompetencia
            ' are selected, rows that differ in those columns stay separate.
            glbSQL = "SELECT DISTINCT Funcionario.CdMatricula, Pessoa.NmFuncionario, nmPessoa, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, Funcionario.cdCargo,"
            glbSQL = glbSQL & " Funcionario.SqContrato, Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.cdGrupoFuncional, Lotacao.cdOrganograma, Lotacao.cdLocal, Funcionario.cdFilial, Funcionario.cdTipoFerias, cdVinculoEmpregaticio, "
            glbSQL = glbSQL & " PeriodoAquisicao.DtInicioPeriodo, PeriodoAquisicao.DtFimPeriodo, PeriodoConcessao.NrPeriodo, InVerbasProcesso20, SqHabilitacaoFicha, "
            glbSQL = glbSQL & " PeriodoConcessao.DtInicioConcessao, PeriodoConcessao.DtFimConcessao, FichaFinanceira.dtCompetencia, FichaFinanceira.inRetificacao, "
            glbSQL = glbSQL & " PeriodoConcessao.DtPagamento, PeriodoAquisicao.nrDiasPerdeAfastamento, PeriodoConcessao.nrDiasAbonoConcedidas, "
            glbSQL = glbSQL & " PeriodoAquisicao.nrDiasPerdeAusencia, Lotacao.NmLotacao, PeriodoConcessao.InReciboFeriasEmitido "

            ' Bank account columns are added only when the account checkbox is on. The leading
            ' comma continues the select list built above.
            If chkEmiteContaCorrente.Value = 1 Then
                glbSQL = glbSQL & ", Funcionario.nrBancoContaCorrente , Funcionario.nrAgenciaContaCorrente," &
                                  " Funcionario.nrContaCorrente, Funcionario.dgContaCorrente "
            End If

            ' x is the lotação code cut to the break-level prefix. The same expression is repeated
            ' in the ORDER BY.
            If locNrNivelTotalizacao > 0 Then
                glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & locTamForm & ") as x "
            End If

            ' Organogram codes above 100 take a different lotação path. Lotação is joined to
            ' TMPSELECAOMATRICULAQUEBRA through cdLotacaoQuebra instead of through the employee's
            ' CdLocal, and this choice is made consistently in the select list, FROM, WHERE and
            ' the extra filters below.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ", cdLotacaoQuebra "
            End If

            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao, PeriodoAquisicao, PeriodoConcessao, FichaFinanceira, Verba "

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If

            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal "
            End If

            ' The acquisition and concession periods are matched on matrícula and contract, and
            ' then on period number and period start, so each concession pairs with exactly its
            ' own acquisition period.
            glbSQL = glbSQL & " AND (Funcionario.CdMatricula = PeriodoAquisicao.CdMatricula "
            glbSQL = glbSQL & " AND Funcionario.sqcontrato = PeriodoAquisicao.Sqcontrato) "
            glbSQL = glbSQL & " AND (Funcionario.CdMatricula = PeriodoConcessao.CdMatricula "
            glbSQL = glbSQL & " AND Funcionario.sqcontrato = PeriodoConcessao.Sqcontrato) "
            glbSQL = glbSQL & " AND PeriodoConcessao.NrPeriodo = PeriodoAquisicao.NrPeriodo "
            glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioPeriodo = PeriodoAquisicao.DtInicioPeriodo "
            glbSQL = glbSQL & " AND (PeriodoConcessao.CdMatricula = FichaFinanceira.CdMatricula "
            glbSQL = glbSQL & " AND PeriodoConcessao.sqcontrato = FichaFinanceira.Sqcontrato) "
            ' The payroll row must fall in the same month and year as the concession start.
            ' Comparing month and year separately ignores the day of DtCompetencia.
            glbSQL = glbSQL & " AND (month(FichaFinanceira.DtCompetencia) = month(PeriodoConcessao.DtInicioConcessao)"
            glbSQL = glbSQL & " AND year(FichaFinanceira.DtCompetencia) = year(PeriodoConcessao.DtInicioConcessao))"

            ' The option button picks the date column that is filtered: concession start or
            ' payment date.
            If optDataInicioProgramacao.Value Then
                glbSQL = glbSQL & " and PeriodoConcessao.DtInicioConcessao Between "
            Else
                glbSQL = glbSQL & " and PeriodoConcessao.DtPagamento Between "
            End If

            ' Both dates are re-formatted as mm/dd/yyyy inside # delimiters, the date-literal
            ' syntax this SQL dialect expects, whatever the display format of the masks.
            glbSQL = glbSQL & "#" & Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(MskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            ' Restricts the rows to calculation type 3, and to verbas registered under process
            ' type 3 in VerbaTipoProcesso.
            glbSQL = glbSQL & " AND FichaFinanceira.TpCalculo = 3 "
            glbSQL = glbSQL & " AND FichaFinanceira.CdVerba = Verba.CdVerba "
            glbSQL = glbSQL & " AND FichaFinanceira.cdVerba IN (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = 3) "

            ' With ChkEmitido checked, rows whose flag is blank, null or "S" are all accepted, so
            ' receipts already printed are reprinted. Unchecked, every row flagged "S" is left
            ' out.
            If ChkEmitido.Value = 1 Then
                glbSQL = glbSQL & " AND (PeriodoConcessao.InReciboFeriasEmitido = "" "" "
                glbSQL = glbSQL & "  or  PeriodoConcessao.InReciboFeriasEmitido  IS NULL "
                glbSQL = glbSQL & "  or  PeriodoConcessao.InReciboFeriasEmitido = ""S"") "
            Else
                glbSQL = glbSQL & " AND (PeriodoConcessao.InReciboFeriasEmitido <> ""S"" "
                glbSQL = glbSQL & "  or  PeriodoConcessao.InReciboFeriasEmitido  IS NULL) "
            End If
            ' Limits lotações to the chosen organogram. This must agree with the lotação recordset
            ' opened later, or the break walk cannot find matching prefixes.
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

            ' The temporary selection table is filled before the query that joins it is opened,
            ' keyed by work table and organogram.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then GERATMPSELECAOMATRICULAQUEBRA(CStr(locTabelaWork), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The temporary rows are tied to the employee and contract, and filtered to the
                ' current user's glbCdUsuario and glbNrUsuario, so only this run's selection rows
                ' are joined.
                glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
            End If

            ' Appends the form's employee-selection criteria, written against the work table name.
            glbSQL = glbSQL & funSQLSelecao(CStr(locTabelaWork), dadosSelecaoFuncionario)

            ' The parenthesis opened here groups the P/D/V categories with the optional
            ' F-with-process-6 clause into one OR. It is closed on its own line after the optional
            ' clause, so both lines must stay in step.
            glbSQL = glbSQL & " AND ((tpCategoria = ""P"" OR  Verba.tpCategoria = ""D"" OR  Verba.tpCategoria = ""V"" ) "
            If chkinFormadoras.Value = 1 Then
                glbSQL = glbSQL & " OR   (tpCategoria = ""F"" AND FichaFinanceira.cdVerba IN (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = 6)) "
            End If
            glbSQL = glbSQL & " ) "

            ' Every optional ORDER BY segment ends with a comma, and the mandatory last segment
            ' has none. Any segment added here has to follow that pattern.
            glbSQL = glbSQL & " ORDER BY "

            ' inOpcaoQuebraCargo is combined bitwise with each sequence flag. With
            ' cargo-then-lotação order, cargo is the leading sort key, so lotações restart inside
            ' each cargo.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If

            ' Sorting by cdLotacao is what lets the loop below walk snpControleQuebra forward
            ' only, since both recordsets advance in the same code order.
            If locNrNivelTotalizacao > 0 Then
                glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & locTamForm & "), "
            End If

            ' With lotação-then-cargo order, cargo sorts inside each lotação instead.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If

            ' The last key is matrícula and contract when the class-order option is "N", and the
            ' person's name otherwise.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                glbSQL = glbSQL & " Pessoa.nmPessoa "
            End If

            ' Rewrites the finished statement to read from the work table instead of Funcionario
            ' whenever one was created.
            If locTabelaWork <> "Funcionario" Then glbSQL = subTabWorkFuncionarioSubstituicao(CStr(locTabelaWork), glbSQL)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, SnpRelatorio) Then Exit Sub

            ' An empty result gives a message and jumps to Sai_Rotina. Report initialization and
            ' finalization are both skipped.
            If SnpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbExclamation)
                GoTo Sai_Rotina
            End If

            ' Loads the lotações of the organogram, down to the break level when one is set, in
            ' code order. They are stepped through in parallel with SnpRelatorio to detect lotação
            ' breaks.
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

            If locNrNivelTotalizacao > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNrNivelTotalizacao
            End If

            glbSQL = glbSQL & " order by Lotacao.CdLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpControleQuebra) Then Exit Sub

            ' This recordset is closed here because Sai_Rotina closes only SnpRelatorio.
            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe Lotação para Classificação.", vbOKOnly + vbExclamation)
                GoTo Sai_Rotina
            End If

            ' VERIFICAR SE A CONFIGURAÇÃO JÁ EXISTE
            glbSQL = "Select * from InstalacaoFerias where cdTipoFerias = " & SnpRelatorio("cdTipoFerias").Value

            ' The configuration is looked up by the first employee row's cdTipoFerias only. The
            ' recordset stays open for the whole loop and is closed after the final breaks.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpInstalacaoFerias) Then Exit Sub

            'FIM DA VERIFICACAO DE INSTALACAO

            If supInicializaRelatorio(173, "<SR>", Nothing) = False Then GoTo Sai_Rotina

            ' Slots 1 to the break level hold one running total per lotação level, and slot 0 is
            ' the grand total. With no break level the array still gets slots 0 and 1.
            If locNrNivelTotalizacao > 0 Then
                VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, locNrNivelTotalizacao)
            Else
                VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, 1)
            End If
            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).nome = "Total Geral"
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).reglidos = 0
            ' Resets cargo tracking. locprivez and glbSaltouPagina get -1, which VB treats as
            ' True. As a result, the first employee takes the header branch below without the two
            ' blank separator lines.
            locCdCargoAnterior = 0
            locVlrTotalCargo = 0
            locprivez = -1

            glbSaltouPagina = -1

            ' Starts break tracking at the first lotação's level before any employee is printed.
            Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

            ' Here inOpcaoQuebraCargo is used as a plain truth value, which primes cargo tracking
            ' with the first row's cargo.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
            End If

            Do Until SnpRelatorio.EOF
                ' When the cargo changes in cargo-then-lotação order, the lotação recordset is
                ' rewound and a level-1 break is forced, because the lotação sequence starts over
                ' inside the new cargo.
                If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value Then
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                        snpControleQuebra.MoveFirst()
                        Analisar_Quebra_De_Nivel(1)
                    End If
                End If

                ' In lotação-then-cargo order, the cargo break is checked before the lotação walk,
                ' so a cargo change is closed inside the current lotação.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                    Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                End If

                ' Advances the lotação recordset until its prefix matches the employee's prefix,
                ' reporting each lotação passed so that intermediate levels get their breaks. For
                ' example, with locTamForm 4, a control row starting 0101 and an employee starting
                ' 0102 do not match, so the loop steps forward. When the break level is 0, the Or
                ' condition stops the loop at once.
                Do Until Strings.Left(snpControleQuebra("cdLotacao").Value, locTamForm) = Strings.Left(SnpRelatorio("cdLotacao").Value, locTamForm) Or locNrNivelTotalizacao = 0
                    snpControleQuebra.MoveNext()
                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                Loop

                ' In cargo-then-lotação order, the cargo break is checked after the lotação is
                ' positioned.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                    Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                End If

                ' When a page jump was requested, a form feed (character 12) is printed and the
                ' flags are set so that the header block below runs for the new page.
                If locNrNivelTotalizacao > 0 AndAlso locSaltarDePagina Then
                    supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                    glbSaltouPagina = True
                    locSaltarDePagina = 0
                    locImprimeCabecalho = True
                End If

                If glbRelatorioCancelado Then Exit Do

                ' When the page was just jumped, the two blank separator lines are skipped, since
                ' the new page needs no gap. The flag is cleared here, so later section checks
                ' only react to jumps that happen during this employee's printing.
                If glbSaltouPagina Or locImprimeCabecalho Then
                    locImprimeCabecalho = 0
                    If glbSaltouPagina = 0 Then
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                    End If
                    glbSaltouPagina = 0

                    ' The header content depends on the break options. Lotação-then-cargo prints
                    ' only lotação names. Cargo-then-lotação prints the cargo name first. Without
                    ' cargo breaks, only lotações are printed.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            ImprimeNomeLotacoes(locNrNivelTotalizacao)
                        Else
                            ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("DsCargo").Value)
                            ImprimeNomeLotacoes(locNrNivelTotalizacao)
                        End If
                    Else
                        ImprimeNomeLotacoes(locNrNivelTotalizacao)
                    End If
                ElseIf locQuebrouCargo Then
                    ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("DsCargo").Value)
                End If

                ' These values are per employee row. Resetting the abono amounts matters because
                ' they are subtracted from the totals only when the abono checkbox is on.
                locVias = 0
                locPrimeiroExtenso = ""
                locSegundoExtenso = ""
                locAbono1_3 = 0
                locAbono = 0

                If ChkEmiteAbono.Value = 1 Then
                    ' Gets the personalized abono verba code, then maps it through
                    ' VinculoEmpregaticioVerba: first for the employee's vínculo, then for vínculo
                    ' 0. When neither mapping exists, the personalized code is used unchanged.
                    locCdVerbaAbono = funVerbaPersonalizada("P", 95, "V")
                    glbSQL = "Select cdVerbaDestino from VinculoEmpregaticioVerba where "
                    glbSQL = glbSQL & " CdVinculoEmpregaticio = " & SnpRelatorio("cdVinculoEmpregaticio").Value
                    glbSQL = glbSQL & " and cdVerbaOrigem = " & locCdVerbaAbono
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then Exit Sub
                    If Not snpWk.EOF Then
                        locCdVerbaAbono = snpWk("cdverbaDestino").Value
                    Else
                        glbSQL = "Select cdVerbaDestino from VinculoEmpregaticioVerba where "
                        glbSQL = glbSQL & " CdVinculoEmpregaticio = 0 "
                        glbSQL = glbSQL & " and cdVerbaOrigem = " & locCdVerbaAbono
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then Exit Sub
                        If Not snpWk.EOF Then
                            locCdVerbaAbono = snpWk("cdverbaDestino").Value
                        End If

                    End If
                    ' The abono value is read from the payroll row of the concession's month. The
                    ' competence is built as "01/" plus the month/year of the concession start and
                    ' then re-formatted as mm/dd/yyyy. Only the first matching row's vlMensal is
                    ' taken.
                    glbSQL = "Select * from FichaFinanceira where cdMatricula = " & SnpRelatorio("cdMatricula").Value & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value & " and tpCalculo = 3 " & " and sqHabilitacao = " & SnpRelatorio("SqHabilitacaoFicha").Value & " and DtCompetencia = #" & Format6("01/" & Format6(SnpRelatorio("dtInicioConcessao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and CdVerba = " & locCdVerbaAbono

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then Exit Sub
                    If Not snpWk.EOF Then
                        locAbono = snpWk("vlMensal").Value
                    End If
                    'verificar se tem verba de abono 1/3
                    locCdVerbaAbono1_3 = funVerbaPersonalizada("P", 96, "V")
                    ' The one-third abono follows the same lookup: the employee's vínculo first,
                    ' then vínculo 0, then the unmapped code.
                    glbSQL = "Select cdVerbaDestino from VinculoEmpregaticioVerba where "
                    glbSQL = glbSQL & " CdVinculoEmpregaticio = " & SnpRelatorio("cdVinculoEmpregaticio").Value
                    glbSQL = glbSQL & " and cdVerbaOrigem = " & locCdVerbaAbono1_3
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then Exit Sub
                    If Not snpWk.EOF Then
                        locCdVerbaAbono1_3 = snpWk("cdverbaDestino").Value
                    Else
                        glbSQL = "Select cdVerbaDestino from VinculoEmpregaticioVerba where "
                        glbSQL = glbSQL & " CdVinculoEmpregaticio = 0 "
                        glbSQL = glbSQL & " and cdVerbaOrigem = " & locCdVerbaAbono1_3
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then Exit Sub
                        If Not snpWk.EOF Then
                            locCdVerbaAbono1_3 = snpWk("cdverbaDestino").Value
                        End If
                    End If

                    glbSQL = "Select * from FichaFinanceira where cdMatricula = " & SnpRelatorio("cdMatricula").Value & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value & " and tpCalculo = 3 " & " and sqHabilitacao = " & SnpRelatorio("SqHabilitacaoFicha").Value & " and DtCompetencia = #" & Format6("01/" & Format6(SnpRelatorio("dtInicioConcessao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and CdVerba = " & locCdVerbaAbono1_3
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then Exit Sub
                    If Not snpWk.EOF Then
                        locAbono1_3 = snpWk("vlMensal").Value
                    End If

                End If

                ' Prints one complete receipt per copy. Each pass re-runs every section query, so
                ' every copy is printed from the database as it is at that moment.
                Do While locVias < CDbl(CType(mskCdVias, ISUControl).Text)

                    ImprimeDadosFuncionario()

                    ImprimeCabecProventos()

                    ' Category 'P' lines for this employee's competence. When the abono is printed
                    ' separately, both abono verbas are left out here, so they do not appear
                    ' twice.
                    glbSQL = "SELECT FichaFinanceira.*, Verba.DsVerba"
                    glbSQL = glbSQL & " FROM FichaFinanceira, Verba "
                    glbSQL = glbSQL & " WHERE (FichaFinanceira.CdMatricula = " & SnpRelatorio("cdMatricula").Value
                    glbSQL = glbSQL & " AND FichaFinanceira.Sqcontrato = " & SnpRelatorio("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & " AND FichaFinanceira.TpCalculo = 3 "
                    glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao = " & SnpRelatorio("SqHabilitacaoFicha").Value
                    glbSQL = glbSQL & " AND FichaFinanceira.CdVerba = Verba.CdVerba "
                    If ChkEmiteAbono.Value = 1 Then
                        glbSQL = glbSQL & " AND FichaFinanceira.CdVerba <> " & locCdVerbaAbono
                        glbSQL = glbSQL & " AND FichaFinanceira.CdVerba <> " & locCdVerbaAbono1_3
                    End If
                    glbSQL = glbSQL & " AND Verba.TpCategoria = 'P' "
                    glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND FichaFinanceira.cdVerba IN (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = 3) "
                    glbSQL = glbSQL & " ORDER BY FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato, FichaFinanceira.tpCalculo, "
                    glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.CdVerba, "
                    glbSQL = glbSQL & " FichaFinanceira.InRetificacao, Verba.DsVerba "

                    ' Not applied to the True result of a successful open gives False, which
                    ' equals 0. The section therefore prints only when the recordset opened. A
                    ' failure silently skips the section and the receipt continues.
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpPeriodo)) = 0 Then

                        Do Until snpPeriodo.EOF
                            If glbRelatorioCancelado Then Exit Do

                            locLinha.Value = " "
                            ' Every section uses the same layout: a 4-digit code at column 1, the
                            ' retification flag at column 8 unless it is "B", a 45-wide
                            ' description at column 11, and a 14-wide value at column 67.
                            supMontaLinha(locLinha, Format6(snpPeriodo("cdVerba").Value, "0000", 0, 0), 4, "D", 1)

                            If snpPeriodo("inRetificacao").Value <> "B" Then
                                supMontaLinha(locLinha, snpPeriodo("inRetificacao").Value, 1, "E", 8)
                            End If

                            supMontaLinha(locLinha, snpPeriodo("DsVerba").Value, 45, "E", 11)

                            supMontaLinha(locLinha, Format6(funFormataValor(snpPeriodo("vlMensal").Value, 2), "###,###,##0.00", 0, 0), 14, "D", 67)
                            supImprimeLinha(locLinha.Value, "")

                            ' When the page ran out in the middle of a section, the employee block
                            ' and that section's header are printed again before the next line.
                            If glbSaltouPagina Then
                                ImprimeDadosFuncionario()
                                ImprimeCabecProventos()
                            End If

                            snpPeriodo.MoveNext()
                        Loop
                        snpPeriodo.Close()
                    End If

                    ' A page jump at the end of one section re-prints the employee block before
                    ' the next section's header.
                    If glbSaltouPagina Then
                        ImprimeDadosFuncionario()
                    End If

                    ImprimeCabecDescontos()

                    ' Category 'D' lines, with the same filters as the 'P' section but without the
                    ' abono exclusions.
                    glbSQL = "SELECT FichaFinanceira.*, Verba.DsVerba"
                    glbSQL = glbSQL & " FROM FichaFinanceira, Verba "
                    glbSQL = glbSQL & " WHERE FichaFinanceira.CdMatricula = " & SnpRelatorio("cdMatricula").Value
                    glbSQL = glbSQL & " AND FichaFinanceira.Sqcontrato = " & SnpRelatorio("Sqcontrato").Value
                    glbSQL = glbSQL & " AND FichaFinanceira.TpCalculo = 3 "
                    glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao = " & SnpRelatorio("SqHabilitacaoFicha").Value
                    glbSQL = glbSQL & " AND FichaFinanceira.CdVerba = Verba.CdVerba "
                    glbSQL = glbSQL & " AND Verba.TpCategoria = 'D' "
                    glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND FichaFinanceira.cdVerba IN (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = 3) "
                    glbSQL = glbSQL & " ORDER BY FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato, FichaFinanceira.tpCalculo, "
                    glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.CdVerba, "
                    glbSQL = glbSQL & " FichaFinanceira.InRetificacao, Verba.DsVerba "

                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpPeriodo)) = 0 Then

                        Do Until snpPeriodo.EOF
                            If glbRelatorioCancelado Then Exit Do

                            locLinha.Value = " "
                            supMontaLinha(locLinha, Format6(snpPeriodo("cdVerba").Value, "0000", 0, 0), 4, "D", 1)
                            If snpPeriodo("inRetificacao").Value <> "B" Then
                                supMontaLinha(locLinha, snpPeriodo("inRetificacao").Value, 1, "E", 8)
                            End If
                            ' The description is cut to 45 characters here, matching the field
                            ' width passed to supMontaLinha.
                            supMontaLinha(locLinha, Mid$(snpPeriodo("DsVerba").Value, 1, 45), 45, "E", 11)
                            supMontaLinha(locLinha, Format6(funFormataValor(snpPeriodo("vlMensal").Value, 2), "###,###,##0.00", 0, 0), 14, "D", 67)
                            supImprimeLinha(locLinha.Value, "")

                            If glbSaltouPagina Then
                                ImprimeDadosFuncionario()
                                ImprimeCabecDescontos()
                            End If

                            snpPeriodo.MoveNext()
                        Loop
                        snpPeriodo.Close()
                    End If

                    If glbSaltouPagina Then
                        ImprimeDadosFuncionario()
                    End If
                    ' Category 'V' lines. Unlike the 'P' and 'D' headers, this header prints only
                    ' when at least one row exists.
                    glbSQL = "SELECT FichaFinanceira.*, Verba.DsVerba"
                    glbSQL = glbSQL & " FROM FichaFinanceira, Verba "
                    glbSQL = glbSQL & " WHERE (FichaFinanceira.CdMatricula = " & SnpRelatorio("cdMatricula").Value
                    glbSQL = glbSQL & " AND FichaFinanceira.Sqcontrato = " & SnpRelatorio("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & " AND FichaFinanceira.TpCalculo = 3 "
                    glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao = " & SnpRelatorio("SqHabilitacaoFicha").Value
                    glbSQL = glbSQL & " AND FichaFinanceira.CdVerba = Verba.CdVerba "
                    glbSQL = glbSQL & " AND Verba.TpCategoria = 'V' "
                    glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND FichaFinanceira.cdVerba IN (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = 3) "
                    glbSQL = glbSQL & " ORDER BY FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato, FichaFinanceira.tpCalculo, "
                    glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.CdVerba, "
                    glbSQL = glbSQL & " FichaFinanceira.InRetificacao, Verba.DsVerba "


                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpPeriodo)) = 0 Then
                        If snpPeriodo.EOF = False Then ImprimeCabecVantagens()

                        Do Until snpPeriodo.EOF
                            If glbRelatorioCancelado Then Exit Do

                            locLinha.Value = " "
                            supMontaLinha(locLinha, Format6(snpPeriodo("cdVerba").Value, "0000", 0, 0), 4, "D", 1)

                            If snpPeriodo("inRetificacao").Value <> "B" Then
                                supMontaLinha(locLinha, snpPeriodo("inRetificacao").Value, 1, "E", 8)
                            End If

                            supMontaLinha(locLinha, snpPeriodo("DsVerba").Value, 45, "E", 11)
                            supMontaLinha(locLinha, Format6(funFormataValor(snpPeriodo("vlMensal").Value, 2), "###,###,##0.00", 0, 0), 14, "D", 67)
                            supImprimeLinha(locLinha.Value, "")

                            If glbSaltouPagina Then
                                ImprimeDadosFuncionario()
                                ImprimeCabecVantagens()
                            End If

                            snpPeriodo.MoveNext()
                        Loop
                        snpPeriodo.Close()
                    End If


                    ' Category 'F' lines are listed only when the formadoras checkbox is on. This
                    ' mirrors the optional F clause in the main query.
                    If chkinFormadoras.Value = 1 Then
                        If glbSaltouPagina Then
                            ImprimeDadosFuncionario()
                        End If
                        glbSQL = "SELECT FichaFinanceira.*, Verba.DsVerba"
                        glbSQL = glbSQL & " FROM FichaFinanceira, Verba "
                        glbSQL = glbSQL & " WHERE (FichaFinanceira.CdMatricula = " & SnpRelatorio("cdMatricula").Value
                        glbSQL = glbSQL & " AND FichaFinanceira.Sqcontrato = " & SnpRelatorio("Sqcontrato").Value & ")"
                        glbSQL = glbSQL & " AND FichaFinanceira.TpCalculo = 3 "
                        glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao = " & SnpRelatorio("SqHabilitacaoFicha").Value
                        glbSQL = glbSQL & " AND FichaFinanceira.CdVerba = Verba.CdVerba "
                        glbSQL = glbSQL & " AND Verba.TpCategoria = 'F'"
                        glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND FichaFinanceira.cdVerba IN (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = 3) "
                        glbSQL = glbSQL & " ORDER BY FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato, FichaFinanceira.tpCalculo, "
                        glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.CdVerba, "
                        glbSQL = glbSQL & " FichaFinanceira.InRetificacao, Verba.DsVerba "

                        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpPeriodo)) = 0 Then
                            If snpPeriodo.EOF = False Then ImprimeCabecFormadoras()

                            Do Until snpPeriodo.EOF
                                If glbRelatorioCancelado Then Exit Do

                                locLinha.Value = " "
                                supMontaLinha(locLinha, Format6(snpPeriodo("cdVerba").Value, "0000", 0, 0), 4, "D", 1)
                                If snpPeriodo("inRetificacao").Value <> "B" Then
                                    supMontaLinha(locLinha, snpPeriodo("inRetificacao").Value, 1, "E", 8)
                                End If
                                supMontaLinha(locLinha, snpPeriodo("DsVerba").Value, 45, "E", 11)
                                supMontaLinha(locLinha, Format6(funFormataValor(snpPeriodo("vlMensal").Value, 2), "###,###,##0.00", 0, 0), 14, "D", 67)
                                supImprimeLinha(locLinha.Value, "")

                                If glbSaltouPagina Then
                                    ImprimeDadosFuncionario()
                                    ImprimeCabecFormadoras()
                                End If

                                snpPeriodo.MoveNext()
                            Loop
                            snpPeriodo.Close()
                        End If
                    End If
                    ' Prints only when the checkbox is on and the row's InVerbasProcesso20 field
                    ' passes the double negation. A value of -1 (True) passes, and 0 does not.
                    If chkVerbasProcesso20.Value = 1 Then
                        If Not CBool(Not SnpRelatorio("InVerbasProcesso20").Value) Then
                            If glbSaltouPagina Then
                                ImprimeDadosFuncionario()
                            End If

                            loctpAumento = ""

                            ' Lists the verbas registered for process type 20. Category 'F' codes
                            ' are used directly. Others are traced back through
                            ' VinculoEmpregaticioVerba from cdVerbaDestino to cdVerbaOrigem,
                            ' trying the employee's vínculo first and then vínculo 0.
                            glbSQL = "Select Verba.cdVerba, tpCategoria from VerbaTipoProcesso, Verba"
                            glbSQL = glbSQL & " where cdTipoProcesso = 20"
                            glbSQL = glbSQL & " and Verba.cdVerba = VerbaTipoProcesso.cdVerba"

                            ' A failed query jumps to Imprime_Medias. The rest of the process-20
                            ' section is skipped, but the averages and totals still print.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) Then GoTo Imprime_Medias

                            Do While Not snpWork.EOF
                                If snpWork("TpCategoria").Value = "F" Then
                                    loctpAumento = loctpAumento & snpWork("cdVerba").Value & ","
                                Else
                                    glbSQL = "SELECT * FROM VinculoEmpregaticioVerba"
                                    glbSQL = glbSQL & " WHERE (cdVinculoEmpregaticio=" & SnpRelatorio("cdVinculoEmpregaticio").Value & ")"
                                    glbSQL = glbSQL & " and cdVerbaDestino = " & snpWork("cdVerba").Value

                                    ' This overload opens its result in glbSnapShot, which is
                                    ' closed on every path before the next verba.
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then GoTo Imprime_Medias

                                    If glbSnapShot.EOF Then
                                        glbSnapShot.Close()
                                        glbSQL = "SELECT * FROM VinculoEmpregaticioVerba"
                                        glbSQL = glbSQL & " WHERE (cdVinculoEmpregaticio = 0)"
                                        glbSQL = glbSQL & " and cdVerbaDestino = " & snpWork("cdVerba").Value

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then GoTo Imprime_Medias
                                    End If

                                    If Not glbSnapShot.EOF Then
                                        loctpAumento = loctpAumento & glbSnapShot("cdverbaOrigem").Value & ","
                                    End If

                                    glbSnapShot.Close()
                                End If

                                snpWork.MoveNext()
                            Loop

                            snpWork.Close()

                            If loctpAumento <> "" Then
                                ' Drops the trailing comma so the list fits into IN (...). For
                                ' example, "101,205," becomes "101,205". An empty list skips the
                                ' section, so the query is never built with an empty IN.
                                loctpAumento = Mid(loctpAumento, 1, Len6(loctpAumento) - 1)

                                glbSQL = "SELECT FichaFinanceira.*, Verba.DsVerba"
                                glbSQL = glbSQL & " FROM FichaFinanceira, Verba "
                                glbSQL = glbSQL & " WHERE (FichaFinanceira.CdMatricula = " & SnpRelatorio("cdMatricula").Value
                                glbSQL = glbSQL & " AND FichaFinanceira.Sqcontrato = " & SnpRelatorio("Sqcontrato").Value & ")"
                                glbSQL = glbSQL & " AND FichaFinanceira.TpCalculo = 3 "
                                glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao = " & SnpRelatorio("SqHabilitacaoFicha").Value
                                glbSQL = glbSQL & " AND FichaFinanceira.CdVerba = Verba.CdVerba "
                                ' Only category 'F' payroll rows are printed, even when some codes
                                ' in the list came from the origin mapping of non-F verbas.
                                glbSQL = glbSQL + " AND Verba.TpCategoria = 'F'"
                                glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & " AND FichaFinanceira.cdVerba IN (" & loctpAumento & ") "
                                glbSQL = glbSQL & " ORDER BY FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato, FichaFinanceira.tpCalculo, "
                                glbSQL = glbSQL & " FichaFinanceira.sqHabilitacao, FichaFinanceira.CdVerba, "
                                glbSQL = glbSQL & " FichaFinanceira.InRetificacao, Verba.DsVerba "

                                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpPeriodo)) = 0 Then

                                    If snpPeriodo.EOF = False Then ImprimeCabecVerbasProcesso20()

                                    Do Until snpPeriodo.EOF
                                        If glbRelatorioCancelado Then Exit Do

                                        locLinha.Value = " "
                                        supMontaLinha(locLinha, Format6(snpPeriodo("cdVerba").Value, "0000", 0, 0), 4, "D", 1)
                                        If snpPeriodo("inRetificacao").Value <> "B" Then
                                            supMontaLinha(locLinha, snpPeriodo("inRetificacao").Value, 1, "E", 8)
                                        End If
                                        supMontaLinha(locLinha, snpPeriodo("DsVerba").Value, 45, "E", 11)
                                        supMontaLinha(locLinha, Format6(funFormataValor(snpPeriodo("vlMensal").Value, 2), "###,###,##0.00", 0, 0), 14, "D", 67)
                                        supImprimeLinha(locLinha.Value, "")

                                        If glbSaltouPagina Then
                                            ImprimeDadosFuncionario()
                                            ImprimeCabecVerbasProcesso20()
                                        End If

                                        snpPeriodo.MoveNext()
                                    Loop
                                    snpPeriodo.Close()
                                End If
                            End If
                        End If
                    End If

' Reached normally, or from a failed process-20 query.
Imprime_Medias:
                    If chkVerbasMedia.Value = 1 Then
                        If glbSaltouPagina Then
                            ImprimeDadosFuncionario()
                        End If
                        ' Average-history lines for the employee's competence, limited to average
                        ' types 1 and 2 and joined to Verba through cdVerbaIncidencia. They print
                        ' vlMedia instead of vlMensal.
                        glbSQL = "SELECT HistoricoMedia.*, Verba.DsVerba"
                        glbSQL = glbSQL & " FROM HistoricoMedia, Verba "
                        glbSQL = glbSQL & " WHERE (HistoricoMedia.CdMatricula = " & SnpRelatorio("cdMatricula").Value
                        glbSQL = glbSQL & " AND HistoricoMedia.Sqcontrato = " & SnpRelatorio("Sqcontrato").Value & ")"
                        glbSQL = glbSQL & " AND HistoricoMedia.cdVerbaIncidencia = Verba.CdVerba "
                        glbSQL = glbSQL & " AND HistoricoMedia.DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND HistoricoMedia.cdTipoMedia in (1, 2) "
                        glbSQL = glbSQL & " ORDER BY cdVerba"

                        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpPeriodo)) = 0 Then
                            If snpPeriodo.EOF = False Then ImprimeCabecalhoMedias()

                            Do Until snpPeriodo.EOF
                                If glbRelatorioCancelado Then Exit Do
                                locLinha.Value = " "
                                supMontaLinha(locLinha, Format6(snpPeriodo("cdVerbaIncidencia").Value, "0000", 0, 0), 4, "D", 1)
                                supMontaLinha(locLinha, snpPeriodo("DsVerba").Value, 45, "E", 11)
                                supMontaLinha(locLinha, Format6(funFormataValor(snpPeriodo("vlMedia").Value, 2), "###,###,##0.00", 0, 0), 14, "D", 67)
                                supImprimeLinha(locLinha.Value, "")

                                If glbSaltouPagina Then
                                    ImprimeDadosFuncionario()
                                    ImprimeCabecalhoMedias()
                                End If

                                snpPeriodo.MoveNext()
                            Loop
                            snpPeriodo.Close()
                        End If
                    End If

                    ' Cancellation here leaves the copies loop. The check after that loop then
                    ' leaves the employee loop.
                    If glbRelatorioCancelado Then Exit Do
                    If glbSaltouPagina Then
                        ImprimeDadosFuncionario()
                    End If

                    ' The totals are reset on each copy, so a missing payroll row prints zero
                    ' instead of the previous employee's value. Each copy also reloads them before
                    ' the abono subtraction, so that subtraction is never applied twice.
                    LocLiquido = 0
                    LocProventos = 0
                    LocVantagens = 0
                    LocDescontos = 0

                    ' Each total is the stored vlMensal of a specific personalized verba in this
                    ' competence. The codes come from funVerbaPersonalizada with 155 for
                    ' proventos, 157 for vantagens, 156 for descontos and 13 for the net amount.
                    ' The totals are read, not summed from the lines printed above.
                    glbSQL = "Select * from FichaFinanceira where cdMatricula = " & SnpRelatorio("cdMatricula").Value & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value & " and tpCalculo = 3 " & " and sqHabilitacao =" & SnpRelatorio("SqHabilitacaoFicha").Value & " and DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & " and CdVerba = " & funVerbaPersonalizada("P", 155, "V")

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then Exit Sub

                    If Not snpWk.EOF Then
                        LocProventos = snpWk("vlMensal").Value
                    End If

                    glbSQL = "Select * from FichaFinanceira where cdMatricula = " & SnpRelatorio("cdMatricula").Value & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value & " and tpCalculo = 3" & " and sqHabilitacao =" & SnpRelatorio("SqHabilitacaoFicha").Value & " and DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & " and CdVerba = " & funVerbaPersonalizada("P", 157, "V")

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then Exit Sub

                    If Not snpWk.EOF Then
                        LocVantagens = snpWk("vlMensal").Value
                    End If

                    glbSQL = "Select * from FichaFinanceira where cdMatricula = " & SnpRelatorio("cdMatricula").Value & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value & " and tpCalculo = 3" & " and sqHabilitacao = " & SnpRelatorio("SqHabilitacaoFicha").Value & " and DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & " and CdVerba = " & funVerbaPersonalizada("P", 156, "V")

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then Exit Sub

                    If Not snpWk.EOF Then
                        LocDescontos = snpWk("vlMensal").Value
                    End If

                    glbSQL = "Select * from FichaFinanceira where cdMatricula = " & SnpRelatorio("cdMatricula").Value & " and sqContrato = " & SnpRelatorio("Sqcontrato").Value & " and tpCalculo = 3" & " and sqHabilitacao = " & SnpRelatorio("SqHabilitacaoFicha").Value & " and DtCompetencia = #" & Format6(SnpRelatorio("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL = glbSQL & " and CdVerba = " & funVerbaPersonalizada("P", 13, "V")


                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then
                        Exit Sub
                    End If

                    If Not snpWk.EOF Then
                        LocLiquido = snpWk("vlMensal").Value
                    End If

                    ' snpWk was reopened by each lookup above and is closed once here, after its
                    ' last use for this copy.
                    snpWk.Close()

                    For locXlinha = glbNumeroLinha To 42
                        supImprimeLinha("", "")
                    Next

                    supMontaLinha(locLinha, "--------------------------------------------------------------------------------", 80, "E", 1)
                    supImprimeLinha(locLinha.Value, "")
                    supMontaLinha(locLinha, "TOTAL PROVENTOS:", 16, "D", 1)
                    ' Both abono amounts are taken out of the proventos total because they are
                    ' printed separately. For example, proventos 3000.00 minus 1000.00 and 333.33
                    ' prints 1666.67.
                    If ChkEmiteAbono.Value = 1 Then
                        LocProventos = LocProventos - locAbono - locAbono1_3
                    End If
                    supMontaLinha(locLinha, Format6(LocProventos, "###,###,##0.00", 0, 0), 14, "D", 17)
                    supMontaLinha(locLinha, "VANTAGENS:", 10, "D", 32)
                    supMontaLinha(locLinha, Format6(LocVantagens, "###,###,##0.00", 0, 0), 14, "D", 42)
                    supMontaLinha(locLinha, "DESCONTOS:", 10, "D", 57)
                    supMontaLinha(locLinha, Format6(LocDescontos, "###,###,##0.00", 0, 0), 14, "D", 67)
                    supImprimeLinha(locLinha.Value, "<N>")
                    supMontaLinha(locLinha, "TOTAL LÍQUIDO..:", 16, "D", 1)
                    ' The net total gets the same abono deduction, so that it matches the
                    ' proventos figure printed above.
                    If ChkEmiteAbono.Value = 1 Then
                        LocLiquido = LocLiquido - locAbono - locAbono1_3
                    End If
                    supMontaLinha(locLinha, Format6(LocLiquido, "###,###,##0.00", 0, 0), 14, "D", 17)
                    supImprimeLinha(locLinha.Value, "")

                    If glbSaltouPagina Then
                        ImprimeDadosFuncionario()
                    End If

                    ' The footer comes after the totals. The separate abono receipt comes after
                    ' the footer, only when the abono checkbox is on.
                    ImprimeRestantePagina()

                    If ChkEmiteAbono.Value = 1 Then
                        ImprimeAbonoSeparado()
                    End If
                    ' The emitted indicator is written only on the first copy, once per employee
                    ' row, however many copies are printed.
                    If locVias = 0 Then
                        GravaIndicadorRecibo()
                    End If

                    locVias = locVias + 1
                    ' A form feed closes each copy, so every copy starts on a fresh page.
                    supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                Loop

                If glbRelatorioCancelado Then Exit Do

                ' Moves to the next employee row. The lotação walk at the top of the loop then
                ' catches the control recordset up with it.
                SnpRelatorio.MoveNext()
            Loop


            ' Flushes the open breaks at the end. With cargo breaks: level 1, then the cargo, then
            ' level 0 for the grand total. Without them, only level 0.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Analisar_Quebra_De_Nivel(1)
                Analisar_Quebra_De_Cargo(0)
                Analisar_Quebra_De_Nivel(0)
            Else
                Analisar_Quebra_De_Nivel(0)
            End If

            snpInstalacaoFerias.Close()

            ' Finalization runs only on this normal path. The empty-result jumps go straight to
            ' Sai_Rotina.
            supFinalizaRelatorio(Nothing)

' Cleanup shared by the normal end and the empty-result jumps.
Sai_Rotina:
            SnpRelatorio.Close()

            ' The work table is dropped only when one was created, which is when the name differs
            ' from "Funcionario".
            If locTabelaWork <> "Funcionario" Then Call subTabWorkFuncionarioDelecao(CStr(locTabelaWork))

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Focus returns to whichever date option was used for the filter.
            If optDataInicioProgramacao.Value Then
                supVoltaCampo(optDataInicioProgramacao)
            Else
                supVoltaCampo(optDataPagamento)
            End If

        Catch ex As Exception
            ' Any exception is passed on to the shared handler through the VB Err object.
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
