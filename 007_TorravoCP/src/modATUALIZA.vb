' Posts and reverses the tax retentions (RetencaoEmpenho rows) attached to a commitment, writes
' them to the Movimento ledger, runs the accounting engine for each, and keeps the expense,
' revenue, supplier and financial availability balance tables in step. funRetencaoPagar turns open
' rows (idLancamento 1) into payment movements and marks them 2 with the payment sequence.
' funRetencaoEstornar writes reversal movements for those rows, applies the same balances with
' negated values and reopens them as 1. funRetencaoRateioReceita and
' funRetencaoEstornoRateioReceita split a paid retention into revenue collections by rateio
' percentage and reverse them. Most SQL is built into the shared glbSQL and run through
' supCreateRecordset, so each query must be built and run before the next one overwrites it;
' failures report through glbRetorno or a ByRef message, and several also call sugRollback.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Module modATUALIZA

    ''' <summary>
    ''' Reverses the retentions paid under one payment sequence. It checks the parameters, reads the
    ''' commitment (Empenho, or EmpenhoExtra for type 3), then for each RetencaoEmpenho row with
    ''' idLancamento 2 and this nrSequenciaPagamento it writes a movement flagged as a reversal,
    ''' runs the engine with fact 83, and subtracts the retention value from the revenue, expense
    ''' and supplier balances. Only after every row succeeds does a second pass set those rows back
    ''' to idLancamento 1 with payment sequence 0. Returns True only at the very end; any earlier
    ''' exit returns False.
    ''' </summary>
    Public Function funRetencaoEstornar(ByVal parCdUG As Integer, _
                                        ByVal parAnoEmissao As Short, _
                                        ByVal parnrEmpenho As String, _
                                        ByVal parnrSubEmpenho As Short, _
                                        ByVal parTipoEmpenho As Short, _
                                        ByVal pardtMovimento As Date, _
                                        ByVal parcdArtigoCaixa As Short, _
                                        ByVal paridFundamentoLegal As Short, _
                                        ByVal parcdEmenta As Short, _
                                        ByVal parnrFundamentoLegal As String, _
                                        ByVal parnrSequenciaPagamento As Integer, _
                                        ByVal parTipoDocumentoPagamento As Short, _
                                        ByVal parNrDocumento As Decimal, _
                                        ByVal parNrOP As Short, _
                                        Optional ByVal parcdRetencao As Integer = -1, _
                                        Optional ByVal parFonteDoctoExtra As SULibrary.clsContainer = Nothing) As Boolean
        Dim objMovimento As clsMovimento
        Dim snapERetencao As DAORecordset
        Dim SnapRaux As DAORecordset
        Dim SnapReceita As DAORecordset
        Dim snapRestosProcessados As DAORecordset
        Dim snapSeq As DAORecordset
        Dim intcdObjetoDespesa As Integer
        Dim shtMesEmpenho As Short
        Dim shtcdUnidadeGestora As Short
        Dim CdDespesaSecundaria As Integer
        Dim CdDespesa As Integer
        Dim cdFornecedor As Integer
        Dim idClassificacao As Integer
        Dim cdRestosProcessados As Integer
        Dim nrSeqComplemento As Integer
        Dim intSequencia As Integer

        ' Preset so that any exit without its own message leaves this generic text for the caller.
        ' A successful run clears it to empty just before returning True.
        SULibrary.modSULIB.glbRetorno = "Erro na função 'funRetencaoEstornar'!"

        'Testa se o tipo do doc. pagamento diferente de zero
        If Val(parTipoDocumentoPagamento) <> 0 And Val(parNrDocumento) = 0 Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse dos parâmetros do número de documento para estorno de pagamento da retenção!"
            funRetencaoEstornar = False
            Call sugRollback()
            Exit Function
        End If

        'Repasse dos Parâmetros
        If (parTipoEmpenho = 1 Or parTipoEmpenho = 2) And Val(parAnoEmissao) <> Year(VariaveisGlobais.glbDtMovimento) Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse dos parâmetros do tipo e ano do Empenho para estorno de pagamento da retenção!"
            funRetencaoEstornar = False
            Call sugRollback()
            Exit Function
        End If

        If (parTipoEmpenho = 4 Or parTipoEmpenho = 5) And Val(parAnoEmissao) = Year(VariaveisGlobais.glbDtMovimento) Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse dos parâmetros do tipo e ano do Empenho para estorno de pagamento da retenção!"
            funRetencaoEstornar = False
            Call sugRollback()
            Exit Function
        End If

        ' The payment sequence is required because both RetencaoEmpenho selects below filter on
        ' it; a value of 0 would select nothing.
        If Val(parnrSequenciaPagamento) = 0 Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse do parâmetro Seqüência de Pagamento para estorno de pagamento da retenção!"
            funRetencaoEstornar = False
            Call sugRollback()
            Exit Function
        End If

        If Trim(parnrEmpenho) = "" Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse do parâmetro de número de empenho para estorno de pagamento da retenção!"
            funRetencaoEstornar = False
            Call sugRollback()
            Exit Function
        End If

        If Val(parAnoEmissao) = 0 Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse do parâmetro de ano do empenho para estorno de pagamento da retenção!"
            funRetencaoEstornar = False
            Call sugRollback()
            Exit Function
        End If

        ' Type 3 needs the source-document container, because
        ' fugPreencheCampoFonteDoctoExtra_Retencao spreads each reversed value across its rows.
        If parTipoEmpenho = 3 And parFonteDoctoExtra Is Nothing Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse do parâmetro com os dados da RetencaoFonteDocExtra para pagamento da retenção."
            funRetencaoEstornar = False
            Call sugRollback()
            Exit Function
        End If

        parNrOP = Val(parNrOP)
        ' The result stays False until the final reset loop completes, so every early Exit
        ' Function reports failure.
        funRetencaoEstornar = False

        ' codigoUG carries the optional retention code. The default −1 and an explicit 0 both
        ' leave it at 0, which drops the cdRetencao filter from both selects so that every
        ' retention of the payment is reversed. A positive code limits the run to that single
        ' retention.
        Dim codigoUG As Integer = 0
        If parcdRetencao >= 0 Then
            codigoUG = parcdRetencao
        End If

        'Completando o campo nrEmpenho com zeros à esquerda
        parnrEmpenho = VB6Methods.String6(6 - VB6Methods.Len6(Trim(parnrEmpenho)), "0") & Trim(parnrEmpenho)

        ' Types other than 3 read Empenho, which supplies the expense, secondary expense, expense
        ' object, financial unit and cdRestosProcessados. Type 3 reads EmpenhoExtra, which only
        ' supplies the supplier, the account (kept in cdRestosProcessados) and the month of
        ' emission.
        If parTipoEmpenho <> 3 Then
            'Obtendo os dados do Empenho
            SULibrary.modSULIB.glbSQL = "Select * FROM Empenho WHERE dtAnoEmissao = " & parAnoEmissao
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
            ' If the Empenho query cannot be opened, the function returns False with the generic
            ' glbRetorno text set above.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, SnapRaux) Then Exit Function
            ' A missing commitment row is reported, the work is rolled back and the recordset is
            ' closed before returning.
            If SnapRaux.EOF Then
                SULibrary.modSULIB.glbRetorno = "Erro na leitura da tabela Empenho nas retenções!"
                Call sugRollback()
                SnapRaux.Close()
                Exit Function
            Else
                cdFornecedor = SnapRaux("cdFornecedor").Value
                CdDespesa = SnapRaux("cdDespesa").Value
                intcdObjetoDespesa = SnapRaux("cdObjetoDespesa").Value
                ' Only the month of the emission date is kept; it later fills dtMesEmissaoEmpenho
                ' on the reversal movement.
                shtMesEmpenho = Month(SnapRaux("dtEmissaoEmpenho").Value)
                shtcdUnidadeGestora = SnapRaux("cdUnidadeFinanceira").Value
                CdDespesaSecundaria = SnapRaux("cdDespesaSecundaria").Value
                cdRestosProcessados = SnapRaux("cdRestosProcessados").Value
            End If

            ' For prior-year types 4 and 5, the account comes from the original retention payment
            ' movement: cdHistoricoSistema 455, type 453 or 472, and nrSequenciaSistema equal to
            ' the payment sequence. These are the values funRetencaoPagar writes for those types.
            ' The value is replaced only when such a row exists.
            If parTipoEmpenho = 4 Or parTipoEmpenho = 5 Then
                SULibrary.modSULIB.glbSQL = "Select inMovimentoRestos, cdContaContabil From Movimento Where cdUnidadeGestora = " & Val(parCdUG)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaSistema = " & Val(parnrSequenciaPagamento)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND inMovimentoRestos = 0 AND idEmpenho = 1"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtAnoEmissao = " & parAnoEmissao
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaSubempenho = " & Val(parnrSubEmpenho)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdTipoMovimento IN (453,472) AND cdHistoricoSistema = 455"
                ' If this lookup fails, only SnapRaux is closed and the function returns False
                ' with the generic message.
                If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapRestosProcessados) Then
                    SnapRaux.Close()
                    Exit Function
                Else
                    If Not snapRestosProcessados.EOF Then
                        cdRestosProcessados = snapRestosProcessados("cdContaContabil").Value
                    End If
                    snapRestosProcessados.Close()
                End If

                ' When due dates are in use and the exercise equals the single year tested here,
                ' the account is taken instead from a payment movement that has a matching
                ' adjustment movement of type 464. That adjustment must share the unit, supplier
                ' and account, point back through nrSequenciaSistema, and carry no commitment.
                ' Type 464 is what fugEventoReservaFinanceira writes for a reversal.
                If glbUsaVencimento And Val(glbExercicio) = 2012 Then
                    SULibrary.modSULIB.glbSQL = "Select cdContaContabil From Movimento Movto Where cdUnidadeGestora = " & Val(parCdUG)
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequencia = " & Val(parnrSequenciaPagamento)
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND EXISTS (SELECT cdUnidadeGestora FROM Movimento MovtoAjuste"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE idEmpenho = 0"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtAnoEmissao = 0"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = '000000'"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Movto.cdUnidadeGestora = MovtoAjuste.cdUnidadeGestora"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaSubempenho = 0"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdGrupoEvento = 0"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Movto.cdFornecedor = MovtoAjuste.cdFornecedor"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Movto.nrSequencia = MovtoAjuste.nrSequenciaSistema"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Movto.cdContaContabil = MovtoAjuste.cdContaContabil"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdTipoMovimento = 464)"
                    If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapRestosProcessados) Then
                        SnapRaux.Close()
                        Exit Function
                    Else
                        If Not snapRestosProcessados.EOF Then
                            cdRestosProcessados = snapRestosProcessados("cdContaContabil").Value
                        End If
                        snapRestosProcessados.Close()
                    End If
                End If
            End If

        Else

            'Obtendo os dados da EmpenhoExtra
            SULibrary.modSULIB.glbSQL = "SELECT * FROM EmpenhoExtra Where dtAnoEmissao = " & Val(parAnoEmissao)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
            ' The EmpenhoExtra query fails the same way as the Empenho one, returning False with
            ' the generic message.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, SnapRaux) Then
                Exit Function
            Else
                If SnapRaux.EOF Then
                    SULibrary.modSULIB.glbRetorno = "Erro na leitura da tabela Documento Extra nas retenções!"
                    Call sugRollback()
                    SnapRaux.Close()
                    Exit Function
                Else
                    cdFornecedor = SnapRaux("cdFornecedor").Value
                    ' For extras, the EmpenhoExtra account is stored in cdRestosProcessados. It
                    ' later becomes the engine's debit account, because only type 3 passes it to
                    ' fugChamaEngrenagemLiquidacao.
                    cdRestosProcessados = SnapRaux("cdContaContabil").Value
                    shtMesEmpenho = Month(SnapRaux("dtEmissaoEmpenho").Value)
                End If
            End If
        End If
        ' One Close serves both branches. The variable is reused later for the classification
        ' lookup inside the loop.
        SnapRaux.Close()

        ' For current-year types, the nature-of-expense code is read from Despesa, or from
        ' DespesaSecundaria when the commitment has a secondary expense. The call passes no target
        ' recordset, so the row is read from glbSnapShot, which must be closed before the next
        ' query that uses it.
        If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
            If CdDespesaSecundaria = 0 Then
                SULibrary.modSULIB.glbSQL = "SELECT TOP 1 replace(" & glbPrefixoPPA & "PPA.dbo.funRetornacdnaturezaDespesa(idNaturezaDespesa), '.', '') as cdNaturezaDespesa From Despesa Where cdDespesa = " & CdDespesa
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
                If Not glbSnapShot.EOF Then
                    Dim cdNaturezaDespesa = glbSnapShot("cdNaturezaDespesa").Value
                End If
                glbSnapShot.Close()
            Else
                SULibrary.modSULIB.glbSQL = "SELECT TOP 1 replace(" & glbPrefixoPPA & "PPA.dbo.funRetornacdnaturezaDespesa(idNaturezaDespesa), '.', '') as cdNaturezaDespesa From DespesaSecundaria Where cdDespesaSecundaria = " & CdDespesaSecundaria
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
                If Not glbSnapShot.EOF Then
                    Dim cdNaturezaDespesa = glbSnapShot("cdNaturezaDespesa").Value
                End If
                glbSnapShot.Close()
            End If
        End If

        ' A single movement object serves every retention row. Each iteration resets nrSequencia
        ' to 0 and refills the fields before Executar, so no row starts from the previous row's
        ' sequence number.
        objMovimento = New clsMovimento
        objMovimento.InicializaContainer()

        'Seleciona os dados da tabela RetencaoEmpenho para estornar o pagamento
        SULibrary.modSULIB.glbSQL = "Select * From RetencaoEmpenho "
        ' The rows to reverse share the commitment, sub-commitment, unit and payment sequence.
        ' idEmpenho is 2 for extras and 1 otherwise, and idLancamento is 2, the value
        ' funRetencaoPagar sets after paying. An order number other than 0 and a positive
        ' retention code narrow the set further.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Where dtAnoEmissao = " & Val(parAnoEmissao)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrSequenciaSubempenho = " & Val(parnrSubEmpenho)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        If parTipoEmpenho = 3 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 2"
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 1"
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idLancamento = 2"
        If parNrOP <> 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrOrdemPagto = " & Val(parNrOP)
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaPagamento = " & parnrSequenciaPagamento
        If codigoUG > 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdRetencao = " & codigoUG
        End If

        ' If the select fails, the work is rolled back and the mouse pointer is reset before
        ' returning False.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapERetencao) Then
            Call sugRollback()
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Function
        End If
        ' Each retention row gets its own history complement, reversal movement, engine run and
        ' balance updates. The first row that fails ends the function, so rows already handled
        ' stay written unless a rollback is issued on that path.
        Do While Not snapERetencao.EOF
            nrSeqComplemento = 0
            'Obtém o nrSequenciaComplemento (da tabela RetencaoEmpenho)
            Dim objComplemento1 As New objComplementoHistorico
            ' The row's history text is registered as a complement. nrComplHistorico is 0 going in
            ' and is read back afterwards as the number to store on the movement.
            objComplemento1.cdUnidadeGestora = Val(parCdUG)
            objComplemento1.nrComplHistorico = 0
            objComplemento1.dsComplHistorico = snapERetencao("dsComplHistorico").Value
            If Not objComplemento1.funAtualizaRegistro_ComplementoHistorico(pardtMovimento) Then
                snapERetencao.Close()
                ' Clearing glbRetorno here means the caller gets False with an empty message
                ' rather than the generic text.
                SULibrary.modSULIB.glbRetorno = ""
                Exit Function
            End If
            nrSeqComplemento = objComplemento1.nrComplHistorico
            objComplemento1 = Nothing

            'Ref. ao .Bug nrsequencia 32068. Em lote, geralmente é efetuado o estorno do segundo pagamento, porém ao efetuar um estor-
            'no individual de um registro de pagamento (anterior ao segundo) de retenção o estorno irá novamente para a tabela de
            'Evento para o primeiro pagamento e de lá para o Diário, gerando um erro. Evitar que tenha duplicação de registro no Evento.
            SULibrary.modSULIB.glbSQL = "SELECT nrSequencia, cdEmenta FROM Movimento, RetencaoEmpenho "
            ' The query looks for the original payment movement of this retention and account:
            ' type 445 for types 1 and 2, otherwise 453, with inCorrecao still below 1. When one
            ' is found, it is stamped inCorrecao = 1 and its ementa is reused. Any later reversal
            ' of the same payment therefore no longer finds it.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE RetencaoEmpenho.idEmpenho = Movimento.idEmpenho"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.nrEmpenho = Movimento.nrEmpenho"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.nrSequenciaSubempenho = Movimento.nrSequenciaSubempenho"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.idEmpenho = "
            If parTipoEmpenho = 3 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " 2 "
            Else
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " 1 "
            End If
            ' The filters use the current row's own year, number, sub-commitment, account kind,
            ' account and retention code, so each retention row is matched independently.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.dtAnoEmissao = " & snapERetencao("dtAnoEmissao").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.nrEmpenho = " & funSQLAjustaString(snapERetencao("nrEmpenho").Value)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.nrSequenciaSubempenho = " & snapERetencao("nrSequenciaSubEmpenho").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.idConta = " & snapERetencao("idConta").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.cdRetencao = Movimento.cdRetencao"

            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.cdUnidadeGestora = " & parCdUG
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.cdConta = " & snapERetencao("cdConta").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND RetencaoEmpenho.cdRetencao = " & snapERetencao("cdRetencao").Value
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdTipoMovimento = 445"
            Else
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdTipoMovimento = 453"
            End If
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND inCorrecao < 1"
            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapSeq) Then
                snapERetencao.Close()
                Exit Function
            End If
            If Not snapSeq.EOF Then
                ' parcdEmenta is a parameter variable shared by every iteration. A later row with
                ' no matching payment keeps the ementa found for an earlier row, or the caller's
                ' value if none was found yet.
                parcdEmenta = snapSeq("cdEmenta").Value
                SULibrary.modSULIB.glbSQL = "UPDATE Movimento SET inCorrecao = 1 "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE nrSequencia = " & snapSeq("nrSequencia").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
                ' The UPDATE goes through supCreateRecordset in snapshot mode, the same way every
                ' write in this module is executed.
                If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                    snapSeq.Close()
                    snapERetencao.Close()
                    Exit Function
                End If
            End If
            snapSeq.Close()

            Dim intcdReceita As Integer = 0
            Dim intidFuncao As Integer = 0
            ' Source of funds and application are read from Receita only for revenue-type
            ' retentions (idConta 2), and only when both glbUsaAudesp and glbUsaVencimento are on.
            ' Otherwise both stay 0 on the movement.
            If glbUsaAudesp And glbUsaVencimento And snapERetencao("idConta").Value = 2 Then
                SULibrary.modSULIB.glbSQL = "Select cdAplicacao, cdFonteRecurso From Receita "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where cdReceita = " & snapERetencao("cdConta").Value
                If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, SnapReceita) Then
                    snapERetencao.Close()
                    Exit Function
                End If
                If Not SnapReceita.EOF Then
                    intcdReceita = SnapReceita("cdAplicacao").Value
                    intidFuncao = SnapReceita("cdFonteRecurso").Value
                End If
                SnapReceita.Close()
            End If


            ' Zeroing nrSequencia before the fields are filled keeps Executar from reusing the
            ' number assigned to the previous row.
            objMovimento.Data("nrSequencia").AsInteger = 0
            objMovimento.Data("dtMovimento").AsDate = pardtMovimento
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                objMovimento.Data("cdDespesa").AsInteger = CdDespesa
            End If
            ' For revenue-type retentions, the retention's cdConta is also the revenue code on the
            ' movement.
            If snapERetencao("idConta").Value = 2 Then
                objMovimento.Data("cdReceita").AsInteger = snapERetencao("cdConta").Value
            End If
            objMovimento.Data("cdUnidadeFinanceira").AsInteger = shtcdUnidadeGestora
            objMovimento.Data("cdDespesaSecundaria").AsInteger = CdDespesaSecundaria
            objMovimento.Data("dtAnoEmissao").AsInteger = Val(parAnoEmissao)
            objMovimento.Data("nrEmpenho").AsString = parnrEmpenho
            objMovimento.Data("nrSequenciaSubEmpenho").AsInteger = Val(parnrSubEmpenho)
            If parTipoEmpenho = 3 Then
                objMovimento.Data("idEmpenho").AsInteger = 2
            Else
                objMovimento.Data("idEmpenho").AsInteger = 1
            End If
            objMovimento.Data("cdFornecedor").AsInteger = cdFornecedor
            ' The reversal type is one above the payment type passed to
            ' funProcuraLancamentoRetencao below: 445 becomes 446, 453 becomes 454, and 472
            ' becomes 473. For example, a type 4 row with idConta 1 gets 454, and any row with
            ' idConta 2 gets 473.
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                If snapERetencao("idConta").Value = 1 Then
                    objMovimento.Data("cdTipoMovimento").AsInteger = 446
                Else
                    objMovimento.Data("cdTipoMovimento").AsInteger = 473
                End If
            Else
                If snapERetencao("idConta").Value = 1 Then
                    objMovimento.Data("cdTipoMovimento").AsInteger = 454
                Else
                    objMovimento.Data("cdTipoMovimento").AsInteger = 473
                End If
            End If
            ' The reversal uses 456 for both standard and system history, while the payment it
            ' undoes was written with system history 455.
            objMovimento.Data("cdHistoricoPadrao").AsInteger = 456
            ' The movement value stays positive. The reversal meaning comes from the type and from
            ' EhMovimentoEstorno, while the balance updates below use the negated value.
            objMovimento.Data("vlMovimento").AsCurrency = snapERetencao("vlRetencao").Value
            objMovimento.Data("nrComplHistorico").AsInteger = nrSeqComplemento

            'Incluido em 02/01/2013 para os SPs que iram atualizar o saldo do ppa.
            objMovimento.Data("idBcteFinanceiro").AsString = funidBcteFinanceiro(Val(parCdUG), pardtMovimento)

            ' The supplied payment document, cash article, legal basis and ementa are copied
            ' unchanged onto every reversal movement of this call.
            objMovimento.Data("dtMesEmissaoEmpenho").AsInteger = shtMesEmpenho
            objMovimento.Data("idDocumentoPagto").AsInteger = parTipoDocumentoPagamento
            objMovimento.Data("nrDocumentoPagto").AsCurrency = parNrDocumento
            objMovimento.Data("nrArtigoCaixa").AsInteger = Val(parcdArtigoCaixa)
            objMovimento.Data("cdObjetoDespesa").AsInteger = intcdObjetoDespesa
            objMovimento.Data("nrFundamentoLegal").AsString = parnrFundamentoLegal
            objMovimento.Data("idFundamentoLegal").AsInteger = paridFundamentoLegal
            objMovimento.Data("cdEmenta").AsInteger = parcdEmenta
            ' Event group, class and event are set only for types 1 and 2: group 70 for idConta 1,
            ' group 80 otherwise, with class 1 and event 5.
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                If snapERetencao("idConta").Value = 1 Then
                    objMovimento.Data("cdGrupoEvento").AsInteger = 70
                Else
                    objMovimento.Data("cdGrupoEvento").AsInteger = 80
                End If
                objMovimento.Data("idClasseEvento").AsInteger = 1
                objMovimento.Data("cdEvento").AsInteger = 5
            End If
            objMovimento.Data("cdUnidadeGestora").AsInteger = Val(parCdUG)
            objMovimento.Data("cdFonteRecurso").AsInteger = intidFuncao
            objMovimento.Data("cdAplicacao").AsInteger = intcdReceita
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                ' nrSequenciaSistema links the reversal to the original retention payment.
                ' funProcuraLancamentoRetencao looks it up from the payment sequence, the
                ' retention code and the payment type (445 or 472 for types 1 and 2, 453 or 472
                ' otherwise, depending on idConta).
                objMovimento.Data("nrSequenciaSistema").AsInteger = funProcuraLancamentoRetencao(parnrSequenciaPagamento, snapERetencao("cdRetencao").Value, _
                If(snapERetencao("idConta").Value = 1, 445, 472))
            Else
                objMovimento.Data("nrSequenciaSistema").AsInteger = funProcuraLancamentoRetencao(parnrSequenciaPagamento, snapERetencao("cdRetencao").Value, _
                If(snapERetencao("idConta").Value = 1, 453, 472))
            End If
            objMovimento.Data("cdHistoricoSistema").AsInteger = 456
            objMovimento.Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
            objMovimento.Data("cdRetencao").AsInteger = snapERetencao("cdRetencao").Value


            'OUTROS DADOS
            objMovimento.Data("idFatoContabil").AsInteger = CType(83, enumEngrenagem)

            ' The reversal flag must be set before Executar. After a successful call, nrSequencia
            ' holds the new movement number that is read further down.
            objMovimento.EhMovimentoEstorno = True
            ' If the movement cannot be written, the object is released, the row set is closed and
            ' the work is rolled back.
            If Not objMovimento.Executar() Then
                objMovimento = Nothing
                snapERetencao.Close()
                Call sugRollback()
                Exit Function
            End If

            'Pegar a classificação da retenção (Se tiver como fazer isso juntamente com a consulta do saldo do banco de projetos, deixei como faço a consulta ao ppa)
            SULibrary.modSULIB.glbSQL = "SELECT idClassificacao FROM " + glbPrefixoPPA + "PPA.dbo.PPARetencao WHERE cdretencao = " & If(IsNull(snapERetencao("cdRetencao").Value), 0, snapERetencao("cdRetencao").Value)
            ' The classification is read from the plan's PPARetencao by retention code alone, with
            ' a null code becoming 0. If no row is found it stays 0, and
            ' fugChamaEngrenagemLiquidacao then leaves idClassificacao unset on the engine.
            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, SnapRaux) Then
                SnapRaux.Close()
                Exit Function
            End If
            If Not SnapRaux.EOF Then
                idClassificacao = SnapRaux("idClassificacao").Value
            Else
                idClassificacao = 0
            End If
            SnapRaux.Close()


            ' The new movement's number is needed both by the engine call and by
            ' funGravaReceitaContribuinte.
            intSequencia = objMovimento.Data("nrSequencia").AsInteger
            'Grava informações no ambiente do documento extra, caso o empenho seja 3-Extra
            If parTipoEmpenho = 3 Then
                ' For extras, the reversed value is spread over the source-document rows and
                ' written with parEstorno True, which gives the RetencaoFonteDocExtra rows
                ' idTipoLancamento 2.
                If Not fugPreencheCampoFonteDoctoExtra_Retencao(parFonteDoctoExtra, objMovimento.Data("vlMovimento").AsCurrency, objMovimento.Data("dtAnoEmissao").AsInteger, objMovimento.Data("nrEmpenho").AsString, objMovimento.Data("nrSequencia").AsInteger, objMovimento.Data("nrSequenciaSistema").AsInteger, True) Then
                    SULibrary.modSULIB.supSMsgBox("Erro ao gravar informações da retenção do documento extra.", MsgBoxStyle.Critical)
                    Exit Function
                End If
            End If

            ' The engine runs with fact 83 on the new movement. The retention account is the
            ' credit side, idSistema is 1 and integration is off. The type argument is 2 for
            ' extras and 1 otherwise, so only extras get a debit account (the EmpenhoExtra
            ' account). The engine's message is written into glbRetorno through the ByRef
            ' argument.
            If Not fugChamaEngrenagemLiquidacao(CType(83, enumEngrenagem), intSequencia, Val(parCdUG), snapERetencao("vlRetencao").Value, snapERetencao("cdConta").Value, objMovimento.Data("nrControleFatoContabil").AsString, 1, 0, If(parTipoEmpenho = 3, 2, 1), parnrSequenciaPagamento, If(parTipoEmpenho = 3, cdRestosProcessados, 0), idClassificacao, SULibrary.modSULIB.glbRetorno, False) Then
                SULibrary.modSULIB.glbRetorno = ""
                Exit Function
            End If

            'ATUALIZA SALDO DA RECEITA
            If snapERetencao("idConta").Value <> 1 Then
                ' Revenue-type and other non-idConta-1 rows reduce the collected revenue of
                ' cdConta in the movement's month. A 150.00 retention posts −150.00. The
                ' contributor revenue record is then written against the new movement.
                Dim objSaldoReceita As New objSaldoReceita
                objSaldoReceita.cdUnidadeGestora = Val(parCdUG)
                objSaldoReceita.cdReceita = snapERetencao("cdConta").Value
                objSaldoReceita.dtMesMovimento = Month(pardtMovimento)
                objSaldoReceita.vlReceitaArrecadada = snapERetencao("vlRetencao").Value * (-1)
                If Not objSaldoReceita.funAtualizaRegistro_SaldoReceita(pardtMovimento) Then
                    snapERetencao.Close()
                    snapSeq.Close()
                    SULibrary.modSULIB.glbRetorno = ""
                    Exit Function
                End If

                'Buscando natureza receita (criada no exercicio de 2018)
                SULibrary.modSULIB.glbSQL = "Select top 1 replace(" + glbPrefixoPPA + "PPA.dbo.funRetornacdnaturezaReceita(idNaturezaReceita), '.', '') as cdnaturezaReceita From Receita Where cdReceita = " & snapERetencao("cdConta").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
                ' If the nature-of-revenue query fails, the work is rolled back, the mouse pointer
                ' is reset and the row set is closed. The value read is not used further down.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, SnapReceita) Then
                    Call sugRollback()
                    VisualBasic6_Support.Screen6.MousePointer = 0
                    snapERetencao.Close()
                    Exit Function
                End If

                If Not SnapReceita.EOF Then
                    Dim cdNaturezaReceita = SnapReceita("cdNaturezaReceita").Value
                End If
                SnapReceita.Close()

                ' The contributor revenue is keyed by the new movement number, the revenue code
                ' and the commitment's supplier. A failure rolls back and sets its own message.
                If Not funGravaReceitaContribuinte(Val(parCdUG), intSequencia, snapERetencao("cdConta").Value, cdFornecedor) Then
                    snapERetencao.Close()
                    Call sugRollback()
                    SULibrary.modSULIB.glbRetorno = "Erro na gravação do Receita Contribuinte!"
                    Exit Function
                End If
            End If

            'ATUALIZA SALDO DA DESPESA
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                ' Only types 1 and 2 carry a cdDespesa, so only they reduce the paid amount of the
                ' expense. The active MDI child's caption is passed as the screen name, so a form
                ' must be active when this runs.
                Dim objSaldoDespesa As New objSaldoDespesa
                objSaldoDespesa.cdUnidadeGestora = Val(parCdUG)
                objSaldoDespesa.cdDespesa = Val(CdDespesa)
                objSaldoDespesa.dtMesMovimento = Month(pardtMovimento)
                objSaldoDespesa.vlPago = snapERetencao("vlRetencao").Value * (-1)
                If Not objSaldoDespesa.funAtualizaRegistro_SaldoDespesa(mdiPrincipal.ActiveForm.Caption, pardtMovimento) Then
                    snapERetencao.Close()
                    snapSeq.Close()
                    SULibrary.modSULIB.glbRetorno = ""
                    Exit Function
                End If
            End If

            ' The secondary expense is reduced by the same negated value when the installation
            ' uses secondary expenses and the commitment has one. Extras never reach this, because
            ' the EmpenhoExtra branch leaves CdDespesaSecundaria at 0.
            If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria And CdDespesaSecundaria <> 0 Then
                Dim objSaldoDespesa2 As New objSaldoDespesa
                objSaldoDespesa2.cdUnidadeGestora = Val(parCdUG)
                objSaldoDespesa2.cdDespesa = Val(CdDespesaSecundaria)
                objSaldoDespesa2.dtMesMovimento = Month(pardtMovimento)
                objSaldoDespesa2.vlPago = snapERetencao("vlRetencao").Value * (-1)
                If Not objSaldoDespesa2.funAtualizaRegistro_SaldoDespesa(mdiPrincipal.ActiveForm.Caption, pardtMovimento) Then
                    snapERetencao.Close()
                    snapSeq.Close()
                    SULibrary.modSULIB.glbRetorno = ""
                    Exit Function
                End If
            End If

            ' The supplier's paid balance is reduced on vlPago for types 1 and 2, and on
            ' vlPagoExtra for every other type, including prior-year types 4 and 5.
            Dim objSaldoFornecedor As New objSaldoFornecedor
            objSaldoFornecedor.cdUnidadeGestora = Val(parCdUG)
            objSaldoFornecedor.cdFornecedor = Val(cdFornecedor)
            objSaldoFornecedor.dtMesMovimento = Month(pardtMovimento)
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                objSaldoFornecedor.vlPago = snapERetencao("vlRetencao").Value * (-1)
            Else
                objSaldoFornecedor.vlPagoExtra = snapERetencao("vlRetencao").Value * (-1)
            End If
            If Not objSaldoFornecedor.funAtualizaRegistro_SaldoFornecedor(pardtMovimento, "") Then
                snapERetencao.Close()
                snapSeq.Close()
                SULibrary.modSULIB.glbRetorno = ""
                Exit Function
            End If

            objSaldoFornecedor = Nothing

            snapERetencao.MoveNext()
        Loop
        snapERetencao.Close()

        ' The second pass rebuilds the same filters and reopens each matched row with idLancamento
        ' 1 and nrSequenciaPagamento 0, so funRetencaoPagar can select it again. Because this runs
        ' only after the whole first loop, a failure there leaves every row at 2.
        objMovimento = Nothing
        'Atualiza o idLancamento para 1 e nrSequenciaPagamento para zero
        SULibrary.modSULIB.glbSQL = "Select * From RetencaoEmpenho "
        ' The number is padded again here, but it already holds six characters, so the text is
        ' unchanged. For example, "123" was turned into "000123" earlier.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "Where dtAnoEmissao = " & Val(parAnoEmissao) & " And nrSequenciaSubempenho = " & Val(parnrSubEmpenho)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrEmpenho = " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(parnrEmpenho)), "0") & Trim(parnrEmpenho))
        If parTipoEmpenho = 3 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 2"
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 1"
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idLancamento = 2"
        If parNrOP <> 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrOrdemPagto = " & Val(parNrOP)
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaPagamento = " & parnrSequenciaPagamento
        If codigoUG > 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdRetencao = " & codigoUG
        End If


        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapERetencao) Then
            Call sugRollback()
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Function
        End If
        ' Each row is updated through its full key plus the payment sequence and retention code,
        ' so only the rows read by this select are reopened.
        Do While Not snapERetencao.EOF
            SULibrary.modSULIB.glbSQL = "UPDATE RetencaoEmpenho SET idLancamento = 1 "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", nrSequenciaPagamento = 0"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE nrOrdemPagto = " & snapERetencao("nrOrdemPagto").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtAnoEmissao = " & snapERetencao("dtAnoEmissao").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = " & funSQLAjustaString(snapERetencao("nrEmpenho").Value)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaSubempenho = " & snapERetencao("nrSequenciaSubEmpenho").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idEmpenho = " & snapERetencao("idEmpenho").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idConta = " & snapERetencao("idConta").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdConta = " & snapERetencao("cdConta").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & snapERetencao("cdUnidadeGestora").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaPagamento = " & parnrSequenciaPagamento
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdRetencao = " & snapERetencao("cdRetencao").Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                Call sugRollback()
                VisualBasic6_Support.Screen6.MousePointer = 0
                snapERetencao.Close()
                Exit Function
            End If
            snapERetencao.MoveNext()
        Loop
        snapERetencao.Close()

        ' Success clears the generic message so the caller sees no error text.
        SULibrary.modSULIB.glbRetorno = ""
        funRetencaoEstornar = True

    End Function

    ''' <summary>
    ''' Adds the payment's source of funds and application to the engine as a second pair of fields.
    ''' This happens only for prefeitura UF "ES", the retention-payment event, idEmpenho 2 and a
    ''' positive payment sequence. In every other case it returns True without touching the engine.
    ''' The pair is read from the Movimento row whose nrSequencia is the payment sequence.
    ''' </summary>
    Private Function funPreencherFonteBancoPagtoRetencaoExtra(ByVal parcdUnidadeGestora As Short, _
                                                              ByVal parnrSequenciaPagto As Integer, _
                                                              ByVal paridEmpenho As Short, _
                                                              ByVal parEvento As enumEngrenagem, _
                                                              ByVal parEngrenagem As clsEngrenagemContabil) As Boolean
        Dim snapMovimento As DAORecordset = Nothing
        Dim strSQL As String

        If glbUFPrefeitura = "ES" AndAlso parEvento = enumEngrenagem.enuEngrenagemRetencaoPagamentoAExtra AndAlso paridEmpenho = 2 AndAlso parnrSequenciaPagto > 0 Then
            strSQL = "SELECT cdFonteRecurso, cdAplicacao"
            strSQL &= "  FROM Movimento"
            strSQL &= " WHERE cdUnidadeGestora = " & parcdUnidadeGestora
            strSQL &= "   AND nrSequencia = " & parnrSequenciaPagto
            ' If the query fails, False is returned and fugChamaEngrenagemLiquidacao stops before
            ' running the engine.
            If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, snapMovimento) Then
                Return False
            End If
            parEngrenagem.Data.FieldByName("cdFonteRecurso2").AsInteger = snapMovimento("cdFonteRecurso").Value
            parEngrenagem.Data.FieldByName("cdAplicacao2").AsInteger = snapMovimento("cdAplicacao").Value
            snapMovimento.Close()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs the accounting engine for one retention movement that has already been written. The
    ''' commitment keys, date and immediate-consumption flag are reloaded from that Movimento row,
    ''' then value, accounts, event, control number, system and classification are set, and Executar
    ''' is called. Callers pass 2 as parTipoEmpenho for extras and 1 otherwise; only 2 sets a debit
    ''' account. Returns False if the movement query, the ES source step or Executar fails, with any
    ''' engine message in parMensagem.
    ''' </summary>
    Public Function fugChamaEngrenagemLiquidacao(ByVal parEvento As enumEngrenagem, _
                                                 ByVal parNrSequencia As Integer, _
                                                 ByVal parCdUG As Short, _
                                                 ByVal parvlMovimento As Decimal, _
                                                 ByVal parContaElementoComum As Integer, _
                                                 ByVal parControleFatoContabil As String, _
                                                 ByVal paridSistema As Short, _
                                                 ByVal paridNaoConsisteInversaoSaldo As Short, _
                                                 ByVal parTipoEmpenho As Short, _
                                                 ByVal parnrSequenciaPagamento As Integer, _
                                                 ByVal parCdContaDoctoExtra As Integer, _
                                                 ByVal paridClassificacao As Integer, _
                                                 ByRef parMensagem As String, _
                                                 ByVal parExecutaIntegracao As Boolean) As Boolean
        Dim objEngrenagem As New clsEngrenagemContabil
        Dim snapMovimento As DAORecordset = Nothing
        Dim strSQL As String = "SELECT cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubEmpenho, idEmpenho, dtMovimento, idDespesaConsumoImediato "
        strSQL &= "  FROM Movimento"
        ' The movement must already exist under this sequence and unit, since every commitment
        ' field of the engine comes from this row rather than from the caller.
        strSQL &= " WHERE nrSequencia = " & parNrSequencia & " And cdUnidadeGestora = " & parCdUG

        If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, snapMovimento) Then
            Return False
        End If

        objEngrenagem.InicializaContainer()
        objEngrenagem.Evento = parEvento
        ' Commitment fields are loaded from the stored movement, so the engine works on the
        ' ledger's values even if the caller holds different ones.
        objEngrenagem.CarregaCamposEmpenho(snapMovimento("cdUnidadeGestora").Value, snapMovimento("dtAnoEmissao").Value, snapMovimento("nrEmpenho").Value, snapMovimento("nrSequenciaSubEmpenho").Value, snapMovimento("idEmpenho").Value)
        objEngrenagem.Data.FieldByName("dtMovimento").AsDate = snapMovimento("dtMovimento").Value
        objEngrenagem.Data.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        ' nrSequenciaSistema points the engine at the retention movement itself.
        objEngrenagem.Data.FieldByName("nrSequenciaSistema").AsInteger = parNrSequencia
        If parTipoEmpenho = 2 Then
            ' The debit account is set only for argument 2. Both callers pass 2 only for extras,
            ' with the EmpenhoExtra account; for other types the engine is left to fill the debit
            ' side itself.
            objEngrenagem.Data.FieldByName("cdContaContabilDebito").AsInteger = parCdContaDoctoExtra
        End If
        objEngrenagem.Data.FieldByName("cdContaContabilCredito").AsInteger = parContaElementoComum
        objEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = parEvento
        objEngrenagem.Data.FieldByName("nrControleFatoContabil").AsString = parControleFatoContabil
        objEngrenagem.Data.FieldByName("idDespesaConsumoImediato").AsInteger = snapMovimento("idDespesaConsumoImediato").Value
        objEngrenagem.Data.FieldByName("idSistema").AsInteger = paridSistema
        objEngrenagem.Data.FieldByName("idNaoConsisteInversaoSaldo").AsInteger = paridNaoConsisteInversaoSaldo
        ' A classification of 0, meaning none was found, leaves the field unset.
        If paridClassificacao > 0 Then
            objEngrenagem.Data.FieldByName("idClassificacao").AsInteger = paridClassificacao
        End If
        ' The surplus flag is derived from the credit account just written, so it must be computed
        ' after cdContaContabilCredito is set.
        objEngrenagem.Data.FieldByName("idSuperavitFinanceiroRetencao").AsString = objEngrenagem.funGetIdSuperavitFinanceiro(objEngrenagem.Data.FieldByName("cdContaContabilCredito").AsInteger, "")

        ' The ES step runs before snapMovimento is closed because it reads the unit and idEmpenho
        ' from that row.
        If Not funPreencherFonteBancoPagtoRetencaoExtra(snapMovimento("cdUnidadeGestora").Value, parnrSequenciaPagamento, snapMovimento("idEmpenho").Value, parEvento, objEngrenagem) Then
            snapMovimento.Close()
            Return False
        End If
        snapMovimento.Close()

        ' Whether integration runs is up to the caller: the reversal passes False and the payment
        ' passes True.
        If Not objEngrenagem.Executar(parMensagem, parExecutaIntegracao, False, "", Nothing) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Pays the open retentions (idLancamento 1) of a commitment. After checking the parameters and
    ''' reading the commitment, it decides whether the retentions are already tied to this
    ''' liquidation and selects the matching rows. For each row it writes a payment movement (type
    ''' 445 or 453 for idConta 1, otherwise 472; system history 455) linked to the payment sequence,
    ''' runs the engine, and adds the value to the expense, secondary expense and supplier balances.
    ''' It then marks the rows idLancamento 2 with the payment sequence, and where needed stamps the
    ''' liquidation.
    ''' </summary>
    Public Function funRetencaoPagar(ByVal parCdUG As Integer, _
                                     ByVal parAnoEmissao As Short, _
                                     ByVal parnrEmpenho As String, _
                                     ByVal parnrSubEmpenho As Short, _
                                     ByVal parTipoEmpenho As Short, _
                                     ByVal pardtMovimento As Date, _
                                     ByVal parcdArtigoCaixa As String, _
                                     ByVal paridFundamentoLegal As Short, _
                                     ByVal parcdEmenta As Short, _
                                     ByVal parnrFundamentoLegal As String, _
                                     ByVal parCdBanco As Short, _
                                     ByVal parcdAgencia As String, _
                                     ByVal parcdContaCorrente As String, _
                                     ByVal parnrSequenciaLiquidacao As Integer, _
                                     ByVal parnrSequenciaPagamento As Integer, _
                                     ByVal parTipoDocumentoPagamento As Short, _
                                     ByVal parNrDocumento As Integer, _
                                     ByVal parNrOP As Integer, _
                                     Optional ByVal paridSistema As Short = 1, _
                                     Optional ByVal paridNaoConsisteInversaoSaldo As Short = 0, _
                                     Optional ByVal parFonteDoctoExtra As SULibrary.clsContainer = Nothing) As Boolean
        Dim snapERetencao As DAORecordset
        Dim SnapRaux As DAORecordset
        Dim SnapReceita As DAORecordset
        Dim intcdObjetoDespesa As Integer
        Dim shtMesEmpenho As Short
        Dim shtcdUnidadeGestora As Short
        Dim CdDespesaSecundaria As Integer
        Dim CdDespesa As Integer
        Dim cdFornecedor As Integer
        Dim idClassificacao As Integer
        Dim cdRestosProcessados As Integer
        Dim nrSeqComplemento As Integer
        Dim lngMovimento As Integer
        Dim strMensagem As String
        Dim bProcessa_Lancamento As Boolean

        'Testa se o tipo do doc. pagamento diferente de zero
        If Val(parTipoDocumentoPagamento) <> 0 And Val(parNrDocumento) = 0 Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse dos parâmetros do número de documento para pagamento da retenção!"
            funRetencaoPagar = False
            Call sugRollback()
            Exit Function
        End If

        'Teste para verificar o repasse do parâmetro
        If (parTipoEmpenho = 1 Or parTipoEmpenho = 2) And Val(parAnoEmissao) <> Year(VariaveisGlobais.glbDtMovimento) Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse dos parâmetros do tipo e ano do Empenho para pagamento da retenção!"
            funRetencaoPagar = False
            Call sugRollback()
            Exit Function
        End If

        If (parTipoEmpenho = 4 Or parTipoEmpenho = 5) And Val(parAnoEmissao) = Year(VariaveisGlobais.glbDtMovimento) Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse dos parâmetros do tipo e ano do Empenho para pagamento da retenção!"
            funRetencaoPagar = False
            Call sugRollback()
            Exit Function
        End If

        ' A liquidation sequence of 0 is allowed only when there is a sub-commitment. Sub 0 with
        ' liquidation 0 fails; sub 2 with liquidation 0 passes.
        If Val(parnrSequenciaLiquidacao) = 0 And parnrSubEmpenho = 0 Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse do parâmetro Seqüência de Liquidação para pagamento da retenção!"
            funRetencaoPagar = False
            Call sugRollback()
            Exit Function
        End If

        If Val(parnrSequenciaPagamento) = 0 Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse do parâmetro Seqüência de Pagamento para pagamento da retenção!"
            funRetencaoPagar = False
            Call sugRollback()
            Exit Function
        End If

        If Trim(parnrEmpenho) = "" Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse do parâmetro de número de empenho para pagamento da retenção!"
            funRetencaoPagar = False
            Call sugRollback()
            Exit Function
        End If

        If Val(parAnoEmissao) = 0 Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse do parâmetro de ano do empenho para pagamento da retenção!"
            funRetencaoPagar = False
            Call sugRollback()
            Exit Function
        End If


        ' Extras need the source-document container, which is split per retention by
        ' fugPreencheCampoFonteDoctoExtra_Retencao with parEstorno False.
        If parTipoEmpenho = 3 And parFonteDoctoExtra Is Nothing Then
            SULibrary.modSULIB.glbRetorno = "Erro no repasse do parâmetro com os dados da RetencaoFonteDocExtra para pagamento da retenção."
            funRetencaoPagar = False
            Call sugRollback()
            Exit Function
        End If

        parNrOP = Val(parNrOP)
        ' The generic message is set only after the parameter checks, which leave their own
        ' specific messages.
        SULibrary.modSULIB.glbRetorno = "Erro na função 'funRetencaoPagar'!"
        funRetencaoPagar = False

        'Completando o campo nrEmpenho com zeros à esquerda
        parnrEmpenho = VB6Methods.String6(6 - VB6Methods.Len6(Trim(parnrEmpenho)), "0") & Trim(parnrEmpenho)


        ' Same commitment read as in the reversal. Types 1, 2, 4 and 5 use Empenho; type 3 uses
        ' EmpenhoExtra, whose account goes into cdRestosProcessados.
        If parTipoEmpenho <> 3 Then
            'Obtendo os dados do Empenho
            SULibrary.modSULIB.glbSQL = "Select * From Empenho Where dtAnoEmissao = " & parAnoEmissao
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, SnapRaux) Then Exit Function
            If SnapRaux.EOF Then
                SULibrary.modSULIB.glbRetorno = "Erro na leitura da tabela Empenho nas retenções!"
                SnapRaux.Close()
                Call sugRollback()
                Exit Function
            Else
                cdFornecedor = SnapRaux("cdFornecedor").Value
                CdDespesa = SnapRaux("cdDespesa").Value
                intcdObjetoDespesa = SnapRaux("cdObjetoDespesa").Value
                shtMesEmpenho = Month(SnapRaux("dtEmissaoEmpenho").Value)
                shtcdUnidadeGestora = SnapRaux("cdUnidadeFinanceira").Value
                CdDespesaSecundaria = SnapRaux("cdDespesaSecundaria").Value
                cdRestosProcessados = SnapRaux("cdRestosProcessados").Value
            End If
        Else
            'Obtendo os dados da EmpenhoExtra
            SULibrary.modSULIB.glbSQL = "Select * From EmpenhoExtra Where dtAnoEmissao = " & Val(parAnoEmissao)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, SnapRaux) Then
                Exit Function
            Else
                If SnapRaux.EOF Then
                    SULibrary.modSULIB.glbRetorno = "Erro na leitura da tabela Empenho de Restos nas retenções!"
                    SnapRaux.Close()
                    Call sugRollback()
                    Exit Function
                Else
                    cdFornecedor = SnapRaux("cdFornecedor").Value
                    cdRestosProcessados = SnapRaux("cdContaContabil").Value
                    shtMesEmpenho = Month(SnapRaux("dtEmissaoEmpenho").Value)
                End If
            End If
        End If
        SnapRaux.Close()

        ' The nature-of-expense lookup reads through glbSnapShot and must close it. Only types 1
        ' and 2 run it.
        If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
            If CdDespesaSecundaria = 0 Then
                SULibrary.modSULIB.glbSQL = "SELECT TOP 1 replace(" & glbPrefixoPPA & "PPA.dbo.funRetornacdnaturezaDespesa(idNaturezaDespesa), '.', '') as cdNaturezaDespesa From Despesa Where cdDespesa = " & CdDespesa
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
                If Not glbSnapShot.EOF Then
                    Dim cdNaturezaDespesa = glbSnapShot("cdNaturezaDespesa").Value
                End If
                glbSnapShot.Close()
            Else
                SULibrary.modSULIB.glbSQL = "SELECT TOP 1 replace(" & glbPrefixoPPA & "PPA.dbo.funRetornacdnaturezaDespesa(idNaturezaDespesa), '.', '') as cdNaturezaDespesa From DespesaSecundaria Where cdDespesaSecundaria = " & CdDespesaSecundaria
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
                If Not glbSnapShot.EOF Then
                    Dim cdNaturezaDespesa = glbSnapShot("cdNaturezaDespesa").Value
                End If
                glbSnapShot.Close()
            End If
        End If

        ' bLancamentoLiquidacao becomes True when open rows of a non-extra commitment already
        ' carry this liquidation sequence. That decides both the main select and how rows are
        ' stamped at the end.
        Dim bLancamentoLiquidacao As Boolean = False

        If parTipoEmpenho <> 3 Then
            'Seleciona os dados da tabela RetencaoEmpenho paraliquidar o pagamento
            SULibrary.modSULIB.glbSQL = "Select * From RetencaoEmpenho "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where dtAnoEmissao = " & parAnoEmissao
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrSequenciaSubempenho = " & Val(parnrSubEmpenho)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            If parTipoEmpenho = 3 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 2"
            Else
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 1"
            End If
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idLancamento = 1"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaLiquidacao = " & Val(parnrSequenciaLiquidacao)
            If parNrOP <> 0 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrOrdemPagto = " & Val(parNrOP)
            End If

            ' This query only tests for existence: its row set is closed whether rows were found
            ' or not.
            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapERetencao) Then Exit Function

            If snapERetencao.EOF Then
                snapERetencao.Close()
            Else
                bLancamentoLiquidacao = True
                snapERetencao.Close()
            End If
        End If


        'Seleciona os dados da tabela RetencaoEmpenho paraliquidar o pagamento
        SULibrary.modSULIB.glbSQL = "Select * From RetencaoEmpenho "
        ' When rows are tied to the liquidation, only those are paid. Otherwise non-extra
        ' commitments pay only rows with liquidation 0, and extras pay all their open rows. For
        ' example, with liquidation 57 and two rows tagged 57, just those two are selected; with
        ' none tagged, the rows tagged 0 are selected.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where dtAnoEmissao = " & parAnoEmissao
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrSequenciaSubempenho = " & Val(parnrSubEmpenho)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        If parTipoEmpenho = 3 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 2"
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 1"
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idLancamento = 1"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
        If bLancamentoLiquidacao Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaLiquidacao = " & Val(parnrSequenciaLiquidacao)
        Else
            'sc.38049 - verificar a nrOP anterior(pagamento) estava feito de tal forma a ocasionar -
            'saldo fornecedor (idEmpenho 1) de valor negativo no exercicio de 2017.
            If parTipoEmpenho <> 3 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaLiquidacao = 0"
            End If
        End If

        If parNrOP <> 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrOrdemPagto = " & Val(parNrOP)
        End If

        If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapERetencao) Then Exit Function

        ' One movement object serves every row, and each iteration resets nrSequencia to 0 so that
        ' no row starts from the previous row's number.
        Dim objMovimento2 As clsMovimento
        objMovimento2 = New clsMovimento
        objMovimento2.InicializaContainer()
        Do While Not snapERetencao.EOF
            nrSeqComplemento = 0
            'Obtém o nrSequenciaComplemento (da tabela RetencaoEmpenho)
            Dim objComplemento1 As New objComplementoHistorico
            objComplemento1.cdUnidadeGestora = Val(parCdUG)
            objComplemento1.nrComplHistorico = 0
            objComplemento1.dsComplHistorico = snapERetencao("dsComplHistorico").Value
            ' A complement failure ends the function with the generic message still in glbRetorno.
            If Not objComplemento1.funAtualizaRegistro_ComplementoHistorico(pardtMovimento) Then
                snapERetencao.Close()
                Exit Function
            End If
            nrSeqComplemento = objComplemento1.nrComplHistorico
            objComplemento1 = Nothing

            Dim intcdReceita As Integer = 0
            Dim intidFuncao As Integer = 0
            ' Source of funds and application come from Receita only for idConta 2 when both
            ' glbUsaAudesp and glbUsaVencimento are on; otherwise both are 0.
            If glbUsaAudesp And glbUsaVencimento And snapERetencao("idConta").Value = 2 Then
                SULibrary.modSULIB.glbSQL = "Select cdAplicacao, cdFonteRecurso From Receita"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where cdReceita = " & snapERetencao("cdConta").Value
                If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, SnapReceita) Then
                    snapERetencao.Close()
                    Exit Function
                End If
                If Not SnapReceita.EOF Then
                    intcdReceita = SnapReceita("cdAplicacao").Value
                    intidFuncao = SnapReceita("cdFonteRecurso").Value
                End If
                SnapReceita.Close()
            End If
            objMovimento2.Data("nrSequencia").AsInteger = 0
            objMovimento2.Data("dtMovimento").AsDate = pardtMovimento
            ' idEmpenho is 1 for types 1, 2, 4 and 5, and 2 for extras. Only types 1 and 2 carry
            ' cdDespesa.
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                objMovimento2.Data("cdDespesa").AsInteger = CdDespesa
                objMovimento2.Data("idEmpenho").AsInteger = 1
            ElseIf parTipoEmpenho = 3 Then
                objMovimento2.Data("idEmpenho").AsInteger = 2
            ElseIf parTipoEmpenho = 4 Or parTipoEmpenho = 5 Then
                objMovimento2.Data("idEmpenho").AsInteger = 1
            End If
            ' Revenue code is the retention account for idConta 2 and explicitly 0 otherwise, so a
            ' value from an earlier row cannot carry over.
            objMovimento2.Data("cdReceita").AsInteger = If(snapERetencao("idConta").Value = 2, snapERetencao("cdConta").Value, 0)
            objMovimento2.Data("cdUnidadeFinanceira").AsInteger = shtcdUnidadeGestora
            objMovimento2.Data("cdDespesaSecundaria").AsInteger = CdDespesaSecundaria
            objMovimento2.Data("dtAnoEmissao").AsInteger = parAnoEmissao
            objMovimento2.Data("nrEmpenho").AsString = parnrEmpenho
            objMovimento2.Data("nrSequenciaSubEmpenho").AsInteger = Val(parnrSubEmpenho)
            objMovimento2.Data("cdFornecedor").AsInteger = cdFornecedor
            ' The type defaults to 472. idConta 1 overrides it with 445 for types 1 and 2 or 453
            ' for the others. For example, a type 5 row with idConta 1 gets 453, and one with
            ' idConta 2 keeps 472.
            objMovimento2.Data("cdTipoMovimento").AsInteger = 472
            If snapERetencao("idConta").Value = 1 Then
                objMovimento2.Data("cdTipoMovimento").AsInteger = If(parTipoEmpenho = 1 Or parTipoEmpenho = 2, 445, 453)
            End If

            Dim cdTipoMovimento As Integer = objMovimento2.Data("cdTipoMovimento").AsInteger

            ' The row's own standard history is used when it is positive; otherwise the movement
            ' type number is used as the history code.
            objMovimento2.Data("cdHistoricoPadrao").AsInteger = If(snapERetencao("cdHistoricoPadrao").Value > 0, snapERetencao("cdHistoricoPadrao").Value, cdTipoMovimento)
            objMovimento2.Data("vlMovimento").AsCurrency = snapERetencao("vlRetencao").Value
            objMovimento2.Data("nrComplHistorico").AsInteger = nrSeqComplemento
            objMovimento2.Data("dtMesEmissaoEmpenho").AsInteger = shtMesEmpenho
            objMovimento2.Data("idDocumentoPagto").AsInteger = parTipoDocumentoPagamento
            objMovimento2.Data("nrDocumentoPagto").AsCurrency = parNrDocumento
            objMovimento2.Data("nrArtigoCaixa").AsInteger = Val(parcdArtigoCaixa)
            objMovimento2.Data("cdObjetoDespesa").AsInteger = intcdObjetoDespesa
            objMovimento2.Data("idFundamentoLegal").AsInteger = paridFundamentoLegal
            objMovimento2.Data("nrFundamentoLegal").AsString = parnrFundamentoLegal
            objMovimento2.Data("cdBanco").AsInteger = parCdBanco
            objMovimento2.Data("cdAgencia").AsString = parcdAgencia
            objMovimento2.Data("cdContaCorrente").AsString = parcdContaCorrente
            objMovimento2.Data("cdEmenta").AsInteger = parcdEmenta
            objMovimento2.Data("cdUnidadeGestora").AsInteger = Val(parCdUG)
            ' The payment sequence is stored as nrSequenciaSistema, together with system history
            ' 455. Those are the fields the reversal's prior-year lookup and the rateio queries
            ' use to find these movements again.
            objMovimento2.Data("nrSequenciaSistema").AsInteger = parnrSequenciaPagamento
            objMovimento2.Data("cdFonteRecurso").AsInteger = intidFuncao
            objMovimento2.Data("cdAplicacao").AsInteger = intcdReceita
            objMovimento2.Data("cdHistoricoSistema").AsInteger = 455
            objMovimento2.Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
            objMovimento2.Data("cdRetencao").AsInteger = snapERetencao("cdRetencao").Value
            objMovimento2.Data("idSistema").AsInteger = paridSistema
            ' The control number starts empty. The value read back after Executar is what gets
            ' passed to the engine.
            objMovimento2.Data("nrControleFatoContabil").AsString = ""

            'OUTROS DADOS
            objMovimento2.Data("idFatoContabil").AsInteger = enumEngrenagem.enuEngrenagemRetencaoPagamentoAExtra

            ' A write failure releases the object and returns False with the generic message.
            If Not objMovimento2.Executar() Then
                objMovimento2 = Nothing
                Exit Function
            End If
            ' lngMovimento keeps the new movement's number for the engine call.
            lngMovimento = objMovimento2.Data("nrSequencia").AsInteger

            'Pegar a classificação da retenção (Se tiver como fazer isso juntamente com a consulta do saldo do banco de projetos, deixei como faço a consulta ao ppa)
            SULibrary.modSULIB.glbSQL = "SELECT idClassificacao "
            ' The classification here comes from the plan database's PPARetencao row for the
            ' retention unit (from funRetornacdUGRetencao), taking the latest vigência not after
            ' the movement date. With vigências starting in January and July and a movement in
            ' March, the January row is used. No row gives 0.
            SULibrary.modSULIB.glbSQL &= "   FROM PPARetencao "
            SULibrary.modSULIB.glbSQL &= "  WHERE cdretencao = " & If(IsNull(snapERetencao("cdRetencao").Value), 0, snapERetencao("cdRetencao").Value)
            SULibrary.modSULIB.glbSQL &= "    AND cdUnidadeGestora = dbo.funRetornacdUGRetencao(" & Val(parCdUG) & "," & glbExercicio & ") "
            SULibrary.modSULIB.glbSQL &= "    AND dtVigencia = (SELECT MAX(Vigencia.dtVigencia) "
            SULibrary.modSULIB.glbSQL &= "                        FROM PPARETENCAO Vigencia "
            SULibrary.modSULIB.glbSQL &= "                       WHERE Vigencia.dtVigencia <= " & supRetornaDataSQL(pardtMovimento)
            SULibrary.modSULIB.glbSQL &= "                         AND Vigencia.cdUnidadeGestora = PPARetencao.cdUnidadeGestora"
            SULibrary.modSULIB.glbSQL &= "                         AND Vigencia.cdRetencao = PPARetencao.cdRetencao)"
            If Not supCreateRecordset(glbSQL, 2048, glbDataBasePA, glbDataBasePAODBC, dbOpenDynaset, glbPlataforma, SnapRaux) Then
                SnapRaux.Close()
                Exit Function
            End If
            If Not SnapRaux.EOF Then
                idClassificacao = SnapRaux("idClassificacao").Value
            Else
                idClassificacao = 0
            End If
            SnapRaux.Close()

            'Grava informações no ambiente do documento extra, caso o empenho seja 3-Extra
            If parTipoEmpenho = 3 Then
                ' For extras, the paid value is spread across the source rows with parEstorno
                ' False, which stamps idTipoLancamento 1.
                If Not fugPreencheCampoFonteDoctoExtra_Retencao(parFonteDoctoExtra, objMovimento2.Data("vlMovimento").AsCurrency, objMovimento2.Data("dtAnoEmissao").AsInteger, objMovimento2.Data("nrEmpenho").AsString, objMovimento2.Data("nrSequencia").AsInteger, objMovimento2.Data("nrSequenciaSistema").AsInteger, False) Then
                    SULibrary.modSULIB.supSMsgBox("Erro ao gravar informações da retenção do documento extra.", MsgBoxStyle.Critical)
                    Exit Function
                End If
            End If

            ' The engine runs with the retention-payment event, which is the event that enables
            ' the ES source copy for extras, and with integration on. Its message is copied to
            ' glbRetorno on failure.
            If Not fugChamaEngrenagemLiquidacao(enumEngrenagem.enuEngrenagemRetencaoPagamentoAExtra, lngMovimento, Val(parCdUG), snapERetencao("vlRetencao").Value, snapERetencao("cdConta").Value, objMovimento2.Data("nrControleFatoContabil").AsString, paridSistema, paridNaoConsisteInversaoSaldo, If(parTipoEmpenho = 3, 2, 1), parnrSequenciaPagamento, If(parTipoEmpenho = 3, cdRestosProcessados, 0), idClassificacao, strMensagem, True) Then
                SULibrary.modSULIB.glbRetorno = strMensagem
                Exit Function
            End If

            'ATUALIZA SALDO DA DESPESA
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                Dim objSaldoDespesa As New objSaldoDespesa
                objSaldoDespesa.cdUnidadeGestora = Val(parCdUG)
                objSaldoDespesa.cdDespesa = Val(CdDespesa)
                objSaldoDespesa.dtMesMovimento = Month(pardtMovimento)
                ' Payment adds the positive retention value, the mirror of the reversal's negated
                ' amount.
                objSaldoDespesa.vlPago = snapERetencao("vlRetencao").Value
                If Not objSaldoDespesa.funAtualizaRegistro_SaldoDespesa(mdiPrincipal.ActiveForm.Caption, pardtMovimento) Then
                    snapERetencao.Close()
                    SULibrary.modSULIB.glbRetorno = ""
                    Exit Function
                End If
            End If

            If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria And CdDespesaSecundaria <> 0 Then
                Dim objSaldoDespesa2 As New objSaldoDespesa
                objSaldoDespesa2.cdUnidadeGestora = Val(parCdUG)
                objSaldoDespesa2.cdDespesa = Val(CdDespesaSecundaria)
                objSaldoDespesa2.dtMesMovimento = Month(pardtMovimento)
                objSaldoDespesa2.vlPago = snapERetencao("vlRetencao").Value
                If Not objSaldoDespesa2.funAtualizaRegistro_SaldoDespesa(mdiPrincipal.ActiveForm.Caption, pardtMovimento) Then
                    snapERetencao.Close()
                    SULibrary.modSULIB.glbRetorno = ""
                    Exit Function
                End If
            End If

            ' The supplier's paid balance goes to vlPago for types 1 and 2 and to vlPagoExtra for
            ' every other type.
            Dim objSaldoFornecedor As New objSaldoFornecedor
            objSaldoFornecedor.cdUnidadeGestora = Val(parCdUG)
            objSaldoFornecedor.cdFornecedor = Val(cdFornecedor)
            objSaldoFornecedor.dtMesMovimento = Month(pardtMovimento)
            If parTipoEmpenho = 1 Or parTipoEmpenho = 2 Then
                objSaldoFornecedor.vlPago = snapERetencao("vlRetencao").Value
            Else
                objSaldoFornecedor.vlPagoExtra = snapERetencao("vlRetencao").Value
            End If
            ' On a supplier balance failure the current form is cleared through supLimpaForm and
            ' the message is emptied.
            If Not objSaldoFornecedor.funAtualizaRegistro_SaldoFornecedor(pardtMovimento, "Pagamento de retenções") Then
                supLimpaForm(Nothing)
                SULibrary.modSULIB.glbRetorno = ""
                Exit Function
            End If

            objSaldoFornecedor = Nothing
            snapERetencao.MoveNext()
        Loop
        snapERetencao.Close()
        objMovimento2 = Nothing

        ' Non-extra commitments first mark the rows tied to this liquidation with idLancamento 2
        ' and the payment sequence, and return True as soon as any row was marked. When the
        ' earlier probe found no such rows, this select finds none either, and control falls
        ' through to the general marking below.
        If parTipoEmpenho <> 3 Then
            bProcessa_Lancamento = False
            'Queimar o campo da RetencaoEmpenho. (idLancamento = 2)
            SULibrary.modSULIB.glbSQL = "Select * From RetencaoEmpenho"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where dtAnoEmissao = " & parAnoEmissao
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrSequenciaSubempenho = " & Val(parnrSubEmpenho)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 1"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idLancamento = 1"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
            If parNrOP <> 0 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrOrdemPagto = " & Val(parNrOP)
            End If
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaLiquidacao = " & parnrSequenciaLiquidacao

            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapERetencao) Then Exit Function
            Do While Not snapERetencao.EOF
                bProcessa_Lancamento = True
                SULibrary.modSULIB.glbSQL = "UPDATE RetencaoEmpenho SET"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " idLancamento = 2"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", nrSequenciaPagamento = " & parnrSequenciaPagamento
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE nrOrdemPagto = " & snapERetencao("nrOrdemPagto").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtAnoEmissao = " & snapERetencao("dtAnoEmissao").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = " & funSQLAjustaString(snapERetencao("nrEmpenho").Value)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaSubempenho = " & snapERetencao("nrSequenciaSubEmpenho").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idEmpenho = " & snapERetencao("idEmpenho").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idConta = " & snapERetencao("idConta").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdConta = " & snapERetencao("cdConta").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & snapERetencao("cdUnidadeGestora").Value
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaLiquidacao = " & parnrSequenciaLiquidacao
                If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                    snapERetencao.Close()
                    Exit Function
                End If
                snapERetencao.MoveNext()
            Loop
            snapERetencao.Close()

            If bProcessa_Lancamento Then
                funRetencaoPagar = True
                SULibrary.modSULIB.glbRetorno = ""
                Exit Function
            End If
        End If
        ' General marking for extras and untied rows: open rows of the commitment, optionally one
        ' order. It re-reads the rows after the loop, so it works from the state left by the
        ' payment loop.
        SULibrary.modSULIB.glbSQL = "Select * From RetencaoEmpenho"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where dtAnoEmissao = " & parAnoEmissao
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrSequenciaSubempenho = " & Val(parnrSubEmpenho)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        If parTipoEmpenho = 3 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 2"
        Else
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idEmpenho = 1"
        End If
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " And idLancamento = 1"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(parCdUG)
        If parNrOP <> 0 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrOrdemPagto = " & Val(parNrOP)
        End If
        If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapERetencao) Then Exit Function


        Do While Not snapERetencao.EOF
            SULibrary.modSULIB.glbSQL = "UPDATE RetencaoEmpenho SET"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " idLancamento = 2"
            ' Rows not yet tied to a liquidation receive the current liquidation sequence together
            ' with the payment sequence.
            If Not bLancamentoLiquidacao Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " , nrSequenciaLiquidacao = " & parnrSequenciaLiquidacao
            End If
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", nrSequenciaPagamento = " & parnrSequenciaPagamento
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE nrOrdemPagto = " & snapERetencao("nrOrdemPagto").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtAnoEmissao = " & snapERetencao("dtAnoEmissao").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = " & funSQLAjustaString(snapERetencao("nrEmpenho").Value)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaSubempenho = " & snapERetencao("nrSequenciaSubEmpenho").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idEmpenho = " & snapERetencao("idEmpenho").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idConta = " & snapERetencao("idConta").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdConta = " & snapERetencao("cdConta").Value
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & snapERetencao("cdUnidadeGestora").Value
            ' The liquidation filter applies when retentions are set up to be appropriated at
            ' liquidation, or when rows were already tied to it. Untied non-extra rows are limited
            ' to those still at liquidation 0.
            If glbidApropriacaoRetencao = enuidApropriacaoRetencao.enuApropriacaoRetencaoLiquidacao Or bLancamentoLiquidacao Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaLiquidacao = " & parnrSequenciaLiquidacao
            End If
            If Not bLancamentoLiquidacao And parTipoEmpenho <> 3 Then
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaLiquidacao = 0"
            End If
            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenSnapshot, glbPlataforma) Then
                snapERetencao.Close()
                Exit Function
            End If
            snapERetencao.MoveNext()
        Loop
        snapERetencao.Close()

        SULibrary.modSULIB.glbRetorno = ""
        funRetencaoPagar = True

    End Function

    ''' <summary>
    ''' Adds debit and credit amounts to the prior-exercise financial availability balance. The key
    ''' is unit, account, source of funds, application id and month: the row is inserted when
    ''' missing, and its values are added to when it exists. The databases default to the movement
    ''' connections. Any error, including a failed query, shows the translated error and returns
    ''' False.
    ''' </summary>
    Public Function funGravaSaldoDispFinExercAnterior(ByVal parCdUnidadeGestora As Short, _
                                                      ByVal parcdContaContabil As Integer, _
                                                      ByVal parCdFonteRecurso As Integer, _
                                                      ByVal parcdAplicacao As Integer, _
                                                      ByVal parDtMesMovimento As Short, _
                                                      ByVal parvlDebito As Decimal, _
                                                      ByVal parvlCredito As Decimal, _
                                                      Optional ByVal parDataBase As VBLibrary.DAODatabase = Nothing, _
                                                      Optional ByVal parDatabaseODBC As VBLibrary.DAODatabase = Nothing) As Boolean
        ' Função que grava o saldodisp do exercicio Anterior
        Dim snapSaldoDispFinExercAnterior As DAORecordset
        On Error GoTo trata_erro

        funGravaSaldoDispFinExercAnterior = False
        If parDataBase Is Nothing Then
            parDataBase = glbDatabaseMvto
        End If
        If parDatabaseODBC Is Nothing Then
            parDatabaseODBC = glbDatabaseMvtoODBC
        End If


        ' Source codes below 90 are shifted by 90, so 1 is stored as 91 and 95 stays 95. The same
        ' shifted value is used for the lookup, the insert and the update.
        If parCdFonteRecurso < 90 Then
            parCdFonteRecurso = parCdFonteRecurso + 90
        End If

        glbSQL = "SELECT CdUnidadeGestora FROM SaldoDispFinExercAnterior "
        glbSQL = glbSQL & " WHERE CdUnidadeGestora = " & parCdUnidadeGestora
        glbSQL = glbSQL & " AND cdContaContabil = " & parcdContaContabil
        glbSQL = glbSQL & " AND cdFonteRecurso = " & parCdFonteRecurso
        ' The application code is converted to its id for glbExercicio by a plan-database
        ' function, both in the probe and in the write, so they match the same row.
        glbSQL = glbSQL & " AND cdAplicacao = " & glbPrefixoPPA & "ppa.dbo.funretornaidcdaplicacao(" & parcdAplicacao & ", " & glbExercicio & ") "
        glbSQL = glbSQL & " AND dtMesMovimento = " & parDtMesMovimento

        ' The probe only decides between INSERT and UPDATE; both statements are built in glbSQL
        ' and run after the probe is closed.
        If Not supCreateRecordset(glbSQL, 0, parDataBase, parDatabaseODBC, dbOpenDynaset, glbPlataforma, snapSaldoDispFinExercAnterior) Then GoTo trata_erro

        If snapSaldoDispFinExercAnterior.EOF Then

            glbSQL = " INSERT INTO SaldoDispFinExercAnterior ("
            glbSQL = glbSQL & "CdUnidadeGestora"
            glbSQL = glbSQL & " , cdContaContabil"
            glbSQL = glbSQL & " , cdFonteRecurso"
            glbSQL = glbSQL & " , cdAplicacao"
            glbSQL = glbSQL & " , dtMesMovimento"
            glbSQL = glbSQL & " , vlDebito"
            glbSQL = glbSQL & " , vlCredito"
            glbSQL = glbSQL & ")VALUES("
            glbSQL = glbSQL & " " & parCdUnidadeGestora
            glbSQL = glbSQL & " , " & parcdContaContabil
            glbSQL = glbSQL & " , " & parCdFonteRecurso
            glbSQL = glbSQL & " , " & glbPrefixoPPA & "ppa.dbo.funretornaidcdaplicacao(" & parcdAplicacao & ", " & glbExercicio & ") "
            glbSQL = glbSQL & " , " & parDtMesMovimento
            ' Amounts are converted by supConverteNumeroFormatoAmericano before being placed in
            ' the SQL text.
            glbSQL = glbSQL & " , " & supConverteNumeroFormatoAmericano(parvlDebito)
            glbSQL = glbSQL & " , " & supConverteNumeroFormatoAmericano(parvlCredito)
            glbSQL = glbSQL & ")"
        Else
            glbSQL = " UPDATE SaldoDispFinExercAnterior SET "
            ' The update adds to the stored totals: an existing debit of 100.00 plus 25.00 becomes
            ' 125.00.
            glbSQL = glbSQL & " vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(parvlDebito)
            glbSQL = glbSQL & " , vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(parvlCredito)
            glbSQL = glbSQL & " WHERE CdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL = glbSQL & " AND cdContaContabil = " & parcdContaContabil
            glbSQL = glbSQL & " AND cdFonteRecurso = " & parCdFonteRecurso
            glbSQL = glbSQL & " AND cdAplicacao = " & glbPrefixoPPA & "ppa.dbo.funretornaidcdaplicacao(" & parcdAplicacao & ", " & glbExercicio & ") "
            glbSQL = glbSQL & " AND dtMesMovimento = " & parDtMesMovimento
        End If
        snapSaldoDispFinExercAnterior.Close()

        ' The INSERT or UPDATE runs in snapshot mode through the same helper used for reads.
        If Not supCreateRecordset(glbSQL, 0, parDataBase, parDatabaseODBC, dbOpenSnapshot, glbPlataforma) Then GoTo trata_erro

        funGravaSaldoDispFinExercAnterior = True
        Exit Function

trata_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Writes a financial reserve movement (parTpEvento 1, type 465) or its reversal (any other
    ''' value, type 464) on event group 73, class 1, event 1 or 2. The contra account comes from
    ''' LancamentoEvento. A reversal, or a call with parVerificaLancamento, first looks for the
    ''' latest reserve for the account and document number. A verification that finds none returns
    ''' True without writing anything, and a zero value also returns True without writing.
    ''' </summary>
    Public Function fugEventoReservaFinanceira(ByVal parTpEvento As Short, _
                                               ByVal parCdUG As Short, _
                                               ByVal pardtMovimento As Date, _
                                               ByVal parcdContaContabil As Integer, _
                                               ByVal parnrDocumentoPagto As Integer, _
                                               ByVal parVlEvento As Decimal, _
                                               ByVal parDsComplHistorico As String, _
                                               ByVal parVerificaLancamento As Boolean, _
                                               ByRef parMensagemErro As String, _
                                               ByVal parGravaDispendio As Boolean, _
                                               ByVal parGravaVinculoEstorno As Boolean) As Boolean
        'parTpEvento -> 1-Reserva, 2-Estorno, obs.: para o parâmetro parGravaVinculoEstorno, controlar se grava ou não o 
        'estorno.

        Dim intcdTipoMovimento As Short
        Dim lngnrSequencia As Integer
        Dim intcdComplHistorico As Integer
        Dim gbCriaComplemento As Boolean
        Dim cdContaDebito As Integer
        Dim snapMovimento As DAORecordset
        Dim lngnrSequenciaMovimentoEstorno As Integer
        Dim decVlMovimentoEstorno As Decimal

        fugEventoReservaFinanceira = False
        parMensagemErro = "Erro na função 'fugEventoReservaFinanceira'!"

        If parTpEvento = 1 Then
            intcdTipoMovimento = 465
        Else
            intcdTipoMovimento = 464
        End If

        gbCriaComplemento = True

        'OBS.: necessário pegar o nrseqmovimento anterior, do evento de reserva, para utilizar nos outros eventos 
        'relacionados a respectiva reserva.
        lngnrSequenciaMovimentoEstorno = 0
        ' The latest reserve movement is the first row in descending sequence order; its number is
        ' kept as the link for the reversal.
        If parTpEvento = 2 Or parVerificaLancamento Then
            glbSQL = "SELECT nrSequencia, vlMovimento FROM Movimento "
            glbSQL = glbSQL & "WHERE idDocumentoPagto = 2"
            glbSQL = glbSQL & " AND cdContaContabil = " & parcdContaContabil
            glbSQL = glbSQL & " AND nrDocumentoPagto = " & parnrDocumentoPagto
            glbSQL = glbSQL & " AND cdTipoMovimento = 465"
            glbSQL = glbSQL & " AND cdGrupoEvento = 73"
            glbSQL = glbSQL & " AND idClasseEvento = 1"
            glbSQL = glbSQL & " AND cdEvento = 1"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
            glbSQL = glbSQL & " ORDER BY nrSequencia DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snapMovimento) Then Exit Function
            If Not snapMovimento.EOF Then
                lngnrSequenciaMovimentoEstorno = snapMovimento("nrSequencia").Value
                decVlMovimentoEstorno = snapMovimento("vlMovimento").Value
            End If
            snapMovimento.Close()

            ' With verification on and no earlier reserve found, this is a successful no-op.
            If parVerificaLancamento And lngnrSequenciaMovimentoEstorno = 0 Then
                fugEventoReservaFinanceira = True
                parMensagemErro = ""
                Exit Function
            End If
        End If

        ' The link to the reserve survives only for reversals with parGravaVinculoEstorno True. A
        ' reserve, or a reversal with that flag off, writes nrSequenciaSistema 0.
        If parTpEvento = 1 Or (parTpEvento = 2 And Not parGravaVinculoEstorno) Then
            lngnrSequenciaMovimentoEstorno = 0
        End If

        Dim objComplemento1 As New objComplementoHistorico
        Dim objMovimento2 As clsMovimento
        objMovimento2 = New clsMovimento

        ' gbCriaComplemento is always True here, so only a nonzero value decides whether a
        ' movement is written.
        If parVlEvento <> 0 And gbCriaComplemento Then

            'Chama a rotina de cria o complemento
            If Trim(parDsComplHistorico) <> "" Then
                ' A blank history text skips the complement and leaves nrComplHistorico at 0.
                With objComplemento1
                    .cdUnidadeGestora = parCdUG
                    .nrComplHistorico = 0
                    .dsComplHistorico = parDsComplHistorico
                    If Not .funAtualizaRegistro_ComplementoHistorico(pardtMovimento) Then
                        objComplemento1 = Nothing
                        parMensagemErro = ""
                        Exit Function
                    End If
                    intcdComplHistorico = .nrComplHistorico
                End With
                objComplemento1 = Nothing
            End If

            cdContaDebito = 0
            ' The contra account comes from the event setup in the CP database. A reserve takes
            ' the debit side of event 1 and a reversal takes the credit side of event 2. Each side
            ' must be flagged 1, otherwise the function returns with a message pointing to the
            ' event setup screen. When no setup row exists the account stays 0.
            glbSQL = "SELECT idContaDebito, cdContaDebito, idContaCredito, cdContaCredito FROM LancamentoEvento "
            glbSQL = glbSQL & "WHERE cdGrupoEvento = 73"
            glbSQL = glbSQL & " AND idClasseEvento = 1"
            If parTpEvento = 1 Then
                glbSQL = glbSQL & " AND cdEvento = 1"
            Else
                glbSQL = glbSQL & " AND cdEvento = 2"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbOpenDynaset, glbPlataforma, snapMovimento) Then Exit Function
            If Not snapMovimento.EOF Then
                If parTpEvento = 1 Then
                    If snapMovimento("idContaDebito").Value <> 1 Then
                        parMensagemErro = "Não foi informada a conta analítica a débito para o evento 73.1.001 da reserva financeira." & vbCrLf & vbCrLf & "Utilize a opção 'CP\Arquivos\Cadastro\Tabelas Genéricas\Evento Contábil' para proceder o ajuste." & glbRetorno
                        snapMovimento.Close()
                        Exit Function
                    End If
                    cdContaDebito = snapMovimento("cdContaDebito").Value
                Else
                    If snapMovimento("idContaCredito").Value <> 1 Then
                        parMensagemErro = "Não foi informada a conta analítica a crédito para o evento 73.1.002 do estorno da reserva financeira." & vbCrLf & vbCrLf & "Utilize a opção 'CP\Arquivos\Cadastro\Tabelas Genéricas\Evento Contábil' para proceder o ajuste." & glbRetorno
                        snapMovimento.Close()
                        Exit Function
                    End If
                    cdContaDebito = snapMovimento("cdContaCredito").Value
                End If
            End If
            snapMovimento.Close()

            ' A code whose length as measured by Len6 exceeds 6 is replaced by 0, leaving the
            ' contra account empty.
            If VB6Methods.Len6(cdContaDebito) > 6 Then
                cdContaDebito = 0
            End If

            'Grava Movimento
            objMovimento2.InicializaContainer()
            objMovimento2.Data("dtMovimento").AsDate = pardtMovimento
            ' The reserve link, possibly 0, is stored as nrSequenciaSistema on the movement.
            objMovimento2.Data("nrSequenciaSistema").AsInteger = lngnrSequenciaMovimentoEstorno
            objMovimento2.Data("cdContaContabil").AsInteger = parcdContaContabil
            objMovimento2.Data("cdContrapartida").AsInteger = cdContaDebito
            objMovimento2.Data("idDocumentoPagto").AsInteger = 2
            objMovimento2.Data("nrDocumentoPagto").AsCurrency = parnrDocumentoPagto
            objMovimento2.Data("cdTipoMovimento").AsInteger = intcdTipoMovimento
            objMovimento2.Data("cdHistoricoPadrao").AsInteger = intcdTipoMovimento
            objMovimento2.Data("cdHistoricoSistema").AsInteger = intcdTipoMovimento
            objMovimento2.Data("cdGrupoEvento").AsInteger = 73
            objMovimento2.Data("idClasseEvento").AsInteger = 1
            objMovimento2.Data("cdEvento").AsInteger = If(parTpEvento = 1, 1, 2)
            objMovimento2.Data("cdUnidadeGestora").AsInteger = parCdUG
            objMovimento2.Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
            objMovimento2.Data("vlMovimento").AsCurrency = parVlEvento
            objMovimento2.Data("nrComplHistorico").AsInteger = intcdComplHistorico
            ' If Executar fails, False is returned with the generic message still in
            ' parMensagemErro.
            If objMovimento2.Executar() Then
                lngnrSequencia = objMovimento2.Data("nrSequencia").AsInteger
            Else
                objMovimento2 = Nothing
                Exit Function
            End If
            objMovimento2 = Nothing
        End If

        parMensagemErro = ""
        fugEventoReservaFinanceira = True
    End Function

    ''' <summary>
    ''' Adjusts the paid amount of an expense for one month. parTipoMovto 1 adds parValor; any other
    ''' value subtracts it, so a reversal of 200.00 posts −200.00. An empty screen name is replaced
    ''' by the active MDI child's caption, which needs an open child form.
    ''' </summary>
    Public Function fugGravaSaldoDespesa(ByVal parCdDespesa As Integer, _
                                         ByVal parMes As Short, _
                                         ByVal parCdUG As Integer, _
                                         ByVal parValor As Decimal, _
                                         ByVal parTipoMovto As Short, _
                                         Optional ByVal pardtMovimento As Date = #12/30/1899#, _
                                         Optional ByVal parNomeTela As String = "") As Boolean

        If parNomeTela = "" Then parNomeTela = mdiPrincipal.ActiveForm.Caption
        Dim objSaldoDespesa As New objSaldoDespesa
        objSaldoDespesa.cdUnidadeGestora = Val(parCdUG)
        objSaldoDespesa.cdDespesa = Val(parCdDespesa)
        objSaldoDespesa.dtMesMovimento = Val(parMes)
        'Para parTipoMovto (3-Estorno, 4-Anulação, 5-Correção)
        If parTipoMovto = 1 Then
            objSaldoDespesa.vlPago = parValor
        Else
            objSaldoDespesa.vlPago = parValor * (-1)
        End If

        fugGravaSaldoDespesa = objSaldoDespesa.funAtualizaRegistro_SaldoDespesa(parNomeTela, pardtMovimento)

    End Function

    ''' <summary>
    ''' Same as fugGravaSaldoDespesa but for a secondary expense code, which is written into the
    ''' same cdDespesa field of the expense balance object.
    ''' </summary>
    Public Function fugGravaSaldoDespesaSecundaria(ByVal parCdDespesaSecundaria As Integer, _
                                                   ByVal parMes As Short, _
                                                   ByVal parCdUG As Integer, _
                                                   ByVal parValor As Decimal, _
                                                   ByVal parTipoMovto As Short, _
                                                   Optional ByVal pardtMovimento As Date = #12/30/1899#, _
                                                   Optional ByVal parNomeTela As String = "") As Boolean

        If parNomeTela = "" Then parNomeTela = mdiPrincipal.ActiveForm.Caption
        Dim objSaldoDespesa As New objSaldoDespesa
        objSaldoDespesa.cdUnidadeGestora = parCdUG
        objSaldoDespesa.cdDespesa = parCdDespesaSecundaria
        objSaldoDespesa.dtMesMovimento = parMes
        'Para parTipoMovto (3-Estorno, 4-Anulação, 5-Correção)
        If parTipoMovto = 1 Then
            objSaldoDespesa.vlPago = parValor
        Else
            objSaldoDespesa.vlPago = parValor * (-1)
        End If
        fugGravaSaldoDespesaSecundaria = objSaldoDespesa.funAtualizaRegistro_SaldoDespesa(parNomeTela, pardtMovimento)

    End Function

    ''' <summary>
    ''' Adjusts a supplier's paid balance for one month. idEmpenho 1 uses vlPago and 2 uses
    ''' vlPagoExtra; parTipoMovto 1 adds and anything else subtracts. Any other idEmpenho sets
    ''' neither amount but still calls the update. The date is passed as a string.
    ''' </summary>
    Public Function fugGravaSaldoFornecedor(ByVal paridEmpenho As Short, _
                                            ByVal parcdCredor As Integer, _
                                            ByVal parMes As Short, _
                                            ByVal parCdUG As Integer, _
                                            ByVal parValor As Decimal, _
                                            ByVal parTipoMovto As Short, _
                                            Optional ByVal pardtMovimento As String = "", _
                                            Optional ByVal parNomeTela As String = "") As Boolean


        Dim objSaldoFornecedor As New objSaldoFornecedor
        objSaldoFornecedor.cdUnidadeGestora = parCdUG
        objSaldoFornecedor.cdFornecedor = parcdCredor
        objSaldoFornecedor.dtMesMovimento = parMes
        'Para parTipoMovto (3-Estorno, 4-Anulação, 5-Correção)
        If paridEmpenho = 1 Then
            If parTipoMovto = 1 Then
                objSaldoFornecedor.vlPago = parValor
            Else
                objSaldoFornecedor.vlPago = parValor * (-1)
            End If
        ElseIf paridEmpenho = 2 Then
            If parTipoMovto = 1 Then
                objSaldoFornecedor.vlPagoExtra = parValor
            Else
                objSaldoFornecedor.vlPagoExtra = parValor * (-1)
            End If
        End If
        fugGravaSaldoFornecedor = objSaldoFornecedor.funAtualizaRegistro_SaldoFornecedor(pardtMovimento, parNomeTela)

    End Function

    ''' <summary>
    ''' Same insert-or-accumulate logic as funGravaSaldoDispFinExercAnterior, applied to
    ''' SaldoDisponibilidadeFinanceira for the current exercise, without shifting source codes.
    ''' </summary>
    Public Function fugGravaSaldoDispFinExercicio(ByVal parCdUnidadeGestora As Integer, _
                                                  ByVal parcdContaContabil As Integer, _
                                                  ByVal parCdFonteRecurso As Integer, _
                                                  ByVal parcdAplicacao As Integer, _
                                                  ByVal parDtMesMovimento As Short, _
                                                  ByVal parvlDebito As Decimal, _
                                                  ByVal parvlCredito As Decimal, _
                                                  Optional ByVal parDataBase As VBLibrary.DAODatabase = Nothing, _
                                                  Optional ByVal parDatabaseODBC As VBLibrary.DAODatabase = Nothing) As Boolean

        ' Função que grava o saldodisp
        Dim snapSaldoDispFinExercAnterior As DAORecordset

        On Error GoTo trata_erro

        fugGravaSaldoDispFinExercicio = False
        If parDataBase Is Nothing Then
            parDataBase = glbDatabaseMvto
        End If
        If parDatabaseODBC Is Nothing Then
            parDatabaseODBC = glbDatabaseMvtoODBC
        End If

        glbSQL = "SELECT CdUnidadeGestora FROM SaldoDisponibilidadeFinanceira"
        glbSQL = glbSQL & " WHERE CdUnidadeGestora = " & parCdUnidadeGestora
        glbSQL = glbSQL & " AND cdContaContabil = " & parcdContaContabil
        glbSQL = glbSQL & " AND cdFonteRecurso = " & parCdFonteRecurso
        glbSQL = glbSQL & " AND cdAplicacao = " & glbPrefixoPPA & "ppa.dbo.funretornaidcdaplicacao(" & parcdAplicacao & ", " & glbExercicio & ") "
        glbSQL = glbSQL & " AND dtMesMovimento = " & parDtMesMovimento

        If Not supCreateRecordset(glbSQL, 0, parDataBase, parDatabaseODBC, dbOpenDynaset, glbPlataforma, snapSaldoDispFinExercAnterior) Then GoTo trata_erro

        If snapSaldoDispFinExercAnterior.EOF Then

            glbSQL = " INSERT INTO SaldoDisponibilidadeFinanceira ("
            glbSQL = glbSQL & "CdUnidadeGestora"
            glbSQL = glbSQL & " , cdContaContabil"
            glbSQL = glbSQL & " , cdFonteRecurso"
            glbSQL = glbSQL & " , cdAplicacao"
            glbSQL = glbSQL & " , dtMesMovimento"
            glbSQL = glbSQL & " , vlDebito"
            glbSQL = glbSQL & " , vlCredito"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & " " & parCdUnidadeGestora
            glbSQL = glbSQL & " , " & parcdContaContabil
            glbSQL = glbSQL & " , " & parCdFonteRecurso
            glbSQL = glbSQL & " , " & glbPrefixoPPA & "ppa.dbo.funretornaidcdaplicacao(" & parcdAplicacao & ", " & glbExercicio & ") "
            glbSQL = glbSQL & " , " & parDtMesMovimento
            glbSQL = glbSQL & " , " & supConverteNumeroFormatoAmericano(parvlDebito)
            glbSQL = glbSQL & " , " & supConverteNumeroFormatoAmericano(parvlCredito)
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE SaldoDisponibilidadeFinanceira SET "
            glbSQL = glbSQL & " vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(parvlDebito)
            glbSQL = glbSQL & " , vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(parvlCredito)
            glbSQL = glbSQL & " WHERE CdUnidadeGestora = " & parCdUnidadeGestora
            glbSQL = glbSQL & " AND cdContaContabil = " & parcdContaContabil
            glbSQL = glbSQL & " AND cdFonteRecurso = " & parCdFonteRecurso
            glbSQL = glbSQL & " AND cdAplicacao = " & glbPrefixoPPA & "ppa.dbo.funretornaidcdaplicacao(" & parcdAplicacao & ", " & glbExercicio & ") "
            glbSQL = glbSQL & " AND dtMesMovimento = " & parDtMesMovimento
        End If
        snapSaldoDispFinExercAnterior.Close()

        If Not supCreateRecordset(glbSQL, 0, parDataBase, parDatabaseODBC, dbOpenSnapshot, glbPlataforma) Then GoTo trata_erro

        fugGravaSaldoDispFinExercicio = True
        Exit Function

trata_erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function


    ''' <summary>
    ''' Posts revenue collections for the retentions already paid (idLancamento 2) under one
    ''' liquidation. Each retention's value is split across the revenues of its rateio, one
    ''' collection per share, carrying the supplier as contributor. It returns early with True when
    ''' a liquidation-time collection already exists. It returns False for a missing commitment or
    ''' supplier, a deactivated retention, a rateio whose vigência is too old, or a failed
    ''' collection, with glbRetorno set in the last three cases.
    ''' </summary>
    Public Function funRetencaoRateioReceita(ByVal parCdUG As Integer, _
                                             ByVal parAnoEmissao As Short, _
                                             ByVal parnrEmpenho As String, _
                                             ByVal parnrSubEmpenho As Short, _
                                             ByVal paridEmpenho As Short, _
                                             ByVal pardtMovimento As Date, _
                                             ByVal parnrSequenciaLiquidacao As Integer, _
                                             ByVal parnrSequenciaPagamento As Integer, _
                                             ByVal paridFatoRecolhimento As Short, _
                                             ByVal parCaption As String, _
                                             Optional ByVal paridSistema As Short = 1, _
                                             Optional ByVal paridNaoConsisteInversaoSaldo As Short = 0, _
                                             Optional ByVal parcdRetencao As Integer = 0, _
                                             Optional ByVal parLancamentoDoGP As Boolean = False) As Boolean

        Dim snapERetencao As DAORecordset
        Dim snapRateio As DAORecordset
        Dim snapReceita As DAORecordset
        Dim objArrecadacaoReceita As clsArrecadacaoReceita
        Dim myContainerRateio As New SULibrary.clsContainer

        Dim valorRetencao As Decimal
        Dim valorRetencaoRateio As Decimal
        Dim lngcdFornecedor As Integer
        Dim shtTipoDocumento As Short
        Dim lngNrDocumento As Object = Nothing
        Dim lngNomeFornecedor As String
        Dim lngUGOrigem As Object = Nothing
        Dim lngNaturezaReceita As Object = Nothing
        Dim lngcdUnidadeGestora As Object = Nothing
        Dim snapVPA As New SULibrary.clsContainer
        Dim vigencia As Short
        Dim intLoop As Short
        Dim intCont As Short
        Dim cdAplicacao As Integer
        Dim cdFonteRecurso As Integer
        Dim strMensagem As String = ""
        Dim strSql As New System.Text.StringBuilder

        ' Guards against posting twice. For liquidation-time collection on ordinary commitments,
        ' it searches Movimento and MovimentoRestos for a positive payment movement (445 or 453)
        ' of this liquidation that already has a collection not reversed. If one exists, the
        ' function returns True without posting.
        If paridFatoRecolhimento = enuidFatoRecolhimento.enuRecolhimentoLiquidacao And paridEmpenho = enuidEmpenho.enuEmpenho Then
            strSql.Clear()
            strSql.AppendLine(" SELECT TOP 1 1                                                                                                                                                 ")
            strSql.AppendLine(" FROM Movimento Pagamento                                                                                                                                       ")
            strSql.AppendLine(String.Format(" WHERE cdUnidadeGestora = {0}                                                                                                                             ", parCdUG))
            strSql.AppendLine(String.Format("   AND nrSequenciaSistema = {0}                                                                                                          ", parnrSequenciaLiquidacao))
            strSql.AppendLine("   AND cdTipoMovimento IN (445,453)                                                                                                                             ")
            strSql.AppendLine("   AND vlMovimento > 0                                                                                                                                          ")
            strSql.AppendLine(String.Format("   AND dtAnoEmissao = {0}                                                                                                                           ", parAnoEmissao))
            strSql.AppendLine(String.Format("   AND nrEmpenho = {0}                                                                                                           ", funSQLAjustaString(parnrEmpenho)))
            strSql.AppendLine(String.Format("   AND nrSequenciaSubEmpenho = {0}                                                                                                                ", parnrSubEmpenho))
            strSql.AppendLine(String.Format("   AND idEmpenho = {0}                                                                                                                               ", paridEmpenho))
            strSql.AppendLine("   AND EXISTS (SELECT 1                                                                                                                                         ")
            strSql.AppendLine("               FROM Movimento Arrecadacao                                                                                                                       ")
            strSql.AppendLine("               WHERE Arrecadacao.cdUnidadeGestora = Pagamento.cdUnidadeGestora                                                                                  ")
            strSql.AppendLine("                 AND Arrecadacao.nrSequenciaSistema = Pagamento.nrSequencia                                                                                     ")
            strSql.AppendLine("                 AND Arrecadacao.dtAnoEmissao = Pagamento.dtAnoEmissao                                                                                          ")
            strSql.AppendLine("                 AND Arrecadacao.nrEmpenho = Pagamento.nrEmpenho                                                                                                ")
            strSql.AppendLine(String.Format("                 AND Arrecadacao.cdTipoMovimento = {0}                                 ", Convert.ToInt32(enumTipoMovimento.enuArrecadacao)))
            strSql.AppendLine("                 AND NOT EXISTS (SELECT 1                                                                                                                       ")
            strSql.AppendLine("                                 FROM Movimento Estorno                                                                                                         ")
            strSql.AppendLine("                                 WHERE Arrecadacao.cdUnidadeGestora = Estorno.cdUnidadeGestora                                                                  ")
            strSql.AppendLine("                                   AND Arrecadacao.nrSequencia = Estorno.nrSequenciaSistema                                                                     ")
            strSql.AppendLine("                                   AND Arrecadacao.dtAnoEmissao = Estorno.dtAnoEmissao                                                                          ")
            strSql.AppendLine("                                   AND Arrecadacao.nrEmpenho = Estorno.nrEmpenho                                                                                ")
            strSql.AppendLine("                                   AND Arrecadacao.idEmpenho = Estorno.idEmpenho                                                                                ")
            strSql.AppendLine(String.Format("                                   AND Estorno.cdTipoMovimento = {0}            ", Convert.ToInt32(enumTipoMovimento.enuEstornoArrecadacao)))
            strSql.AppendLine("                                 )                                                                                                                              ")
            strSql.AppendLine("              )                                                                                                                                                 ")
            strSql.AppendLine(" UNION                                                                                                                                                          ")
            strSql.AppendLine(" SELECT TOP 1 1                                                                                                                                                 ")
            strSql.AppendLine("   FROM MovimentoRestos Pagamento                                                                                                                               ")
            strSql.AppendLine(String.Format("  WHERE cdUnidadeGestora = {0}                                                                                                                            ", parCdUG))
            strSql.AppendLine(String.Format("    AND nrSequenciaSistema = {0}                                                                                                         ", parnrSequenciaLiquidacao))
            strSql.AppendLine("    AND cdTipoMovimento IN (445,453)                                                                                                                            ")
            strSql.AppendLine("    AND vlMovimento > 0                                                                                                                                         ")
            strSql.AppendLine(String.Format("    AND dtAnoEmissao = {0}                                                                                                                          ", parAnoEmissao))
            strSql.AppendLine(String.Format("    AND nrEmpenho = {0}                                                                                                          ", funSQLAjustaString(parnrEmpenho)))
            strSql.AppendLine(String.Format("    AND nrSequenciaSubEmpenho = {0}                                                                                                               ", parnrSubEmpenho))
            strSql.AppendLine(String.Format("    AND idEmpenho = {0}                                                                                                                              ", paridEmpenho))
            strSql.AppendLine("    AND EXISTS (SELECT 1 FROM MovimentoRestos Arrecadacao                                                                                                       ")
            strSql.AppendLine("                 WHERE Arrecadacao.cdUnidadeGestora = Pagamento.cdUnidadeGestora                                                                                ")
            strSql.AppendLine("                   AND Arrecadacao.nrSequenciaSistema = Pagamento.nrSequencia                                                                                   ")
            strSql.AppendLine("                   AND Arrecadacao.dtAnoEmissao = Pagamento.dtAnoEmissao                                                                                        ")
            strSql.AppendLine("                   AND Arrecadacao.nrEmpenho = Pagamento.nrEmpenho                                                                                              ")
            strSql.AppendLine(String.Format("                   AND Arrecadacao.cdTipoMovimento = {0}                               ", Convert.ToInt32(enumTipoMovimento.enuArrecadacao)))
            strSql.AppendLine("                   AND NOT EXISTS (SELECT 1                                                                                                                     ")
            strSql.AppendLine("                                   FROM MovimentoRestos Estorno                                                                                                 ")
            strSql.AppendLine("                                   WHERE Arrecadacao.cdUnidadeGestora = Estorno.cdUnidadeGestora                                                                ")
            strSql.AppendLine("                                     AND Arrecadacao.nrSequencia = Estorno.nrSequenciaSistema                                                                   ")
            strSql.AppendLine("                                     AND Arrecadacao.dtAnoEmissao = Estorno.dtAnoEmissao                                                                        ")
            strSql.AppendLine("                                     AND Arrecadacao.nrEmpenho = Estorno.nrEmpenho                                                                              ")
            strSql.AppendLine("                                     AND Arrecadacao.idEmpenho = Estorno.idEmpenho                                                                              ")
            strSql.AppendLine(String.Format("                                     AND Estorno.cdTipoMovimento = {0}          ", Convert.ToInt32(enumTipoMovimento.enuEstornoArrecadacao)))
            strSql.AppendLine("                                   )                                                                                                                            ")
            strSql.AppendLine("               )                                                                                                                                                ")

            If Not supConsultaSQL(strSql.ToString(), 0, glbDatabaseMvtoODBC, snapERetencao) Then
                Return False
            End If

            If Not snapERetencao.EOF Then
                snapERetencao.Close()
                Return True
            End If
            snapERetencao.Close()
        End If

        lngcdFornecedor = 0

        ' The supplier comes from EmpenhoExtra for idEmpenho 2 and from Empenho otherwise. A
        ' missing commitment returns False without setting a message.
        strSql.Clear()
        strSql.AppendLine(" SELECT cdFornecedor                                        ")
        If paridEmpenho = 2 Then
            strSql.AppendLine(" FROM EmpenhoExtra                                      ")
        Else
            strSql.AppendLine(" FROM Empenho                                           ")
        End If
        strSql.AppendLine(String.Format(" WHERE dtAnoEmissao = {0}                       ", parAnoEmissao))
        strSql.AppendLine(String.Format("   AND nrEmpenho = {0}       ", funSQLAjustaString(parnrEmpenho)))
        strSql.AppendLine(String.Format("   And cdUnidadeGestora = {0}                         ", parCdUG))
        If Not supConsultaSQL(strSql.ToString(), 2048, glbDatabaseMvtoODBC, snapERetencao) Then Return False
        If snapERetencao.EOF Then
            snapERetencao.Close()
            Return False
        End If
        lngcdFornecedor = snapERetencao("cdFornecedor").Value
        snapERetencao.Close()

        shtTipoDocumento = 0
        lngNrDocumento = 0
        lngNomeFornecedor = " "
        ' The unit is formatted as four digits, so 7 becomes "0007". When that differs from
        ' glbCdUgCriacao and the unit's accounting form is base A, the supplier is looked up under
        ' glbCdUgCriacao instead.
        lngcdUnidadeGestora = VB6Methods.Format6(parCdUG, "0000", 0, 0)

        If lngcdUnidadeGestora <> glbCdUgCriacao AndAlso funBuscaIdFormaContabilizacaoUG(parCdUG) = enuTipoBaseDados.objBaseDadosA Then
            lngcdUnidadeGestora = glbCdUgCriacao
        End If

        'Obtém nome do fornecedor
        strSql.Clear()
        strSql.AppendLine(" SELECT idTipoFornecedor                    ")
        strSql.AppendLine("       ,nrCgcCpf                            ")
        strSql.AppendLine("       ,nmFornecedor                        ")
        strSql.AppendLine("  FROM Fornecedor                            ")
        strSql.AppendLine(String.Format(" WHERE cdFornecedor = {0}     ", lngcdFornecedor))
        strSql.AppendLine(String.Format("   AND cdUnidadeGestora = {0}    ", Val(lngcdUnidadeGestora)))
        If Not supConsultaSQL(strSql.ToString(), 2048, glbDataBaseCPODBC, snapERetencao) Then Return False
        If snapERetencao.EOF Then
            snapERetencao.Close()
            Return False
        End If

        lngNomeFornecedor = snapERetencao("nmFornecedor").Value

        ' The document type and number are filled only for supplier types 1 and 2; other suppliers
        ' keep type 0 and number 0.
        If snapERetencao("idTipoFornecedor").Value = 1 OrElse snapERetencao("idTipoFornecedor").Value = 2 Then
            shtTipoDocumento = snapERetencao("idTipoFornecedor").Value
            lngNrDocumento = snapERetencao("nrCGCCPF").Value
        End If
        snapERetencao.Close()


        'OBS.: alterado rotina para trazer o campo cdConta da tabela RetencaoEmpenho como cdContaContabil, pois o cdConta da tabela PPARetencao é
        'residual/descontinuado.
        'Obtém dados das retenções, para gera Receita Orçamentária.
        strSql.Clear()
        ' Retention rows are joined to the PPARETENCAO record in force on the movement date for
        ' the retention unit, with a matching account. Ordinary commitments are also filtered by
        ' fato gerador, and a positive parcdRetencao limits the run to one retention.
        strSql.AppendLine(" SELECT RC.cdContaContabil                                                                                          ")
        strSql.AppendLine("       ,RC.idSituacao                                                                                               ")
        strSql.AppendLine("       ,RC.dsRetencao                                                                                               ")
        strSql.AppendLine("       ,RE.*                                                                                                        ")
        strSql.AppendLine(" FROM RetencaoEmpenho RE                                                                                            ")
        strSql.AppendLine(String.Format(" INNER JOIN {0}PPA.dbo.PPARETENCAO RC                                                                   ", glbPrefixoPPA))
        strSql.AppendLine(String.Format("    ON RC.cdUnidadeGestora = {0}PPA.dbo.funRetornacdUGRetencao(RE.cdUnidadeGestora, {1})    ", glbPrefixoPPA, glbExercicio))
        strSql.AppendLine("   AND RC.cdRetencao = RE.cdRetencao                                                                                ")
        strSql.AppendLine("   AND RC.cdContaContabil = RE.cdConta                                                                              ")
        strSql.AppendLine("   AND RC.dtVigencia = (Select MAX(B.dtVigencia)                                                                    ")
        strSql.AppendLine(String.Format("                          FROM {0}PPA.dbo.PPARETENCAO B                                                 ", glbPrefixoPPA))
        strSql.AppendLine(String.Format("                         WHERE B.dtVigencia <= {0}                                  ", supRetornaDataSQL(CStr(pardtMovimento))))
        strSql.AppendLine("                           AND B.cdUnidadeGestora = RC.cdUnidadeGestora                                             ")
        strSql.AppendLine("                           AND B.cdRetencao = RC.cdRetencao)                                                        ")
        strSql.AppendLine(String.Format(" WHERE RE.dtAnoEmissao = {0}                                                                            ", parAnoEmissao))
        strSql.AppendLine(String.Format("   AND RE.nrSequenciaSubempenho = {0}                                                            ", Val(parnrSubEmpenho)))
        strSql.AppendLine(String.Format("   AND RE.nrEmpenho = {0}                                                            ", funSQLAjustaString(parnrEmpenho)))
        strSql.AppendLine(String.Format("   AND RE.idEmpenho = {0}                                                                                ", paridEmpenho))
        strSql.AppendLine("   AND RE.idLancamento = 2                                                                                          ")
        strSql.AppendLine(String.Format("   AND RE.cdUnidadeGestora = {0}                                                                         ", Val(parCdUG)))
        strSql.AppendLine(String.Format("   AND RE.nrSequenciaLiquidacao = {0}                                                   ", Val(parnrSequenciaLiquidacao)))
        If paridEmpenho = 1 Then
            strSql.AppendLine(String.Format(" AND RC.idFatoGerador = {0}                                                                 ", paridFatoRecolhimento))
        End If

        If parcdRetencao > 0 Then
            strSql.AppendLine(String.Format(" AND RE.cdRetencao = {0}                                                                            ", parcdRetencao))
        End If

        If Not supConsultaSQL(strSql.ToString(), 2048, glbDatabaseMvtoODBC, snapERetencao) Then
            Return False
        End If
        Do While Not snapERetencao.EOF
            ' A deactivated retention stops the whole run, including any retentions not yet
            ' handled, and names the retention in glbRetorno.
            If snapERetencao("idSituacao").Value = 1 Then
                glbRetorno = "O cadastro da retenção '" & snapERetencao("cdRetencao").Value & " - " & snapERetencao("dsretencao").Value & "' está desativado."
                snapERetencao.Close()
                Return False
            End If

            valorRetencao = 0
            valorRetencaoRateio = 0
            intLoop = 0
            intCont = 0
            vigencia = 0

            ' Se a retenção não possui registros de rateio, não realizará nenhuma operação.
            myContainerRateio.DeleteAll()
            ' The rateio rows valid on the movement date are read for this retention from the plan
            ' database. They are cleared and reloaded into one container for every retention row.
            strSql.Clear()
            strSql.AppendLine(" SELECT dtVigencia                                                                      ")
            strSql.AppendLine("       ,cdReceita                                                                       ")
            strSql.AppendLine("       ,vlPercentual                                                                    ")
            strSql.AppendLine("       ,idReconhecidaPreviamente                                                        ")
            strSql.AppendLine(String.Format(" FROM FC_PPARateioRetencao ({0}) Rateio  ", funSQLAjustaData_SQLSemConversao(pardtMovimento)))
            strSql.AppendLine(String.Format(" WHERE Rateio.cdRetencao = {0}                           ", snapERetencao("cdRetencao").Value))


            If Not supConsultaSQL(strSql.ToString(), 512, glbDataBasePAODBC, snapRateio) Then
                snapERetencao.Close()
                Return False
            End If


            'Se Retenção não possuir Rateio, não realizar nenhuma operação
            myContainerRateio.LoadFromRecordset(snapRateio, False)
            ' The vigência year comes from the first rateio row. From the threshold exercise
            ' tested here onward, a rateio whose vigência is older than that year stops the run
            ' with instructions to update the retention setup.
            If Not myContainerRateio.EOF Then
                intCont = myContainerRateio.Count
                vigencia = Year(myContainerRateio.FieldByName("dtVigencia").AsDate)

                'ROTINA PARA 2018 E 2019
                If glbExercicio >= 2018 Then

                    If vigencia < 2018 Then
                        glbRetorno = "Em razão da nova estrutura da classificação da receita definida pela" & ChrW(160) & "Portaria Interministerial STN/SOF nº 5, publicada em 25 de agosto de 2015," & ChrW(160) & "todas as retenções cadastradas com a classificação própria devem ser atualizadas no exercício de 2018." & vbCrLf & vbCrLf
                        glbRetorno &= "Favor informar no Cadastro de Retenções" & ChrW(160) & "(CP \ Cadastros \ Configurações da Contabilização) o código '" & snapERetencao("cdRetencao").Value & " - " & snapERetencao("dsretencao").Value & "' com vigência '01/01/" & glbExercicio & "' e atualizar as informações do quadro Receita Orçamentária."

                        snapERetencao.Close()
                        Return False
                    End If

                End If
                'FIM ROTINA PARA 2018 E 2019
            End If
            snapRateio.Close()


            ' A retention with no rateio rows posts nothing and moves on to the next retention.
            If intCont > 0 Then
                myContainerRateio.MoveFirst()
                Do While Not myContainerRateio.EOF

                    intLoop = intLoop + 1

                    cdAplicacao = 0
                    cdFonteRecurso = 0
                    lngNaturezaReceita = 0

                    strSql.Clear()
                    strSql.AppendLine(" SELECT cdAplicacao                                                                 ")
                    strSql.AppendLine("       ,cdFonteRecurso                                                              ")
                    strSql.AppendLine("       ,idNaturezaReceita                                                           ")
                    strSql.AppendLine(" FROM Receita                                                                       ")
                    strSql.AppendLine(String.Format(" WHERE cdReceita = {0}          ", myContainerRateio.FieldByName("cdReceita").AsInteger))
                    If Not supConsultaSQL(strSql.ToString(), 2048, glbDatabaseMvtoODBC, snapReceita) Then
                        snapERetencao.Close()
                        Return False
                    End If

                    ' The nature of revenue is read for every share. Source of funds and
                    ' application are read only when glbUsaAudesp and glbUsaVencimento are both
                    ' on, or when the UF is MG; AndAlso binds tighter than OrElse here.
                    If Not snapReceita.EOF Then
                        lngNaturezaReceita = supTiraMascara(fugRetornacdNaturezaReceita(snapReceita("idNaturezaReceita").Value), lngUGOrigem)
                        If glbUsaAudesp AndAlso glbUsaVencimento OrElse glbUFPrefeitura = "MG" Then
                            cdAplicacao = snapReceita("cdAplicacao").Value
                            cdFonteRecurso = snapReceita("cdFonteRecurso").Value
                        End If
                    End If
                    snapReceita.Close()

                    ' Each share is the retention value times its percentage, formatted to two
                    ' decimals, and the last share takes whatever is left. For 10.00 split
                    ' 33.33/33.33/33.34, the first two get 3.33 each and the last gets 10.00 −
                    ' 6.66 = 3.34, so the shares always add up to the retention.
                    valorRetencaoRateio = VB6Methods.Format6(snapERetencao("vlRetencao").Value * (myContainerRateio.FieldByName("vlPercentual").AsCurrency / 100), "0.00", 0, 0)

                    If intCont = intLoop Then
                        valorRetencaoRateio = snapERetencao("vlRetencao").Value - valorRetencao
                    Else
                        valorRetencao = valorRetencao + valorRetencaoRateio
                    End If

                    ' Shares of zero or less are skipped, for example a 0% row, or a last share
                    ' when earlier rounding already used up the whole value.
                    If valorRetencaoRateio <= 0 Then
                        myContainerRateio.MoveNext()
                        Continue Do
                    End If

                    ' One collection object is reused: it is created once, then its container is
                    ' emptied and given a fresh row for each share.
                    If objArrecadacaoReceita Is Nothing Then
                        objArrecadacaoReceita = New clsArrecadacaoReceita
                        objArrecadacaoReceita.InicializaContainer()
                    Else
                        objArrecadacaoReceita.Data.DeleteAll()
                        objArrecadacaoReceita.Data.Insert()
                    End If

                    objArrecadacaoReceita.Data.FieldByName("idTipoTela").AsInteger = 1 'positivo, sem ajuste.
                    objArrecadacaoReceita.Data.FieldByName("idEstorno").AsInteger = 0
                    objArrecadacaoReceita.Data.FieldByName("cdReceita").AsInteger = myContainerRateio.FieldByName("cdReceita").AsInteger 'Retorno do SELECT acima.
                    objArrecadacaoReceita.Data.FieldByName("dtMovimento").AsDate = pardtMovimento
                    objArrecadacaoReceita.Data.FieldByName("cdUnidadeGestora").AsInteger = snapERetencao("cdUnidadeGestora").Value
                    objArrecadacaoReceita.Data.FieldByName("vlMovimento").AsCurrency = valorRetencaoRateio
                    objArrecadacaoReceita.Data.FieldByName("cdNaturezaReceita").AsString = lngNaturezaReceita
                    objArrecadacaoReceita.Data.FieldByName("dsNomeTela").AsString = parCaption
                    objArrecadacaoReceita.Data.FieldByName("cdHistoricoPadrao").AsInteger = If(snapERetencao("cdHistoricoPadrao").Value > 0, snapERetencao("cdHistoricoPadrao").Value, enumTipoMovimento.enuArrecadacao)
                    objArrecadacaoReceita.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaPagamento
                    objArrecadacaoReceita.Data.FieldByName("cdFonteRecurso").AsInteger = cdFonteRecurso
                    objArrecadacaoReceita.Data.FieldByName("cdAplicacao").AsInteger = cdAplicacao
                    objArrecadacaoReceita.Data.FieldByName("cdContaDebito").AsInteger = snapERetencao("cdContaContabil").Value
                    objArrecadacaoReceita.Data.FieldByName("idGravaReceitaContribuinte").AsInteger = enumEstadoCheck.Marcado
                    objArrecadacaoReceita.Data.FieldByName("idReceitaReconhecidaPreviamente").AsInteger = myContainerRateio.FieldByName("idReconhecidaPreviamente").AsInteger

                    ' Se a receita não foi reconhecida previamente, cria o Movimento para atualizar as informações do VPA
                    If myContainerRateio.FieldByName("idReconhecidaPreviamente").AsInteger = 0 Then
                        ' Revenue not recognized beforehand gets its VPA accounts from
                        ' funCarregaVPA. When that call returns no row the VPA fields are left
                        ' unset, and a failed call ends the run with False.
                        If Not funCarregaVPA(snapERetencao("cdUnidadeGestora").Value, pardtMovimento, myContainerRateio.FieldByName("cdReceita").AsInteger, valorRetencaoRateio, snapVPA) Then
                            Return False
                        Else
                            ' caso retorne algum valor para as informações do VPA, carrega para o Container
                            If Not snapVPA.EOF Then
                                objArrecadacaoReceita.Data.FieldByName("idReceitaVPA").AsInteger = 1
                                objArrecadacaoReceita.Data.FieldByName("cdContaContabilVPA").AsInteger = snapVPA.FieldByName("cdContaContabil").AsInteger
                                objArrecadacaoReceita.Data.FieldByName("idVPA").AsInteger = snapVPA.FieldByName("idVPA").AsInteger
                                objArrecadacaoReceita.Data.FieldByName("dtVigencia").AsDate = snapVPA.FieldByName("dtVigencia").AsDate
                            End If
                        End If
                    End If
                    ' Contributor name, document type and document number are the supplier values
                    ' read earlier, the same for every share.
                    objArrecadacaoReceita.Data.FieldByName("nmContribuinte").AsString = Trim(lngNomeFornecedor)
                    objArrecadacaoReceita.Data.FieldByName("tpDocumento").AsInteger = shtTipoDocumento
                    objArrecadacaoReceita.Data.FieldByName("nrDocumentoContribuinte").AsCurrency = lngNrDocumento
                    objArrecadacaoReceita.Data.FieldByName("cdRetencao").AsInteger = snapERetencao("cdRetencao").Value
                    objArrecadacaoReceita.Data.FieldByName("idSistema").AsInteger = paridSistema
                    objArrecadacaoReceita.Data.FieldByName("idNaoConsisteInversaoSaldo").AsInteger = paridNaoConsisteInversaoSaldo

                    'Ref. ao processo d automação (Engrenagens)
                    objArrecadacaoReceita.Data.FieldByName("nrEmpenho").AsString = parnrEmpenho
                    objArrecadacaoReceita.Data.FieldByName("dtAnoEmissao").AsInteger = parAnoEmissao
                    objArrecadacaoReceita.Data.FieldByName("nrSequenciaSubEmpenho").AsInteger = parnrSubEmpenho
                    objArrecadacaoReceita.Data.FieldByName("idEmpenho").AsInteger = paridEmpenho
                    objArrecadacaoReceita.Data.FieldByName("cdFornecedor").AsInteger = lngcdFornecedor


                    ' The collection runs with parLancamentoDoGP passed through; on failure its
                    ' message goes into glbRetorno.
                    If Not objArrecadacaoReceita.Executa(strMensagem, parLancamentoDoGP, 0, Nothing) Then
                        glbRetorno = strMensagem
                        Return False
                    End If

                    myContainerRateio.MoveNext()

                Loop
            End If

            snapERetencao.MoveNext()
        Loop

        snapERetencao.Close()
        Return True

    End Function

    ''' <summary>
    ''' Asks clsVPA for the VPA accounts of a revenue, using the movement date as the vigência and
    ''' the share value. They are loaded into the caller's container, which the caller then reads.
    ''' Returns True only when RetornaContasReceita succeeds.
    ''' </summary>
    Private Function funCarregaVPA(ByVal parUG As Integer, _
                                   ByVal pardtMovimento As Date, _
                                   ByVal parcdReceita As Integer, _
                                   ByVal parvlMovimento As Decimal, _
                                   ByVal parContainerVPA As SULibrary.clsContainer) As Boolean

        Dim objVPA As New clsVPA
        objVPA.Data.FieldByName("cdUnidadeGestora").AsInteger = parUG
        objVPA.Data.FieldByName("dtVigencia").AsDate = pardtMovimento
        objVPA.Data.FieldByName("cdReceita").AsInteger = parcdReceita
        objVPA.Data.FieldByName("vlMovimento").AsCurrency = parvlMovimento
        objVPA.Data.FieldByName("idVPA").AsInteger = 0
        If objVPA.RetornaContasReceita(parContainerVPA) Then
            funCarregaVPA = True
        End If
    End Function

    ''' <summary>
    ''' Reverses the rateio collections of a liquidation's retentions. It reads the supplier and the
    ''' retention rows, then for each retention finds its rateio movements (type 472 with that
    ''' retention code) under the most recent payment movement of the liquidation that has any.
    ''' Every one not already listed in MovimentoEstorno is reversed with an estorno collection.
    ''' Returns False on any missing data or failed collection.
    ''' </summary>
    Public Function funRetencaoEstornoRateioReceita(ByVal parCdUG As Integer, _
                                                    ByVal parAnoEmissao As Short, _
                                                    ByVal parnrEmpenho As String, _
                                                    ByVal parnrSubEmpenho As Integer, _
                                                    ByVal paridEmpenho As Short, _
                                                    ByVal pardtMovimento As Date, _
                                                    ByVal parnrSequenciaLiquidacao As Integer, _
                                                    ByVal parnrSequenciaPagamento As Integer, _
                                                    ByVal paridFatoRecolhimento As Short, _
                                                    ByVal parcdRetencao As Integer, _
                                                    ByVal parCaption As String, _
                                                    Optional ByVal parnrSequenciaPagamentoRestos As Integer = -1) As Boolean

        Dim snapERetencao As DAORecordset
        Dim snapRateio As DAORecordset
        Dim snapReceita As DAORecordset
        Dim shtTipoDocumento As Short
        Dim lngNrDocumento As Object = Nothing
        Dim lngNomeFornecedor As String = ""
        Dim lngUGOrigem As Object = Nothing
        Dim lngNaturezaReceita As Object = Nothing
        Dim lngcdUnidadeGestora As Object = Nothing
        Dim objArrecadacaoReceita As clsArrecadacaoReceita
        Dim intCorrecaoRarteioRetencao As Integer

        Dim strSQL As String = ""

        Dim cdAplicacao As Integer
        Dim cdFonteRecurso As Integer

        Dim strMensagem As String = ""

        Dim intEmpenho As Integer = 0
        'Obtém dados do Empenho
        If paridEmpenho = 2 Then
            ' Extras zero the payment sequence, so the retention select below is not limited to
            ' one payment.
            parnrSequenciaPagamento = 0
            strSQL = "SELECT cdFornecedor FROM EmpenhoExtra"
        Else
            strSQL = "SELECT cdFornecedor FROM Empenho"
        End If

        strSQL &= " WHERE dtAnoEmissao = " & parAnoEmissao
        ' The commitment number is padded to six characters with leading zeros, so "45" is
        ' searched as "000045".
        strSQL &= "   And nrEmpenho = " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(parnrEmpenho)), "0") & Trim(parnrEmpenho))
        strSQL &= "   AND cdUnidadeGestora = " & parCdUG
        If Not supConsultaSQL(strSQL, 2048, glbDatabaseMvtoODBC, snapERetencao) Then
            funRetencaoEstornoRateioReceita = False
            Exit Function
        End If
        If snapERetencao.EOF Then
            snapERetencao.Close()
            funRetencaoEstornoRateioReceita = False
            Exit Function
        End If
        ' intEmpenho holds the commitment's supplier code and is used below as the supplier key
        ' and as cdFornecedor.
        intEmpenho = snapERetencao("cdFornecedor").Value
        snapERetencao.Close()

        shtTipoDocumento = 0
        lngNrDocumento = 0
        lngNomeFornecedor = " "

        'Obtém a inscrição do fornecedor.
        lngcdUnidadeGestora = VB6Methods.Format6(parCdUG, "0000", 0, 0)
        If lngcdUnidadeGestora <> glbCdUgCriacao AndAlso funBuscaIdFormaContabilizacaoUG(parCdUG) = enuTipoBaseDados.objBaseDadosA Then
            lngcdUnidadeGestora = glbCdUgCriacao
        End If

        'Obtém nome do fornecedor
        strSQL = " SELECT idTipoFornecedor, nrCgcCpf, nmFornecedor"
        strSQL &= "  FROM Fornecedor"
        strSQL &= " WHERE cdFornecedor = " & intEmpenho
        strSQL &= "   AND cdUnidadeGestora = " & Val(lngcdUnidadeGestora)
        If Not supConsultaSQL(strSQL, 2048, glbDataBaseCPODBC, snapERetencao) Then
            funRetencaoEstornoRateioReceita = False
            Exit Function
        End If
        If snapERetencao.EOF Then
            snapERetencao.Close()
            funRetencaoEstornoRateioReceita = False
            Exit Function
        End If

        lngNomeFornecedor = snapERetencao("nmFornecedor").Value
        If snapERetencao("idTipoFornecedor").Value = 1 Or snapERetencao("idTipoFornecedor").Value = 2 Then
            shtTipoDocumento = snapERetencao("idTipoFornecedor").Value
            lngNrDocumento = snapERetencao("nrCGCCPF").Value
        End If
        snapERetencao.Close()

        'Obtém dados das retenções, para gera Receita Orçamentária.
        strSQL = "SELECT RE.* FROM RetencaoEmpenho RE, DATAVIEW_PPARETENCAO_TODA_SITUACAO RC"
        strSQL &= "  WHERE RE.dtAnoEmissao = " & parAnoEmissao
        strSQL &= "    AND RE.nrSequenciaSubempenho = " & Val(parnrSubEmpenho)
        strSQL &= "    AND RE.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        strSQL &= "    AND RE.idEmpenho = " & paridEmpenho
        strSQL &= "    AND RE.cdUnidadeGestora = " & Val(parCdUG)
        strSQL &= "    AND RE.nrSequenciaLiquidacao = " & Val(parnrSequenciaLiquidacao)
        ' The retention view used here has no situation filter, and this routine never checks
        ' idSituacao, so deactivated retentions can still be reversed.
        strSQL &= "    AND RC.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(RE.cdUnidadeGestora," & glbExercicio & ") "
        strSQL &= "    AND RE.cdRetencao = RC.cdRetencao"
        strSQL &= "    AND RE.cdConta = RC.cdContaContabil"
        If paridEmpenho = 1 Then
            ' Collection fact 3 filters on fato gerador 2, any other positive value filters on
            ' itself, and 0 applies no filter. For example, parameter 1 filters on idFatoGerador
            ' 1.
            If Val(paridFatoRecolhimento) = 3 Then 'o 2 corresponde a recolhimento e não é tratado pelo painel dos rateios,somente para o gp.
                strSQL &= " AND RC.idFatoGerador = 2"
            ElseIf Val(paridFatoRecolhimento) > 0 Then
                strSQL &= " AND RC.idFatoGerador = " & paridFatoRecolhimento
            End If
        End If

        If Val(parcdRetencao) > 0 Then
            strSQL &= " AND RE.cdRetencao = " & parcdRetencao
        End If

        ' A positive payment sequence restricts the rows to that payment; extras were set to 0
        ' above and so include every payment.
        If Val(parnrSequenciaPagamento) > 0 Then
            strSQL = strSQL + " AND RE.nrSequenciaPagamento = " & parnrSequenciaPagamento
        End If
        If Not supConsultaSQL(strSQL, 2048, glbDatabaseMvtoODBC, snapERetencao) Then
            funRetencaoEstornoRateioReceita = False
            Exit Function
        End If

        'Se não haviam rateios de retenções parcializadas no primeiro pagamento do restos, verificar se há rateios para o 2o pgto
        'para estornar, apenas para a retenção de Administração.
        Dim bAjusteSemRetencao As Boolean = snapERetencao.EOF And parCaption = "Ajuste Arrecadações de Liquidações Estornadas"
        ' When the adjustment screen finds no retention rows, the loop still runs once for
        ' parcdRetencao. The flag is cleared on that pass, and because the row set is already at
        ' EOF the loop then ends.
        Do While bAjusteSemRetencao Or Not snapERetencao.EOF

            If bAjusteSemRetencao Then
                intCorrecaoRarteioRetencao = parcdRetencao
                bAjusteSemRetencao = False
            Else
                intCorrecaoRarteioRetencao = snapERetencao("cdRetencao").Value
            End If
            'OBS.: data da vigência do Rateio deverá ser menor ou igual a data do pagamento da retenção.
            'Obtém dados do rateio da retenção
            strSQL = " SELECT Rateio.nrSequencia,Rateio.cdReceita, Rateio.cdContaContabil, Rateio.vlMovimento, Rat.idReconhecidaPreviamente "
            ' The derived table picks the latest payment movement (445 or 453 under this
            ' liquidation) that has at least one 472 movement for the retention. Rateio rows are
            ' the 472 movements under that payment, and the LEFT JOIN brings in the
            ' recognized-previously flag from the rateio setup.
            strSQL &= "  FROM Movimento Rateio"
            strSQL &= "   LEFT JOIN DATAVIEW_PPARATEIORETENCAO RAT"
            strSQL &= "     ON RAT.CdReceita = Rateio.cdReceita"
            strSQL &= "    AND RAT.CdRetencao = Rateio.cdRetencao"
            'Obter o nrSequencia mais recente do Lançamento de Pagamento.
            strSQL &= " , (SELECT TOP 1 cdUnidadeGestora, nrSequencia"
            strSQL &= "      FROM Movimento A"
            strSQL &= "     WHERE cdUnidadeGestora = " & parCdUG
            strSQL &= "       AND nrSequenciaSistema = " & Val(parnrSequenciaLiquidacao)
            strSQL &= "       AND cdTipoMovimento IN (445,453)"
            strSQL &= "       AND EXISTS (SELECT cdReceita, vlMovimento"
            strSQL &= "                     FROM Movimento B"
            strSQL &= "                    WHERE B.cdUnidadeGestora = A.cdUnidadeGestora"
            strSQL &= "                      AND B.nrSequenciaSistema = A.nrSequencia"
            strSQL &= "                      AND B.cdTipoMovimento = 472"
            strSQL &= "                      AND B.cdRetencao = " & intCorrecaoRarteioRetencao & ")"
            strSQL &= "     ORDER BY nrSequencia DESC) PagamentoRateio"
            strSQL &= " WHERE Rateio.cdUnidadeGestora = PagamentoRateio.cdUnidadeGestora"
            strSQL &= "   AND Rateio.nrSequenciaSistema = PagamentoRateio.nrSequencia"
            strSQL &= "   AND Rateio.cdTipoMovimento = 472"
            strSQL &= "   AND Rateio.cdRetencao = " & intCorrecaoRarteioRetencao
            strSQL &= "   AND NOT EXISTS (SELECT cdUnidadeGestora"
            strSQL &= "                     FROM MovimentoEstorno"
            strSQL &= "                    WHERE Rateio.nrSequencia = MovimentoEstorno.nrSequencia"
            strSQL &= "                      AND Rateio.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
            strSQL &= "                      AND Rateio.dtAnoEmissao = MovimentoEstorno.dtAno)"


            ' A positive parnrSequenciaPagamentoRestos also requires the rateio movements to hang
            ' from that specific payment.
            If parnrSequenciaPagamentoRestos > 0 Then
                strSQL &= " AND Rateio.nrSequenciaSistema = " & parnrSequenciaPagamentoRestos
            End If

            If Not supConsultaSQL(strSQL, 2048, glbDatabaseMvtoODBC, snapRateio) Then
                funRetencaoEstornoRateioReceita = False
                Exit Function
            End If
            Do While Not snapRateio.EOF

                strSQL = " SELECT cdAplicacao"
                strSQL &= "      ,cdFonteRecurso"
                strSQL &= "       ,idNaturezaReceita"
                strSQL &= "  FROM Receita"
                strSQL &= " WHERE cdReceita = " & snapRateio("cdReceita").Value
                If Not supConsultaSQL(strSQL, 2048, glbDatabaseMvtoODBC, snapReceita) Then
                    snapERetencao.Close()
                    snapRateio.Close()
                    funRetencaoEstornoRateioReceita = False
                    Exit Function
                End If

                If Not snapReceita.EOF Then
                    lngNaturezaReceita = supTiraMascara(fugRetornacdNaturezaReceita(snapReceita("idNaturezaReceita").Value), lngUGOrigem)
                    If glbUsaAudesp AndAlso glbUsaVencimento OrElse glbUFPrefeitura = "MG" Then
                        cdAplicacao = snapReceita("cdAplicacao").Value
                        cdFonteRecurso = snapReceita("cdFonteRecurso").Value
                    End If
                End If
                snapReceita.Close()

                ' One collection object is reused across rateio rows, with its container emptied
                ' and a fresh row inserted each time.
                If objArrecadacaoReceita Is Nothing Then
                    objArrecadacaoReceita = New clsArrecadacaoReceita
                    objArrecadacaoReceita.InicializaContainer()
                Else
                    objArrecadacaoReceita.Data.DeleteAll()
                    objArrecadacaoReceita.Data.Insert()
                End If

                objArrecadacaoReceita.Data.FieldByName("idTipoTela").AsInteger = 1 'positivo, sem ajuste.
                objArrecadacaoReceita.Data.FieldByName("nrEmpenho").AsString = parnrEmpenho
                objArrecadacaoReceita.Data.FieldByName("dtAnoEmissao").AsInteger = parAnoEmissao
                objArrecadacaoReceita.Data.FieldByName("nrSequenciaSubEmpenho").AsInteger = parnrSubEmpenho
                objArrecadacaoReceita.Data.FieldByName("idEmpenho").AsInteger = paridEmpenho
                objArrecadacaoReceita.Data.FieldByName("idEstorno").AsInteger = 1
                objArrecadacaoReceita.Data.FieldByName("cdReceita").AsInteger = snapRateio("cdReceita").Value 'Retorno do SELECT acima.
                ' The debit account and value come from the rateio movement being reversed, not
                ' from the current rateio setup.
                objArrecadacaoReceita.Data.FieldByName("cdContaDebito").AsInteger = snapRateio("cdContaContabil").Value
                objArrecadacaoReceita.Data.FieldByName("dtMovimento").AsDate = pardtMovimento
                objArrecadacaoReceita.Data.FieldByName("cdUnidadeGestora").AsInteger = parCdUG
                objArrecadacaoReceita.Data.FieldByName("vlMovimento").AsCurrency = snapRateio("vlMovimento").Value
                objArrecadacaoReceita.Data.FieldByName("cdNaturezaReceita").AsString = lngNaturezaReceita
                objArrecadacaoReceita.Data.FieldByName("dsNomeTela").AsString = parCaption
                ' In the adjustment pass the retention row set is at EOF, so the default reversal
                ' history is used because no row is available.
                If snapERetencao.EOF Then
                    objArrecadacaoReceita.Data.FieldByName("cdHistoricoPadrao").AsInteger = enumTipoMovimento.enuEstornoArrecadacao
                Else
                    objArrecadacaoReceita.Data.FieldByName("cdHistoricoPadrao").AsInteger = If(snapERetencao("cdHistoricoPadrao").Value > 0, snapERetencao("cdHistoricoPadrao").Value, enumTipoMovimento.enuEstornoArrecadacao)
                End If
                ' nrSequenciaSistema points the reversal at the rateio movement it undoes.
                objArrecadacaoReceita.Data.FieldByName("nrSequenciaSistema").AsInteger = snapRateio("nrSequencia").Value
                objArrecadacaoReceita.Data.FieldByName("cdFonteRecurso").AsInteger = cdFonteRecurso
                objArrecadacaoReceita.Data.FieldByName("cdAplicacao").AsInteger = cdAplicacao
                objArrecadacaoReceita.Data.FieldByName("idReceitaReconhecidaPreviamente").AsInteger = snapRateio("idReconhecidaPreviamente").Value
                ' Revenue that was not recognized beforehand is flagged for VPA handling.
                objArrecadacaoReceita.Data.FieldByName("idReceitaVPA").AsInteger = If(snapRateio("idReconhecidaPreviamente").Value = 0, 1, 0)
                objArrecadacaoReceita.Data.FieldByName("idGravaReceitaContribuinte").AsInteger = enumEstadoCheck.Marcado
                objArrecadacaoReceita.Data.FieldByName("nmContribuinte").AsString = Trim(lngNomeFornecedor)
                objArrecadacaoReceita.Data.FieldByName("tpDocumento").AsInteger = shtTipoDocumento
                objArrecadacaoReceita.Data.FieldByName("nrDocumentoContribuinte").AsCurrency = lngNrDocumento
                objArrecadacaoReceita.Data.FieldByName("cdRetencao").AsInteger = intCorrecaoRarteioRetencao
                '#INFORMADOS PARA A REGAGEM DO SALDO COM A CRIAÇÃO DO PROCESSO DE AUTOMAÇÃO (ENGRENAGEM).
                objArrecadacaoReceita.Data.FieldByName("cdFornecedor").AsInteger = intEmpenho

                ' Reversals always run the collection with the GP flag True; on failure the
                ' message goes into glbRetorno.
                If Not objArrecadacaoReceita.Executa(strMensagem, True, 0, Nothing) Then
                    glbRetorno = strMensagem
                    funRetencaoEstornoRateioReceita = False
                    Exit Function
                End If


                snapRateio.MoveNext()

            Loop
            snapRateio.Close()

            ' MoveNext is skipped in the adjustment pass, where the row set has no current row.
            If Not snapERetencao.EOF Then
                snapERetencao.MoveNext()
            End If
        Loop
        snapERetencao.Close()

        funRetencaoEstornoRateioReceita = True

    End Function

    ''' <summary>
    ''' Spreads one retention value over the source-document rows in proportion to their vlMovimento
    ''' and inserts one RetencaoFonteDocExtra row per source, each carrying the movement sequence,
    ''' system sequence, commitment and a type (1 for payment, 2 for reversal). Each share is also
    ''' subtracted from the caller's container. If no transaction is active, the function opens its
    ''' own, commits it on success and rolls it back otherwise. Returns True only when the insert
    ''' runs.
    ''' </summary>
    Private Function fugPreencheCampoFonteDoctoExtra_Retencao(ByVal parFonteDoctoExtra As SULibrary.clsContainer, _
                                                              ByVal parValorRetencao As Decimal, _
                                                              ByVal pardtAnoEmissao As Short, _
                                                              ByVal parnrEmpenho As String, _
                                                              ByVal parSequencia As Integer, _
                                                              ByVal parSequenciaSistema As Integer, _
                                                              Optional ByVal parEstorno As Boolean = False) As Boolean

        Dim objContainerDB As New clsContainerDB
        objContainerDB.Inicializar("RetencaoFonteDocExtra", enuBancoFinanceira.objFinanceiro, TipoParametro.Insercao)
        objContainerDB.Servico = enumContainerDBServico.enuInsert
        objContainerDB.Data.DeleteAll()
        Dim lcontrole As Boolean
        Dim decVlMovimento As Decimal
        Dim percDocExtra As Decimal
        Dim decAcumulado As Decimal
        Dim decVlDocExtra As Decimal

        ' The total is taken once, before the loop, so every percentage is computed against the
        ' values as they stood on entry.
        decVlMovimento = parFonteDoctoExtra.FieldByName("vlMovimento").Sum

        ' Rows are ordered by ascending value, so the last row, which absorbs the rounding
        ' remainder, is the largest.
        parFonteDoctoExtra.OrderBy("vlMovimento")
        parFonteDoctoExtra.MoveFirst()

        ' lcontrole records that this call owns the transaction, so that only that case is
        ' committed or rolled back here.
        If Not glbInTransacao Then
            Call sugBeginTrans()
            lcontrole = True
        End If

        Do While Not parFonteDoctoExtra.EOF
            objContainerDB.Data.Insert()
            objContainerDB.Data.LoadRecordFromContainer(parFonteDoctoExtra)
            objContainerDB("nrSequencia").AsInteger = parSequencia
            objContainerDB("nrSequenciaSistema").AsInteger = parSequenciaSistema
            objContainerDB("dtAnoEmissao").AsInteger = pardtAnoEmissao
            objContainerDB("nrEmpenho").AsString = parnrEmpenho
            If Not parEstorno Then
                objContainerDB("idTipoLancamento").AsInteger = 1
            Else
                objContainerDB("idTipoLancamento").AsInteger = 2
            End If
            ' Each row but the last gets a share from its percentage rounded to two places, and
            ' the last gets the remainder. With sources 1.00 and 2.00 and a retention of 10.00,
            ' the first is 33.33% and gets 3.33, and the last gets 10.00 − 3.33 = 6.67.
            If parFonteDoctoExtra.Index = parFonteDoctoExtra.Count Then
                decVlDocExtra = parValorRetencao - decAcumulado

            Else
                percDocExtra = VB6Methods.Round6(parFonteDoctoExtra.FieldByName("vlMovimento").AsCurrency * 100 / decVlMovimento, 2)
                decVlDocExtra = CDec(VB6Methods.Round6(CDbl(parValorRetencao * percDocExtra) / 100, 2))
                decAcumulado = decAcumulado + decVlDocExtra

            End If
            objContainerDB("vlMovimento").AsCurrency = decVlDocExtra
            ' Subtracting the share from the caller's row leaves the remaining amounts there for
            ' the next retention that uses the same container.
            parFonteDoctoExtra.FieldByName("vlMovimento").AsCurrency -= decVlDocExtra

            parFonteDoctoExtra.MoveNext()
        Loop

        ' On success the owned transaction is committed and lcontrole is cleared, so the rollback
        ' check after this block does nothing.
        If objContainerDB.Executar() Then
            If glbInTransacao And lcontrole Then
                Call sugCommitTrans()
                lcontrole = False
            End If
            fugPreencheCampoFonteDoctoExtra_Retencao = True
        End If
        ' This is reached with lcontrole still set only when Executar failed, so an owned
        ' transaction is rolled back.
        If glbInTransacao And lcontrole Then
            Call sugRollback()
        End If

        objContainerDB = Nothing

    End Function

    ''' <summary>
    ''' Deletes the source-document retention rows of one payment document, account, unit and
    ''' commitment, but only those whose nrSequencia is 0. Rows written by
    ''' fugPreencheCampoFonteDoctoExtra_Retencao hold the sequence of the movement they came from
    ''' and are not removed unless that sequence is 0.
    ''' </summary>
    Public Function fugExcluiRetencaoFonteDocExtra(ByVal parCdUnidadeGestora As Integer, _
                                                   ByVal pardtAnoEmissao As Short, _
                                                   ByVal parnrEmpenho As String, _
                                                   ByVal parIdDoctoPagto As Short, _
                                                   ByVal parNrDoctoPagto As Integer, _
                                                   ByVal parcdContaContabil As Integer) As Boolean
        Dim strSql As String

        strSql = " DELETE FROM RetencaoFonteDocExtra WHERE nrDoctoPagto = " & parNrDoctoPagto & " AND idDoctoPagto = " & parIdDoctoPagto & " AND cdContaContabilDoctoPagto = " & parcdContaContabil & " AND cdUnidadeGestora = " & parCdUnidadeGestora & " AND dtAnoEmissao = " & pardtAnoEmissao & " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & " AND nrSequencia = 0"

        Dim objRecordSetFinanceira As New RecordSetFinanceira
        objRecordSetFinanceira.setSQL(strSql, enuBancoFinanceira.objFinanceiro)

        ' The result is True only when the statement executes; otherwise it stays at the default
        ' False.
        If objRecordSetFinanceira.Exec() Then
            fugExcluiRetencaoFonteDocExtra = True
        End If
    End Function


End Module
