' Builds and maintains the TCE checking-account records kept in MovimentoCC_TCE and the lists that
' feed them. It loads resource-source items for a ledger entry, rewrites the action-code column on
' movement rows, and moves or copies due dates of type-465 movements. It tells whether
' checking-account control applies to an account, and splits Paraná budget revenue across resource
' sources. The split is written into the shared list glfRateioReceitaVinculadaFonte:
' RateioReceitaOrcamentariaVinculadaFonte empties it first, and each share is then appended
' through FunPreencherListaRateioReceitaVinculadaFonte. Failures mostly surface as a message box
' or a False result rather than as thrown exceptions.
Imports System
Imports System.Linq
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports System.Xml.Serialization
Imports Microsoft.Office.Interop
Imports VBLibrary
Imports SULibrary
Imports System.Windows

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Subrotina para carregamento das informações do(s) item(ns) de fonte de recurso
    ''' </summary>
    ''' <param name="parLancamentoContabil">Movimento de Conta Corrente que chamou a função</param>
    ''' <param name="parMovimentoFonteRecursoCC">Conjunto de itens de fonte de recurso que atenderão ao TCE</param>
    Private Shared Sub subCarregaMovimentoFonteRecursoCC(ByVal parLancamentoContabil As clsContainer, _
                                                           ByVal parMovimentoFonteRecursoCC As clsContainer)

        ' Any exception is shown in a message box with style 16 and the sub returns, so the
        ' container may stay empty without the caller being told.
        Try

            '*** Só carregará os itens de fonte de recusos se listagem não estiver carregada previamene
            If parMovimentoFonteRecursoCC.Count > 0 Then
                ' A container that already holds rows is kept as it is, so a caller that needs
                ' fresh rows must empty it before calling.
                Exit Sub
            End If

            Dim lstrSQL As String

            '*** Constroi SQL para seleção dos itens de um determinado lancamento contábil
            lstrSQL = " SELECT cdFonteRecurso, cdAplicacao, vlMovimento "
            lstrSQL = lstrSQL & " FROM RetencaoFonteDocExtra a "
            lstrSQL = lstrSQL & " WHERE  a.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
            ' Only the commitment number goes through funSQLAjustaString; the unit, year and
            ' sequence are appended as plain numeric text.
            lstrSQL = lstrSQL & "   AND  a.nrEmpenho = " & funSQLAjustaString(parLancamentoContabil.FieldByName("nrEmpenho").AsString)
            lstrSQL = lstrSQL & "   AND  a.dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsString
            ' The table's nrSequencia is matched against the entry's nrSequenciaSistema, not
            ' against its nrSequencia.
            lstrSQL = lstrSQL & "   AND  a.nrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsString

            Using lrecReader As New RecordSetFinanceira

                ' A failed query ends the sub silently and leaves the container as it was.
                If Not lrecReader.ExecSQL(lstrSQL, enuBancoFinanceira.Financeiro) Then
                    Exit Sub
                End If

                '*** Carrega itens do empenho informado
                If Not lrecReader.EOF Then
                    ' Rows are loaded only when the query returned at least one. An empty result
                    ' leaves zero rows, so the next call queries the table again.
                    parMovimentoFonteRecursoCC.LoadFromRecordset(lrecReader.snapShot, False)
                End If

            End Using

        Catch lerrExcecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Rotina para reformatar o código da ação do movimento com base no código de ação original informado em um registro do movimento de saldo
    ''' </summary>
    ''' <param name="parElementosCC">Elementos do movimento contas correntes informado</param>
    ''' <param name="parMovimentoCC">Informações do movimento contas correntes que terá código de ação reformatado</param>
    ''' <param name="parDadosLancamentoContabil">Informações do movimento de saldo que deu origem ao movimento contas correntes</param>
    Private Shared Sub subReformatacdAcaoMovimentoCC(ByVal parElementosCC As clsContainer, _
                                                    ByVal parMovimentoCC As clsContainer, _
                                                    ByVal parDadosLancamentoContabil As clsContainer, _
                                                    ByVal parElemento As Integer)
        ' Both values are reset for each row to "000000" and 0. They take the entry's year and
        ' commitment number only when the entry has a dtAnoEmissao field.
        Dim lstrNumEmpenho As String
        Dim lintAnoEmissao As Integer
        Try

            ' The element row found here supplies dsCampoElementoComum, which names the column
            ' that gets rewritten. If no element has this idElementoComum, the movement rows are
            ' left untouched.
            If parElementosCC.LocateWhere("idElementoComum=" & parElemento, True) Then

                ' Paired with LoadIndex after the loop, around a walk that starts at MoveFirst and
                ' covers every row of the container.
                parMovimentoCC.SaveIndex()

                parMovimentoCC.MoveFirst()
                While Not parMovimentoCC.EOF

                    lstrNumEmpenho = "000000"
                    lintAnoEmissao = 0

                    If parDadosLancamentoContabil.FieldExists("dtAnoEmissao") Then
                        lintAnoEmissao = parDadosLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                        lstrNumEmpenho = parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString
                    End If

                    ' Every input of fugMontacdAcaoCC_TCE comes from the ledger entry, not from
                    ' the current row. As a result, each movement row receives the same action
                    ' code.
                    parMovimentoCC.FieldByName(parElementosCC.FieldByName("dsCampoElementoComum").AsString).AsString = _
                    fugMontacdAcaoCC_TCE( _
                    parDadosLancamentoContabil.FieldByName("cdDestino").AsInteger, _
                    parDadosLancamentoContabil.FieldByName("cdProjetoAtividade").AsInteger, _
                    parDadosLancamentoContabil.FieldByName("cdSubProjetoSubAtividade").AsInteger, _
                    lstrNumEmpenho, _
                    lintAnoEmissao _
                    )

                    parMovimentoCC.MoveNext()
                End While

                parMovimentoCC.LoadIndex()

            End If

        Catch lerrExcecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the due date from the current value to the new one on the TCE rows linked to type-465
    ''' movements of the parent sequence. It selects the matching nrSequenciaCC_TCE keys, then runs
    ''' one UPDATE per key. It returns True when nothing matches.
    ''' </summary>
    Public Function RegravaDataVencimento(ByVal parCdUnidadeGestora As Short, _
                                                ByVal parNrSequenciaPai As Integer, _
                                                ByVal pardtVencimentoAtual As Date, _
                                                ByVal pardtVencimentoNovo As Date) As Boolean

        Dim lstrSQL As String

        Try

            lstrSQL = "SELECT nrSequenciaCC_TCE FROM Movimento M, MovimentoCC_TCE MTCE"
            lstrSQL = lstrSQL & " WHERE MTCE.cdUnidadeGestora = M.cdUnidadeGestora"
            lstrSQL = lstrSQL & "   AND MTCE.nrSequencia = M.nrSequencia"
            lstrSQL = lstrSQL & "   AND MTCE.cdContaContabil = M.cdContaContabil"
            lstrSQL = lstrSQL & "   AND M.cdUnidadeGestora = " & parCdUnidadeGestora
            lstrSQL = lstrSQL & "   AND M.nrSequenciaSistema = " & parNrSequenciaPai
            lstrSQL = lstrSQL & "   AND M.cdTipoMovimento = 465"
            ' Only rows still carrying the current due date are selected, so repeating the call
            ' after a successful run finds nothing to change.
            lstrSQL = lstrSQL & "   AND MTCE.dtVencimento = " & funSQLAjustaData(pardtVencimentoAtual)

            Using rsSaldoVencimento As New RecordSetFinanceira

                If Not rsSaldoVencimento.ExecSQL(lstrSQL, enuBancoFinanceira.Financeiro) Then
                    Return False
                End If

                Do While Not rsSaldoVencimento.EOF

                    lstrSQL = "UPDATE MOVIMENTOCC_TCE SET dtVencimento = " & funSQLAjustaData(pardtVencimentoNovo)
                    lstrSQL = lstrSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
                    ' Each update is keyed by unit and nrSequenciaCC_TCE and repeats the old-date
                    ' filter, so it touches only the row that was selected.
                    lstrSQL = lstrSQL & "   AND nrSequenciaCC_TCE = " & rsSaldoVencimento("nrSequenciaCC_TCE")
                    lstrSQL = lstrSQL & "   AND dtVencimento = " & funSQLAjustaData(pardtVencimentoAtual)
                    ' The updates run through supCreateRecordset on glbDatabaseMvto. When one
                    ' fails the function returns False, and the updates already run are not undone
                    ' here.
                    If Not supCreateRecordset(lstrSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        Return False
                    End If

                    rsSaldoVencimento.MoveNext()

                Loop

            End Using

            Return True

        Catch lerrExcecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Return False
        End Try


    End Function
    Public Function RegravaDadosEmpenho(ByVal parCdUnidadeGestora As Short, _
                                        ByVal parnrEmpenho As String, _
                                        Optional ByVal parAnoEmissao As Short = 2013) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Adds a MovimentoCC_TCE row by copying the newest row that has the current due date and
    ''' overriding its movement fields. The container is set up on MovimentoCC_TCE with
    ''' nrSequenciaCC_TCE as key and GeraId set before any data is loaded.
    ''' </summary>
    Public Function InsereDataVencimento( _
    ByVal parCdUnidadeGestora As Short, _
    ByVal parNrSequenciaPai As Integer, _
        ByVal pardtVencimentoAtual As Date, _
        ByVal pardtVencimentoNova As Date, _
        ByVal parTipoMovimento As Short, _
        ByVal parSequenciaMovimento As Integer, _
        ByVal parDtAnoEmissao As Short, _
        ByVal parnrEmpenho As String, _
        ByVal parnrSequenciaSubEmpenho As Short, _
        ByVal pardtMovimento As Date, _
        ByVal parcdContaContabil As Integer, _
        ByVal parVlVencimento As Decimal, _
        ByVal parIdBCTEFinanceiro As String _
        ) As Boolean

        Dim lclsContaCorrenteTCE As clsContainerDB = New clsContainerDB
        Dim lrecReader As DAORecordset
        Dim lstrSQL As String

        Try

            lclsContaCorrenteTCE.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.Financeiro, CType(512, TipoParametro))
            lclsContaCorrenteTCE.CamposChave = "nrSequenciaCC_TCE"
            lclsContaCorrenteTCE.GeraId = True

            ' Picks the highest nrSequencia among type-465 movements of the unit. Their
            ' nrSequenciaSistema must be the parent sequence itself, or the nrSequencia of a
            ' parent child whose idfatoContabil is 137, and they must share the current due date.
            lstrSQL = " SELECT TOP 1 MTCE.*" & _
                      "  FROM Movimento M, MovimentoCC_TCE MTCE" & _
                     " WHERE MTCE.cdUnidadeGestora = M.cdUnidadeGestora" & _
                       "   AND MTCE.nrSequencia = M.nrSequencia" & _
                       "   AND MTCE.cdContaContabil = M.cdContaContabil" & _
                       "   AND M.cdUnidadeGestora = " & parCdUnidadeGestora & _
                       "   AND (  ( M.nrSequenciaSistema = " & parNrSequenciaPai & ")" & _
                       "       OR ( M.nrSequenciaSistema IN ( " & _
                       "            SELECT M2.nrSequencia" & _
                       "              FROM Movimento M2" & _
                       "             WHERE M2.nrSequenciaSistema = " & parNrSequenciaPai & _
                       "               AND M2.cdUnidadeGestora = " & parCdUnidadeGestora & _
                       "               AND M2.idfatoContabil = 137)" & _
                       "       )) " & _
                       "   AND M.cdTipoMovimento = 465" & _
                       "   AND MTCE.dtVencimento = " & funSQLAjustaData(pardtVencimentoAtual) & _
                       " ORDER BY nrSequencia DESC"

            ' lrecReader is filled through the call's ByRef argument; a failed query returns False
            ' before anything is written.
            If Not SULibrary.modSUSQL.supConsultaSQL(lstrSQL, 0, glbDatabaseMvtoODBC, lrecReader) Then
                Return False
            End If

            ' The fallback applies only when no row was found and the issue year is before
            ' glbExercicio. For example, year 2012 with glbExercicio 2013 falls back, while 2013
            ' does not. It searches MovimentoCC_TCE directly by commitment, sub-commitment, year,
            ' type 461 or 465 and due date.
            If lrecReader.EOF AndAlso parDtAnoEmissao < glbExercicio Then

                ' Closed before supConsultaSQL reuses the same variable for the second query.
                lrecReader.Close()

                lstrSQL = " SELECT TOP 1 * FROM MovimentoCC_TCE" & _
                          " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & _
                           "   AND cdTipoMovimento IN (461,465)" & _
                          "   AND dtVencimento = " & funSQLAjustaData(pardtVencimentoAtual) & _
                          "   AND dtAnoEmissao = " & CStr(parDtAnoEmissao) & _
                          "   AND nrEmpenho = " & funSQLAjustaString(parnrEmpenho) & _
                          "   AND nrSequenciaSubEmpenho = " & CStr(parnrSequenciaSubEmpenho) & _
                          " ORDER BY nrSequenciaCC_TCE DESC"

                If Not SULibrary.modSUSQL.supConsultaSQL(lstrSQL, 0, glbDatabaseMvtoODBC, lrecReader) Then
                    Return False
                End If

            End If

            ' When neither query finds a row, a warning with style 48 is shown and False is
            ' returned with nothing written.
            If lrecReader.EOF Then
                lrecReader.Close()
                lclsContaCorrenteTCE = Nothing
                supSMsgBox("Divergência entre a data de vencimento do controle de saldos de vencimentos e do movimento de conta corrente armazenado para geração ao Tribunal de Contas!" & vbLf & vbLf & "As informações não serão atualizadas.", 48)
                Return False
            End If

            ' Both queries use TOP 1, so this loop saves at most one row.
            While Not lrecReader.EOF

                lclsContaCorrenteTCE.data.LoadRecordFromRecordset(lrecReader)

                lclsContaCorrenteTCE.data("nrSequencia").AsInteger = parSequenciaMovimento
                ' A movement type of 2 gives D and type 464; any other value gives C and 465. For
                ' example, 1 becomes C and 465.
                lclsContaCorrenteTCE.data("idTipoValor").AsString = If(parTipoMovimento = 2, "D", "C")
                lclsContaCorrenteTCE.data("cdTipoMovimento").AsInteger = If(parTipoMovimento = 2, 464, 465)
                lclsContaCorrenteTCE.data("dtMovimento").AsDate = pardtMovimento
                lclsContaCorrenteTCE.data("dtAtual").AsDate = Now
                lclsContaCorrenteTCE.data("cdUsuario").AsInteger = glbCdUsuario
                lclsContaCorrenteTCE.data("IdBCTEFinanceiro").AsString = parIdBCTEFinanceiro


                ' Only type 1 takes the new due date; other types keep the due date copied from
                ' the source row.
                If parTipoMovimento = 1 Then
                    lclsContaCorrenteTCE.data("dtVencimento").AsDate = pardtVencimentoNova
                End If

                ' A zero or negative value keeps the copied vlMovimento and vlVencimento.
                If parVlVencimento > 0 Then
                    lclsContaCorrenteTCE.data("vlMovimento").AsCurrency = parVlVencimento
                    lclsContaCorrenteTCE.data("vlVencimento").AsCurrency = parVlVencimento
                End If

                ' A zero or negative account keeps the copied cdContaContabil.
                If parcdContaContabil > 0 Then
                    lclsContaCorrenteTCE.data("cdContaContabil").AsInteger = parcdContaContabil
                End If

                If Not lclsContaCorrenteTCE.Executar Then
                    lrecReader.Close()
                    Return False
                End If

                lrecReader.MoveNext()

            End While

            lrecReader.Close()

            lclsContaCorrenteTCE = Nothing

            Return True

        Catch lerrExcecao As Exception
            ' Exceptions are passed on through sugRepassaMensagemExcecao instead of the message
            ' box used elsewhere in the class.
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(lerrExcecao)
            Return False
        End Try

    End Function

    Public Function UtilizaControleContaCorrente() As Boolean
        ' The parameterless overload passes False for the DDR flag.
        Return UtilizaControleContaCorrente(False)
    End Function
    Public Function UtilizaControleContaCorrente(ByVal parConsideraDDR As Boolean) As Boolean
        ' Delegates to fugUtilizaControleContaCorrente, with its two other arguments fixed to
        ' True.
        Return fugUtilizaControleContaCorrente(parConsideraDDR, True, True)
    End Function


    Public Function ContaContabilEhContaCorrente(ByVal parContaContabil As Integer) As Boolean
        ' Uses the global glbDatabaseMvtoODBC connection.
        Return ContaContabilEhContaCorrenteSC2014(parContaContabil, glbDatabaseMvtoODBC)
    End Function
    Public Function ContaContabilEhContaCorrenteSC2014(ByVal parContaContabil As Integer, ByVal parDatabaseNovoODBC As DAODatabase) As Boolean

        ' True when QueryContaContabilCCR returns at least one row for the account.
        ContaContabilEhContaCorrenteSC2014 = SULibrary.modSUSQL.supExisteSQL("SELECT TOP 1 1 FROM QueryContaContabilCCR WHERE cdContaContabil = " & parContaContabil, 512, parDatabaseNovoODBC)

    End Function

    ''' <summary>
    ''' Appends one share to glfRateioReceitaVinculadaFonte. In MSC mode the destination source
    ''' comes from CacheCadastrosMSC for the date, source and application. A result of 0 sets the
    ''' error message and returns False without inserting. Outside MSC mode ID_FONTEDESTINACAO is
    ''' stored as 0.
    ''' </summary>
    Private Function FunPreencherListaRateioReceitaVinculadaFonte( _
        ByVal parContaCorrenteMSC As Boolean, _
        ByVal pardtMovimento As Date, _
        ByVal parCodigoFonteRecurso As Integer, _
        ByVal parIdCodigoAplicacao As Integer, _
        ByVal parValor As Decimal, _
        ByRef parMensagemErro As String) As Boolean

        Dim llngCodigoFonteDestinacao As Integer = 0

        If parContaCorrenteMSC Then

            llngCodigoFonteDestinacao = CacheCadastrosMSC.ObterFonteDestinacaoRecursos( _
                pardtMovimento, _
                parCodigoFonteRecurso, _
                parIdCodigoAplicacao)

            If llngCodigoFonteDestinacao = 0 Then
                parMensagemErro = funRetornaMensagemRelacionamentoFonteDestinacao( _
                    parCodigoFonteRecurso, _
                    parIdCodigoAplicacao, _
                    False)
                Return False
            End If

        End If

        glfRateioReceitaVinculadaFonte.Insert()
        glfRateioReceitaVinculadaFonte.FieldByName("cdFonteRecurso").AsInteger = parCodigoFonteRecurso
        glfRateioReceitaVinculadaFonte.FieldByName("ID_FONTEDESTINACAO").AsInteger = llngCodigoFonteDestinacao
        glfRateioReceitaVinculadaFonte.FieldByName("vlMovimento").AsCurrency = parValor

        Return True

    End Function

    ''' <summary>
    ''' Realiza o rateio da receita orçamentária por fonte de recurso
    ''' </summary>
    ''' <param name="parcdUnidadeGestora">Código da unidade gestora</param>
    ''' <param name="parNrSequencia">Número da seuência do lançamento contábil</param>
    ''' <param name="parTipoMovimento">Código do tipo de movimento contábil</param>
    ''' <param name="parContaCorrenteMSC">Indica conta corrente do MSC</param>
    ''' <param name="parCdContaCorrenteTCE">Código do tipo de serviço de conta corrente selecionado</param>
    ''' <param name="parMensagemErro">Mensagem de erro, se ocorrer</param>
    ''' <returns>True/False</returns>
    Private Function RateioReceitaOrcamentariaVinculadaFonte(ByVal parcdUnidadeGestora As Integer, _
                                                              ByVal parNrSequencia As Integer, _
                                                              ByVal parTipoMovimento As Integer, _
                                                              ByVal parContaCorrenteMSC As Boolean, _
                                                              ByVal parCdContaCorrenteTCE As Integer, _
                                                              ByRef parMensagemErro As String) As Boolean

        Dim lclsPrevisaoOrcamento As objPrevisaoOrcamento
        Dim lcntMovimentoReceita As clsContainer
        Dim lstrSQL As String
        Dim lrstPercentualFonte As DAORecordset
        Dim lblnGeraRateio As Boolean = False
        Dim lintDeducao As Integer
        Dim lservicoPercentual As IPercentualSaudeEducacaoServico
        Dim lpercentualSaude As Decimal
        Dim lpercentualEducacao As Decimal
        Dim lvalorRateio As Decimal
        Dim lvalorMovimentoOrcamentario As Decimal
        Dim lservDeducao As IRateioReceitaPRServico
        Dim ldblVlRateio101 As Decimal = 0.00
        Dim ldblVlMovimento As Decimal
        Dim ldblVlVinculadoSaude As Decimal
        Dim ldblVlVinculadoEducacao As Decimal

        Try

            ' The list is emptied first, so each early True return below leaves the caller with no
            ' split.
            glfRateioReceitaVinculadaFonte.DeleteAll()

            ' 1.Verificar UF, se é Paraná
            If glbUFPrefeitura <> "PR" Then
                ' Outside PR nothing is split, and the result is True.
                Return True
            End If

            If parCdContaCorrenteTCE = 101 Then
                Return True
            End If

            ' 3.Verifica se é movimento de arrecadação da receita
            If parTipoMovimento <> 472 AndAlso _
               parTipoMovimento <> 473 AndAlso _
               parTipoMovimento <> 474 AndAlso _
               parTipoMovimento <> 475 Then
                ' Only movement types 472 to 475 are split; any other type returns True with an
                ' empty list.
                Return True
            End If

            'objetos utilizados para verificar percentuais aplicados a saúde e educação
            lservicoPercentual = New GARMETIX.Financeira.CP.Aplicacao.PercentualSaudeEducacaoServico(False)
            lservDeducao = New GARMETIX.Financeira.CP.Aplicacao.RateioReceitaPRServico(False)

            lvalorRateio = 0

            lclsPrevisaoOrcamento = New objPrevisaoOrcamento
            lcntMovimentoReceita = New clsContainer

            lstrSQL = "  SELECT Receita.CdUnidadeGestora"
            lstrSQL += "      , Receita.CdReceita"
            lstrSQL += "      , Receita.cdFonteRecurso"
            lstrSQL += "      , Receita.cdAplicacao"
            ' IdContaRedutora is 1 for types 472 and 473, or for 474 with historico 474, and 2
            ' otherwise.
            lstrSQL += "      , IIF((CDTIPOMOVIMENTO = 472 OR CDTIPOMOVIMENTO = 473 OR ( cdTipoMovimento = 474 AND cdHistoricoSistema = 474 ) ), 1, 2) AS IdContaRedutora"
            lstrSQL += "      , Movimento.vlMovimento"
            lstrSQL += "      , Movimento.dtMovimento"
            ' The nested IIF returns the code of the first deduction predicate that holds, in the
            ' order 582, 584, 586, 2, 588, 594, 590, and 0 when none holds.
            lstrSQL += "      , IIF(" & lclsPrevisaoOrcamento.SqlDedArrecadacaoRenuncia & ", 582, "
            lstrSQL += "        IIF(" & lclsPrevisaoOrcamento.SqlDedArrecadacaoRestituicoes & ", 584, "
            lstrSQL += "        IIF(" & lclsPrevisaoOrcamento.SqlDedArrecadacaoDescontosConcedidos & ", 586, "
            lstrSQL += "        IIF(" & lclsPrevisaoOrcamento.SqlDedArrecadacaoFUNDEB & ", 2, "
            lstrSQL += "        IIF(" & lclsPrevisaoOrcamento.SqlDedArrecadacaoCompensacoes & ", 588, "
            lstrSQL += "        IIF(" & lclsPrevisaoOrcamento.SqlDedArrecadacaoRetificacoes & ", 594, "
            lstrSQL += "        IIF(" & lclsPrevisaoOrcamento.SqlDedArrecadacaoOutrasDeducoes & ", 590, 0)))))) ) AS cdDeducao"
            lstrSQL += "  FROM Movimento, Receita"
            lstrSQL += " WHERE Movimento.cdUnidadeGestora = " & parcdUnidadeGestora
            lstrSQL += "   AND Movimento.nrSequencia = " & parNrSequencia
            lstrSQL += "   AND Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            lstrSQL += "   AND Receita.cdReceita = Movimento.cdReceita"

            If Not lcntMovimentoReceita.LoadFromSQL(lstrSQL, glbDatabaseMvtoODBC, 0, False) Then
                Return False
            End If

            ' A movement with no matching revenue row is not split.
            If lcntMovimentoReceita.Count = 0 Then
                Return True
            End If

            ' Only the current row of the loaded container is read, for both value and deduction
            ' code.
            lvalorMovimentoOrcamentario = lcntMovimentoReceita.FieldByName("vlMovimento").AsCurrency
            lintDeducao = lcntMovimentoReceita.FieldByName("cdDeducao").AsInteger

            ' A FUNDEB deduction (code 2) on a movement with IdContaRedutora 2 sends the whole
            ' value to source 103 with application 0, and no other split is made.
            If lcntMovimentoReceita.FieldByName("idContaRedutora").AsInteger = 2 AndAlso lintDeducao = 2 Then
                If Not FunPreencherListaRateioReceitaVinculadaFonte( _
                parContaCorrenteMSC, _
                lcntMovimentoReceita.FieldByName("dtMovimento").AsDate, _
                103, 0, lvalorMovimentoOrcamentario, parMensagemErro) Then
                    Return False
                End If
                Return True
            End If


            ' For a FUNDEB transfer revenue, source 101 gets the percentage rounded to two
            ' decimals and 102 gets the remainder, so the two add up exactly. With 1000.01 at 70%,
            ' 700.007 becomes 700.01 and 102 gets 300.00.
            If lservDeducao.VerificaReceitaEhTransferenciaFundeb(lcntMovimentoReceita.FieldByName("cdUnidadeGestora").AsInteger, lcntMovimentoReceita.FieldByName("cdReceita").AsInteger, glbDatabaseMvtoODBC) Then

                ldblVlRateio101 = VB6Methods.Format6(lvalorMovimentoOrcamentario * lservDeducao.ObterPercentualFonte101() / 100, "########0.00", 0, 0)

                If Not FunPreencherListaRateioReceitaVinculadaFonte( _
                parContaCorrenteMSC, _
                lcntMovimentoReceita.FieldByName("dtMovimento").AsDate, _
                101, 0, ldblVlRateio101, parMensagemErro) Then
                    Return False
                End If

                ldblVlRateio101 = lvalorMovimentoOrcamentario - ldblVlRateio101

                If Not FunPreencherListaRateioReceitaVinculadaFonte( _
                parContaCorrenteMSC, _
                lcntMovimentoReceita.FieldByName("dtMovimento").AsDate, _
                102, 0, ldblVlRateio101, parMensagemErro) Then
                    Return False
                End If

                Return True
            End If

            ldblVlMovimento = 0.00
            ldblVlVinculadoSaude = 0.00
            ldblVlVinculadoEducacao = 0.00

            lpercentualSaude = lservicoPercentual.ObterPercentualSaude(glbDatabaseMvtoODBC)
            lpercentualEducacao = lservicoPercentual.ObterPercentualEducacao(glbDatabaseMvtoODBC)

            ' The education rows give source 103 at a fixed 25% for idNivel 1 or 8, and 104 at the
            ' education percentage for idNivel 2. Each health row adds 303 at the health
            ' percentage. UNION ALL keeps repeats, so one source can get several shares.
            lstrSQL = "SELECT * FROM ("
            lstrSQL += "   SELECT CASE WHEN idNivel IN (1, 8) THEN 103 ELSE 104 END AS cdFonteRecurso"
            lstrSQL += String.Format("       , CASE WHEN idNivel IN (1, 8) THEN 25 ELSE {0} END AS pcGasto", lpercentualEducacao.ToSqlComDecimal())
            lstrSQL += "     FROM RelGastosEducacao"
            lstrSQL += "    WHERE CdUnidadeGestora = " & lcntMovimentoReceita.FieldByName("cdUnidadeGestora").AsInteger
            lstrSQL += "      AND cdReduzido = " & lcntMovimentoReceita.FieldByName("cdReceita").AsInteger
            lstrSQL += "      AND idtipo = 1 AND idnivel IN (1 ,2, 8)"
            lstrSQL += "   UNION ALL"
            lstrSQL += String.Format("  SELECT 303 as cdFonteRecurso, {0} AS pcGasto ", lpercentualSaude.ToSqlComDecimal())
            lstrSQL += "     FROM RelLRFGastosSaude"
            lstrSQL += "    WHERE cdReduzido = " & lcntMovimentoReceita.FieldByName("cdReceita").AsInteger
            lstrSQL += "      AND idtipo = 1"
            lstrSQL += " ) AS Rateios"
            lstrSQL += " ORDER BY cdFonteRecurso"

            If Not supConsultaSQL(lstrSQL, 0, glbDatabaseMvtoODBC, lrstPercentualFonte) Then
                Return False
            End If

            If Not lrstPercentualFonte.EOF Then

                While Not lrstPercentualFonte.EOF

                    ldblVlVinculadoSaude += lrstPercentualFonte("pcGasto").Value

                    ' Each share is rounded to two decimals. For example, 1000.00 at 25 gives
                    ' 250.00 and at 15 gives 150.00.
                    lvalorRateio = VB6Methods.Format6((lvalorMovimentoOrcamentario * lrstPercentualFonte("pcGasto").Value) / 100, "##########0.00", 0, 0)

                    If Not FunPreencherListaRateioReceitaVinculadaFonte( _
                    parContaCorrenteMSC, _
                    lcntMovimentoReceita.FieldByName("dtMovimento").AsDate, _
                    lrstPercentualFonte("cdFonteRecurso").Value, 0, lvalorRateio, parMensagemErro) Then
                        Return False
                    End If

                    ' The running total of shares is what the final remainder is computed from.
                    ldblVlMovimento += lvalorRateio

                    lrstPercentualFonte.MoveNext()
                End While

                ' Set only when at least one percentage row existed, so a revenue without rows
                ' produces an empty list.
                lblnGeraRateio = True

            End If

            lrstPercentualFonte.Close()

            ' The revenue's own source and application receive what is left, which also absorbs
            ' rounding. In the example above, 1000.00 − 250.00 − 150.00 = 600.00.
            If lblnGeraRateio Then
                If Not FunPreencherListaRateioReceitaVinculadaFonte( _
                parContaCorrenteMSC, _
                lcntMovimentoReceita.FieldByName("dtMovimento").AsDate, _
                lcntMovimentoReceita.FieldByName("cdFonteRecurso").AsInteger, _
                lcntMovimentoReceita.FieldByName("cdAplicacao").AsInteger, _
                lvalorMovimentoOrcamentario - ldblVlMovimento, parMensagemErro) Then
                    Return False
                End If
            End If

            Return True

        Catch lexExcessao As Exception
            ' Any exception is reported with a fixed message; parMensagemErro is not set and False
            ' is returned.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Erro na função de rateio da receita orçamentária por fonte de recurso.")
            Return False
        Finally

            If Not lrstPercentualFonte Is Nothing Then
                lrstPercentualFonte.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Retorna código do ano do processo de compra, quando houver
    ''' </summary>
    Private Shared Function funRetornaAnoProcessoCompra(ByVal parLancamentoContabil As clsContainer, _
                                                        ByVal parcdTipoMovimentoOrigem As Integer) As String

        ' Starts from the entry's own dtAnoProcessoCompra. For balance-release origin types it is
        ' replaced by the year on the ReservaSaldo row that is joined, through nrNotaReservaSaldo,
        ' to the movement whose nrSequencia equals the entry's nrSequenciaSistema.
        Dim lintAnoProcessoCompra As Integer

        Try

            lintAnoProcessoCompra = parLancamentoContabil.FieldByName("dtAnoProcessoCompra").AsInteger

            'LIBERAÇÕES DE SALDO
            If InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_RESERVA_SALDO) Then

                Dim lstrSQL As String = ""

                lstrSQL = "SELECT TOP 1 ReservaSaldo.dtAnoProcessoCompra FROM Movimento"
                lstrSQL += " INNER JOIN ReservaSaldo ON ReservaSaldo.cdUnidadeGestora = Movimento.cdUnidadeGestora AND ReservaSaldo.nrNotaReservaSaldo = Movimento.nrNotaReservaSaldo"
                lstrSQL += " WHERE Movimento.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                lstrSQL += "   AND Movimento.nrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsString


                Using lrecReader As New RecordSetFinanceira

                    ' If the query fails or finds no row, the entry's own year is kept.
                    If lrecReader.ExecSQL(lstrSQL, enuBancoFinanceira.Financeiro, 512) Then

                        If Not lrecReader.EOF Then
                            lintAnoProcessoCompra = lrecReader("dtAnoProcessoCompra")
                        End If

                    End If

                End Using

            End If

            ' The integer year is returned converted to String; on an exception the result is an
            ' empty string.
            Return lintAnoProcessoCompra

        Catch lerrExcecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Return ""
        End Try
    End Function
    Public Sub ObterElementos(ByVal parcdContaCorrente As Short, ByRef locGridData As SULibrary.clsGridData, ByVal parGridSaldo As SULibrary.clsGridData, ByRef parCamposdaConsulta As SULibrary.clsContainer, ByRef parElementos As SULibrary.clsContainer)
        ' Because the grid argument is ByRef, a caller passing Nothing gets back the instance
        ' created here after the shared grid setup fills it.
        If locGridData Is Nothing Then locGridData = New clsGridData

        modFuncoesGrid.subInicializaElementoComumGrid(parcdContaCorrente, locGridData, parGridSaldo, parCamposdaConsulta, parElementos, False, "", False)

    End Sub
End Class
