' Carries TCE current-account balances into the next exercise and builds the matching counterpart
' rows. funInsereLancamentosImplantacaoContaCorrenteDetalhados nets the debits and credits of a
' balance container. It runs the rule engine's LancamentoContabil with that net value, then writes
' one MovimentoCC_TCE row for each non-zero balance line, numbered for glbExercicio + 1 and tied
' to the accounting sequences the engine returned. funMontaSQLImplantacaoSaldoCC36 builds a query
' that yields such a balance set for one unit and account, with a due date for each group.
' preecheDadosImplantacaoContraPartida decides, by account level, exercise and state, whether a
' counterpart row is appended to a second container and which of two fillers writes it; both
' fillers give the row the opposite value type (movement type 460 or 461). All of them read global
' settings such as glbExercicio, glbUFPrefeitura and glbCdUsuario.
Imports SULibrary
Imports SULibrary.InterfaceUsuario
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class clsContaCorrenteTCE

#Region " METODOS E FUNCOES PARA CONTABILIZAR AS CONTAS CORRENTES TCE "
    ''' <summary>
    ''' Adds a counterpart row only when parCCContraPartida is positive and the account levels match
    ''' one of the two rules below; otherwise parContainerContraPartida is left untouched. From 2019
    ''' on the row is copied from the partida and its accounts are resolved against it. From 2015 to
    ''' 2018 it is filled from parDadosEngrenagem, and only for MG and PE. Before 2015 nothing is
    ''' added.
    ''' </summary>
    Private Function preecheDadosImplantacaoContraPartida(parContaContabilDebito As Integer,
                                                          parNrSequenciaContabilDebito As Long,
                                                          parNrSequenciaContabilCredito As Long,
                                                          parCCContraPartida As Short,
                                                          parNivelContabilPartida As String,
                                                          parNivelContabilContraPartida As String,
                                                          parNrSequenciaCC_TCE As Integer,
                                                          parDataMovimento As Date,
                                                          parVlMovimento As Decimal,
                                                          parVlVencimento As Decimal,
                                                          parDataAlteracaoCC_TCE As Date,
                                                          parIdSuperavitFinanceiroContraPartida As String,
                                                          parEhLancamentoDebito As Boolean,
                                                          parContainerPartida As SULibrary.clsContainer,
                                                          parContainerContraPartida As SULibrary.clsContainer,
                                                          parDadosEngrenagem As SULibrary.clsContainer) As SULibrary.clsContainer


        ' A zero or negative counterpart current account means there is no counterpart, so no row
        ' is written.
        If parCCContraPartida > 0 Then
            ' A '2.3.7' counterpart level qualifies only when the partida's level starts with 1 or
            ' 2, while '7.9.9' qualifies whatever the partida's level. Left compares text, so any
            ' level that begins with those five characters matches.
            If (Left(parNivelContabilContraPartida, 5) = "2.3.7" AndAlso (Left(parNivelContabilPartida, 1) = "1" OrElse Left(parNivelContabilPartida, 1) = "2")) OrElse
               Left(parNivelContabilContraPartida, 5) = "7.9.9" Then

                ' The 2019 test comes first, so later exercises never reach the state-limited 2015
                ' branch.
                If glbExercicio >= 2019 Then
                    ' Passes both containers and the debit/credit accounting sequences, because
                    ' this filler copies the partida row and chooses account and sequence by
                    ' comparing with it.
                    preencheDadosContraPartida_TCEeMSC(parContaContabilDebito,
                                                       parNrSequenciaContabilDebito,
                                                       parNrSequenciaContabilCredito,
                                                       parCCContraPartida,
                                                       parNrSequenciaCC_TCE,
                                                       parDataMovimento,
                                                       parVlMovimento,
                                                       parVlVencimento,
                                                       parDataAlteracaoCC_TCE,
                                                       parIdSuperavitFinanceiroContraPartida,
                                                       parEhLancamentoDebito,
                                                       parContainerPartida,
                                                       parContainerContraPartida,
                                                       parDadosEngrenagem)
                ElseIf glbExercicio >= 2015 Then
                    ' Between 2015 and 2018 only MG and PE get a counterpart; other states add no
                    ' row.
                    If glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "PE" Then
                        'não gera contraPartida para classe 9 apenas para as classes 1 a 7
                        preencheDadosContraPartidaTCE(parCCContraPartida,
                                               parNrSequenciaCC_TCE,
                                               parDataMovimento,
                                               parVlMovimento,
                                               parVlVencimento,
                                               parDataAlteracaoCC_TCE,
                                               parIdSuperavitFinanceiroContraPartida,
                                               parEhLancamentoDebito,
                                               parContainerContraPartida,
                                               parDadosEngrenagem)
                    End If
                End If

            End If
        End If


    End Function

    ''' <summary>
    ''' Preenche dados contra partida MSC/TCE referende ao movimento 114-Implantação Saldos - Conta Corrente TCE, visto que esse movimento teve que ser dividido em 2 no MSC
    ''' </summary>
    Private Sub preencheDadosContraPartida_TCEeMSC(parContaContabilDebito As Integer,
                                                   parNrSequenciaContabilDebito As Long,
                                                   parNrSequenciaContabilCredito As Long,
                                                   parCCContraPartida As Short,
                                                   parNrSequenciaCC_TCE As Integer,
                                                   parDataMovimento As Date,
                                                   parVlMovimento As Decimal,
                                                   parVlVencimento As Decimal,
                                                   parDataAlteracaoCC_TCE As Date,
                                                   parIdSuperavitFinanceiroContraPartida As String,
                                                   parEhLancamentoDebito As Boolean,
                                                   parContainerPartida As SULibrary.clsContainer,
                                                   parContainerContraPartida As SULibrary.clsContainer,
                                                   parDadosEngrenagem As SULibrary.clsContainer)

        ' clPreencheTCE receives only the partida rows whose nrSequenciaCC_TCE equals the incoming
        ' number. Its current record seeds the counterpart, so every field not overwritten below
        ' keeps the partida's value.
        Dim clPreencheTCE As New SULibrary.clsContainer()
        ' The filter is built as text from the Integer, e.g. "nrSequenciaCC_TCE = 57"; if no
        ' partida row matches, the copy below has nothing to bring over.
        clPreencheTCE.LoadFromContainer(parContainerPartida, "nrSequenciaCC_TCE = " & parNrSequenciaCC_TCE, False)

        ' Insert must come before the copy so that the partida's values fill a newly appended
        ' record.
        parContainerContraPartida.Insert()
        parContainerContraPartida.LoadRecordFromContainer(clPreencheTCE)

        ' parNrSequenciaCC_TCE is passed ByVal, so the increment gives this row the number after
        ' the partida's without changing the caller's variable.
        parNrSequenciaCC_TCE = parNrSequenciaCC_TCE + 1
        parContainerContraPartida.FieldByName("nrSequenciaCC_TCE").AsInteger = parNrSequenciaCC_TCE
        parContainerContraPartida.FieldByName("cdContaCorrenteTCE").AsInteger = parCCContraPartida
        parContainerContraPartida.FieldByName("dtMovimento").Value = parDataMovimento
        ' Values are stored as magnitudes, and direction is carried by idTipoValor; e.g. -250.00
        ' is stored as 250.00.
        parContainerContraPartida.FieldByName("vlMovimento").Value = VB6Methods.Abs6(parVlMovimento)
        parContainerContraPartida.FieldByName("vlVencimento").Value = VB6Methods.Abs6(parVlVencimento)
        parContainerContraPartida.FieldByName("idStatus").Value = 0
        parContainerContraPartida.FieldByName("dsStatus").Value = ""
        parContainerContraPartida.FieldByName("cdUsuario").Value = glbCdUsuario
        parContainerContraPartida.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
        parContainerContraPartida.FieldByName("dtAlteracao").Value = parDataAlteracaoCC_TCE
        parContainerContraPartida.FieldByName("idBcteFinanceiro").Value = "N"
        parContainerContraPartida.FieldByName("idSuperavitFinanceiro").AsString = parIdSuperavitFinanceiroContraPartida

        ' The counterpart takes the opposite side of the partida. A debit partida yields a credit
        ' row with movement type 461, and a credit partida yields a debit row with movement type
        ' 460.
        If parEhLancamentoDebito Then
            parContainerContraPartida.FieldByName("idTipoValor").AsString = "C"
            parContainerContraPartida.FieldByName("cdTipoMovimento").AsInteger = 461
        Else
            parContainerContraPartida.FieldByName("idTipoValor").AsString = "D"
            parContainerContraPartida.FieldByName("cdTipoMovimento").AsInteger = 460
        End If

        ' Picks whichever of the engine's two accounts the partida does not use. Example: with
        ' cdContaContabil 100 and cdContaContabil2 200, a partida on 100 gives 200, and a partida
        ' on 200 (or any other account) gives 100. The partida's account is read as text and
        ' converted with CDbl before the comparison.
        parContainerContraPartida.FieldByName("cdContaContabil").AsInteger =
            If(CDbl(parContainerPartida.FieldByName("cdContaContabil").AsString) = parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger,
               parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger, parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger)

        ' Links the row to the accounting entry of its own account. If the chosen account equals
        ' parContaContabilDebito, the debit entry's sequence is used; otherwise the credit entry's
        ' sequence is used. This depends on the account set just above, so the two assignments
        ' must stay in this order.
        parContainerContraPartida.FieldByName("nrSequencia").AsInteger =
            If(parContainerContraPartida.FieldByName("cdContaContabil").AsInteger = parContaContabilDebito,
               parNrSequenciaContabilDebito, parNrSequenciaContabilCredito)

        ' The managing unit always comes from the engine data, not from the copied partida row.
        parContainerContraPartida.FieldByName("cdUnidadeGestora").AsInteger = parDadosEngrenagem.FieldByName("cdUnidadeGestora").AsInteger

    End Sub

    ''' <summary>
    ''' Builds the 2015–2018 counterpart on a fresh record rather than copying the partida, so only
    ''' the fields set here are filled. Values are stored as given, without Abs6. Account and
    ''' sequence come from fixed engine fields picked by parEhLancamentoDebito rather than from a
    ''' comparison with the partida.
    ''' </summary>
    Private Sub preencheDadosContraPartidaTCE(parCCContraPartida As Short,
                                              parNrSequenciaCC_TCE As Integer,
                                              parDataMovimento As Date,
                                              parVlMovimento As Decimal,
                                              parVlVencimento As Decimal,
                                              parDataAlteracaoCC_TCE As Date,
                                              parIdSuperavitFinanceiroContraPartida As String,
                                              parEhLancamentoDebito As Boolean,
                                              parContainerContraPartida As SULibrary.clsContainer,
                                              parDadosEngrenagem As SULibrary.clsContainer)

        ' parNrSequenciaCC_TCE is ByVal, so this next number applies to this row only and the
        ' caller's counter is unchanged.
        parNrSequenciaCC_TCE = parNrSequenciaCC_TCE + 1
        ' A blank record is appended and then filled field by field, with no data carried over
        ' from the partida.
        parContainerContraPartida.Insert()
        parContainerContraPartida.FieldByName("nrSequenciaCC_TCE").AsInteger = parNrSequenciaCC_TCE
        parContainerContraPartida.FieldByName("cdContaCorrenteTCE").AsInteger = parCCContraPartida
        parContainerContraPartida.FieldByName("dtMovimento").Value = parDataMovimento
        ' Unlike the 2019 filler, the sign of the incoming values is kept as passed.
        parContainerContraPartida.FieldByName("vlMovimento").Value = parVlMovimento
        parContainerContraPartida.FieldByName("vlVencimento").Value = parVlVencimento
        parContainerContraPartida.FieldByName("idStatus").Value = 0
        parContainerContraPartida.FieldByName("dsStatus").Value = ""
        parContainerContraPartida.FieldByName("cdUsuario").Value = glbCdUsuario
        parContainerContraPartida.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
        parContainerContraPartida.FieldByName("dtAlteracao").Value = parDataAlteracaoCC_TCE
        parContainerContraPartida.FieldByName("idBcteFinanceiro").Value = "N"
        parContainerContraPartida.FieldByName("idSuperavitFinanceiro").AsString = parIdSuperavitFinanceiroContraPartida

        ' A debit partida gives a credit row on cdContaContabil2 with the engine's
        ' nrSequenciaCredito. A credit partida gives a debit row on cdContaContabil with
        ' nrSequenciaDebito.
        If parEhLancamentoDebito Then
            parContainerContraPartida.FieldByName("idTipoValor").AsString = "C"
            parContainerContraPartida.FieldByName("cdTipoMovimento").AsInteger = 461
            parContainerContraPartida.FieldByName("nrSequencia").AsInteger = parDadosEngrenagem.FieldByName("nrSequenciaCredito").AsInteger
            parContainerContraPartida.FieldByName("cdContaContabil").AsInteger = parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger

        Else
            parContainerContraPartida.FieldByName("idTipoValor").AsString = "D"
            parContainerContraPartida.FieldByName("cdTipoMovimento").AsInteger = 460
            parContainerContraPartida.FieldByName("nrSequencia").AsInteger = parDadosEngrenagem.FieldByName("nrSequenciaDebito").AsInteger
            parContainerContraPartida.FieldByName("cdContaContabil").AsInteger = parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger

        End If


        parContainerContraPartida.FieldByName("cdUnidadeGestora").AsInteger = parDadosEngrenagem.FieldByName("cdUnidadeGestora").AsInteger

    End Sub

    ''' <summary>
    ''' Returns True only after the rule engine call and every row write have succeeded; any failure
    ''' exits early and returns the Boolean default, False. parRetorno is typed Object, so its
    ''' FieldByName call is resolved by late binding at run time.
    ''' </summary>
    Private Function funInsereLancamentosImplantacaoContaCorrenteDetalhados(parClasseMotorRegras As SULibrary.clsMotorRegras,
                                                       parDadosEngrenagem As SULibrary.clsContainer, parDadosTela As SULibrary.clsContainer,
                                                       parDatabaseNovoODBC As DAODatabase, parDeParaNatReceita As SULibrary.clsContainer,
                                                       parContainerSaldos As SULibrary.clsContainer, parContaVencimento As Boolean,
                                                       pardtAlteracaoCC_TCE As Date, parEhImplantacaoSaldoCC36_2017P As Boolean, parRetorno As Object, Optional parNatReceitaNaoRelacionada As SULibrary.clsContainer = Nothing) As Boolean

        Dim vlSaldo As Decimal
        Dim vlTotalDebitos As Decimal
        Dim vlTotalCreditos As Decimal
        ' True when the balance being handled is a net debit (positive); false for a net credit or
        ' zero.
        Dim idTipoValor As Boolean
        Dim retorno As Boolean = False
        Dim StrSequence As String
        Dim vlSaldoVencimentos As Decimal
        Dim nrSequenciaContabilCreditoLiq As String
        Dim nrSequenciaContabilDebitoLiq As String
        nrSequenciaContabilCreditoLiq = ""
        nrSequenciaContabilDebitoLiq = ""

        ' Writer for MovimentoCC_TCE rows, set up only after the engine call succeeds.
        Dim TabelaGeralDados As New clsContainerDB
        Dim objFundoRecebedorSRV As New FundoRecebedorSRV
        ' Saved so glbPermissaoUG can be put back after the rule engine call, on both the success
        ' and the failure path.
        Dim glbPermissaoUGAux As Short = glbPermissaoUG

        Dim natReceitaNaoRelacionada As Integer
        Dim natReceitaNaoRelacionada2 As Integer

        ' parContaVencimento selects which pair of columns feeds the totals sent to the engine.
        ' The row loop below computes both pairs regardless.
        If parContaVencimento Then
            vlTotalDebitos = parContainerSaldos.FieldByName("vlDebitosVencimentos").Sum
            vlTotalCreditos = parContainerSaldos.FieldByName("vlCreditosVencimentos").Sum

        Else
            vlTotalDebitos = parContainerSaldos.FieldByName("vlDebitos").Sum
            vlTotalCreditos = parContainerSaldos.FieldByName("vlCreditos").Sum

        End If

        ' Net balance as debits minus credits; e.g. debits 500 and credits 200 give 300, and
        ' debits 200 and credits 700 give -500.
        vlSaldo = vlTotalDebitos - vlTotalCreditos

        ' natReceitaNaoRelacionada is the screen's next-exercise account.
        ' natReceitaNaoRelacionada2 is whichever of the screen's debit and credit accounts is not
        ' that one. Example: next-exercise 300, debit 300 and credit 400 give 300 and 400; with
        ' debit 500 instead, the second becomes 500.
        natReceitaNaoRelacionada = parDadosTela.FieldByName("cdContaLancamentoProximoExercicio").AsInteger
        natReceitaNaoRelacionada2 = If(parDadosTela.FieldByName("cdContaLancamentoProximoExercicio").AsInteger = parDadosTela.FieldByName("cdContaDebito").AsInteger,
                                    parDadosTela.FieldByName("cdContaCredito").AsInteger, parDadosTela.FieldByName("cdContaDebito").AsInteger)

        ' SE FOR MAIOR QUE ZERO DÉBITO > CRÉDITO
        idTipoValor = vlSaldo > 0
        ' The engine gets the magnitude only; the sign is expressed by which account goes in
        ' cdContaContabil and which in cdContaContabil2.
        parDadosEngrenagem.FieldByName("vlMovimento").AsCurrency = VB6Methods.Abs6(vlSaldo)
        ' A net debit puts the next-exercise account in cdContaContabil and the other account in
        ' cdContaContabil2, while a net credit or zero swaps them. Example: saldo 300 gives
        ' cdContaContabil = natReceitaNaoRelacionada with vlMovimento 300; saldo -500 gives
        ' vlMovimento 500 with the accounts swapped.
        parDadosEngrenagem.FieldByName("cdContaContabil").AsInteger =
                   If(idTipoValor, natReceitaNaoRelacionada, natReceitaNaoRelacionada2)

        parDadosEngrenagem.FieldByName("cdContaContabil2").AsInteger =
                   If(idTipoValor, natReceitaNaoRelacionada2, natReceitaNaoRelacionada)

        ' On failure the permission is restored and the function ends with False, and no
        ' MovimentoCC_TCE row is written.
        If Not parClasseMotorRegras.ExecutaDireto("LancamentoContabil", parDadosEngrenagem, parRetorno) Then
            glbPermissaoUG = glbPermissaoUGAux
            Exit Function
        Else
            glbPermissaoUG = glbPermissaoUGAux
            ' The engine's Sequencia values are joined into text and split again. Position 0 is
            ' taken as the credit sequence and position 1 as the debit sequence, so the result
            ' must hold at least two values. Example: "8101,8102" gives credit 8101 and debit
            ' 8102.
            StrSequence = parRetorno.FieldByName("Sequencia").Join(",")

            nrSequenciaContabilCreditoLiq = VB6Methods.Split6(StrSequence, ",", -1, CompareMethod.Binary)(0)
            nrSequenciaContabilDebitoLiq = VB6Methods.Split6(StrSequence, ",", -1, CompareMethod.Binary)(1)


            ' Rows are written through this container to MovimentoCC_TCE on SQL Server, with
            ' nrSequenciaCC_TCE declared as the key.
            TabelaGeralDados.InicializarDB("MovimentoCC_TCE", Nothing, parDatabaseNovoODBC, enuPlataforma.SQLServer, SULibrary.TipoParametro.Normal, Nothing)
            TabelaGeralDados.CamposChave = "nrSequenciaCC_TCE"

            ' Rewinds the container so every balance row is visited from the first one.
            parContainerSaldos.MoveFirst()

            While Not parContainerSaldos.EOF
                ' Each row is netted on its own as debits minus credits, using both the plain and
                ' the vencimento columns. Any vlSaldo column the row carries is ignored.
                vlSaldo = parContainerSaldos.FieldByName("vlDebitos").AsCurrency - parContainerSaldos.FieldByName("vlCreditos").AsCurrency
                vlSaldoVencimentos = parContainerSaldos.FieldByName("vlDebitosVencimentos").AsCurrency - parContainerSaldos.FieldByName("vlCreditosVencimentos").AsCurrency
                ' The row's side follows the same column pair that was chosen for the totals sent
                ' to the engine.
                If parContaVencimento Then
                    idTipoValor = vlSaldoVencimentos > 0
                Else
                    idTipoValor = vlSaldo > 0
                End If
                'IMPORTANTE : Leis não gera regras para saldo zerado, para gerar essas regras precisa verificar o enuTitLancaRelImplantacao
                If vlSaldo = 0 AndAlso vlSaldoVencimentos = 0 Then
                    ' A row is skipped only when both its plain and its vencimento balances are
                    ' zero. The jump lands on MoveNext, so the loop still advances.
                    GoTo proximo
                End If

                ' Copies the balance row's matching fields into the record to be written. The
                ' assignments that follow override numbering, unit, date, account, values and
                ' status.
                TabelaGeralDados.Data.LoadRecordFromContainer(parContainerSaldos)
                ' Each row takes a new number from the MovimentoCC30 sequence of the next exercise
                ' (glbExercicio + 1); that number is the writer's key.
                TabelaGeralDados.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = fugObterProximaNumeracao(GARMETIX.Financeira.Dominio.enumProximaNumeracao.MovimentoCC30, CShort(glbExercicio + 1), -1)
                TabelaGeralDados.Data.FieldByName("cdUnidadeGestora").AsInteger = parDadosEngrenagem.FieldByName("cdUnidadeGestora").AsInteger
                TabelaGeralDados.Data.FieldByName("dtMovimento").Value = parDadosEngrenagem.FieldByName("dtMovimento").AsDate
                ' Every row uses natReceitaNaoRelacionada whatever the sign of its own balance.
                ' The sign shows only in idTipoValor, cdTipoMovimento and nrSequencia. The Integer
                ' is converted to text implicitly.
                TabelaGeralDados.Data.FieldByName("cdContaContabil").AsString = natReceitaNaoRelacionada
                ' Stored as magnitudes; e.g. debits 100 and credits 350 store 250 with idTipoValor
                ' 'C' when the plain balance decides the side.
                TabelaGeralDados.Data.FieldByName("vlMovimento").Value = VB6Methods.Abs6(vlSaldo)
                TabelaGeralDados.Data.FieldByName("vlVencimento").Value = VB6Methods.Abs6(vlSaldoVencimentos)
                TabelaGeralDados.Data.FieldByName("idStatus").Value = 0
                TabelaGeralDados.Data.FieldByName("dsStatus").Value = ""
                TabelaGeralDados.Data.FieldByName("cdUsuario").Value = glbCdUsuario
                TabelaGeralDados.Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
                TabelaGeralDados.Data.FieldByName("dtAlteracao").Value = pardtAlteracaoCC_TCE
                TabelaGeralDados.Data.FieldByName("idBcteFinanceiro").Value = "N"
                TabelaGeralDados.Data.FieldByName("idSuperavitFinanceiro").AsString = parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString

                '########################################################
                '#### Converter o Id da Aplicação do MSDB
                If TabelaGeralDados.Data.FieldByName("cdAplicacao").AsInteger <> 0 Then
                    ' A non-zero cdAplicacao is mapped to its ID and then back to the code valid
                    ' for the movement date's year; zero is left as it is.
                    TabelaGeralDados.Data.FieldByName("cdAplicacao").AsInteger = fugRetornaidCdAplicacao(fugRetornaCdAplicacaoID(TabelaGeralDados.Data.FieldByName("cdAplicacao").AsInteger),
                                                                                                         CShort(Year(parDadosEngrenagem.FieldByName("dtMovimento").AsDate)))
                End If
                '########################################################

                TabelaGeralDados.Data.FieldByName("nrSequencia").AsInteger = If(idTipoValor, nrSequenciaContabilCreditoLiq, nrSequenciaContabilDebitoLiq)

                ' A positive balance becomes a debit row (type 460) linked to position 0 of the
                ' engine's sequences. Otherwise the row becomes a credit row (type 461) linked to
                ' position 1.
                If idTipoValor Then
                    TabelaGeralDados.Data.FieldByName("idTipoValor").AsString = "D"
                    TabelaGeralDados.Data.FieldByName("cdTipoMovimento").AsInteger = 460
                Else
                    TabelaGeralDados.Data.FieldByName("idTipoValor").AsString = "C"
                    TabelaGeralDados.Data.FieldByName("cdTipoMovimento").AsInteger = 461
                End If

                ' Adjustments applied only when the current exercise is 2017.
                If glbExercicio = 2017 Then
                    ' For ES and current account 38, the mass-segregation id comes from the fund
                    ' service for the engine's managing unit.
                    If (glbUFPrefeitura = "ES" AndAlso parDadosTela.FieldByName("cdContaCorrenteTCE").AsInteger = 38) Then
                        TabelaGeralDados.Data.FieldByName("idSegregacaoMassa").AsInteger = objFundoRecebedorSRV.ObterValorContaCorrente(CShort(parDadosEngrenagem.FieldByName("cdUnidadeGestora").AsInteger))
                    End If

                    If glbUFPrefeitura = "ES" AndAlso parEhImplantacaoSaldoCC36_2017P Then
                        ' Day and month are both 01, so the parsed date is the same whether the
                        ' culture reads the day or the month first.
                        TabelaGeralDados.Data.FieldByName("dtVencimento").AsDate = CDate("01/01/2018")
                    End If

                    ' Both the current and the original revenue-nature ids are translated to their
                    ' equivalents for glbExercicio + 1.
                    TabelaGeralDados.Data.FieldByName("idNaturezaReceita").Value = modNaturezaReceita.FugObterIdNaturezaReceitaTCE(TabelaGeralDados.Data.FieldByName("idNaturezaReceita").AsInteger, glbExercicio + 1)
                    TabelaGeralDados.Data.FieldByName("idNaturezaReceitaOriginal").Value = modNaturezaReceita.FugObterIdNaturezaReceitaTCE(TabelaGeralDados.Data.FieldByName("idNaturezaReceitaOriginal").AsInteger, glbExercicio + 1)

                End If

                ' A failed write stops the loop and returns False, so the remaining balance rows
                ' are not processed.
                If Not TabelaGeralDados.Executar() Then
                    Exit Function
                End If
' Target of the zero-balance skip; placing it before MoveNext keeps the loop from stalling on a
' skipped row.
proximo:
                parContainerSaldos.MoveNext()
            End While
            ' Reached only after every row has been written or skipped.
            retorno = True
        End If

        ' Holds False when the engine call failed, because retorno is set only after the loop
        ' ends.
        Return retorno
    End Function

    ''' <summary>
    ''' Builds, but does not run, the balance query for one managing unit and one accounting
    ''' account. Each group returns debit, credit and net totals plus a due date, and the vencimento
    ''' columns are fixed at zero. Both parameters are Short values concatenated straight into the
    ''' text. The result is returned through the function-name variable.
    ''' </summary>
    Public Shared Function funMontaSQLImplantacaoSaldoCC36(parCdUnidadeGestora As Short, parcdContaContabil As Short) As String

        ' The text starts empty and grows by concatenation; the leading spaces in each piece keep
        ' the SQL tokens apart.
        funMontaSQLImplantacaoSaldoCC36 = ""
        funMontaSQLImplantacaoSaldoCC36 += " SELECT B.cdUnidadeGestora "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.cdContaContabil "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.cdContaCorrenteTCE "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.ID_FATO_GERADOR_CONTRIBUICAO "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.vlBaseCalculoContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.pcContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.cdTipoContribuicaoPrevidenciaria "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.cdTipoRegimePrevidenciario "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.cdUGDevedora "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.dtmesCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.dtanoCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "       ,B.dtVencimento "
        funMontaSQLImplantacaoSaldoCC36 += "       ,SUM(B.vlDebitos) AS vlDebitos "
        funMontaSQLImplantacaoSaldoCC36 += "       ,SUM(B.vlCreditos) AS vlCreditos "
        funMontaSQLImplantacaoSaldoCC36 += "       ,SUM(B.vlSaldo) AS vlSaldo "
        ' The vencimento columns are constant zeros, so any use of these rows decides side and
        ' skipping from vlDebitos and vlCreditos alone.
        funMontaSQLImplantacaoSaldoCC36 += "       ,0 AS vlDebitosVencimentos"
        funMontaSQLImplantacaoSaldoCC36 += "       ,0 AS vlCreditosVencimentos"
        funMontaSQLImplantacaoSaldoCC36 += "       ,0 AS vlSaldoVencimentos"
        ' Three levels: the innermost sums by individual movement, the middle one attaches a due
        ' date and drops zero nets, and the outer one sums again by attributes and due date.
        funMontaSQLImplantacaoSaldoCC36 += " FROM ( "
        funMontaSQLImplantacaoSaldoCC36 += "  SELECT A.cdUnidadeGestora "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdContaContabil "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdContaCorrenteTCE "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.ID_FATO_GERADOR_CONTRIBUICAO "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.vlBaseCalculoContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.pcContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdTipoContribuicaoPrevidenciaria "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdTipoRegimePrevidenciario "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdUGDevedora "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.dtmesCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.dtanoCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "        ,SUM(A.vlDebitos) AS vlDebitos "
        funMontaSQLImplantacaoSaldoCC36 += "        ,SUM(A.vlCreditos) AS vlCreditos "
        funMontaSQLImplantacaoSaldoCC36 += "        ,SUM(A.vlSaldo) AS vlSaldo "
        funMontaSQLImplantacaoSaldoCC36 += "        ,CASE  "
        ' When the liquidation movement's cdMontagemPagar is not among the current-account-36
        ' accounts, or there is no liquidation at all, the date '01-01-2018' is used.
        funMontaSQLImplantacaoSaldoCC36 += "            WHEN CC36.cdContaContabil IS NULL THEN '01-01-2018' "
        ' Otherwise the first due date found in SaldoVencimentoEmpenho for that unit and
        ' liquidation is used, or 0 when none exists.
        funMontaSQLImplantacaoSaldoCC36 += "            ELSE COALESCE(( "
        funMontaSQLImplantacaoSaldoCC36 += "                   SELECT TOP 1 dtVencimento"
        funMontaSQLImplantacaoSaldoCC36 += "                     FROM SaldoVencimentoEmpenho V"
        funMontaSQLImplantacaoSaldoCC36 += "                    WHERE V.cdUnidadeGestora = A.cdUnidadeGestora"
        funMontaSQLImplantacaoSaldoCC36 += "                      AND V.nrSequenciaLiquidacao = A.nrSequenciaLiquidacao"
        funMontaSQLImplantacaoSaldoCC36 += "                   GROUP BY V.cdUnidadeGestora"
        funMontaSQLImplantacaoSaldoCC36 += "                           ,V.dtAnoEmissao"
        funMontaSQLImplantacaoSaldoCC36 += "                           ,V.nrEmpenho"
        funMontaSQLImplantacaoSaldoCC36 += "                           ,V.nrSequenciaSubEmpenho"
        funMontaSQLImplantacaoSaldoCC36 += "                           ,V.dtVencimento"
        funMontaSQLImplantacaoSaldoCC36 += "                 ), 0) "
        funMontaSQLImplantacaoSaldoCC36 += "        END AS dtVencimento "
        funMontaSQLImplantacaoSaldoCC36 += "  FROM ( "
        funMontaSQLImplantacaoSaldoCC36 += "     SELECT A.cdUnidadeGestora "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdContaContabil "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdContaCorrenteTCE "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.ID_FATO_GERADOR_CONTRIBUICAO "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.vlBaseCalculoContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.pcContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdTipoContribuicaoPrevidenciaria "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdTipoRegimePrevidenciario "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdUGDevedora "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.dtmesCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.dtanoCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.dtanoemissao "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.nrEmpenho "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.nrSequenciaSubEmpenho "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.idempenho "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.cdTipoMovimento "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.cdHistoricoSistema "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.nrSequencia "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.nrSequenciaSistema "
        funMontaSQLImplantacaoSaldoCC36 += "        ,( "
        funMontaSQLImplantacaoSaldoCC36 += "           CASE  "
        ' nrSequenciaLiquidacao is looked up only for movements with idEmpenho = 1, taking the
        ' first row the function returns. Other movements get NULL and so never match MOV in the
        ' middle level.
        funMontaSQLImplantacaoSaldoCC36 += "              WHEN MOVIMENTO.idEmpenho = 1 "
        funMontaSQLImplantacaoSaldoCC36 += "                 THEN ( "
        funMontaSQLImplantacaoSaldoCC36 += "                       SELECT TOP 1 * "
        funMontaSQLImplantacaoSaldoCC36 += "                       FROM dbo.FC_RetornaListaNrSequenciaLiquidacao(MOVIMENTO.cdunidadegestora, MOVIMENTO.dtanoemissao, MOVIMENTO.nrempenho, MOVIMENTO.nrSequenciaSubempenho) "
        funMontaSQLImplantacaoSaldoCC36 += "                       ) "
        funMontaSQLImplantacaoSaldoCC36 += "              ELSE NULL "
        funMontaSQLImplantacaoSaldoCC36 += "              END "
        funMontaSQLImplantacaoSaldoCC36 += "           ) AS nrSequenciaLiquidacao "
        ' The origin's movement type and history come from the Movimento row whose nrSequencia
        ' equals this movement's nrSequenciaSistema in the same unit.
        funMontaSQLImplantacaoSaldoCC36 += "        ,( "
        funMontaSQLImplantacaoSaldoCC36 += "           SELECT cdTipoMovimento"
        funMontaSQLImplantacaoSaldoCC36 += "             FROM Movimento mov"
        funMontaSQLImplantacaoSaldoCC36 += "            WHERE mov.nrsequencia = MOVIMENTO.nrsequenciasistema"
        funMontaSQLImplantacaoSaldoCC36 += "              AND mov.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora"
        funMontaSQLImplantacaoSaldoCC36 += "           ) AS cdTipoMovimentoOrigem"
        funMontaSQLImplantacaoSaldoCC36 += "        ,( "
        funMontaSQLImplantacaoSaldoCC36 += "           SELECT cdHistoricoSistema"
        funMontaSQLImplantacaoSaldoCC36 += "             FROM Movimento mov"
        funMontaSQLImplantacaoSaldoCC36 += "            WHERE mov.nrsequencia = MOVIMENTO.nrsequenciasistema"
        funMontaSQLImplantacaoSaldoCC36 += "              AND mov.cdUnidadeGestora = MOVIMENTO.cdUnidadeGestora"
        funMontaSQLImplantacaoSaldoCC36 += "           ) AS cdHistoricoSistemaOrigem"
        ' Debit and credit totals split vlMovimento by idTipoValor; COALESCE turns an empty sum
        ' into 0.
        funMontaSQLImplantacaoSaldoCC36 += "        ,coalesce(SUM(CASE  "
        funMontaSQLImplantacaoSaldoCC36 += "                 WHEN A.idTipoValor = 'D' "
        funMontaSQLImplantacaoSaldoCC36 += "                    THEN A.vlMovimento "
        funMontaSQLImplantacaoSaldoCC36 += "                 ELSE 0 "
        funMontaSQLImplantacaoSaldoCC36 += "                 END), 0) AS vlDebitos "
        funMontaSQLImplantacaoSaldoCC36 += "        ,coalesce(SUM(CASE  "
        funMontaSQLImplantacaoSaldoCC36 += "                 WHEN A.idTipoValor = 'C' "
        funMontaSQLImplantacaoSaldoCC36 += "                    THEN A.vlMovimento "
        funMontaSQLImplantacaoSaldoCC36 += "                 ELSE 0 "
        funMontaSQLImplantacaoSaldoCC36 += "                 END), 0) AS vlCreditos "
        ' Net here is credits minus debits, because debits are negated; e.g. D 100 and C 350 give
        ' 250. The outer levels test this column only for being non-zero.
        funMontaSQLImplantacaoSaldoCC36 += "        ,coalesce(SUM(CASE  "
        funMontaSQLImplantacaoSaldoCC36 += "                 WHEN A.idTipoValor = 'D' "
        funMontaSQLImplantacaoSaldoCC36 += "                    THEN A.vlMovimento * - 1 "
        funMontaSQLImplantacaoSaldoCC36 += "                 ELSE A.vlMovimento "
        funMontaSQLImplantacaoSaldoCC36 += "                 END), 0) AS vlSaldo "
        funMontaSQLImplantacaoSaldoCC36 += "        ,coalesce(SUM(CASE  "
        funMontaSQLImplantacaoSaldoCC36 += "                 WHEN A.idTipoValor = 'D' "
        funMontaSQLImplantacaoSaldoCC36 += "                    THEN A.vlVencimento "
        funMontaSQLImplantacaoSaldoCC36 += "                 ELSE 0 "
        funMontaSQLImplantacaoSaldoCC36 += "                 END), 0) AS vlDebitosVencimentos "
        funMontaSQLImplantacaoSaldoCC36 += "        ,coalesce(SUM(CASE  "
        funMontaSQLImplantacaoSaldoCC36 += "                 WHEN A.idTipoValor = 'C' "
        funMontaSQLImplantacaoSaldoCC36 += "                    THEN A.vlVencimento "
        funMontaSQLImplantacaoSaldoCC36 += "                 ELSE 0 "
        funMontaSQLImplantacaoSaldoCC36 += "                 END), 0) AS vlCreditosVencimentos "
        funMontaSQLImplantacaoSaldoCC36 += "        ,coalesce(SUM(CASE  "
        funMontaSQLImplantacaoSaldoCC36 += "                 WHEN A.idTipoValor = 'D' "
        funMontaSQLImplantacaoSaldoCC36 += "                    THEN A.vlVencimento * - 1 "
        funMontaSQLImplantacaoSaldoCC36 += "                 ELSE A.vlVencimento "
        funMontaSQLImplantacaoSaldoCC36 += "                 END), 0) AS vlSaldoVencimentos "
        ' Source rows are the TCE current-account movements themselves, filtered to the requested
        ' unit and account.
        funMontaSQLImplantacaoSaldoCC36 += "     FROM MovimentoCC_TCE A "
        funMontaSQLImplantacaoSaldoCC36 += "     INNER JOIN UnidadeGestora G ON G.cdUnidadeGestora = A.cdUnidadeGestora "
        ' Joining on unit and nrSequencia links each TCE movement to its accounting movement, from
        ' which the commitment and liquidation details are read.
        funMontaSQLImplantacaoSaldoCC36 += "     INNER JOIN MOVIMENTO ON A.cdunidadegestora = MOVIMENTO.cdunidadegestora "
        funMontaSQLImplantacaoSaldoCC36 += "        AND A.nrsequencia = MOVIMENTO.nrsequencia "
        funMontaSQLImplantacaoSaldoCC36 += "     WHERE G.cdUnidadeGestora = " & parCdUnidadeGestora
        funMontaSQLImplantacaoSaldoCC36 += "        AND A.cdContaContabil = " & parcdContaContabil
        ' Only rows with idSuperavitFinanceiro 'F' enter the balance.
        funMontaSQLImplantacaoSaldoCC36 += "        AND A.idSuperavitFinanceiro = 'F' "
        funMontaSQLImplantacaoSaldoCC36 += "     GROUP BY A.cdUnidadeGestora "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdContaContabil "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdContaCorrenteTCE "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.ID_FATO_GERADOR_CONTRIBUICAO "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.vlBaseCalculoContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.pcContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdTipoContribuicaoPrevidenciaria "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdTipoRegimePrevidenciario "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.cdUGDevedora "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.dtmesCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "        ,A.dtanoCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.dtanoemissao "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.nrEmpenho "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.idempenho "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.cdTipoMovimento "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.cdHistoricoSistema "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.nrSequencia "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.cdUnidadeGestora "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.nrsequenciaSistema "
        funMontaSQLImplantacaoSaldoCC36 += "        ,MOVIMENTO.nrSequenciaSubEmpenho "
        funMontaSQLImplantacaoSaldoCC36 += "     ) A "
        ' LEFT JOINs keep groups that have no liquidation or no current-account-36 account; those
        ' groups fall into the fixed-date branch.
        funMontaSQLImplantacaoSaldoCC36 += "  LEFT JOIN MOVIMENTO MOV ON MOV.cdUnidadeGestora = A.cdUnidadeGestora "
        funMontaSQLImplantacaoSaldoCC36 += "                         AND MOV.nrSequencia = A.nrSequenciaLiquidacao "
        ' CC36 holds the accounts that FC_ContaContabilCCR returns for the last day of the
        ' exercise, limited to current account 36. glbPrefixoPPA is prepended to the ppa database
        ' name.
        funMontaSQLImplantacaoSaldoCC36 += "  LEFT JOIN " & glbPrefixoPPA & "ppa.dbo.FC_ContaContabilCCR(" & fugUltimoDiaExercicioSQL() & ", 1) CC36 ON CC36.cdContaContabil = MOV.cdMontagemPagar "
        funMontaSQLImplantacaoSaldoCC36 += "                                                                                                      AND CC36.cdContaCorrenteTCE = 36 "
        ' Movements whose own net is zero are dropped before they are grouped by due date.
        funMontaSQLImplantacaoSaldoCC36 += "  WHERE A.vlSaldo <> 0 "
        funMontaSQLImplantacaoSaldoCC36 += "  GROUP BY A.cdUnidadeGestora "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.cdContaContabil "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.cdContaCorrenteTCE "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.ID_FATO_GERADOR_CONTRIBUICAO "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.vlBaseCalculoContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.pcContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.cdTipoContribuicaoPrevidenciaria "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.cdTipoRegimePrevidenciario "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.cdUGDevedora "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.dtMesCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.dtanoCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.nrSequenciaSistema "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.cdTipoMovimentoOrigem "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.cdHistoricosistema "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.nrSequenciaLiquidacao "
        funMontaSQLImplantacaoSaldoCC36 += "          ,A.cdHistoricoSistemaOrigem "
        funMontaSQLImplantacaoSaldoCC36 += "          ,CC36.cdcontaContabil "
        funMontaSQLImplantacaoSaldoCC36 += "  ) B "
        ' The outer grouping merges movements that share the same attributes and due date into one
        ' balance line.
        funMontaSQLImplantacaoSaldoCC36 += " GROUP BY B.cdUnidadeGestora "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.cdContaContabil "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.cdContaCorrenteTCE "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.ID_FATO_GERADOR_CONTRIBUICAO "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.vlBaseCalculoContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.pcContribuicao "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.cdTipoContribuicaoPrevidenciaria "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.cdTipoRegimePrevidenciario "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.cdUGDevedora "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.dtmesCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.dtanoCompetencia "
        funMontaSQLImplantacaoSaldoCC36 += "         ,B.dtvencimento "
        ' Groups whose movements cancel each other out are dropped; e.g. +300 and -300 under the
        ' same due date yield no row.
        funMontaSQLImplantacaoSaldoCC36 += " HAVING SUM(B.vlSaldo) <> 0 "

    End Function

#End Region

End Class
