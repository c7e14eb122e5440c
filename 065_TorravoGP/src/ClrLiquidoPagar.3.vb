' Prints a net-pay listing for one payroll reference month, grouped by bank, agency, lotação
' levels and optionally by cargo. The print handler first validates the form, then opens four
' recordsets in turn: bank/agency rows (snpBanco), matching employee net-pay rows
' (snpFuncionario), the lotação break-control list (snpControleQuebra), and the report rows
' (snpRelatorio). The report rows are read back from the temporary table named locNomeTabela after
' TabelaTempCria and ProcessaFuncionarios have run. Every query is assembled in the shared glbSQL
' string. Page, bank, agency and level totals live in form-level fields that
' Imprimir_Totais_por_Banco, Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo also work with.
' snpBanco and snpControleQuebra are only moved forward, in step with snpRelatorio, so each is
' ordered by the same keys the report uses.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrLiquidoPagar
    Inherits SUControlador
    ''' <summary>
    ''' Handles the print command. While the sequence combo is empty, a click only fills that combo,
    ''' so a second click is needed to print. Once the combo is filled, the handler validates the
    ''' payment dates and the filter checkboxes, builds and runs the queries, prints the report, and
    ''' then closes the recordsets and any work table it created. A failed report initialisation and
    ''' an empty report both jump to the FechaRecordsets label, so the recordsets are still closed.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        ' DateDiff with "m" counts calendar-month boundaries and ignores the day. A locData two
        ' months after glbDtRef gives 2 and is rejected; one month after gives 1 and is allowed.
        If VB6VariantMethods.DateDiff6("m", VB6Methods.CDate6(glbDtRef), VB6Methods.CDate6(locData), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
            supSMsgBox("Data do Movimento maior que a Data da Folha (mês seguinte).", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Reusable 132-column print buffer, filled for page-total lines and for detail lines.
        Dim locLinhaImp As String = ""

        If Not CalculoFechado("01/" & mskdtRef.Text, CStr(locTpCalculo)) Then
        End If

        ' The combo is loaded for the calculation type derived from cboTpCalculo's text and for
        ' the reference month. No report is produced on this branch.
        If Not supCampoPreenchido(cboSqCalculo) Then
            cboTpCalculoApurarCodigo((cboTpCalculo.Text), locTpCalculo)
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.FormattedText)
        Else

            ' Both ends of the payment period must be filled before anything else is checked.
            If Not supCampoPreenchido(mskDataPagamentoDe) Then Exit Sub


            If Not supCampoPreenchido(mskDataPagamentoAte) Then Exit Sub

            ' At least one bank-account option must be checked, and at least one payment-modality
            ' option. Both sets of checkboxes later become OR groups in the report query, so this
            ' check keeps those groups from being empty.
            If chkinContaCorrente_000.Value = 0 And chkinContaCorrente_001.Value = 0 And chkinContaCorrente_002.Value = 0 Then
                supSMsgBox("Selecione pelo menos uma opção de Banco Conta para listar.", MsgBoxStyle.Information)
                supVoltaCampo(chkinContaCorrente_000)
                Exit Sub
            ElseIf chkinPagamento_000.Value = 0 And chkinPagamento_001.Value = 0 And chkinPagamento_002.Value = 0 Then
                supSMsgBox("Selecione pelo menos uma opção de Modalidade de Pagamento para listar.", MsgBoxStyle.Information)
                supVoltaCampo(chkinPagamento_000)
                Exit Sub
            Else

                If chkinPagamento_001.Value = 1 And chkinPagamento_002.Value = 1 Then
                    If chkinContaCorrente_000.Value = 0 And chkinContaCorrente_001.Value = 0 And chkinContaCorrente_002.Value = 0 Then
                        supSMsgBox("Selecione pelo menos uma opção de Banco Conta para listar.", MsgBoxStyle.Information)
                        supVoltaCampo(chkinContaCorrente_000)
                        Exit Sub
                    End If
                End If

                ' Filtering by instalment uses the payment-date range in the main query, so the
                ' start date must be a valid date.
                If chkParcela.Value = 1 Then
                    If Not VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
                        supSMsgBox("Informe a data de Pagamento.", MsgBoxStyle.Information)
                        supVoltaCampo(mskDataPagamentoDe)
                        Exit Sub
                    End If
                End If

                ' With blocked-credit checking active but no valid end date, the user may
                ' continue. In that case the blocked-credit subquery is left out (its condition
                ' needs both dates), and no row is skipped as blocked.
                If fraCreditoBloqueado.Enabled = True And chkIgnoraBloqueado.Value = 0 And Not VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
                    If supFMsgBox("Falta data(de/até) que determina o crédito bloqueado. Deseja prosseguir?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
                    Else
                        supVoltaCampo(mskDataPagamentoDe)
                        Exit Sub
                    End If
                End If

                ' An organograma code of 0 means none was chosen, so the main organograma is
                ' substituted before its mask and lotações are looked up.
                If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                    dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                End If

                LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

                ' The header depth is the larger of the totalisation level and the page-break
                ' level. For example, totalisation 2 and page break 3 gives 3.
                locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

                ' LocTamanhoMascara is the character length of a lotação code built down to
                ' locNivelCabecalho levels. Lotação codes are compared by that prefix length, and
                ' it stays 0 when there are no header levels.
                LocTamanhoMascara = 0

                If locNivelCabecalho > 0 Then
                    LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
                End If

                ' The hourglass is reset to the default pointer near the end of this branch.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Bank/agency list that is walked in parallel with the report. It is ordered by
                ' bank and then agency, matching the report's ordering when grouping by bank.
                glbSQL = "SELECT Agencia.nrBanco, Agencia.nrAgencia, Agencia.nmAgencia, Banco.nmBanco, Agencia.DgAgencia "
                glbSQL = glbSQL & " FROM Agencia, Banco WHERE Agencia.nrBanco = Banco.nrBanco "
                '04/10/2012 Alterado consulta para geração arquivo cadastro cnab240 devido a parametrização de banco e agência
                If Val(msknrBanco.Text) > 0 Then
                    ' The agency filter is applied only when a bank is given as well.
                    glbSQL = glbSQL & " AND Agencia.nrBanco = " & Val(msknrBanco.Text)
                    If Val(msknrAgencia.Text) > 0 Then
                        glbSQL = glbSQL & " AND Agencia.nrAgencia = " & Val(msknrAgencia.Text)
                    End If
                End If
                glbSQL = glbSQL & " ORDER BY Agencia.nrBanco, Agencia.nrAgencia  "

                ' If the recordset cannot be created, nothing is printed and control falls through
                ' to the closing steps below.
                If Not supCreateRecordset(glbSQL, _
                         0, _
                         glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, _
                         TipoRecordset.snpFechado, _
                         glbPlataforma, _
                         snpBanco) Then

                ElseIf snpBanco.EOF Then
                    supSMsgBox("Não existem Bancos/Agências para impressão.", MsgBoxStyle.Exclamation)
                Else

                    ' The progress window stays open through employee selection and is closed
                    ' before printing starts, or when a step finds no data.
                    Call InstanciaProgressoCria("Aguarde...", 1, False, "Selecionando funcionários", "", "", "", False)

                    ' The Funcionario table is used directly unless the selection needs a per-run
                    ' work table.
                    locTabelaWork = "Funcionario"

                    'Create working table only if needed
                    If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) _
                    Or dadosSelecaoFuncionario.inCedencia _
                    Or dadosSelecaoFuncionario.inFuncao Then

                        ' The work-table name joins the user code, the workstation name with
                        ' special characters and spaces removed, and Timer6 formatted to six
                        ' digits (3723 becomes 003723). This keeps names apart between users and
                        ' stations.
                        locTabelaWork = "WorkLiq_Usr" & Val(glbCdUsuario) & "Est" & funTiraCaracetereEspecialEspacos(NomeDaEstacaoDeTrabalho()) & "_Tmr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                        ' The work table is dropped near the end of this branch, under the same
                        ' condition.
                        subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

                    End If

                    ' Employee, contract, bank-account and net-value columns, with the
                    ' reintegration date from the left-joined history.
                    glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Pessoa.nrCPF, Liquido.vlParcela,  "
                    glbSQL = glbSQL & " Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inPago, Liquido.inLiquido, Liquido.tpcalculo,"
                    glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdFilial, Funcionario.inPagamentoLiquido, Funcionario.dtRescisao, "
                    glbSQL = glbSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.cdCargo, nrBancoCheque, nrAgenciaCheque,cdTipoContaCorrente,"
                    glbSQL = glbSQL & " Funcionario.nrBancoContaCorrente, Funcionario.nrAgenciaContaCorrente, Funcionario.nrContaCorrente , Funcionario.dgContaCorrente, Liquido.tpCalculo, Liquido.sqHabilitacao, HR.dtReintegracao "
                    If locNivelCabecalho > 0 Then
                        ' Alias x holds the lotação code truncated to the header-level prefix
                        ' length.
                        glbSQL = glbSQL & ", substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
                    End If
                    ' cdLotacaoQuebra comes from TMPSELECAOMATRICULAQUEBRA, which is joined only
                    ' for organograma codes above 100.
                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then glbSQL = glbSQL & ", cdLotacaoQuebra "

                    'Seleção de crédito bloqueado
                    If fraCreditoBloqueado.Enabled = True And chkIgnoraBloqueado.Value = 0 _
                    And VB6Methods.IsDate6(mskDataPagamentoDe.Text) _
                    And VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
                        ' Correlated subquery that yields DtCompetencia for a non-cancelled
                        ' blocking record of the same matricula and contract at competence
                        ' locData. It counts only records with no end date, or an end date on or
                        ' after the payment-until date. A non-null result makes the main loop skip
                        ' that row.
                        glbSQL = glbSQL & ", ( SELECT HistoricoCreditoBloqueado.DtCompetencia FROM HistoricoCreditoBloqueado"
                        ' Dates go into the SQL as #-delimited, month-first literals.
                        glbSQL = glbSQL & "     WHERE HistoricoCreditoBloqueado.DtCompetencia  = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & "       AND (dtFimBloqueio IS NULL"
                        glbSQL = glbSQL & "        OR  dtFimBloqueio >= #" & VB6Methods.Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
                        glbSQL = glbSQL & "       AND HistoricoCreditoBloqueado.inCancelado = 0"
                        glbSQL = glbSQL & "       AND HistoricoCreditoBloqueado.cdMatricula = Funcionario.CdMatricula"
                        glbSQL = glbSQL & "       AND HistoricoCreditoBloqueado.sqContrato = Funcionario.sqContrato) as dtCompetenciaBloqueio "
                    End If

                    ' inPagtoJuntoFolha is taken from the first rescission history row of the
                    ' contract that also has a Liquido row with tpcalculo 1. It falls back to 'S'
                    ' when there is no such row.
                    glbSQL = glbSQL & " , COALESCE( (SELECT TOP 1 InPagtoJuntoFolha "
                    glbSQL = glbSQL & " FROM  historicorescisao"
                    glbSQL = glbSQL & " , liquido "
                    glbSQL = glbSQL & " WHERE historicorescisao.cdMatricula = Funcionario.cdMatricula And historicorescisao.sqContrato = Funcionario.sqContrato"
                    glbSQL = glbSQL & " AND liquido.cdmatricula  = historicorescisao.cdmatricula and liquido.sqcontrato  = historicorescisao.sqcontrato  AND liquido.tpcalculo = 1"
                    glbSQL = glbSQL & " ) , 'S') as inPagtoJuntoFolha "

                    glbSQL = glbSQL & " FROM Funcionario "
                    ' A left join, so employees without a reintegration still appear. The month
                    ' and year conditions sit in the ON clause, so reintegrations from other
                    ' months leave dtReintegracao null rather than removing the employee.
                    glbSQL = glbSQL & " left join HISTORICO_REINTEGRACAO HR"
                    glbSQL = glbSQL & " on  HR.cdMatricula = Funcionario.cdMatricula "
                    glbSQL = glbSQL & " and HR.sqContrato = Funcionario.sqContrato   "
                    glbSQL = glbSQL & " and month(HR.dtReintegracao) = " & Month(CDate(mskdtRef.FormattedText))
                    glbSQL = glbSQL & " and year(HR.dtReintegracao) = " & Year(CDate(mskdtRef.FormattedText))
                    ' The remaining tables are comma-joined after the explicit join, and their
                    ' join conditions go in the WHERE clause below.
                    glbSQL = glbSQL & ", Pessoa, Liquido, Lotacao "

                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
                    End If

                    ' Links each employee to their person record and to their own Liquido rows by
                    ' matricula and contract.
                    glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
                    glbSQL = glbSQL & " AND (Liquido.cdMatricula = Funcionario.CdMatricula"
                    glbSQL = glbSQL & " AND  Liquido.sqContrato = Funcionario.SqContrato)"

                    ' For organograma codes above 100, lotação comes from the break-selection
                    ' table; otherwise it comes from the employee's local.
                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
                    Else
                        glbSQL = glbSQL & " AND  Funcionario.CdLocal = Lotacao.cdLocal"
                    End If

                    ' With retroactive holidays allowed and calculation type 3, no competence
                    ' filter is applied, so Liquido rows of any competence qualify.
                    If locinPermiteFeriasRetroativa And locTpCalculo = 3 Then

                    Else
                        ' The reference text mm/yyyy is prefixed with day 01 and written
                        ' month-first, so the competence must be the first day of the reference
                        ' month.
                        glbSQL = glbSQL & " AND  Liquido.dtCompetencia = #" & VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtRef.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
                    End If

                    ' Calculation type 9 also pulls type 1 rows. Every other type matches exactly.
                    If locTpCalculo = 9 Then
                        glbSQL = glbSQL & " AND  Liquido.tpCalculo in(9,1) "
                    Else
                        glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & locTpCalculo
                    End If

                    If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                        ' For types 8, 9 and 10, the numeric value of the sequence combo text
                        ' selects the habilitação.
                        glbSQL = glbSQL & " AND Liquido.sqHabilitacao = " & Val(cboSqCalculo.Text)
                    End If

                    ' dsLiquido is inserted as-is as the list of pension types.
                    glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"

                    ' The two branches select disjoint rows. Instalment mode keeps rows with
                    ' inLiquido <> 0 paid inside the date range; otherwise only inLiquido = 0 rows
                    ' are kept, and the date range is applied only when both dates are valid.
                    If chkParcela.Value = 1 Then
                        glbSQL = glbSQL & " AND (Liquido.dtPagamento BETWEEN #" & VB6Methods.Format6(mskDataPagamentoDe.Text, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND #" & VB6Methods.Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " AND Liquido.inLiquido <> 0)"
                    Else
                        'Período de pagamento por Banco/Conta e Modalidade
                        If VB6Methods.IsDate6(mskDataPagamentoDe.Text) And VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
                            glbSQL = glbSQL & " AND (Liquido.dtPagamento between #" & VB6Methods.Format6(mskDataPagamentoDe.Text, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " AND #" & VB6Methods.Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#    )"
                        End If
                        glbSQL = glbSQL & " AND Liquido.inLiquido = 0"
                    End If

                    ' Only lotações belonging to the chosen organograma are joined.
                    glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                        ' The break-selection table must be filled before the employee query is
                        ' run.
                        Call GERATMPSELECAOMATRICULAQUEBRA(CStr(locTabelaWork), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
                    End If

                    If dadosSelecaoFuncionario.cdOrganograma > 100 Then 'It's a match-merge
                        ' Matches break-selection rows to the employee's contract and keeps only
                        ' rows tagged with this user's cdUsuario and nrUsuario.
                        glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                        glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
                        glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
                        glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
                    End If

                    ' funSQLSelecao appends further criteria taken from dadosSelecaoFuncionario
                    ' and the chosen employee table.
                    glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)


                    ' Rows are grouped per contract, then per pension type and beneficiary, with
                    ' inLiquido descending.
                    glbSQL = glbSQL & " ORDER by Funcionario.cdMatricula, Funcionario.SqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"

                    If locTabelaWork <> "Funcionario" Then

                        ' The finished query is passed through subTabWorkFuncionarioSubstituicao,
                        ' and the returned text replaces glbSQL.
                        glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)

                    End If

                    If Not supCreateRecordset(glbSQL, _
                             0, _
                             glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             TipoRecordset.snpFechado, _
                             glbPlataforma, _
                             snpFuncionario) Then

                    ElseIf snpFuncionario.EOF Then
                        ' The progress window is closed before the message, because the report
                        ' path is abandoned here.
                        Call InstanciaProgressoDestroi()
                        supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
                    Else

                        Call InstanciaProgressoAtualiza("Processando funcionários", "", "", "", 0)

                        ' Lotação break-control list ordered by code, so it can be advanced
                        ' forward alongside the report rows, which are also ordered by lotação.
                        ' Without header levels, only level-1 lotações are read.
                        glbSQL = "SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                        If locNivelCabecalho > 0 Then
                            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
                        Else
                            glbSQL = glbSQL & " AND Lotacao.nrNivel = 1"
                        End If

                        glbSQL = glbSQL & " ORDER BY Lotacao.CdLotacao"

                        If Not supCreateRecordset(glbSQL, _
                            0, _
                            glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.snpFechado, _
                            glbPlataforma, _
                            snpControleQuebra) Then

                        ElseIf snpControleQuebra.EOF Then
                            ' Closed here; the FechaRecordsets block below closes it again.
                            snpControleQuebra.Close()
                            Call InstanciaProgressoDestroi()
                            supSMsgBox("Não existe Lotação para Classificação.", MsgBoxStyle.Exclamation)
                        Else

                            ' Temporary-table name from the timer formatted to six digits; the
                            ' report query reads from this table.
                            locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                            ' Both TabelaTempCria and ProcessaFuncionarios must run before the
                            ' table is queried. A creation failure leaves the sub straight away.
                            If Not TabelaTempCria() Then Exit Sub

                            ProcessaFuncionarios()
                            ' locSaltarDePagina is cleared before printing. Whenever it is nonzero
                            ' at the page-break check in the loop, a page break is forced.
                            locSaltarDePagina = 0

                            glbSQL = "SELECT * FROM " & locNomeTabela

                            Dim locAchoWhere As Short

                            ' locAchoWhere is 0 until a WHERE has been written and -1 (True)
                            ' afterwards. Each later condition checks it to choose between WHERE
                            ' and a connector.
                            locAchoWhere = 0
                            '04/10/2012 Alterado seleção para geração arquivo cadastro cnab240 devido a parametrização de banco e agência
                            If Val(msknrBanco.Text) > 0 Then
                                ' With a bank filter, each checked option adds one parenthesised
                                ' term. For example, bank 7 with options 000 and 002 and no agency
                                ' gives WHERE (nrBancoContaCorrente = 7) OR (nrBancoContaCorrente
                                ' = 0).
                                If chkinContaCorrente_000.Value = 1 Then
                                    If locAchoWhere <> 0 Then
                                        glbSQL = glbSQL & " AND "
                                    Else
                                        glbSQL = glbSQL & " WHERE "
                                        locAchoWhere = -1
                                    End If
                                    glbSQL = glbSQL & "(nrBancoContaCorrente = " & Val(msknrBanco.Text)
                                    If Val(msknrAgencia.Text) > 0 Then
                                        glbSQL = glbSQL & " AND nrAgenciaContaCorrente = " & Val(msknrAgencia.Text) & ")"
                                    Else
                                        glbSQL = glbSQL & ")"
                                    End If
                                End If
                                ' Option 001 matches the cheque bank and agency instead of the
                                ' account bank.
                                If chkinContaCorrente_001.Value = 1 Then 'Pagamento com cheque
                                    If locAchoWhere <> 0 Then
                                        glbSQL = glbSQL & " OR "
                                    Else
                                        glbSQL = glbSQL & " WHERE "
                                        locAchoWhere = -1
                                    End If
                                    glbSQL = glbSQL & "(nrBancoCheque = " & Val(msknrBanco.Text)

                                    If Val(msknrAgencia.Text) > 0 Then
                                        glbSQL = glbSQL & " AND nragenciacheque = " & Val(msknrAgencia.Text) & ")"
                                    Else
                                        glbSQL = glbSQL & ")"
                                    End If
                                End If

                                If chkinContaCorrente_002.Value = 1 Then
                                    If locAchoWhere <> 0 Then
                                        glbSQL = glbSQL & " OR "
                                    Else
                                        glbSQL = glbSQL & " WHERE "
                                        locAchoWhere = -1
                                    End If
                                    ' Option 002 adds rows with no account bank.
                                    glbSQL = glbSQL & "(nrBancoContaCorrente = 0)"
                                End If

                            Else
                                ' Without a bank filter, the options form one OR group opened with
                                ' "WHERE (" and closed below. Options 000 and 001 give WHERE
                                ' ((nrBancoContaCorrente > 0) OR (nrBancoCheque > 0) ).
                                If chkinContaCorrente_000.Value = 1 Then
                                    If locAchoWhere <> 0 Then
                                        glbSQL = glbSQL & " AND ("
                                    Else
                                        glbSQL = glbSQL & " WHERE ("
                                        locAchoWhere = -1
                                    End If
                                    glbSQL = glbSQL & "(nrBancoContaCorrente > 0) "
                                End If

                                If chkinContaCorrente_001.Value = 1 Then 'Pagamento com cheque
                                    If locAchoWhere <> 0 Then
                                        glbSQL = glbSQL & " OR "
                                    Else
                                        glbSQL = glbSQL & " WHERE ("
                                        locAchoWhere = -1
                                    End If
                                    glbSQL = glbSQL & "(nrBancoCheque > 0) "
                                End If

                                If chkinContaCorrente_002.Value = 1 Then
                                    If locAchoWhere <> 0 Then
                                        glbSQL = glbSQL & " OR "
                                    Else
                                        glbSQL = glbSQL & " WHERE ("
                                        locAchoWhere = -1
                                    End If
                                    ' Rows with neither an account bank nor a cheque bank.
                                    glbSQL = glbSQL & "(nrBancoContaCorrente = 0 AND nrBancoCheque = 0) "
                                End If

                                ' Closes the group opened by whichever option came first, so it
                                ' acts as a single term before the modality AND.
                                If chkinContaCorrente_000.Value = 1 Or chkinContaCorrente_001.Value = 1 Or chkinContaCorrente_002.Value = 1 Then
                                    glbSQL = glbSQL & ")"
                                End If
                            End If

                            ' With all three modalities checked, no modality filter is added.
                            If chkinPagamento_000.Value = 1 And chkinPagamento_001.Value = 1 And chkinPagamento_002.Value = 1 Then

                            Else
                                ' The modality values are ORed inside one parenthesised group,
                                ' with an OR written only when a later option is also checked.
                                ' Options 000 and 002 give ( inPagamentoLiquido = "D" OR
                                ' inPagamentoLiquido = "B" ).
                                If locAchoWhere <> 0 Then
                                    glbSQL = glbSQL & " AND ("
                                Else
                                    glbSQL = glbSQL & " WHERE ("
                                    locAchoWhere = -1
                                End If

                                If chkinPagamento_000.Value = 1 Then
                                    ' Chr(34) places the value between double quotes in the SQL
                                    ' text.
                                    glbSQL = glbSQL & " inPagamentoLiquido = " & Chr(34) & "D" & Chr(34) & " "

                                    If chkinPagamento_001.Value = 1 Or chkinPagamento_002.Value = 1 Then
                                        glbSQL = glbSQL & " OR "
                                    End If
                                End If

                                If chkinPagamento_001.Value = 1 Then
                                    glbSQL = glbSQL & " inPagamentoLiquido = " & Chr(34) & "C" & Chr(34) & " "

                                    If chkinPagamento_002.Value = 1 Then
                                        glbSQL = glbSQL & " OR "
                                    End If
                                End If

                                If chkinPagamento_002.Value = 1 Then
                                    glbSQL = glbSQL & " inPagamentoLiquido = " & Chr(34) & "B" & Chr(34) & " "
                                End If

                                glbSQL = glbSQL & ")"

                            End If

                            ' Sort keys are added in the same order the break logic expects: bank
                            ' and agency, then cargo or lotação first according to the selection
                            ' flags, then name or matricula and contract.
                            glbSQL = glbSQL & " ORDER BY "
                            If chkinBanco.Value = 1 Then
                                glbSQL = glbSQL & " nrBancoContaCorrente, nrAgenciaContaCorrente, "
                            End If

                            ' The flags are combined with a bitwise And. Cargo comes before
                            ' lotação only when both the cargo-break option and the
                            ' cargo-then-lotação sequence are set.
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                                glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
                            End If

                            If locNivelCabecalho > 0 Then
                                'Concatena Lotacao desta maneira, pois quando tem muitos funcionarios, a ordenação fica muito lenta.
                                glbSQL = glbSQL & locNomeTabela & ".cdLotacao, substring(" & locNomeTabela & ".cdLotacao,1, " & LocTamanhoMascara & "), "
                            End If

                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                                glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
                            End If

                            ' The value "A" orders by name; any other value orders by matricula
                            ' and contract.
                            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                                glbSQL = glbSQL & locNomeTabela & ".nmFuncionario "
                            Else
                                glbSQL = glbSQL & locNomeTabela & ".cdMatricula, " & locNomeTabela & ".sqContrato "
                            End If

                            ' The report rows come from the work database where the temporary
                            ' table was created, not from the company database.
                            If Not supCreateRecordset(glbSQL, _
                                0, _
                                glbDatabaseWork, _
                                glbDataBaseWorkODBC, _
                                TipoRecordset.snpFechado, _
                                glbPlataforma, _
                                snpRelatorio) Then

                            Else

                                If snpRelatorio.EOF Then
                                    Call InstanciaProgressoDestroi()
                                    supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
                                    ' Jumping to FechaRecordsets closes the recordsets without
                                    ' printing.
                                    GoTo FechaRecordsets
                                End If
                                Call InstanciaProgressoDestroi()

                                ' Page, bank and agency accumulators start at zero for this
                                ' report.
                                locTotalPagina = 0
                                locTotalFuncP = 0
                                locVlrTotalBanco = 0
                                locQtdTotalBanco = 0
                                locVlrTotalAgencia = 0
                                locQtdTotalAgencia = 0
                                locImprimeTotalPagina = 0

                                ' Opens the report with width 175 and a header of three <@...@>
                                ' segments: the company name, the reference month with calculation
                                ' type and sequence, and the reference month again. If it returns
                                ' False, the report is abandoned and the recordsets are closed.
                                If supInicializaRelatorio(175, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(mskdtRef.FormattedText, "mm/yyyy", 0, 0) & _
                                "     Tipo de Cálculo = " & locTpCalculo & "-" & cboTpCalculo.Text & "  Seq.=" & cboSqCalculo.Text & "@><@" & _
                                VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtRef.FormattedText), "mm/yyyy", 0, 0) & "@>", Nothing) = False Then GoTo FechaRecordsets

                                ' -1 marks no current bank or agency until snpBanco is positioned
                                ' below.
                                locNrBanco = -1
                                locNrAgencia = -1

                                If locNivelCabecalho > 0 Then
                                    ' locTabNiveis holds one accumulator per break level from 0 to
                                    ' locNivelCabecalho (0 to 1 without header levels). Slot 0 is
                                    ' the overall "Geral" total.
                                    VB6ArrayMethods.Redim6(locTabNiveis, 0, CInt(locNivelCabecalho))

                                Else
                                    VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)

                                End If

                                locTabNiveis(0).Nivel = 0
                                locTabNiveis(0).cdLotacao = ""
                                locTabNiveis(0).nome = "Geral"
                                locTabNiveis(0).ValAtu = 0
                                locTabNiveis(0).REGLIDOS = 0
                                locCdCargoAnterior = 0
                                locVlrTotalCargo = 0

                                ' -1 is VB True. The general header is always pending at the
                                ' start, while the bank and agency headers are pending only when
                                ' their checkboxes are ticked.
                                locImprimeCabecalho = -1
                                If chkinBanco.Value = 1 Then
                                    locImprimeCabecalhoBanco = -1
                                Else
                                    locImprimeCabecalhoBanco = 0
                                End If
                                If chkInAgencia.Value = 1 Then
                                    locImprimeCabecalhoAgencia = -1
                                Else
                                    locImprimeCabecalhoAgencia = 0
                                End If

                                ' Primes the break logic with the first lotação's level and, when
                                ' cargo breaks are used, with the first report row's cargo.
                                snpControleQuebra.MoveFirst()
                                Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                    Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                                End If

                                ' And binds tighter than Or, so the loop stops when bank and
                                ' agency both match, or at once when not grouping by bank. It
                                ' moves snpBanco forward to the first row's bank (and agency when
                                ' one is set), calling Imprimir_Totais_por_Banco after each move.
                                ' This loop has no EOF check, unlike the one inside the main loop.
                                If snpRelatorio("nrBancoContaCorrente").Value > 0 And snpRelatorio("nrAgenciaContaCorrente").Value > 0 Then
                                    Do Until snpRelatorio("nrBancoContaCorrente").Value = snpBanco("NrBanco").Value And snpRelatorio("nrAgenciaContaCorrente").Value = snpBanco("NrAgencia").Value Or chkinBanco.Value = 0
                                        snpBanco.MoveNext()
                                        Imprimir_Totais_por_Banco()
                                    Loop
                                Else
                                    If snpRelatorio("nrBancoContaCorrente").Value > 0 Then
                                        Do Until snpRelatorio("nrBancoContaCorrente").Value = snpBanco("NrBanco").Value Or chkinBanco.Value = 0
                                            snpBanco.MoveNext()
                                            Imprimir_Totais_por_Banco()
                                        Loop
                                    End If
                                End If

                                ' The current bank and agency are taken from wherever snpBanco now
                                ' stands.
                                locNrBanco = snpBanco("NrBanco").Value
                                locNrAgencia = snpBanco("NrAgencia").Value

                                Dim locBancoRecordSet As Short

                                Dim locAgenciaRecordSet As Short

                                ' Last bank and agency seen on report rows, compared on every row
                                ' to detect a bank or agency change.
                                locBancoRecordSet = snpRelatorio("nrBancoContaCorrente").Value
                                locAgenciaRecordSet = snpRelatorio("nrAgenciaContaCorrente").Value
                                While snpRelatorio.EOF = False
                                    ' Uses the same condition that added dtCompetenciaBloqueio to
                                    ' the query, so the column is read only when it exists. A
                                    ' blocked row jumps to eof and adds nothing to any total.
                                    If fraCreditoBloqueado.Enabled = True And chkIgnoraBloqueado.Value = 0 _
                                    And VB6Methods.IsDate6(mskDataPagamentoDe.Text) _
                                    And VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
                                        If VB6Methods.IsDate6(snpRelatorio("dtCompetenciaBloqueio").Value) Then
                                            GoTo eof
                                        End If
                                    End If

                                    ' When grouping by bank, a bank or agency change rewinds the
                                    ' lotação list and forces a level-1 break, so lotação totals
                                    ' close before the new bank group.
                                    If chkinBanco.Value = 1 Then
                                        If locBancoRecordSet <> snpRelatorio("nrBancoContaCorrente").Value _
                                        Or locAgenciaRecordSet <> snpRelatorio("nrAgenciaContaCorrente").Value Then
                                            snpControleQuebra.MoveFirst()
                                            Analisar_Quebra_De_Nivel(1)
                                            locBancoRecordSet = snpRelatorio("nrBancoContaCorrente").Value
                                            locAgenciaRecordSet = snpRelatorio("nrAgenciaContaCorrente").Value
                                        End If
                                    End If

                                    ' With the cargo-then-lotação order, a cargo change also
                                    ' forces a level-1 break.
                                    If locCdCargoAnterior <> snpRelatorio("cdCargo").Value Then
                                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                                            snpControleQuebra.MoveFirst()
                                            Analisar_Quebra_De_Nivel(1)
                                        End If
                                    End If

                                    ' With the lotação-then-cargo order, the cargo break is
                                    ' checked before the lotação list is advanced.
                                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                                        Call Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                                    End If

                                    ' Moves the break list forward until its lotação prefix of
                                    ' LocTamanhoMascara characters matches the row's. Each step
                                    ' passes the new entry's level to Analisar_Quebra_De_Nivel.
                                    ' Running past the end steps back to the last entry and stops,
                                    ' and the loop is skipped when there are no header levels.
                                    Do Until Left$(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left$(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) _
                                    Or locNivelCabecalho = 0
                                        snpControleQuebra.MoveNext()
                                        If snpControleQuebra.EOF Then
                                            snpControleQuebra.MoveLast(0)
                                            Exit Do
                                        End If

                                        Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
                                    Loop

                                    ' Same bank and agency alignment as before the loop, but it
                                    ' stops at the end of snpBanco and prints bank totals only
                                    ' while a bank row is current.
                                    If snpRelatorio("nrBancoContaCorrente").Value > 0 And snpRelatorio("nrAgenciaContaCorrente").Value > 0 And snpBanco.EOF = False Then
                                        Do Until snpRelatorio("nrBancoContaCorrente").Value = snpBanco("NrBanco").Value And snpRelatorio("nrAgenciaContaCorrente").Value = snpBanco("NrAgencia").Value Or chkinBanco.Value = 0
                                            snpBanco.MoveNext()
                                            If snpBanco.EOF Then Exit Do
                                            Imprimir_Totais_por_Banco()
                                        Loop
                                    Else
                                        If snpRelatorio("nrBancoContaCorrente").Value > 0 And snpBanco.EOF = False Then
                                            Do Until snpRelatorio("nrBancoContaCorrente").Value = snpBanco("NrBanco").Value Or chkinBanco.Value = 0
                                                snpBanco.MoveNext()
                                                If snpBanco.EOF Then Exit Do
                                                Imprimir_Totais_por_Banco()
                                            Loop
                                        End If
                                    End If

                                    ' With the cargo-then-lotação order, the cargo break is
                                    ' checked after the lotação has been positioned.
                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                        Call Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                                    End If

                                    ' A cancelled report leaves the loop and still runs the
                                    ' closing totals.
                                    If glbRelatorioCancelado Then Exit While

                                    ' With fewer than 5 lines left and employees on the page, the
                                    ' page total is printed and then a form feed (Chr 12), unless
                                    ' a page break has just happened. Label, count and value sit
                                    ' at columns 72, 102 and 119; twelve employees print as (12).
                                    If glbLinhasRestantes < 5 And locTotalFuncP > 0 Then
                                        Call supImprimeLinha("", "")

                                        locLinhaImp = Space(132)
                                        Call supMontaLinha(locLinhaImp, Left("Total da Página " & VB6Methods.String6(30, "."), 30), 30, "E", 72)
                                        Call supMontaLinha(locLinhaImp, "(" & VB6Methods.Format6(locTotalFuncP, "##,##0", 0, 0) & ")", 8, "D", 102)
                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(funFormataValor(locTotalPagina, 2), "###,###,##0.00", 0, 0), 14, "D", 119)

                                        Call supImprimeLinha(locLinhaImp, "")

                                        If Not glbSaltouPagina Then
                                            Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                                        End If

                                        locTotalPagina = 0
                                        locTotalFuncP = 0
                                        locImprimeTotalPagina = 0

                                    End If

                                    If glbSaltouPagina Or locImprimeCabecalho Or locImprimeCabecalhoBanco Or locImprimeCabecalhoAgencia Then

                                        ' When both the general and bank headers are pending, a
                                        ' new page starts unless locNivelCabecalho + 7 lines
                                        ' remain. With 2 levels and 8 lines left, 8 < 9 gives a
                                        ' form feed.
                                        If locImprimeCabecalho And locImprimeCabecalhoBanco Then
                                            If glbLinhasRestantes < locNivelCabecalho + 7 Then
                                                Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                                            End If
                                        End If

                                        ' The general header alone needs locNivelCabecalho + 3
                                        ' free lines.
                                        If locImprimeCabecalho And glbLinhasRestantes < locNivelCabecalho + 3 Then
                                            Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                                        End If

                                        If glbSaltouPagina Then
                                            ' At the top of a new page, the column titles are
                                            ' printed between two 132-dash rules, and the lotação
                                            ' names are requested again.
                                            Call supImprimeLinha(VB6Methods.String6(132, "-"), "")

                                            Dim locSpace As String

                                            locSpace = Space(132)

                                            Call supMontaLinha(locSpace, "Nome", 4, "E", 1)
                                            Call supMontaLinha(locSpace, "Número CPF", 14, "D", 42)
                                            Call supMontaLinha(locSpace, "Matrícula", 9, "E", 61)
                                            Call supMontaLinha(locSpace, "Banco", 5, "E", 76)
                                            Call supMontaLinha(locSpace, "Agência dv", 10, "E", 84)
                                            Call supMontaLinha(locSpace, "Conta Corrente", 15, "D", 97)
                                            Call supMontaLinha(locSpace, "Tipo", 4, "D", 114)
                                            Call supMontaLinha(locSpace, "Valor Líquido", 14, "D", 119)

                                            Call supImprimeLinha(locSpace, "")

                                            Call supImprimeLinha(VB6Methods.String6(132, "-"), "")

                                            locImprimeCabecalho = -1
                                        End If

                                    End If

                                    If locNivelCabecalho > 0 Then
                                        ' A forced page break prints the page total first, but
                                        ' only when neither the agency nor the bank page-break
                                        ' option is checked. It then resets the page counters and
                                        ' marks the page as broken, so the lotação names are
                                        ' printed for this row.
                                        If locSaltarDePagina Then
                                            If locImprimeTotalPagina And locTotalFuncP > 0 And (chkQuebraPaginaAgencia.Value = 0 And chkQuebraPaginaBanco.Value = 0) Then
                                                Call supImprimeLinha("", "")

                                                locLinhaImp = Space(132)
                                                Call supMontaLinha(locLinhaImp, Left("Total da Página " & VB6Methods.String6(30, "."), 30), 30, "E", 72)
                                                Call supMontaLinha(locLinhaImp, "(" & VB6Methods.Format6(locTotalFuncP, "##,##0", 0, 0) & ")", 8, "D", 102)
                                                Call supMontaLinha(locLinhaImp, VB6Methods.Format6(funFormataValor(locTotalPagina, 2), "###,###,##0.00", 0, 0), 14, "D", 119)

                                                Call supImprimeLinha(locLinhaImp, "")

                                                locTotalPagina = 0
                                                locTotalFuncP = 0
                                                locImprimeTotalPagina = 0

                                            End If

                                            Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")

                                            locTotalPagina = 0
                                            locTotalFuncP = 0

                                            glbSaltouPagina = -1

                                            locSaltarDePagina = 0

                                            locImprimeCabecalho = -1

                                        End If

                                    End If

                                    ' Lotação names are printed on a new page or when a header is
                                    ' pending. A blank separator line is added only when the page
                                    ' was not just broken. In cargo-then-lotação order, the cargo
                                    ' name comes first.
                                    If glbSaltouPagina Or locImprimeCabecalho Then
                                        locImprimeCabecalho = 0

                                        If glbSaltouPagina = 0 Then
                                            Call supImprimeLinha("", "")
                                        End If

                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                            If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                                            Else
                                                Call ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))

                                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                                            End If
                                        Else
                                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                                        End If
                                    Else

                                        ' When no header is printed, a cargo heading still appears
                                        ' when locQuebrouCargo is set.
                                        If locQuebrouCargo Then
                                            Call ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))
                                        End If

                                    End If

                                    ' Bank heading, chosen in this order: an account bank shows
                                    ' the name from snpBanco, a cheque bank shows the cheque
                                    ' heading, otherwise "(Sem Banco)". The flag is cleared so the
                                    ' heading prints only once per group.
                                    If (chkinBanco.Value = 1 And locImprimeCabecalhoBanco And snpBanco.EOF = False) Then
                                        If snpRelatorio("nrBancoContaCorrente").Value > 0 Then
                                            Call supImprimeLinha("Banco....: " & snpBanco("NrBanco").Value & " - " & snpBanco("nmBanco").Value, "")
                                            Call supImprimeLinha("", "")
                                        Else
                                            If snpRelatorio("nrBancoCheque").Value > 0 Then
                                                Call supImprimeLinha("Banco....: Pagamentos com Cheque", "")
                                                Call supImprimeLinha("", "")
                                            Else
                                                Call supImprimeLinha("Banco....: (Sem Banco)", "")
                                                Call supImprimeLinha("", "")
                                            End If
                                        End If

                                        locImprimeCabecalhoBanco = 0
                                    End If

                                    ' The agency heading uses the current snpBanco row and is also
                                    ' printed only once per group.
                                    If (chkInAgencia.Value = 1 And locImprimeCabecalhoAgencia And snpBanco.EOF = False) Then
                                        Call supImprimeLinha("Agência..: " & snpBanco("NrAgencia").Value & " - " & snpBanco("NmAgencia").Value, "")
                                        Call supImprimeLinha("", "")
                                        locImprimeCabecalhoAgencia = 0
                                    End If

                                    ' The detail line appears only in analytical mode; totals are
                                    ' accumulated in both modes. Offsets are written as 62 plus a
                                    ' gap, so bank, agency and account start at 77, 87 and 97.
                                    If dadosSelecaoFuncionario.inAnalitico Then

                                        locLinhaImp = Space(132)
                                        Call supMontaLinha(locLinhaImp, snpRelatorio("nmFuncionario").Value, 40, "E", 1)
                                        ' The CPF mask inserts dots and a dash. The matricula mask
                                        ' puts a dash before its last character, and "/contract"
                                        ' follows it.
                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(snpRelatorio("nrCPF").Value, "0##\.###\.###\-##", 0, 0), 14, "D", 42)
                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("sqContrato").Value, 11, "D", 62)

                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(snpRelatorio("nrBancoContaCorrente").Value, "####", 0, 0), 4, "D", CSng(62 + 15))

                                        ' The agency and its check digit come from the temporary
                                        ' table's print columns nrAgenciaContaCorrIMP and
                                        ' dgAgenciaContaCorrImp.
                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(snpRelatorio("nrAgenciaContaCorrIMP").Value, "####", 0, 0), 4, "D", CSng(62 + 25))

                                        Call supMontaLinha(locLinhaImp, snpRelatorio("dgAgenciaContaCorrImp").Value, 1, "D", CSng(62 + 30))

                                        'conta
                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(Trim(Replace(snpRelatorio("NrContaCorrente").Value, vbCrLf, "")), "@@@@@@@@@@@@", 0, 0), 12, "D", CSng(62 + 35))

                                        'digito
                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(Trim(Replace(snpRelatorio("dgContaCorrente").Value, vbCrLf, "")), "&&", 0, 0), 2, "D", CSng(62 + 48))

                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(snpRelatorio("cdTipoContaCorrente").Value, "000", 0, 0), 4, "E", CSng(62 + 53))
                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(funFormataValor(snpRelatorio("vlParcela").Value, 2), "##,###,##0.00", 0, 0), 13, "D", CSng(62 + 58))

                                        Call supImprimeLinha(locLinhaImp, "")
                                    End If

                                    ' The value rounded to two decimals and a row count go to the
                                    ' accumulator of the current break-list entry's level, and the
                                    ' page total takes the same rounded value. The bank and agency
                                    ' totals take the unrounded vlParcela.
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu = locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu + funFormataValor(snpRelatorio("vlParcela").Value, 2)
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).REGLIDOS = locTabNiveis(snpControleQuebra("nrNivel").Value).REGLIDOS + 1
                                    locTotalPagina = locTotalPagina + funFormataValor(snpRelatorio("vlParcela").Value, 2)

                                    locVlrTotalBanco = locVlrTotalBanco + snpRelatorio("vlParcela").Value
                                    locVlrTotalAgencia = locVlrTotalAgencia + snpRelatorio("vlParcela").Value

                                    locTotalFuncP = locTotalFuncP + 1

                                    locQtdTotalBanco = locQtdTotalBanco + 1
                                    locQtdTotalAgencia = locQtdTotalAgencia + 1

                                    ' Marks that the page has rows, so a page total is due.
                                    locImprimeTotalPagina = -1
                                    locImprimeTotal = -1

' Continuation point for skipped blocked rows; the row pointer still advances.
eof:
                                    snpRelatorio.MoveNext()
                                    If snpRelatorio.EOF Then Exit While

                                End While

                                ' The bank page-break checkbox on the form is cleared before the
                                ' final Imprimir_Totais_por_Banco call, so that call sees page
                                ' breaking by bank turned off.
                                locNrBanco = 0
                                chkQuebraPaginaBanco.Value = 0
                                If chkinBanco.Value = 1 Then
                                    Imprimir_Totais_por_Banco()
                                End If

                                ' The sequence combo decides whether the last page total comes
                                ' before (index 0) or after (index 1) the closing level totals.
                                If cboSqTotalizacao.ListIndex = 0 Then
                                    If locImprimeTotalPagina And locTotalFuncP > 0 Then
                                        Call supImprimeLinha("", "")

                                        locLinhaImp = Space(132)
                                        Call supMontaLinha(locLinhaImp, Left("Total da Página " & VB6Methods.String6(30, "."), 30), 30, "E", 72)
                                        Call supMontaLinha(locLinhaImp, "(" & VB6Methods.Format6(locTotalFuncP, "##,##0", 0, 0) & ")", 8, "D", 102)
                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(funFormataValor(locTotalPagina, 2), "###,###,##0.00", 0, 0), 14, "D", 119)

                                        Call supImprimeLinha(locLinhaImp, "")

                                        locTotalPagina = 0
                                        locTotalFuncP = 0
                                        locImprimeTotalPagina = 0

                                    End If
                                End If

                                locNrBanco = 0

                                ' Closes the remaining groups in order: level 1, then cargo (code
                                ' 0) when cargo breaks are used, then the overall level 0.
                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                    Call Analisar_Quebra_De_Nivel(1)
                                    Call Analisar_Quebra_De_Cargo(0)
                                    Call Analisar_Quebra_De_Nivel(0)
                                Else
                                    Call Analisar_Quebra_De_Nivel(1)
                                    Call Analisar_Quebra_De_Nivel(0)
                                End If

                                If cboSqTotalizacao.ListIndex = 1 Then
                                    If locImprimeTotalPagina And locTotalFuncP > 0 Then
                                        Call supImprimeLinha("", "")

                                        locLinhaImp = Space(132)
                                        Call supMontaLinha(locLinhaImp, Left("Total da Página " & VB6Methods.String6(30, "."), 30), 30, "E", 72)
                                        Call supMontaLinha(locLinhaImp, "(" & VB6Methods.Format6(locTotalFuncP, "##,##0", 0, 0) & ")", 8, "D", 102)
                                        Call supMontaLinha(locLinhaImp, VB6Methods.Format6(funFormataValor(locTotalPagina, 2), "###,###,##0.00", 0, 0), 14, "D", 119)

                                        Call supImprimeLinha(locLinhaImp, "")

                                        locTotalPagina = 0
                                        locTotalFuncP = 0
                                        locImprimeTotalPagina = 0

                                    End If
                                End If

                                If snpRelatorio.RecordCount > 0 Then
                                    ' Optional legend page listing every account type from the
                                    ' main database, each line formatted like 0003-description.
                                    If CheckImpTipoContaCorrente.Value = 1 Then

                                        Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                                        Dim locDescricaoContaCorrente As String

                                        glbSQL = "SELECT * FROM TipoContaCorrente"
                                        Call supCreateRecordset(glbSQL, _
                                                0, _
                                                glbDataBase, _
                                                glbDataBaseODBC, _
                                                TipoRecordset.snpFechado, _
                                                glbPlataforma)

                                        If glbSnapShot.EOF = False Then
                                            Call supImprimeLinha("Tipos de Conta Corrente", "")
                                            Call supImprimeLinha("-----------------------", "")
                                            Call supImprimeLinha("", "")
                                        End If

                                        While glbSnapShot.EOF = False
                                            locDescricaoContaCorrente = VB6Methods.Format6(glbSnapShot("cdTipoContaCorrente").Value, "0000", 0, 0) & "-" & glbSnapShot("dsTipoContaCorrente").Value
                                            Call supImprimeLinha(locDescricaoContaCorrente, "")
                                            glbSnapShot.MoveNext()
                                        End While

                                        glbSnapShot.Close()

                                    End If
                                End If

                                ' The run is logged with the menu, the reference month and the
                                ' calculation type.
                                Call supLogAtualizacao((sbbButtonBar.Menu), "REL Liquidopagar-DtReferencia:" & mskdtRef.Text & " ;Tipo Calculo:" & cboTpCalculo.Text)

                            End If

                            ' Errors are ignored from here on, through finalising the report,
                            ' restoring focus and closing recordsets, until the handler is reset
                            ' below.
                            On Error Resume Next

                            supFinalizaRelatorio(Nothing)

                            ' Focus returns to the form only in the desktop environment.
                            If (supAmbienteDesktop()) Then
                                Form.SetFocus()
                            End If

                        End If

' Reached both by normal flow and by the GoTo jumps from an empty report or a failed
' initialisation.
FechaRecordsets:
                        snpRelatorio.Close()
                        snpControleQuebra.Close()
                        snpFuncionario.Close()

                    End If

                    ' The work table is dropped only when this run created one.
                    If locTabelaWork <> "Funcionario" Then

                        subTabWorkFuncionarioDelecao(locTabelaWork)

                    End If

                End If

                ' The progress window is closed again on every path that reached the bank query.
                Call InstanciaProgressoDestroi()

                snpBanco.Close()

                ' Restores normal error raising after the Resume Next section above.
                On Error GoTo 0

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If

        End If

    End Sub

End Class
