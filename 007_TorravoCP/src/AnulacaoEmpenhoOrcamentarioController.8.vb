' Supports annulling a budget commitment. It rebuilds the cost-centre split for the annulled value
' and loads the print layout of the management unit. It then writes the balance fields of the
' annulment note and asks for that note to be assembled. It also deletes printable-note rows,
' reduces or removes per-diem documents, loads and spreads accrual obligations, and cancels the
' document-management link. The methods share controller state such as _locCentroCustos, the
' running totals, _locUGConfigFormulario and _locDadosObrigacaoPorCompetencia.
' ObterDadosObrigacaoporCompetencia must fill that container before
' AtualizaObrigacaoPorCompetencia or the total check can use it.
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class AnulacaoEmpenhoOrcamentarioController

    ''' <summary>
    ''' Builds the cost-centre split from the net movement of the commitment's liquidation sequence,
    ''' capping each centre at the annulled value. The net value per centre adds vlMovimento when
    ''' tpLancamento is 1 and subtracts it for every other type. Returns False when the query fails,
    ''' or when the array's upper bound ends above 1, in which case the automatic split is refused
    ''' with a message.
    ''' </summary>
    Public Function InsereRateioCentrodeCusto() As Boolean
        Dim rst As DAORecordset
        ' Totals are reset on each call because the loop below adds to them.
        _locTotalCentroCusto = 0
        _locTotalPercentual = 0

        ' In a batch annulment the array is reset to the single slot 0, so the first centre lands
        ' at index 1. Otherwise new centres are appended after whatever the array already holds.
        If _AnulacaoEmLote Then
            VB6ArrayMethods.Redim6(_locCentroCustos, 0, 0)
        End If

        ' Rows match the commitment by year, number and management unit, with subcommitment
        ' sequence 0, and match _locSeqMovtoLiquidacao against either nrSequencia or
        ' nrSequenciaSistema.
        If Not supConsultaSQL("SELECT cdCentroCusto, SUM(IIF(tpLancamento = 1, vlMovimento, vlMovimento * -1)) AS vlMovimento FROM MovimentoCentroCusto" & _
                             " WHERE idEmpenho = 1 AND idEstorno = 0 " & _
                             " AND dtAnoEmissao = " & CStr(AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao) & _
                             " AND nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho) & _
                             " AND nrSequenciaSubempenho = 0" & _
                             " AND (nrSequencia = " & CStr(_locSeqMovtoLiquidacao) & _
                             " OR nrSequenciaSistema = " & CStr(_locSeqMovtoLiquidacao) & ")" & _
                             " AND cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora.ToString() & _
                             " GROUP BY cdCentroCusto ", 0, glbDatabaseMvtoODBC, rst) Then
            Return False
        End If

        While Not rst.EOF

            ' A centre whose net movement cancels out to zero gets no slot.
            If CDec(rst!vlMovimento.Value) <> 0 Then

                ' Grows the array by one slot and keeps the earlier entries; the new last index is
                ' the slot filled below.
                VB6ArrayMethods.RedimPreserve6(_locCentroCustos, 0, VB6ArrayMethods.UBound6(_locCentroCustos, 1) + 1)
                _locCentroCustos(VB6ArrayMethods.UBound6(_locCentroCustos, 1)).cdCentroCusto.Value = CStr(rst!cdCentroCusto.Value)

                ' A centre holding more than the annulled value is capped at the whole vlAnulacao
                ' and 100%. Example: a net 1500.00 with vlAnulacao 1000.00 gives 1,000.00 and
                ' 100.0000.
                If CDec(rst!vlMovimento.Value) > AnulacaoEmpenhoViewModel.vlAnulacao Then
                    _locCentroCustos(VB6ArrayMethods.UBound6(_locCentroCustos, 1)).vlCentroCusto = VB6Methods.Format6(AnulacaoEmpenhoViewModel.vlAnulacao, "##,###,###,##0.00", 0, 0)
                    _locCentroCustos(VB6ArrayMethods.UBound6(_locCentroCustos, 1)).vlPercCCusto = VB6Methods.Format6(100D, "###,###,###,##0.0000", 0, 0)

                    _locTotalCentroCusto += AnulacaoEmpenhoViewModel.vlAnulacao
                    ' The percentage total is set to 100 here, not added to.
                    _locTotalPercentual = 100
                Else
                    _locCentroCustos(VB6ArrayMethods.UBound6(_locCentroCustos, 1)).vlCentroCusto = VB6Methods.Format6(rst!vlMovimento.Value, "##,###,###,##0.00", 0, 0)
                    ' Otherwise the centre keeps its own net value and its share of the annulment:
                    ' 250.00 of 1000.00 gives 25.0000. vlAnulacao must be nonzero, since Decimal
                    ' division by zero throws.
                    _locCentroCustos(VB6ArrayMethods.UBound6(_locCentroCustos, 1)).vlPercCCusto = VB6Methods.Format6((CDec(rst!vlMovimento.Value) / AnulacaoEmpenhoViewModel.vlAnulacao) * 100, "###,###,###,##0.0000", 0, 0)

                    _locTotalCentroCusto += CDec(rst!vlMovimento.Value)
                    _locTotalPercentual += (CDec(rst!vlMovimento.Value) / AnulacaoEmpenhoViewModel.vlAnulacao) * 100
                End If
            End If

            rst.MoveNext()
        End While

        rst.Close()

        ' With the batch reset, the first centre sits at index 1, so an upper bound above 1 means
        ' a second nonzero centre was added.
        If VB6ArrayMethods.UBound6(_locCentroCustos, 1) > 1 Then
            Mensagem("O empenho possui mais de um centro de custo informado. Não será possível efetuar o rateio automático.")
            InsereRateioCentrodeCusto = False
        Else
            InsereRateioCentrodeCusto = True
        End If
    End Function

    ''' <summary>
    ''' Loads the print layout: which unit's form configuration applies, the item line count, the
    ''' characters per line and the direct-commitment list flag. Returns True only when a
    ''' ParametrosImpressao row was read; a failed query or a missing row returns False, with the
    ''' line and column counts left at 0.
    ''' </summary>
    Public Function Obter_Parametros_Impresao(ByVal parcdUnidadeGestora As Short, ByVal parglbCdUgCriacao As String, parglbTipoInstituicao As Short) As Boolean
        Dim rst As DAORecordset
        Dim locParDigitado As Boolean
        _locNrLinhasItens = 0
        _locComprimentoLinha = 0

        ' Defaults to the given unit; it is replaced by the creating unit only in the multi-unit
        ' case below.
        _locUGConfigFormulario = parcdUnidadeGestora
        '-----verifica se o formulario tem configuração parametrizada para a UG em questao
        If parglbTipoInstituicao = 1 Then
            ' The unit's own form configuration is checked only for institution type 1 and a unit
            ' other than the creating one. Val turns the creating unit's text into a number for
            ' the comparison.
            If parcdUnidadeGestora <> Val(parglbCdUgCriacao) Then
                If Not supConsultaSQL("SELECT * FROM ConfiguracaoFormulario Where idFormularioGerador = 1" & _
                                     " And cdUnidadeGestora = " & CStr(parcdUnidadeGestora), 0, glbDataBaseCPODBC, rst) Then
                    Obter_Parametros_Impresao = False
                    Exit Function
                End If

                If rst.EOF Then
                    'Caso a instituição esteja parametrizada em multi ug, mas não possua um formulário parametrizado para ela, será buscado o formulário da criadora
                    _locUGConfigFormulario = CShort(parglbCdUgCriacao)
                End If

                rst.Close()
            End If
        End If
        'o sistema deve buscar o numero de linhas / caracteres dos itens correspondentes, quando não houver ele irá buscar na criadora da instituição

        If Not supConsultaSQL("SELECT * from ParametrosImpressao" & " WHERE cdUnidadeGestora = " & CStr(LocUGConfigFormulario), 0, glbDataBaseCPODBC, rst) Then
            Obter_Parametros_Impresao = False
            Exit Function
        End If
        If Not rst.EOF Then
            locParDigitado = True

            'numero de locaçoes disponiveis para digitar o numero do empenho.
            'criado para implantar o empenho direto (formulario estreito) 5paginas em 1, em cada pagina duas locações "ITEM/EMPENHO"
            If CInt(rst!idListaEmpenhoDireto.Value) = 1 Then
                _locListaEmpenhoDireto = False
            Else
                _locListaEmpenhoDireto = True
            End If
            '----SEQUENCIAL de linhas dos itens
            'numero de locações para impressão dos itens, insumos, administrativo, diarias, notas avulsas, etc..
            _locNrLinhasItens = CShort(rst!nrLinhasItensEmpenho.Value)
            '----SEQUENCIAL de caracteres por linha   _locComprimentoLinha
            'numero de colunas  
            _locComprimentoLinha = CShort(rst!nrColunasEspecificEmpenho.Value)
        End If
        rst.Close()

        ' The flag is set only when a parameter row was actually read above.
        If Not locParDigitado Then
            Obter_Parametros_Impresao = False
            Exit Function
        End If
        Obter_Parametros_Impresao = True

    End Function

    ''' <summary>
    ''' When Anulacao is set, computes each balance field configured for the form and stores every
    ''' nonblank value as a MovimentoNota row under form 8 for the given sequence, skipping fields
    ''' already stored. In every case it then calls MontaNotaAImprimir and keeps the resulting note
    ''' sequence. The configuration is read for parCDUGConfiguracaoFormulario, while rows are
    ''' written under parcdUnidadeGestora. Returns False on any failed query or insert, or when
    ''' assembly fails.
    ''' </summary>
    Public Function GravarNotadeAnulacao(ByVal parcdUnidadeGestora As Integer, ByVal parDtAnoEmissao As Integer, ByVal parNrEmpenho As String, ByVal parDataMovimento As Date, ByVal parVlAnulacao As Decimal, ByVal parcdDespesaPrincipal As Integer, ByVal parvlSaldoDespesa As Decimal, ByVal parTipoMovimento As String, ByVal parSequenciaMovimento As Integer, ByVal parCDUGConfiguracaoFormulario As Short) As Boolean
        Dim rstValoresEmpenho As DAORecordset
        Dim rstQuerySaldoDespesa As DAORecordset
        Dim rstConfiguracaoFormulario As DAORecordset
        Dim rstNotaaImprimir As DAORecordset
        Dim locVL_Campo As String
        Dim locCdCampoGerador As Short
        'grava nota de anulção na tabela NotaAimprimir formulario Id
        If Anulacao Then

            If Not supConsultaSQL("Select * From ValoresEmpenho" & _
                            " Where cdUnidadeGestora = " & parcdUnidadeGestora.ToString() & _
                            " And dtAnoEmissao = " & parDtAnoEmissao.ToString() & _
                            " And nrEmpenho = " & funSQLAjustaString(parNrEmpenho) & _
                            " AND nrSequenciaSubempenho = 0 ", 0, glbDatabaseMvtoODBC, rstValoresEmpenho) Then
                GravarNotadeAnulacao = False
                Exit Function
            End If

            ' The appropriation balance is budgeted plus supplementary credit, minus reduction,
            ' net commitments and reserve, summed over the expense's movements up to the movement
            ' date. The date is written as a #mm/dd/yyyy# literal.
            If Not supConsultaSQL("Select SUM(VlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno - VlEmpenhadoLiquido - VlReservaDeDotacaoMenosEstorno) as SaldoDotacao, " & _
                                  "SUM(vlCreditoSuplementarMenosEstorno) AS Suplementado, " & _
                                  "SUM(vlReducaoOrcamentariaMenosEstorno) AS Reducao, " & _
                                  "SUM(VlOrcadoMenosEstorno) AS Orcado, " & _
                                  "SUM(vlTotalDeCreditos) AS Creditos, " & _
                                  "SUM(VlEmpenhadoLiquido) AS EmpenhadoAno, " & _
                                  "SUM(VlReservaDeDotacaoMenosEstorno) as Reserva " & _
                                  "From QuerySaldoDespesa " & _
                                  "Where cdUnidadeGestora = " & CStr(parcdUnidadeGestora) & _
                                  " And cdDespesa = " & CStr(parcdDespesaPrincipal) & _
                                  " And dtMovimento <= #" & VB6Methods.Format6(parDataMovimento, "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseMvtoODBC, rstQuerySaldoDespesa) Then
                GravarNotadeAnulacao = False
                Exit Function
            End If
            '-Find dos campos configuraveis por formulario
            If Not supConsultaSQL("Select * from ConfiguracaoFormulario where idFormularioGerador = 1 AND cdCampoGerador IN (276,277,280,281,282,283,284,285,287,295)" & " AND cdUnidadeGestora = " & CStr(parCDUGConfiguracaoFormulario), 0, glbDataBaseCPODBC, rstConfiguracaoFormulario) Then
                rstValoresEmpenho.Close()
                rstQuerySaldoDespesa.Close()
                GravarNotadeAnulacao = False
                Exit Function
            End If

            While Not rstConfiguracaoFormulario.EOF
                ' Reset on each row so that a field left without a value is skipped by the blank
                ' check.
                locVL_Campo = ""
                locCdCampoGerador = CShort(rstConfiguracaoFormulario!cdCampoGerador.Value)

                Select Case locCdCampoGerador

                    Case 276  'vlSaldoDespesa - Antes Anulação
                        ' A null Reserva sum counts as zero. Example: a balance of 5000 with a
                        ' reserve of 300 gives 5300.
                        locVL_Campo = CStr(parvlSaldoDespesa + If(IsNull(rstQuerySaldoDespesa!Reserva.Value), 0D, CDec(rstQuerySaldoDespesa!Reserva.Value)))

                    Case 277  'vlSaldoDotacao
                        'Em uma anulação desconsidera o vlSaldoDespesa, pois ele ja foi descontado na inclusão.
                        If Anulacao OrElse parTipoMovimento = "Anulação" Then
                            ' Example: a balance of 5000, a reserve of 300 and an annulment of 200
                            ' give 5500.
                            locVL_Campo = CStr(parvlSaldoDespesa + If(IsNull(rstQuerySaldoDespesa!Reserva.Value), 0D, CDec(rstQuerySaldoDespesa!Reserva.Value)) + parVlAnulacao)
                        Else
                            locVL_Campo = CStr((parvlSaldoDespesa + If(IsNull(rstQuerySaldoDespesa!Reserva.Value), 0D, CDec(rstQuerySaldoDespesa!Reserva.Value))) - parVlAnulacao)
                        End If

                    Case 280  'vlSaldoDotacao2 
                        locVL_Campo = CStr(rstValoresEmpenho!vlSaldoDotacao.Value)

                    Case 281  ' vlCreditoSuplementar (Suplementado)
                        locVL_Campo = CStr(rstQuerySaldoDespesa!Suplementado.Value)

                    Case 282  ' vlReducaoOrcamentaria (Reducao)
                        locVL_Campo = CStr(rstQuerySaldoDespesa!Reducao.Value)

                    Case 283  'vlTotalDeCreditos (Creditos)
                        locVL_Campo = CStr(rstQuerySaldoDespesa!Creditos.Value)

                    Case 284  ' vlTotalEmpenhado (EmpenhadoAno)
                        locVL_Campo = CStr(rstQuerySaldoDespesa!EmpenhadoAno.Value)

                    Case 285 ' vlSaldoReserva (SaldoDespesaDireita)
                        'Despesa Esquerda - Antes da Reserva
                        locVL_Campo = CStr(parvlSaldoDespesa)

                    Case 287 'vlSaldoDespesaDireita
                        'Na Anulação soma
                        If Anulacao OrElse parTipoMovimento = "Anulação" Then
                            ' Example: a balance of 5000 and an annulment of 200 give 5200.
                            locVL_Campo = CStr(parvlSaldoDespesa + parVlAnulacao)
                        Else
                            locVL_Campo = CStr(parvlSaldoDespesa - parVlAnulacao)
                        End If
                    Case 295 ' TotalItens
                        locVL_Campo = CStr(ObterTotalItens())

                End Select

                ' Trim also skips values that are only spaces.
                If Trim(locVL_Campo) <> "" Then

                    ' Looks for this field already stored for the sequence under form 8, so a
                    ' repeated call does not insert it twice.
                    If Not supConsultaSQL("SELECT cdUnidadeGestora FROM MovimentoNota" & _
                                          " WHERE cdUnidadeGestora = " & CStr(parcdUnidadeGestora) & _
                                          " AND nrSequencia = " & CStr(parSequenciaMovimento) & _
                                          " AND idFormularioGerador = 8" & _
                                          " AND cdCampoGerador = " & CStr(locCdCampoGerador), 0, glbDatabaseMvtoODBC, rstNotaaImprimir) Then
                        GravarNotadeAnulacao = False
                        Exit Function
                    End If

                    If rstNotaaImprimir.EOF Then
                        ' The value is written as a double-quoted literal after passing through
                        ' supDuplicaAspas.
                        If Not supExecutaSQL("INSERT INTO MovimentoNota (" & "cdUnidadeGestora" & ", nrSequencia" & ", idFormularioGerador" & ", cdCampoGerador" & ", dsConteudo) " & "VALUES (" & parcdUnidadeGestora.ToString() & ", " & CStr(parSequenciaMovimento) & ", 8" & ", " & CStr(locCdCampoGerador) & ", """ & supDuplicaAspas(locVL_Campo) & """" & ")", 0, glbDatabaseMvtoODBC) Then

                            rstValoresEmpenho.Close()
                            rstQuerySaldoDespesa.Close()
                            rstConfiguracaoFormulario.Close()
                            rstNotaaImprimir.Close()
                            GravarNotadeAnulacao = False
                            Exit Function
                        End If
                    End If
                    rstNotaaImprimir.Close()
                End If

                rstConfiguracaoFormulario.MoveNext()
            End While
            rstConfiguracaoFormulario.Close()
            rstValoresEmpenho.Close()
            rstQuerySaldoDespesa.Close()
        End If

        ' Cleared so that any message found afterwards was left by MontaNotaAImprimir.
        glbRetorno = ""
        ' Runs whether or not Anulacao was set, and uses the controller's _locCdUG and
        ' _LocSequenciaMovimento rather than the parameters.
        If Not MontaNotaAImprimir(CodigoImpressaoNotaImprimir.AnulacaoEmpenho, _
                                  CodigoImpressaoFormularioConfiguracao.NotadeAnulacaodeEmpenho, _
                                  _locCdUG, _
                                  _LocSequenciaMovimento, _
                                  False, 0, Reemissao, False, 0, GARMETIX.Financeira.Dominio.enumSistemaOrigem.CP) Then

            If glbRetorno <> "" Then
                Mensagem(glbRetorno)
                GravarNotadeAnulacao = False
            Else
                GravarNotadeAnulacao = False
            End If
        Else
            ' On success, the note sequence produced by the assembly is kept in _locSequenciaNota.
            _locSequenciaNota = glbSequenciaNota
            GravarNotadeAnulacao = True
        End If
    End Function

    ''' <summary>
    ''' Deletes the form-8 printable-note rows for one commitment and note sequence at subcommitment
    ''' 0. Returns False only when the delete statement fails.
    ''' </summary>
    Public Function ExcluirNotaAImprimir(ByVal parcdUnidadeGestora As Short, ByVal parDtAnoEmissao As Short, ByVal parNrEmpenho As String, ByVal parnrSequenciaNota As Integer) As Boolean
        Dim locSQL As String


        locSQL = "Delete From NotaAImprimir "
        locSQL = locSQL & "Where idFormularioGerador = 8 and cdUnidadeGestora = " & parcdUnidadeGestora.ToString()
        locSQL = locSQL & " And dtAnoEmissao = " & parDtAnoEmissao.ToString() & _
               " And nrEmpenho = " & funSQLAjustaString(parNrEmpenho)
        locSQL = locSQL & " And NrSequenciaSubempenho = 0"
        locSQL = locSQL & " And nrSequencia = " & parnrSequenciaNota.ToString()

        If Not supExecutaSQL(locSQL, 0, glbDatabaseMvtoODBC) Then
            ExcluirNotaAImprimir = False
            Exit Function
        End If

        ExcluirNotaAImprimir = True
    End Function

    ''' <summary>
    ''' Applies the annulled amount to the per-diem document for the given sequence. The row is
    ''' deleted when the annulment equals its vlDiaria and reduced by the annulment otherwise.
    ''' Nothing changes when no row exists or when _locBimEmiEmpenho differs from _locBimMovEmpenho,
    ''' and both of those cases return True.
    ''' </summary>
    Public Function Atualiza_DocumentosDiarias_PR(ByVal parcdUnidadeGestora As Integer, ByVal parDtAnoEmissao As Integer, ByVal parnrEmpenho As String, _
                                                  ByVal parVlAnulacao As Decimal, ByVal parSequencia As Integer) As Boolean
        Dim rstPRDocumentoDiarias As DAORecordset

        If Not supConsultaSQL("SELECT vlDiaria FROM PR_DocumentoDiarias " & _
                              " WHERE cdUnidadeGestora = " & parcdUnidadeGestora.ToString() & _
                              " AND dtAnoEmissao = " & parDtAnoEmissao.ToString() & _
                              " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & _
                              " AND NrSequencia = " & parSequencia.ToString(), 0, glbDataBaseTCODBC, rstPRDocumentoDiarias) Then
            Return False
        End If

        If Not rstPRDocumentoDiarias.EOF Then
            If _locBimEmiEmpenho = _locBimMovEmpenho Then
                If CDec(rstPRDocumentoDiarias!vldiaria.Value) = parVlAnulacao Then
                    If Not supExecutaSQL("DELETE FROM PR_DocumentoDiarias " & _
                                         " WHERE cdUnidadeGestora = " & parcdUnidadeGestora.ToString() & _
                                         " AND dtAnoEmissao = " & parDtAnoEmissao.ToString() & _
                                         " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & _
                                         " AND NrSequencia = " & parSequencia.ToString(), 0, glbDataBaseTCODBC) Then
                        Return False
                    End If
                Else
                    ' Example: a vlDiaria of 800 and an annulment of 300 leave 500. The result
                    ' passes through Double and supConverteNumeroFormatoAmericano before it goes
                    ' into the SQL.
                    If Not supExecutaSQL("UPDATE PR_DocumentoDiarias SET " & _
                                         " vlDiaria = " & supConverteNumeroFormatoAmericano(CDbl(CDec(rstPRDocumentoDiarias!vldiaria.Value) - parVlAnulacao)) & _
                                         " WHERE cdUnidadeGestora = " & parcdUnidadeGestora.ToString() & _
                                         " AND dtAnoEmissao = " & parDtAnoEmissao.ToString() & _
                                         " AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & _
                                         " AND NrSequencia = " & parSequencia.ToString(), 0, glbDataBaseTCODBC) Then
                        Return False
                    End If
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reloads _locDadosObrigacaoPorCompetencia with the commitment's obligation entries of
    ''' movement types 430, 431 and 432 in the current exercise. Each entry's balance is reduced by
    ''' the type-433 entries linked to it through nrSequenciaSistema. Only entries with a positive
    ''' balance are kept, ordered by account, and vlValor starts at 0.
    ''' </summary>
    Public Sub ObterDadosObrigacaoporCompetencia()
        Dim locQuery As String

        locQuery = "SELECT Obrigacao.cdUnidadeGestora, nrSequenciaObrigacao, nrSequenciaSistema, nrSequenciaEmLiquidacao, "
        locQuery &= " Obrigacao.nrComplHistorico , dsComplHistorico, 0 vlValor, "
        locQuery &= " Obrigacao.cdContaContabil, dsConta, Obrigacao.dtMovimento, "
        locQuery &= " vlmovimento - Coalesce((SELECT Sum(vlMovimento)"
        locQuery &= "                           FROM PPALancamentoObrigacao Saldo"
        locQuery &= "                          WHERE Saldo.cdUnidadeGestora = obrigacao.cdUnidadeGestora"
        locQuery &= "                            AND Saldo.nrSequenciaSistema = Obrigacao.nrSequencia"
        locQuery &= "                            AND cdTipoMovimento = 433), 0) vlmovimento"
        ' Account and history tables come from the exercise's CPE database, named from
        ' glbPrefixoSql and _Exercicio.
        locQuery &= "   FROM " & glbPrefixoSql & "CPE" & _Exercicio.ToString() & ".dbo.DATAVIEW_CONTA_CONTABIL Conta,"
        locQuery &= "        PPALancamentoObrigacao Obrigacao"
        locQuery &= "  LEFT JOIN " & glbPrefixoSql & "CPE" & _Exercicio.ToString() & ".dbo.ComplementoHistorico B ON (Obrigacao.nrComplHistorico = B.nrComplHistorico) "
        locQuery &= "  WHERE cdtipomovimento in (430,431,432)"
        locQuery &= "    AND Conta.cdContaContabil = Obrigacao.cdContaContabil"
        locQuery &= "    AND Obrigacao.cdUnidadeGestora = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora
        locQuery &= "    AND Obrigacao.dtExercicio = " & _Exercicio.ToString()
        locQuery &= "    AND Obrigacao.nrEmpenho = " & funSQLAjustaString(AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho)
        locQuery &= "    AND Obrigacao.dtAnoEmissao = " & AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao
        ' The balance expression is repeated here because a column alias from the select list
        ' cannot be referenced in WHERE.
        locQuery &= "    AND vlmovimento - Coalesce((SELECT Sum(vlMovimento)"
        locQuery &= "                           FROM PPALancamentoObrigacao Saldo"
        locQuery &= "                          WHERE Saldo.cdUnidadeGestora = obrigacao.cdUnidadeGestora"
        locQuery &= "                            AND Saldo.nrSequenciaSistema = Obrigacao.nrSequencia"
        locQuery &= "                            AND cdTipoMovimento = 433), 0) > 0"
        locQuery &= "  ORDER BY Obrigacao.cdContaContabil"

        ' Rows and field definitions are both cleared before CarregaSQL_PA refills the container.
        _locDadosObrigacaoPorCompetencia.DeleteAll()
        _locDadosObrigacaoPorCompetencia.DeleteFields()
        CarregaSQL_PA(locQuery, _locDadosObrigacaoPorCompetencia, False)
    End Sub

    ''' <summary>
    ''' Sums vlValor over all rows; an empty container gives 0 without touching its fields.
    ''' </summary>
    Public Function ObterTotalObrigacao(parDadosObrigacaoPorCompetencia As clsContainer) As Decimal
        If parDadosObrigacaoPorCompetencia.Count > 0 Then
            ObterTotalObrigacao = parDadosObrigacaoPorCompetencia.FieldByName("vlValor").Sum
        Else
            ObterTotalObrigacao = 0
        End If
    End Function

    ''' <summary>
    ''' Fills vlValor in two cases: a single entry takes the whole annulment, and an annulment equal
    ''' to _locVlEmpenhadoOriginal gives each entry its full remaining vlMovimento. In any other
    ''' case the existing vlValor values are left as they are.
    ''' </summary>
    Public Sub AtualizaObrigacaoPorCompetencia()
        If _locDadosObrigacaoPorCompetencia.Count = 1 Then
            _locDadosObrigacaoPorCompetencia.FieldByName("vlValor").AsCurrency = AnulacaoEmpenhoViewModel.vlAnulacao
        ElseIf AnulacaoEmpenhoViewModel.vlAnulacao = _locVlEmpenhadoOriginal Then
            _locDadosObrigacaoPorCompetencia.MoveFirst()

            While Not _locDadosObrigacaoPorCompetencia.EOF
                _locDadosObrigacaoPorCompetencia.FieldByName("vlValor").AsCurrency = _locDadosObrigacaoPorCompetencia.FieldByName("vlMovimento").AsCurrency
                _locDadosObrigacaoPorCompetencia.MoveNext()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Passes only when the annulment exactly equals the vlValor total; a difference of either sign
    ''' shows a message and returns False. Example: an annulment of 1000 against entries of 600 and
    ''' 300 differs by 100 and fails.
    ''' </summary>
    Public Function ValidaTotalObrigacaoCompetencia(parDadosObrigacaoPorCompetencia As clsContainer) As Boolean
        Dim locVlDiferenca As Decimal

        locVlDiferenca = AnulacaoEmpenhoViewModel.vlAnulacao - ObterTotalObrigacao(parDadosObrigacaoPorCompetencia)

        If locVlDiferenca > 0 OrElse locVlDiferenca < 0 Then
            Mensagem("Possui diferença no valor da anulação com o valor total dos lançamentos de obrigações reconhecidas por competência.")
            Return False
        Else
            Return True
        End If
    End Function

    Public Function CancelaIntegracaoGD() As Boolean
        Dim locMensagemRetorno As String
        Dim locIntegradorGD As GARMETIX.Financeira.Aplicacao.IIntegracaoGestaoDocumentosServico

        locMensagemRetorno = ""

        locIntegradorGD = New GARMETIX.Financeira.Aplicacao.IntegracaoGestaoDocumentosServico(False)

        ' AndAlso calls Cancelar only when integration is active, Anulacao is set and the
        ' annulment equals _locvlEmpenhado. False, with the service's message, comes back only
        ' when Cancelar ran and failed; every skipped case returns True.
        If locIntegradorGD.Integrado() AndAlso Anulacao AndAlso _locvlEmpenhado = AnulacaoEmpenhoViewModel.vlAnulacao AndAlso _
           Not locIntegradorGD.Cancelar(AnulacaoEmpenhoViewModel.EmpenhoViewModel.cdUnidadeGestora, AnulacaoEmpenhoViewModel.EmpenhoViewModel.dtAnoEmissao, AnulacaoEmpenhoViewModel.EmpenhoViewModel.nrEmpenho, 0, glbcdUsuarioAutentica, glbDatabaseMvtoODBC, locMensagemRetorno) Then
            Mensagem(locMensagemRetorno)
            Return False
        Else
            Return True
        End If

    End Function
End Class
