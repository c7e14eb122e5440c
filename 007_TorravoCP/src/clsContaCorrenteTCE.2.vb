' Builds one movement record for a TCE current account in the shared glfInsereMovtoCCTCE buffer
' from a balance row. The record's fields are then reshaped according to the origin and
' destination current accounts, their subjects (assuntos), the municipality's UF and the exercise
' year. Every column of the source row is copied first, and destination-specific fields are
' adjusted. The movement data passed in is stamped next, and a fixed sequence of conditional
' blocks follows in which later blocks overwrite earlier ones. The record is filled but never
' saved here; the result is False only when the due-date query cannot be opened.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados

Partial Public Class clsContaCorrenteTCE

#Region "Funções Privadas"

    ''' <summary>
    ''' Fills glfInsereMovtoCCTCE for one movement from parsnpSaldos, the current row of a balance
    ''' recordset. parnrSeq is stored as the operation sequence and is also compared with
    ''' glfnrSeqSaldoDebitoDebito and glfnrSeqSaldoCreditoDebito. The origin/destination account
    ''' codes and the origin/destination subjects decide which source columns feed the budget
    ''' classification. Several branches read columns of parsnpSaldos without checking that they
    ''' exist, so for those account combinations the caller's query must return them.
    ''' </summary>
    Private Function funInsereMvtoCCTCE(ByVal parsnpSaldos As DAORecordset, ByVal parnrSeq As Integer, ByVal parcdContaContabil As Integer, ByVal parCdTipoMovimento As enumHistoricoPadrao, ByVal pardtMovimento As Date, _
                                        ByVal parvlMovimento As Decimal, ByVal parVlVencimento As Decimal, ByVal pardtAlteracao As Date, ByVal paridBcteFinanceiro As String, ByVal parCCTCEOrigem As Integer, _
                                        ByVal parCCTCEDestino As Integer, parAssuntoOrigem As Integer, parAssuntoDestino As Integer, _
                                        Optional ByVal paridSuperavitFinanceiro As String = Nothing, Optional parehExcecaoCC106 As Boolean = False) As Boolean

        ' Used only in the UF "ES" path from account 13 to 17, to fetch the commitment number and
        ' due date, and closed right after that use.
        Dim smdMovtoCC As DAORecordset
        ' Holds the column names of parsnpSaldos so FieldExists can guard reads of columns that
        ' only some source queries return.
        Dim contArquivo As New clsContainer
        ' Receives the MSC expense-nature id, which is written only when the cache lookup returns
        ' a positive value.
        Dim intIDNatureza As Integer

        'Inicializa o Objeto
        glfInsereMovtoCCTCE.Data.Insert()

        'Copia todos os campos para o registro que será inserido
        glfInsereMovtoCCTCE.Data.LoadRecordFromRecordset(parsnpSaldos)

        'Apaga os valores de CD_FONTE_RECURSO quando contas diferentes de 1 (Com Residuos de MCASP e DE MG.
        subApagaValorElementosInexistentesCCDestino(parCCTCEOrigem, parCCTCEDestino, glfInsereMovtoCCTCE)

        'Seta valores padrão das datas de cada da Conta Corrente
        subAtualizaValorPadraoDatasContaCorrente(parCCTCEDestino, glfInsereMovtoCCTCE)

        ' The record has already been started by Insert and has already received every column of
        ' parsnpSaldos through LoadRecordFromRecordset. Both adjustment calls have run after that
        ' copy, so their clearing and default dates survive; in the opposite order the copy would
        ' overwrite them. contArquivo only needs the field names, which guard optional reads such
        ' as cdAplicacao, nrEmpenho and PODER_ORGAO.
        contArquivo.LoadFieldsFromRecordset(parsnpSaldos)

        ' A blank or Nothing argument falls back to the idSuperavitFinanceiro just copied from the
        ' source row. The fallback works only because LoadRecordFromRecordset ran before it.
        If String.IsNullOrWhiteSpace(paridSuperavitFinanceiro) Then
            paridSuperavitFinanceiro = glfInsereMovtoCCTCE.Data.FieldByName("idSuperavitFinanceiro").Value
        End If


        '*** Adiciona Movimento na Conta Corrente
        glfInsereMovtoCCTCE.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = Me.funProximaNumeracaoMovimentoCCTCE

        'Seta o valor da sequencia da Operação
        glfInsereMovtoCCTCE.Data.FieldByName("nrSequencia").AsInteger = parnrSeq

        'Seta o valor da Conta Corrente de Destino
        glfInsereMovtoCCTCE.Data.FieldByName("cdContaCorrenteTCE").AsString = parCCTCEDestino

        '** Cola informação da Conta Contábil
        glfInsereMovtoCCTCE.Data.FieldByName("cdContaContabil").AsString = parcdContaContabil

        '** Cola o Tipo de Movimento

        glfInsereMovtoCCTCE.Data.FieldByName("idTipoValor").AsString = If(parCdTipoMovimento = 464, "D", "C")
        ' idTipoValor, set just above, is "D" only when the movement type equals 464 and "C" for
        ' any other type; the type itself is stored unchanged. Above, nrSequenciaCC_TCE comes from
        ' funProximaNumeracaoMovimentoCCTCE, while nrSequencia keeps the caller's operation
        ' sequence. cdContaCorrenteTCE is the destination account, so the row is filed under the
        ' destination whatever account the copied balance came from.
        glfInsereMovtoCCTCE.Data.FieldByName("cdTipoMovimento").AsInteger = parCdTipoMovimento

        '* Cola a Data do Movimento
        glfInsereMovtoCCTCE.Data.FieldByName("dtMovimento").Value = pardtMovimento

        '* Cola o Valor do Movimento
        glfInsereMovtoCCTCE.Data.FieldByName("vlMovimento").Value = parvlMovimento
        ' The due value is taken as passed. Only the ES path from account 13 to 17 below revisits
        ' it, and only when it is zero.
        glfInsereMovtoCCTCE.Data.FieldByName("vlVencimento").Value = parVlVencimento
        ' The status is reset and the current user recorded for every new movement, replacing
        ' whatever status the source row carried.
        glfInsereMovtoCCTCE.Data.FieldByName("idStatus").Value = 0
        glfInsereMovtoCCTCE.Data.FieldByName("dsStatus").Value = ""
        glfInsereMovtoCCTCE.Data.FieldByName("cdUsuario").Value = glbCdUsuario

        ' dtAtual is the current date from fugRetornaDataCorrente, while dtAlteracao comes from
        ' the caller, so the two can differ.
        glfInsereMovtoCCTCE.Data.FieldByName("dtAtual").Value = fugRetornaDataCorrente()
        glfInsereMovtoCCTCE.Data.FieldByName("dtAlteracao").Value = pardtAlteracao
        glfInsereMovtoCCTCE.Data.FieldByName("idBcteFinanceiro").Value = paridBcteFinanceiro
        ' The resolved superávit id, the cdUnidadeGestora copied from the source row and the
        ' operation sequence go to funRetornaIdSuperavitFinanceiro, whose result becomes the
        ' stored value.
        glfInsereMovtoCCTCE.Data.FieldByName("idSuperavitFinanceiro").Value = funRetornaIdSuperavitFinanceiro(paridSuperavitFinanceiro, glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeGestora").AsInteger, parnrSeq)

        ' Transfers between different accounts take this branch and rebuild the classification
        ' from the source row. A movement within one account only gets the fund-source remapping
        ' in the Else part.
        If parCCTCEOrigem <> parCCTCEDestino Then

            'Recupera informação da Fonte de Recurso
            If parAssuntoDestino = enumAssuntoContaCorrente.Receita Then
                ' For a revenue destination, cdFonteRecurso and idNaturezaReceita are read without
                ' an existence check, so the source row must carry them. cdAplicacao is copied
                ' only when present.
                glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = parsnpSaldos.Item("cdFonteRecurso").Value

                If contArquivo.FieldExists("cdAplicacao") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = parsnpSaldos.Item("cdAplicacao").Value
                End If

                'Faz o de para da tabela de Natureza de Receita para acertar a transferencia de contas.
                glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaReceita").Value = parsnpSaldos.Item("idNaturezaReceita").Value

                'Preencher o MES quando o CC destino é Restos a Pagar para o ES (SARI)
                If parCCTCEDestino = 5 Then
                    ' dtMes is carried over only into destination 5, only from origins 4 or 6, and
                    ' only when the UF is "ES"; every other combination keeps the loaded value.
                    If parCCTCEOrigem = 4 Or parCCTCEOrigem = 6 Then
                        If glbUFPrefeitura = "ES" Then
                            glfInsereMovtoCCTCE.Data.FieldByName("dtMes").Value = parsnpSaldos.Item("dtMes").Value
                        End If
                    End If
                End If

            End If

            '171380 - Conta Corrente VL_VENCIMENTO e DT_VENCIMENTO
            If parCCTCEOrigem = 13 AndAlso parCCTCEDestino = 17 AndAlso glbUFPrefeitura = "ES" AndAlso parAssuntoDestino = 3 Then
                ' Looks up the commitment by unit, emission year and number taken from the source
                ' row. Only nrEmpenho passes through funSQLAjustaString. If the recordset cannot
                ' be created, the function returns False and the fields set so far remain in the
                ' buffer.
                If Not supCreateRecordset("SELECT nrEmpenho, dtVencimento FROM Empenho" & " WHERE cdUnidadeGestora = " & parsnpSaldos("cdUnidadeGestora").Value & " AND dtAnoEmissao = " & parsnpSaldos("dtAnoEmissao").Value & " AND nrEmpenho = " & funSQLAjustaString(parsnpSaldos("nrEmpenho").Value), 0, Nothing, glbDatabaseMvtoODBC, 2, 2, smdMovtoCC) Then
                    funInsereMvtoCCTCE = False
                    Exit Function
                End If

                ' With no matching commitment, nrEmpenho and dtVencimento keep the values copied
                ' from the source row.
                If Not smdMovtoCC.EOF Then
                    'pega o valor do vencimento
                    glfInsereMovtoCCTCE.Data.FieldByName("nrEmpenho").Value = smdMovtoCC("nrEmpenho").Value
                    ' The due date is written only when IsDate6 accepts it, so an empty or invalid
                    ' date leaves the loaded value in place.
                    If IsDate6(smdMovtoCC("dtVencimento").Value) Then
                        glfInsereMovtoCCTCE.Data.FieldByName("dtVencimento").Value = smdMovtoCC("dtVencimento").Value
                    End If
                End If
                smdMovtoCC.Close()

                'caso não tenha encontrado a data de vencimento vai criar com o valor de vencimento igual ao valor de movimento (regra anterior)
                If glfInsereMovtoCCTCE.Data.FieldByName("vlVencimento").AsCurrency = 0 Then
                    ' A zero due value falls back to the movement value. For example,
                    ' parVlVencimento 0 with parvlMovimento 250.00 leaves vlVencimento at 250.00,
                    ' while a nonzero passed value is kept.
                    glfInsereMovtoCCTCE.Data.FieldByName("vlVencimento").AsCurrency = glfInsereMovtoCCTCE.Data.FieldByName("vlMovimento").AsCurrency
                End If
            End If

            ' For UF "SP" and destination 9, the contracting type is taken from the commitment
            ' column, and only when the source query returned it.
            If glbUFPrefeitura = "SP" AndAlso parCCTCEDestino = 9 AndAlso parCCTCEOrigem <> parCCTCEDestino AndAlso contArquivo.FieldExists("cdTipoContratacaoEmpenho") Then
                glfInsereMovtoCCTCE.Data.FieldByName("cdTipoContratacao").Value = parsnpSaldos.Item("cdTipoContratacaoEmpenho").Value
            End If

            ' The SP convention type is filled for destinations 9 and 27, and only when
            ' cdTipoConvenioEmpenho is present in the source row.
            If glbUFPrefeitura = "SP" Then
                If parCCTCEDestino = 9 OrElse parCCTCEDestino = 27 Then
                    If parCCTCEOrigem <> parCCTCEDestino AndAlso contArquivo.FieldExists("cdTipoConvenioEmpenho") Then
                        glfInsereMovtoCCTCE.Data.FieldByName("cdTipoConvenio").Value = parsnpSaldos.Item("cdTipoConvenioEmpenho").Value
                    End If
                End If
            End If

            'Carrega campos com dados do empenho, OP e liquidação
            If InLng(parAssuntoDestino, "3,4") Then 'Resto a Pagar Não Processado , Resto a Pagar Processado

                ' For destination subjects 3 and 4, each commitment and organization field is
                ' copied only if its column exists, leaving the loaded value otherwise.
                If contArquivo.FieldExists("dtAnoEmissao") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("dtAnoEmissao").Value = parsnpSaldos.Item("dtAnoEmissao").Value
                End If

                If contArquivo.FieldExists("nrEmpenho") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("nrEmpenho").Value = parsnpSaldos.Item("nrEmpenho").Value
                End If

                If contArquivo.FieldExists("cdOrgao") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdOrgao").Value = parsnpSaldos.Item("cdOrgao").Value
                End If

                If contArquivo.FieldExists("cdUnidadeOrcamentaria") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeOrcamentaria").Value = parsnpSaldos.Item("cdUnidadeOrcamentaria").Value
                End If

                If contArquivo.FieldExists("cdUnidadeExecutora") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeExecutora").Value = parsnpSaldos.Item("cdUnidadeExecutora").Value
                End If

                ' For processed remainders, the commitment data comes from columns suffixed
                ' "Empenho" and is read without existence checks, so a query lacking any of them
                ' fails here.
                If parAssuntoDestino = enumAssuntoContaCorrente.RestoAPagarProcessado Then
                    glfInsereMovtoCCTCE.Data.FieldByName("dtEmissaoEmpenho").Value = parsnpSaldos.Item("dtEmissaoEmpenhoEmpenho").Value
                    glfInsereMovtoCCTCE.Data.FieldByName("nrLicitacao").Value = parsnpSaldos.Item("nrLicitacaoEmpenho").Value
                    glfInsereMovtoCCTCE.Data.FieldByName("cdCategoriaEmpenho").Value = parsnpSaldos.Item("cdCatEmpenhoEmpenho").Value
                    glfInsereMovtoCCTCE.Data.FieldByName("dtAnoLicitacao").Value = parsnpSaldos.Item("dtAnoLicitacaoEmpenho").Value
                    glfInsereMovtoCCTCE.Data.FieldByName("cdFornecedor").Value = parsnpSaldos.Item("cdFornecedorEmpenho").Value
                    glfInsereMovtoCCTCE.Data.FieldByName("cdTipoLicitacao").Value = parsnpSaldos.Item("cdTipoLicitacaoEmpenho").Value
                    glfInsereMovtoCCTCE.Data.FieldByName("cdTipoEmpenho").Value = parsnpSaldos.Item("cdTipoEmpenhoEmpenho").Value
                End If

            End If

            ' Subjects 2 and 4 rebuild the whole expense classification. Subject 4 and subject 2
            ' with a non-expense origin choose between two column sets by emission year. Subject 2
            ' with an expense origin copies the plain columns when present.
            If InLng(parAssuntoDestino, "2,4") Then

                Dim CdAcaoMovto As String
                If parAssuntoDestino = enumAssuntoContaCorrente.RestoAPagarProcessado Then
                    ' When the movement date's year (glbDtMovimento) differs from the row's
                    ' emission year, the "RestosEmpenho" columns are used. When the years match,
                    ' the "Despesa" columns are used.
                    If Year(VariaveisGlobais.glbDtMovimento) <> parsnpSaldos.Item("dtAnoEmissao").Value Then
                        'Resto a Pagar Não Processado
                        CdAcaoMovto = String6(7 - Len6(parsnpSaldos.Item("cdProjetoAtividadeRestosEmpenho").Value), "0") & parsnpSaldos.Item("cdProjetoAtividadeRestosEmpenho").Value

                        ' CdAcaoMovto, built just above, pads cdProjetoAtividadeRestosEmpenho on
                        ' the left with zeros up to seven characters: "1234" becomes "0001234".
                        glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = parsnpSaldos.Item("cdFonteRecursoEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = parsnpSaldos.Item("cdAplicacaoEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").Value = parsnpSaldos.Item("idNaturezaDespesaRestosEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").Value = parsnpSaldos.Item("cdFuncaoRestosEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdSubfuncao").Value = parsnpSaldos.Item("cdProgramaRestosEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdPrograma").Value = parsnpSaldos.Item("cdSubprogramaRestosEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdAcao").Value = CdAcaoMovto
                        glfInsereMovtoCCTCE.Data.FieldByName("cdOrgao").Value = parsnpSaldos.Item("cdOrgaoRestosEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeOrcamentaria").Value = parsnpSaldos.Item("cdUnidadeRestosEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeExecutora").Value = parsnpSaldos.Item("cdDepartamentoRestosEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdProjetoAtividade").Value = parsnpSaldos.Item("cdProjetoAtividadeRestosEmpenho").Value

                    Else
                        'Resto a Pagar Processado (Liquidação)
                        CdAcaoMovto = Format6(parsnpSaldos.Item("cdDestinoDespesa").Value, "0") & Format6(parsnpSaldos.Item("cdProjetoAtividadeDespesa").Value, "000") & Format6(parsnpSaldos.Item("cdSubprojetoSubatividadeDespesa").Value, "000")

                        ' CdAcaoMovto joins the destination digit, the three-digit project and the
                        ' three-digit subproject. Destination 2, project 15 and subproject 3 give
                        ' "2015003".
                        glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = parsnpSaldos.Item("cdFonteRecursoDespesa").Value
                        ' In both year cases the application code comes from cdAplicacaoEmpenho;
                        ' only the other fields switch between the two column sets.
                        glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = parsnpSaldos.Item("cdAplicacaoEmpenho").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").Value = parsnpSaldos.Item("idNaturezaDespesaDespesa").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").Value = parsnpSaldos.Item("cdFuncaoDespesa").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdSubfuncao").Value = parsnpSaldos.Item("cdProgramaDespesa").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdPrograma").Value = parsnpSaldos.Item("cdSubProgramaDespesa").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdAcao").Value = CdAcaoMovto
                        glfInsereMovtoCCTCE.Data.FieldByName("cdOrgao").Value = parsnpSaldos.Item("cdOrgaoDespesa").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeOrcamentaria").Value = parsnpSaldos.Item("cdUnidadeDespesa").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeExecutora").Value = parsnpSaldos.Item("cdDepartamentoDespesa").Value
                        glfInsereMovtoCCTCE.Data.FieldByName("cdProjetoAtividade").Value = parsnpSaldos.Item("cdProjetoAtividadeDespesa").Value
                    End If
                Else
                    ' Between two expense subjects each field is copied from the same-named column
                    ' only if it exists; cdSubfuncao reads the column "cdSubFuncao".
                    If parAssuntoDestino = enumAssuntoContaCorrente.Despesa AndAlso parAssuntoOrigem = enumAssuntoContaCorrente.Despesa Then
                        'Caso não seja uma Conta Corrente de Restos Terá informações normais de Despesa
                        '------------ PARA TODO MUNDO -------------
                        If contArquivo.FieldExists("cdFonteRecurso") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = parsnpSaldos.Item("cdFonteRecurso").Value
                        End If

                        If contArquivo.FieldExists("cdAplicacao") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = parsnpSaldos.Item("cdAplicacao").Value
                        End If

                        If contArquivo.FieldExists("idNaturezaDespesa") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").Value = parsnpSaldos.Item("idNaturezaDespesa").Value
                        End If

                        If contArquivo.FieldExists("cdFuncao") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").Value = parsnpSaldos.Item("cdFuncao").Value
                        End If

                        If contArquivo.FieldExists("cdSubfuncao") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdSubfuncao").Value = parsnpSaldos.Item("cdSubFuncao").Value
                        End If

                        If contArquivo.FieldExists("cdPrograma") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdPrograma").Value = parsnpSaldos.Item("cdPrograma").Value
                        End If

                        If contArquivo.FieldExists("cdAcao") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdAcao").Value = parsnpSaldos.Item("cdAcao").Value
                        End If

                        If contArquivo.FieldExists("cdOrgao") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdOrgao").Value = parsnpSaldos.Item("cdOrgao").Value
                        End If

                        If contArquivo.FieldExists("cdUnidadeOrcamentaria") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeOrcamentaria").Value = parsnpSaldos.Item("cdUnidadeOrcamentaria").Value
                        End If

                        If contArquivo.FieldExists("cdUnidadeExecutora") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeExecutora").Value = parsnpSaldos.Item("cdUnidadeExecutora").Value
                        End If

                        If contArquivo.FieldExists("cdProjetoAtividade") Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdProjetoAtividade").Value = parsnpSaldos.Item("cdProjetoAtividade").Value
                        End If

                    Else
                        ' Destination subject 2 with a different origin subject uses the same year
                        ' test and column choices as the processed-remainder case above, including
                        ' the zero-padded cdAcao.
                        If Year(VariaveisGlobais.glbDtMovimento) <> parsnpSaldos.Item("dtAnoEmissao").Value Then
                            'Resto a Pagar Não Processado
                            CdAcaoMovto = String6(7 - Len6(parsnpSaldos.Item("cdProjetoAtividadeRestosEmpenho").Value), "0") & parsnpSaldos.Item("cdProjetoAtividadeRestosEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = parsnpSaldos.Item("cdFonteRecursoEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = parsnpSaldos.Item("cdAplicacaoEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").Value = parsnpSaldos.Item("idNaturezaDespesaRestosEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").Value = parsnpSaldos.Item("cdFuncaoRestosEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdSubfuncao").Value = parsnpSaldos.Item("cdProgramaRestosEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdPrograma").Value = parsnpSaldos.Item("cdSubprogramaRestosEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdAcao").Value = CdAcaoMovto
                            glfInsereMovtoCCTCE.Data.FieldByName("cdOrgao").Value = parsnpSaldos.Item("cdOrgaoRestosEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeOrcamentaria").Value = parsnpSaldos.Item("cdUnidadeRestosEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeExecutora").Value = parsnpSaldos.Item("cdDepartamentoRestosEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdProjetoAtividade").Value = parsnpSaldos.Item("cdProjetoAtividadeRestosEmpenho").Value
                        Else
                            'Resto a Pagar Processado (Liquidação)
                            CdAcaoMovto = Format6(parsnpSaldos.Item("cdDestinoDespesa").Value, "0") & Format6(parsnpSaldos.Item("cdProjetoAtividadeDespesa").Value, "000") & Format6(parsnpSaldos.Item("cdSubprojetoSubatividadeDespesa").Value, "000")
                            glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = parsnpSaldos.Item("cdFonteRecursoDespesa").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = parsnpSaldos.Item("cdAplicacaoEmpenho").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").Value = parsnpSaldos.Item("idNaturezaDespesaDespesa").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").Value = parsnpSaldos.Item("cdFuncaoDespesa").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdSubfuncao").Value = parsnpSaldos.Item("cdProgramaDespesa").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdPrograma").Value = parsnpSaldos.Item("cdSubProgramaDespesa").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdAcao").Value = CdAcaoMovto
                            glfInsereMovtoCCTCE.Data.FieldByName("cdOrgao").Value = parsnpSaldos.Item("cdOrgaoDespesa").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeOrcamentaria").Value = parsnpSaldos.Item("cdUnidadeDespesa").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeExecutora").Value = parsnpSaldos.Item("cdDepartamentoDespesa").Value
                            glfInsereMovtoCCTCE.Data.FieldByName("cdProjetoAtividade").Value = parsnpSaldos.Item("cdProjetoAtividadeDespesa").Value
                        End If
                    End If
                End If
            End If

            ' AndAlso binds tighter than OrElse, so three independent cases qualify: MG from 3 to
            ' 12 in any exercise, MG from 18 to 12 from exercise 2021, and PE from 2 to 5. Each
            ' copies the classification when present, plus the commitment identifiers.
            If glbUFPrefeitura = "MG" AndAlso parCCTCEOrigem = 3 AndAlso parCCTCEDestino = 12 OrElse (glbUFPrefeitura = "MG" AndAlso parCCTCEOrigem = 18 AndAlso parCCTCEDestino = 12 AndAlso glbExercicio >= 2021) OrElse (glbUFPrefeitura = "PE" AndAlso parCCTCEOrigem = 2 AndAlso parCCTCEDestino = 5) Then
                If contArquivo.FieldExists("cdFonteRecurso") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = parsnpSaldos.Item("cdFonteRecurso").Value
                End If

                If contArquivo.FieldExists("cdAplicacao") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = parsnpSaldos.Item("cdAplicacao").Value
                End If

                If contArquivo.FieldExists("idNaturezaDespesa") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").Value = parsnpSaldos.Item("idNaturezaDespesa").Value
                End If

                If contArquivo.FieldExists("cdFuncao") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").Value = parsnpSaldos.Item("cdFuncao").Value
                End If

                If contArquivo.FieldExists("cdSubfuncao") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdSubfuncao").Value = parsnpSaldos.Item("cdSubFuncao").Value
                End If

                If contArquivo.FieldExists("cdPrograma") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdPrograma").Value = parsnpSaldos.Item("cdPrograma").Value
                End If

                If contArquivo.FieldExists("cdAcao") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdAcao").Value = parsnpSaldos.Item("cdAcao").Value
                End If

                If contArquivo.FieldExists("cdOrgao") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdOrgao").Value = parsnpSaldos.Item("cdOrgao").Value
                End If

                If contArquivo.FieldExists("cdUnidadeOrcamentaria") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeOrcamentaria").Value = parsnpSaldos.Item("cdUnidadeOrcamentaria").Value
                End If

                If contArquivo.FieldExists("cdUnidadeExecutora") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdUnidadeExecutora").Value = parsnpSaldos.Item("cdUnidadeExecutora").Value
                End If

                If contArquivo.FieldExists("cdProjetoAtividade") Then
                    glfInsereMovtoCCTCE.Data.FieldByName("cdProjetoAtividade").Value = parsnpSaldos.Item("cdProjetoAtividade").Value
                End If

                'Dados do empenho para o MG

                If contArquivo.FieldExists("nrEmpenho") Then
                    ' The presence of nrEmpenho also governs the reads of dtAnoEmissao and
                    ' idEmpenho, so those two columns must exist whenever nrEmpenho does.
                    glfInsereMovtoCCTCE.Data.FieldByName("nrEmpenho").Value = parsnpSaldos.Item("nrEmpenho").Value

                    glfInsereMovtoCCTCE.Data.FieldByName("dtAnoEmissao").Value = parsnpSaldos.Item("dtAnoEmissao").Value
                    glfInsereMovtoCCTCE.Data.FieldByName("idEmpenho").Value = parsnpSaldos.Item("idEmpenho").Value

                End If

                'Tarefa 139819 - Tratar o id do empenho para o estado de MG, na conta corrente de Empenho para ela mesma
            ElseIf (glbUFPrefeitura = "MG" AndAlso parCCTCEOrigem = 3 AndAlso parCCTCEDestino = 3 AndAlso glbExercicio >= 2020) OrElse (glbUFPrefeitura = "MG" AndAlso parCCTCEOrigem = 18 AndAlso parCCTCEDestino = 18 AndAlso glbExercicio >= 2021) Then

                If contArquivo.FieldExists("nrEmpenho") Then
                    ' Copies the same commitment identifiers as the branch above, under the same
                    ' rule that nrEmpenho's presence guards all three reads.
                    glfInsereMovtoCCTCE.Data.FieldByName("nrEmpenho").Value = parsnpSaldos.Item("nrEmpenho").Value

                    glfInsereMovtoCCTCE.Data.FieldByName("dtAnoEmissao").Value = parsnpSaldos.Item("dtAnoEmissao").Value
                    glfInsereMovtoCCTCE.Data.FieldByName("idEmpenho").Value = parsnpSaldos.Item("idEmpenho").Value

                End If

            End If

            ' For UF "ES" from account 28 to 3, the supplier is carried over when the source row
            ' has it.
            If glbUFPrefeitura = "ES" AndAlso parCCTCEOrigem = 28 AndAlso parCCTCEDestino = 3 AndAlso contArquivo.FieldExists("cdFornecedor") Then
                glfInsereMovtoCCTCE.Data.FieldByName("cdFornecedor").Value = parsnpSaldos.Item("cdFornecedor").Value
            End If

        Else

            'contas correntes de resto da mcasp RP - Pagos, equivalente a resto de exercício anterior.
            'Se for do tipo RP Pagos então considerar as mesmas regras de fonte de recurso do MG
            If Not glfListaDeParaFonteMGRestos Is Nothing AndAlso parCCTCEOrigem = 12 AndAlso parCCTCEDestino = 12 Then
                ' Within account 12, with the remapping list loaded, only the two balance
                ' sequences glfnrSeqSaldoDebitoDebito and glfnrSeqSaldoCreditoDebito are remapped.
                ' A nonzero fund source found as a key is replaced by its mapped value; if the
                ' list maps 100 to 200, a fund source of 100 becomes 200. Zero or unmapped codes
                ' are kept.
                If (parnrSeq = glfnrSeqSaldoDebitoDebito) OrElse (parnrSeq = glfnrSeqSaldoCreditoDebito) Then
                    If contArquivo.FieldExists("cdFonteRecurso") Then
                        If glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").AsInteger <> 0 AndAlso glfListaDeParaFonteMGRestos.ContainsKey(glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").AsInteger) Then
                            glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").AsInteger = glfListaDeParaFonteMGRestos.Item(glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").AsInteger)
                        End If
                    End If
                End If

            End If

        End If

        ' Runs after both branches, so it overrides whatever they set. The MSC block below can
        ' still refill these fields and then clear them again.
        If parehExcecaoCC106 Then
            glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaReceita").Value = 0
            glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = 0
            glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = 0
        End If

        ' This block runs whether or not origin and destination differ. It applies when
        ' glfBuscarDadosdeEmpenhosdaContaOrigem is set, or when the movement goes from account 14
        ' to ccFuncoesMDEeASPS.
        If glfBuscarDadosdeEmpenhosdaContaOrigem OrElse (parCCTCEOrigem = 14 And parCCTCEDestino = enumContaCorrenteDestino.ccFuncoesMDEeASPS) Then

            'Tarefa 232919 - Tratado casos de RP na criação do movimento da c109 quando estiver na execução de Restos
            'instrução para que os restos usem os dados dos empenhos
            If parsnpSaldos.Item("dtAnoEmissao").Value < Year(pardtMovimento) Then
                ' Here the emission year is compared with the year of pardtMovimento rather than
                ' glbDtMovimento. An older commitment takes the "RestosEmpenho" columns.
                glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").Value = parsnpSaldos.Item("cdFuncaoRestosEmpenho").Value
                glfInsereMovtoCCTCE.Data.FieldByName("cdSubfuncao").Value = parsnpSaldos.Item("cdProgramaRestosEmpenho").Value
                glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = parsnpSaldos.Item("cdFonteRecursoEmpenho").Value
                glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = parsnpSaldos.Item("cdAplicacaoEmpenho").Value
                glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").Value = parsnpSaldos.Item("idNaturezaDespesaRestosEmpenho").Value
            Else
                ' A commitment emitted in the movement's year or later takes the "Despesa"
                ' columns, with the application still from cdAplicacaoEmpenho.
                glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").Value = parsnpSaldos.Item("cdFuncaoDespesa").Value
                glfInsereMovtoCCTCE.Data.FieldByName("cdSubfuncao").Value = parsnpSaldos.Item("cdProgramaDespesa").Value
                glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = parsnpSaldos.Item("cdFonteRecursoDespesa").Value
                glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = parsnpSaldos.Item("cdAplicacaoEmpenho").Value
                glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").Value = parsnpSaldos.Item("idNaturezaDespesaDespesa").Value
            End If

            'CRIADO NA COMMON CacheCadastrosMSC // CODIGO SENDO USADO NO SIM
            intIDNatureza = CacheCadastrosMSC.ObterIDNaturezaDespesaMSC(glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").AsInteger)
            ' Only a positive id from CacheCadastrosMSC overwrites ID_NATUREZA_DESPESA; zero or a
            ' negative result keeps the copied value.
            If intIDNatureza > 0 Then
                glfInsereMovtoCCTCE.Data.FieldByName("ID_NATUREZA_DESPESA").AsInteger = intIDNatureza
            End If

            ' The destination-fund lookup uses the movement date and the fund source and
            ' application just set. It must run before those fields are cleared below, or it would
            ' receive zeros.
            glfInsereMovtoCCTCE.Data.FieldByName("ID_FONTEDESTINACAO").Value = CacheCadastrosMSC.ObterFonteDestinacaoRecursos(pardtMovimento, glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value, glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value)

            ' The power/organ code comes from the source row when that column exists; otherwise it
            ' is looked up in CacheCadastrosMSC by the row's unit.
            If contArquivo.FieldExists("PODER_ORGAO") Then
                glfInsereMovtoCCTCE.Data.FieldByName("PODER_ORGAO").Value = parsnpSaldos.Item("PODER_ORGAO").Value
            Else
                glfInsereMovtoCCTCE.Data.FieldByName("PODER_ORGAO").Value = CacheCadastrosMSC.ObterPoderOrgao(parsnpSaldos.Item("cdUnidadeGestora").Value)
            End If

            'MSC 218594
            glfInsereMovtoCCTCE.Data.FieldByName("idNaturezaDespesa").Value = 0
            ' Once the MSC ids are derived, the old nature, fund-source and application fields are
            ' cleared. Moving this earlier would feed zeros into the lookups above.
            glfInsereMovtoCCTCE.Data.FieldByName("cdFonteRecurso").Value = 0
            glfInsereMovtoCCTCE.Data.FieldByName("cdAplicacao").Value = 0

            '285749
            If parCCTCEDestino = enumContaCorrenteDestino.ccFuncoesMDEeASPS Then
                ' Ajusta o campo da inscrição e calcula o MDE
                glfInsereMovtoCCTCE.Item("dtInscricao").AsDate = "31/12/" & glfInsereMovtoCCTCE.Item("dtAnoEmissao").AsInteger

                ' For the MDE/ASPS destination, dtInscricao is set just above to the last day of
                ' the commitment's emission year. The expense code comes from
                ' ObterValorDespesasMDE_ASPS, keyed by unit, emission year and commitment number.
                glfInsereMovtoCCTCE.Item("CD_DESPESA_MDE_ASPS").AsInteger = ObterValorDespesasMDE_ASPS(glfInsereMovtoCCTCE.Item("cdUnidadeGestora").AsInteger, glfInsereMovtoCCTCE.Item("dtAnoEmissao").AsInteger, glfInsereMovtoCCTCE.Item("nrEmpenho").AsString, 0, 0)
            End If
        End If

        'MSC - Informação de Despesa para Contabilização
        If contArquivo.FieldExists("CD_DESPESA_MDE_ASPS") Then
            ' Runs after the MSC block, so a CD_DESPESA_MDE_ASPS column in the source row
            ' overrides the value computed there.
            glfInsereMovtoCCTCE.Item("CD_DESPESA_MDE_ASPS").AsInteger = parsnpSaldos.Item("CD_DESPESA_MDE_ASPS").Value
        End If

        ' Acts as a fallback. Function and subfunction come from the movement columns only when no
        ' earlier step left a nonzero cdFuncao.
        If contArquivo.FieldExists("cdFuncaoMovto") AndAlso glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").AsInteger = 0 Then
            glfInsereMovtoCCTCE.Data.FieldByName("cdFuncao").AsInteger = parsnpSaldos.Item("cdFuncaoMovto").Value
            glfInsereMovtoCCTCE.Data.FieldByName("cdSubFuncao").AsInteger = parsnpSaldos.Item("cdSubFuncaoMovto").Value
        End If

        ' Reached after all blocks, so True means only that the record was filled. Saving it is
        ' left to the caller.
        funInsereMvtoCCTCE = True

    End Function

#End Region

End Class
