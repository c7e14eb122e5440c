' Updates the conta corrente movements tied to one contabil lancamento. Executar reads the conta
' corrente codes linked to the conta contabil at the movement date and, when the MSC control is
' on, first checks that the account has a conta corrente relationship. It then handles each
' returned row in turn: it clears the shared containers, loads elements and values, may open the
' detail form, inserts the movement, validates the inverted balance and writes the fonte de
' recurso back to Movimento. Module-level glf fields are reset at the start of Executar and read
' by the helpers, so they must be set before the loop runs. fugValidaSaldoInvertidoSequencia runs
' the same balance check over a list of sequences.
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Partial Public Class clsContaCorrenteTCE

#Region "Constantes do Modulo CC "
#End Region

#Region "  Variaveis globais de Módulo de ContaCorrente do MSC"

#End Region

    ''' <summary>
    ''' Returns True with nothing shown unless an element row has NaoInformado equal to -1 or the
    ''' lancamento is a transferencia de saldo. In DDR adjustment mode it only records the sequence
    ''' for later instead of opening the form. Otherwise it fills the detail form and returns False,
    ''' with a message, when funAbreTelaDetalhamento reports that no detail was given. Executar
    ''' passes its CCmovimentoCC as the first container here and ElementosCC as the second.
    ''' </summary>
    Private Function funMostraTela(parElementosCC As clsContainer, parMovimentoCC As clsContainer, parLancamentoContabil As clsContainer, parCdContaCorrenteTCE As Integer, pardtAlteracao As Date, _
                                       parcdContaContabil As Integer, paridLancamento As Integer, parTipoLancamento As String, parIdTipo As Short, ByRef parMensagemErro As String) As Boolean

        Try

            ' AndAlso short-circuits, so funLCPTransferenciaSaldo is never called while
            ' glfAjusteDDR is set, and the flag is then False.
            Dim blnTransferenciaSaldoFonteRecurso As Boolean = Not glfAjusteDDR AndAlso funLCPTransferenciaSaldo(parLancamentoContabil, paridLancamento)

            If (parElementosCC.Locate("NaoInformado", -1) OrElse blnTransferenciaSaldoFonteRecurso) = True Then

                If blnTransferenciaSaldoFonteRecurso Then

                    'Ao reclassificar saldo por fonte de recurso de um elemento comum, 
                    'devemos excluir somente o movimento de reclassificação, pois será tratado por meio de um novo movimento.
                    parElementosCC.MoveFirst()
                    While parElementosCC.EOF = False
                        ' The element row names the movement column that holds its value. That
                        ' column is read from parMovimentoCC at its current row, which this loop
                        ' does not move.
                        Dim strdsCampoElementoComum = parElementosCC.FieldByName("dsCampoElementoComum").AsString
                        ' Only the FonteRecurso and Aplicacao elements get a computed NaoInformado
                        ' value. Every other element gets -1, the same value the Locate test above
                        ' looks for.
                        If parElementosCC.FieldByName("idElementoComum").AsInteger = enumElementosComuns.FonteRecurso OrElse parElementosCC.FieldByName("idElementoComum").AsInteger = enumElementosComuns.Aplicacao Then
                            parElementosCC.FieldByName("NaoInformado").Value = funIdCampoNaoInformado(parElementosCC.FieldByName("idElementoComum").AsInteger, parMovimentoCC.FieldByName(strdsCampoElementoComum))
                        Else
                            parElementosCC.FieldByName("NaoInformado").Value = -1
                        End If
                        parElementosCC.MoveNext()
                    End While
                    ' Rewinds the cursor so the form and later steps start reading from the first
                    ' element again.
                    parElementosCC.MoveFirst()


                    parMovimentoCC.MoveFirst()
                    While parMovimentoCC.EOF = False
                        ' Every movement row is tagged with the estorno/adjust operation,
                        ' overwriting any operation set while the values were loaded.
                        parMovimentoCC.FieldByName("idOperacaoImplantacaoSld").AsInteger = enumOperacaoImplantacaoSaldoRP_MSC.Estornar_AjustarNaoProcessado
                        parMovimentoCC.MoveNext()
                    End While
                    parMovimentoCC.MoveFirst()
                End If

                If glfAjusteDDR Then

                    ' The "|" separator goes only between entries. An empty list becomes "10;345",
                    ' and a second call makes it "10;345|12;7" (UG;sequencia).
                    If Not String.IsNullOrEmpty(glfSequenciasNaoDetalhadas) Then
                        glfSequenciasNaoDetalhadas &= "|"
                    End If

                    glfSequenciasNaoDetalhadas &= parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & ";" & parLancamentoContabil.FieldByName("nrSequencia").AsInteger
                Else

                    'Por determinação da DMO do TCE não iremos permitir inserir o contábil neste momento.
                    'Deve existir um movimento de CC detalhando em outro momento
                    frmDetalhamentoContaCorrenteTCE.InicializaContainer()
                    frmDetalhamentoContaCorrenteTCE.DadosFormulario.FieldByName("cdContaCorrenteTCE").AsInteger = parCdContaCorrenteTCE
                    frmDetalhamentoContaCorrenteTCE.DadosFormulario.FieldByName("dtAlteracao").AsDate = pardtAlteracao
                    frmDetalhamentoContaCorrenteTCE.DadosFormulario.FieldByName("cdContaContabil").AsInteger = parcdContaContabil
                    frmDetalhamentoContaCorrenteTCE.DadosFormulario.FieldByName("dtMovimento").AsDate = parLancamentoContabil.FieldByName("dtMovimento").AsDate
                    frmDetalhamentoContaCorrenteTCE.DadosFormulario.FieldByName("idLancamento").AsInteger = paridLancamento
                    frmDetalhamentoContaCorrenteTCE.DadosFormulario.FieldByName("tipoLancamento").AsString = parTipoLancamento
                    frmDetalhamentoContaCorrenteTCE.DadosFormulario.FieldByName("idFuncionalidade").AsInteger = parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger
                    frmDetalhamentoContaCorrenteTCE.RepassaContainer(parElementosCC, parMovimentoCC, parLancamentoContabil, False, False)
                    ' The caption says TCE when parIdTipo is 3 and MSC for any other value.
                    frmDetalhamentoContaCorrenteTCE.Caption = "Detalhamento de Conta Corrente do " & If(parIdTipo = 3, "TCE", "MSC")
                    If frmDetalhamentoContaCorrenteTCE.funAbreTelaDetalhamento() = False Then
                        parMensagemErro = "Não foi informado o detalhamento da Conta Corrente."
                        Return False
                    End If
                End If
            End If

            Return True

        Catch e As Exception

            ' Errors are shown in a message box instead of being passed on. The False result makes
            ' Executar stop through funFinalizaExecutarComErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' The default result holds only nenhumTipoLancamento. It is replaced by the options configured
    ''' for the lancamento only when paridLancamento is positive and the funcionalidade is a
    ''' contabil origin. Executar stores the result in glfOpcaoMarcadaLCP_LancamentoContabil, and
    ''' funAtualizaFR_Movimento reads it there.
    ''' </summary>
    Private Function funOpcaoMarcadaLCP(pardtVigenciaLancamento As Date, paridLancamento As Integer, parDadosLancamentoContabil As clsContainer) As List(Of enumTipoLancamentoPadronizado)
        Dim ListaOpcaoMarcadaLCP = New List(Of enumTipoLancamentoPadronizado)
        ListaOpcaoMarcadaLCP.Add(enumTipoLancamentoPadronizado.nenhumTipoLancamento)
        If paridLancamento > Zero AndAlso funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then
            ' The configured list replaces the default entirely, so it may lack
            ' nenhumTipoLancamento.
            ListaOpcaoMarcadaLCP = New LancamentoPadronizadoServico(False). _
                                       ObterConfiguracoesMarcadas(paridLancamento, pardtVigenciaLancamento, _
                                                                  glbDataBasePAODBC)
        End If
        Return ListaOpcaoMarcadaLCP
    End Function

#Region "Métodos Publicos de Negócio do Módulo"

    Public Function Executar(parTipoLancamento As String, parDadosLancamentoContabil As clsContainer, pardtVigenciaLancamento As Date, paridLancamento As Integer, parNrSequencia As Integer, parnrSequenciaSistema As Integer, parcdTipoMovimentoOrigem As Integer, parContaContabil As Integer, paridEstorno As Boolean, parCdComplementoFonteDespesa As Short, _
                    ByRef parMensagemErro As String, Optional parRefazMovimentoCC As Boolean = False, Optional ByRef parRequerManutencao As Boolean = False, Optional ByRef parSequenciasNaoDetalhadas As String = "", Optional parCdContaCorrenteTCE As Short = 0, Optional parRefazTodos As Boolean = False) As Boolean
        '
        '+----------------+-------------------------------------------------------------+
        '| Rotina         | Executar                                                    |
        '| Objetivo       | Atualiza a Conta Corrente quando da inclusão, alteração ou  |
        '|                | exclusão de movimento.                                      |
        '+----------------+-------------------------------------------------------------+
        '| Data           |  01/11/2007                                                 |
        '+----------------+-------------------------------------------------------------+

        Dim snpCC_TCE As DAORecordset
        ' Passed to funCarregaValores and then to funInsereCC_TCE on each iteration. It is never
        ' reset inside the loop.
        Dim blnMostraTela As Boolean

        Dim CCmovimentoCC As clsContainer
        Dim ElementosCC As clsContainer

        CCmovimentoCC = New clsContainer
        ElementosCC = New clsContainer
        Dim controleCC_TCEBll = New ContaCorrenteServico

        Try

            Dim strSQL As String

            ' These module fields are reset on every call because the helpers below read them.
            ' This must happen before funOpcaoMarcadaLCP and the loop run.
            glfRefazMovimentoCC = parRefazMovimentoCC
            glfRefazMovimentoCCErros = False
            glfRefazRequerManutencao = False
            glfAjusteDDR = False
            ' Seeds the global with the caller's accumulated list so funMostraTela appends to it.
            ' It is copied back only if glfAjusteDDR is set when the loop ends.
            glfSequenciasNaoDetalhadas = parSequenciasNaoDetalhadas

            glfOpcaoMarcadaLCP_LancamentoContabil = funOpcaoMarcadaLCP(pardtVigenciaLancamento, _
                                                                       paridLancamento, parDadosLancamentoContabil)

            ' Holds a Decimal read as currency despite its prefix. It is passed unchanged to every
            ' funInsereCC_TCE call.
            Dim lngVlMovimento As Decimal = parDadosLancamentoContabil.FieldByName("vlMovimento").AsCurrency

            strSQL = " SELECT cdContaCorrenteTCE"
            strSQL = strSQL & "      ,dtAlteracao"
            strSQL = strSQL & "      ,idTipo "
            ' The conta corrente links are read as of the lancamento's own movement date. ORDER BY
            ' idTipo makes the loop handle the identifier types in ascending order.
            strSQL = strSQL & " FROM FC_ContaContabilCCR(" & funSQLAjustaData_SQLSemConversao(parDadosLancamentoContabil.FieldByName("dtmovimento").AsDate) & ", 0)"
            strSQL = strSQL & " WHERE cdContaContabil = " & parContaContabil
            ' For exercises before 2018, SINCON identifiers are left out of the query.
            If glbExercicio < 2018 Then
                strSQL = strSQL & " And idTipo <> " & enumTipoIdentificadorContaCorrente.Identificador_SINCON
            End If
            strSQL = strSQL & " ORDER BY idTipo"

            ' If the query fails, the method returns False without setting parMensagemErro.
            If Not supConsultaSQL(strSQL, 512, glbDataBasePAODBC, snpCC_TCE) Then Return False


            If Not snpCC_TCE.EOF Then

                'Antes de executar para uma conta contábil com registro no FC_ContaContabilCCR
                'verifica se a conta contábil do Movimento pertence aos grupos do MSC conforme controle das contas contábeis selecionadas na tela de Parametrização contas contábeis MSC
                If CacheCadastrosMSC.UtilizaControleContaCorrenteMSC Then
                    'Se o Movimento contábil (parContaContabil) está nas contas desconsideradas do MSC então não verifica o relacionamento
                    If Not CacheCadastrosMSC.ContaPertenceGrupoMSCDesconsideradas(parContaContabil) Then

                        ' The relationship check uses the global glbDtMovimento and the recordset,
                        ' which is still on its first row.
                        If Not funContaContabilPossuiRelacionamentoContaCorrenteMSC(parContaContabil, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, snpCC_TCE) Then
                            parMensagemErro = funMensagemContaContabilSemRelacionamentoMSC(parContaContabil, parRefazTodos)

                            ' In refaz mode the missing relationship is recorded rather than only
                            ' reported. The status becomes Critica, the errors flag is set, and
                            ' funInsereCC_TCE runs with an empty movement container and no form,
                            ' using the first row's code. The method then returns False either
                            ' way.
                            If (glfRefazMovimentoCC = True) Then
                                glfidStatus = enumStatusCargaMSC.Critica
                                ' The status description keeps only the first 93 characters of the
                                ' message.
                                glfdsStatus = Left(parMensagemErro, 93)
                                glfRefazMovimentoCCErros = True
                                CCmovimentoCC = New clsContainer
                                If Not funInsereCC_TCE(CCmovimentoCC, ElementosCC, parDadosLancamentoContabil, parContaContabil, parTipoLancamento, snpCC_TCE("cdContaCorrenteTCE").Value, snpCC_TCE("dtAlteracao").Value, parNrSequencia, lngVlMovimento, False, parMensagemErro) Then Return funFinalizaExecutarComErro(snpCC_TCE, parContaContabil, parMensagemErro)
                            End If

                            Return False
                        End If
                    End If
                End If

                Do While Not snpCC_TCE.EOF

                    ' Empties the shared glf containers so data loaded for the previous conta
                    ' corrente cannot carry into this one.
                    Call limparContainers()

                    ' A parCdContaCorrenteTCE of zero means every returned conta corrente is
                    ' processed. Any other value processes only the matching row.
                    If parCdContaCorrenteTCE = Zero OrElse parCdContaCorrenteTCE = snpCC_TCE("cdContaCorrenteTCE").Value Then

                        ' The service may exclude the lancamento for this conta corrente. Its
                        ' second argument is True when idSuperavitFinanceiro is "P".
                        If Not controleCC_TCEBll.DesconsideraLancamentoContaCorrente(snpCC_TCE("cdContaCorrenteTCE").Value, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString = "P", parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then

                            glfidStatus = enumStatusCargaMSC.Nula
                            glfdsStatus = ""
                            glfCdContaCorrenteTCE = snpCC_TCE("cdContaCorrenteTCE").Value
                            glfNivelContabil = ""
                            ' glfCC_MSC is True for MSC identifier rows. That makes
                            ' funAtualizaFR_Movimento skip its Movimento update for this row.
                            glfCC_MSC = (snpCC_TCE("idTipo").Value = enumTipoIdentificadorContaCorrente.Identificador_MSC)

                            ' New containers on every row, so elements from one conta corrente are
                            ' never mixed with another's.
                            CCmovimentoCC = New clsContainer
                            ElementosCC = New clsContainer

                            ' The order matters: load elements, load values, maybe show the form,
                            ' insert, validate, update the fonte. Each failure returns through
                            ' funFinalizaExecutarComErro while the recordset is still on the
                            ' failing row, so the message names that conta corrente.
                            If Not fugCarregaElementos(CCmovimentoCC, ElementosCC, snpCC_TCE("cdContaCorrenteTCE").Value, snpCC_TCE("dtAlteracao").Value, False, parMensagemErro) Then Return funFinalizaExecutarComErro(snpCC_TCE, parContaContabil, parMensagemErro)

                            If Not funCarregaValores(CCmovimentoCC, ElementosCC, parDadosLancamentoContabil, parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, snpCC_TCE("cdContaCorrenteTCE").Value, snpCC_TCE("dtAlteracao").Value, parNrSequencia, parContaContabil, parcdTipoMovimentoOrigem, parTipoLancamento, paridLancamento, parnrSequenciaSistema, paridEstorno, parCdComplementoFonteDespesa, blnMostraTela, parMensagemErro) Then Return funFinalizaExecutarComErro(snpCC_TCE, parContaContabil, parMensagemErro)

                            If Not funMostraTela(CCmovimentoCC, ElementosCC, parDadosLancamentoContabil, snpCC_TCE("cdContaCorrenteTCE").Value, snpCC_TCE("dtAlteracao").Value, parContaContabil, paridLancamento, parTipoLancamento, snpCC_TCE("idTipo").Value, parMensagemErro) Then Return funFinalizaExecutarComErro(snpCC_TCE, parContaContabil, parMensagemErro)

                            If Not funInsereCC_TCE(CCmovimentoCC, ElementosCC, parDadosLancamentoContabil, parContaContabil, parTipoLancamento, snpCC_TCE("cdContaCorrenteTCE").Value, snpCC_TCE("dtAlteracao").Value, parNrSequencia, lngVlMovimento, blnMostraTela, parMensagemErro) Then Return funFinalizaExecutarComErro(snpCC_TCE, parContaContabil, parMensagemErro)

                            ' The inverted-balance validation runs only outside refaz mode.
                            If glfRefazMovimentoCC = False Then

                                If Not funValidaSaldoInvertido(CCmovimentoCC, ElementosCC, paridEstorno, parContaContabil, parNrSequencia, parTipoLancamento, snpCC_TCE("cdContaCorrenteTCE").Value, parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate, parDadosLancamentoContabil.FieldByName("idSuperavitFinanceiro").AsString, parMensagemErro, False, False, parDadosLancamentoContabil.FieldByName("idSistema").AsInteger) Then Return funFinalizaExecutarComErro(snpCC_TCE, parContaContabil, parMensagemErro)

                            End If

                            ' ElementosCC is passed as the movement container. If this step fails,
                            ' parMensagemErro keeps whatever it already held when it is wrapped.
                            If Not funAtualizaFR_Movimento(parDadosLancamentoContabil.FieldByName("idFuncionalidade"). _
                                                            AsInteger, parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parNrSequencia, _
                                                            ElementosCC, parDadosLancamentoContabil) Then Return funFinalizaExecutarComErro(snpCC_TCE, parContaContabil, parMensagemErro)

                        End If

                    End If

                    snpCC_TCE.MoveNext()

                Loop

            End If

            ' Returns the DDR list to the caller only when adjustment mode is active.
            If glfAjusteDDR Then parSequenciasNaoDetalhadas = glfSequenciasNaoDetalhadas
            If glfRefazRequerManutencao Then parRequerManutencao = True

            ' Outside refaz mode this is always True. In refaz mode it is False only when
            ' glfRefazMovimentoCCErros was set.
            Return (Not glfRefazMovimentoCC) OrElse (Not glfRefazMovimentoCCErros)

        Catch ex As Exception
            ' The exception is handed to sugRepassaMensagemExcecao, and parMensagemErro is not
            ' filled.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            ' Finally closes the recordset on every path, including each early Return inside the
            ' loop.
            If snpCC_TCE IsNot Nothing Then
                snpCC_TCE.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Writes the fonte de recurso, and the aplicacao when present, back to the lancamento. It acts
    ''' only for non-MSC conta corrente rows of a contabil-origin funcionalidade whose container has
    ''' cdFonteRecurso and exactly one row. The LCP options must also include nenhumTipoLancamento
    ''' or TransferenciaSaldo. In every other case it returns True without doing anything. Example:
    ''' fonte 5 and aplicacao 9 for UG 1, sequence 100 build "UPDATE Movimento SET cdFonteRecurso =
    ''' 5 , cdAplicacao = 9 WHERE cdUnidadeGestora = 1 AND nrSequencia = 100".
    ''' </summary>
    Private Function funAtualizaFR_Movimento(paridFuncionalidade As enumEngrenagem, parcdUnidadeGestora As Short, parnrSequencia As Integer, parMovimentoCC As clsContainer, parDadosLancamentoContabil As clsContainer) As Boolean
        If Not glfCC_MSC _
            AndAlso funIdOrigemLancamentoContabil(paridFuncionalidade) _
            AndAlso parMovimentoCC.FieldExists("cdFonteRecurso") _
            AndAlso parMovimentoCC.Count = 1 _
        Then
            If (glfOpcaoMarcadaLCP_LancamentoContabil.Contains(
                enumTipoLancamentoPadronizado.nenhumTipoLancamento) _
                OrElse glfOpcaoMarcadaLCP_LancamentoContabil.Contains(enumTipoLancamentoPadronizado.TransferenciaSaldo)) Then

                ' Updates the in-memory lancamento too, so the caller's container matches the row
                ' updated below.
                parDadosLancamentoContabil.FieldByName("cdFonteRecurso").AsInteger _
                    = parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger
                If parMovimentoCC.FieldExists("cdAplicacao") Then
                    parDadosLancamentoContabil.FieldByName("cdAplicacao").AsInteger _
                        = parMovimentoCC.FieldByName("cdAplicacao").AsInteger
                End If
                Dim strSQL As String = "UPDATE Movimento SET cdFonteRecurso = " _
                                       & parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger
                If parMovimentoCC.FieldExists("cdAplicacao") Then
                    strSQL &= " , cdAplicacao = " & parMovimentoCC.FieldByName("cdAplicacao").AsInteger
                End If
                strSQL &= " WHERE cdUnidadeGestora = " & parcdUnidadeGestora
                strSQL &= "   AND nrSequencia = " & parnrSequencia
                ' The result of the update becomes the result of the method.
                Return supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC)
            End If
            Return True
        Else
            Return True
        End If
    End Function
#End Region

#Region "Métodos Privados do Negócio de Módulo"

    ''' <summary>
    ''' Empties every module-level container filled while loading conta corrente values. Executar
    ''' calls it at the start of each row, before its row filter is applied.
    ''' </summary>
    Private Sub limparContainers()
        glfMovimentoVencimentoCC.DeleteAll()
        glfMovimentoCronogramaCC.DeleteAll()
        glfMovimentoProgFinanceiraCC.DeleteAll()
        glfMovimentoTransferencia.DeleteAll()
        glfCredoresEmissaoPagto.DeleteAll()
        glfMovimentoFonteRecursoCC.DeleteAll()
        glfRateioReceitaVinculadaFonte.DeleteAll()
        glfMovimentoMultiplos27_13CC.DeleteAll()
        glfMovimentoMultiplos_03CC.DeleteAll()
        glfMovimentoMultiplos_38CC.DeleteAll()
        glfMovimentoMultiplos_36CC.DeleteAll()
        glfMovimentoMultiplos104CC.DeleteAll()
        glfMovimentoMultiplos107e109CC.DeleteAll()
        glfMovimentoMultiplos101CC.DeleteAll()
    End Sub

    ''' <summary>
    ''' Prefixes the message with the current recordset row's conta corrente and the conta contabil
    ''' with its description, separated by ";". For example, it produces "Não foi possível inserir a
    ''' movimentação da Conta Corrente: 12;Conta Contábil: 1111 - desc;original message". It always
    ''' returns False, so callers can write Return funFinalizaExecutarComErro(...).
    ''' </summary>
    Private Shared Function funFinalizaExecutarComErro(snpCC_TCE As DAORecordset, parContaContabil As Integer, ByRef parMensagemErro As String) As Boolean
        Dim strCdContaCorrenteTCE = snpCC_TCE("cdContaCorrenteTCE").Value
        Dim strdsContaContabil = fugRetornaNivelContaContabil(parContaContabil)
        parMensagemErro = String.Format("Não foi possível inserir a movimentação da Conta Corrente: {0};Conta Contábil: {1} - {2};{3}", strCdContaCorrenteTCE, parContaContabil, strdsContaContabil, parMensagemErro)
        Return False
    End Function

    ''' <summary>
    ''' Returns True when the contabil sequence has a linked estorno movement. The link runs through
    ''' MovimentoEstorno by sequence and year. The estorno must have the same value and a
    ''' cdTipoMovimento between 460 and 465. Movimento is joined twice, with the second copy aliased
    ''' Contabil for the sequence being checked.
    ''' </summary>
    Private Shared Function funExisteEstornoTotal(parCdUnidadeGestora As Short, parNrSequencia As Integer) As Boolean
        Dim strSQL = "SELECT TOP 1 1"
        strSQL &= "   FROM Movimento, MovimentoEstorno, Movimento Contabil"
        strSQL &= "  WHERE Movimento.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
        strSQL &= "    And Movimento.nrSequenciaSistema = MovimentoEstorno.nrSequenciaEstorno"
        strSQL &= "    And YEAR(Movimento.dtMovimento) = MovimentoEstorno.dtAno"
        strSQL &= "    And Movimento.cdTipoMovimento BETWEEN 460 And 465"
        strSQL &= "    And Movimento.cdUnidadeGestora = Contabil.cdUnidadeGestora"
        strSQL &= "    And Contabil.nrSequenciaSistema = MovimentoEstorno.nrSequencia"
        strSQL &= "    And Contabil.vlMovimento = Movimento.vlMovimento"
        strSQL &= "    And Contabil.nrSequencia = " & parNrSequencia
        strSQL &= "    And Contabil.cdUnidadeGestora = " & parCdUnidadeGestora
        Return supExisteSQL(strSQL, 512, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Runs the inverted-balance validation for a comma-separated list of sequences in one unidade
    ''' gestora, with the system origin fixed to CP. Sequences that have a total estorno are
    ''' skipped. For each remaining one, the first MovimentoCC_TCE row joined to Movimento supplies
    ''' the conta corrente, whose elements are loaded before validation. In exclusion mode the value
    ''' type is flipped before checking: "C" becomes "D" and anything else becomes "C".
    ''' </summary>
    Public Function fugValidaSaldoInvertidoSequencia(parCdUnidadeGestora As Short,
                                                     parListanrSequencia As String,
                                                     parExclusao As Boolean,
                                                     ByRef parMensagemErro As String) As Boolean
        Dim snpCC_TCE As DAORecordset

        ' Forces a trailing comma, so "10,11" becomes "10,11," and splits into "10", "11" and an
        ' empty last item.
        If Mid(parListanrSequencia, VB6Methods.Len6(parListanrSequencia), 1) <> "," Then parListanrSequencia += ","
        Dim arrListanrSequencia As String() = VB6Methods.Split6(parListanrSequencia, ",", -1, CompareMethod.Binary)
        ' The loop stops one short of UBound, so the empty item left by the trailing comma is
        ' never processed.
        For I As Integer = 0 To VB6ArrayMethods.UBound6(arrListanrSequencia, 1) - 1

            ' Each list item is a string and is converted implicitly to the Integer parameter.
            If Not funExisteEstornoTotal(parCdUnidadeGestora, arrListanrSequencia(I)) Then


                Dim strSQL As String =
                        "SELECT TOP 1 Movimento.idEstorno, Movimento.cdTipoMovimento, Movimento.dtMovimento, " &
                        "Movimento.cdContaContabil, Movimento.nrSequencia, Movimento.cdUnidadeGestora, " &
                        "Movimento.idSuperavitFinanceiro, " &
                        "       MovimentoCC_TCE.idTipoValor, MovimentoCC_TCE.cdContaCorrenteTCE, MovimentoCC_TCE.dtAlteracao, Movimento.idFatoContabil " &
                        "  FROM MovimentoCC_TCE, Movimento" &
                        " WHERE MovimentoCC_TCE.cdUnidadeGestora = " & parCdUnidadeGestora &
                        "   And MovimentoCC_TCE.nrSequencia = " & arrListanrSequencia(I) &
                        "   And MovimentoCC_TCE.cdUnidadeGestora = Movimento.cdUnidadeGestora" &
                        "   And MovimentoCC_TCE.nrSequencia = Movimento.nrSequencia"

                ' TOP 1 means only one conta corrente row is checked per sequence.
                If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, snpCC_TCE) Then Return False

                If Not snpCC_TCE.EOF Then

                    Dim objMovimentoCC = New clsContainer
                    Dim objElementosCC = New clsContainer

                    If Not fugCarregaElementos(objMovimentoCC, objElementosCC, snpCC_TCE("cdContaCorrenteTCE").Value, snpCC_TCE("dtAlteracao").Value, False, parMensagemErro) Then GoTo FinalizaComErro

                    If Not funValidaSaldoInvertido(objMovimentoCC, objElementosCC, snpCC_TCE("idEstorno").Value, snpCC_TCE("cdContaContabil").Value, snpCC_TCE("nrSequencia").Value, If(Not parExclusao, snpCC_TCE("idTipoValor").Value, If(snpCC_TCE("idTipoValor").Value <> "C", "C", "D")), snpCC_TCE("cdContaCorrenteTCE").Value, snpCC_TCE("cdUnidadeGestora").Value, snpCC_TCE("idFatoContabil").Value, snpCC_TCE("dtMovimento").Value, snpCC_TCE("idSuperavitFinanceiro").Value, parMensagemErro, parExclusao, True, enumSistemaOrigem.CP) Then GoTo FinalizaComErro


                End If

                ' The recordset is closed here for each sequence that passes, before the next
                ' query reuses the variable.
                snpCC_TCE.Close()

            End If

        Next

        Return True

' The GoTo jumps here with the recordset still open on the failing row. Its fields build the
' message before it is closed.
FinalizaComErro:
        parMensagemErro = "Não foi possível " & If(parExclusao, "excluir", "inserir") &
                          " a movimentação da CC: " & snpCC_TCE("cdContaCorrenteTCE").Value &
                          ";Conta Contábil: " & snpCC_TCE("cdContaContabil").Value & " - " &
                          fugRetornaNivelContaContabil(snpCC_TCE("cdContaContabil").Value) & ";" &
                          parMensagemErro
        snpCC_TCE.Close()
        Return False

    End Function

    ''' <summary>
    ''' Finds parCampoProcura in the text and returns its position, or 0 when it is absent, leaving
    ''' the ByRef outputs unchanged. parValorCompleto runs from the tag through the next "]", and
    ''' parValor is the text between them. Example: in "x [UG:12] y" with tag "[UG:", the position
    ''' is 3 and the "]" is at 9. That gives "[UG:12]" (length 7) and a value of Mid(...,5,2) =
    ''' "12". The function has no As clause, so its result is an Object.
    ''' </summary>
    Private Function funQuebraStringCamposMensagem(parCamposMensagem As String, parCampoProcura As String, ByRef parValor As String, ByRef parValorCompleto As String)

        Dim lngPosicao As Integer

        lngPosicao = InStr(1, parCamposMensagem, parCampoProcura)
        If lngPosicao > Zero Then

            Dim lngFinal As Integer

            lngFinal = InStr(lngPosicao, parCamposMensagem, "]")
            parValorCompleto = Mid(parCamposMensagem, lngPosicao, lngFinal - lngPosicao + 1)
            parValor = Mid(parValorCompleto, Len(parCampoProcura) + 1, Len(parValorCompleto) - Len(parCampoProcura) - 1)

        End If

        Return lngPosicao

    End Function

#End Region

#Region "Propriedades dos métodos Publicos de Negócio do Módulo"

#End Region

End Class
