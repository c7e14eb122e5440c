' Builds a net-balance query over MovimentoCC_TCE for one accounting account and fills in the
' extra details that a current-account movement row needs: supplier, expense group, month and due
' dates. fugMontaConsultaSaldoContaCorrente first finds the current-account configuration in force
' at the movement date, loads its element fields, and returns SQL that groups movements by those
' fields. The loaders write either straight into the movement container they receive or into
' shared class-level containers and flags (glfCredoresEmissaoPagto, glfMovimentoCronogramaCC,
' glfMovimentoVencimentoCC, glfIdMovimentoCronograma). Two loaders skip all work while their
' shared container already has rows, so those containers must be emptied before each new entry or
' the previous rows are reused. Most loaders catch exceptions and show them with supSMsgBox
' instead of rethrowing.
Imports GARMETIX.Financeira.Dados.Daos.FC
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Enumeradores
Imports GARMETIX.Financeira.Dominio.FM.CPCommons

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Returns the SQL text, or an empty string when no configuration row exists, a query fails or
    ''' the elements cannot be loaded, so callers must treat an empty result as "no balance query".
    ''' </summary>
    Public Function fugMontaConsultaSaldoContaCorrente(parcdContaContabil As Integer, parCdUnidadeGestora As Short, parCondicaoSQL As String, pardtMovimento As Date, Optional parCdContaCorrenteTCE As Integer = 0) As String
        Dim recSaldo As VBLibrary.DAORecordset = Nothing
        Dim slcString As String = "SELECT cdContaCorrenteTCE, dtAlteracao "
        ' Reads the current-account configuration valid at pardtMovimento; only the first row
        ' returned is used later.
        slcString = slcString & "  FROM FC_ContaContabilCCR(" & funSQLAjustaData(pardtMovimento) & ",1)"
        slcString = slcString & " WHERE cdContaContabil = " & parcdContaContabil
        ' Zero means "any current account", in which case whichever configuration row comes first
        ' is used.
        If parCdContaCorrenteTCE <> 0 Then
            slcString = slcString & "   AND cdContaCorrenteTCE = " & parCdContaCorrenteTCE
        End If
        ' For exercise years before 2018, configuration rows with idTipo 4 are left out of the
        ' lookup.
        If glbExercicio < 2018 Then
            slcString = slcString & " AND idTipo <> 4"
        End If
        If Not supConsultaSQL(slcString, 0, glbDataBasePAODBC, recSaldo) Then Return String.Empty
        If recSaldo.EOF Then
            recSaldo.Close()
            Return String.Empty
        End If

        Dim conElementos As New clsContainer
        Dim conValores As New clsContainer
        Dim strMensagem As String = String.Empty
        ' conValores receives the element fields of the chosen configuration; their names become
        ' the grouping columns below, so a failed load aborts with an empty string.
        If Not fugCarregaElementos(conElementos, conValores, CInt(recSaldo("cdContaCorrenteTCE").Value), CDate(recSaldo("dtAlteracao").Value), False, strMensagem) Then Return String.Empty

        Dim strWhere As String = " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        strWhere = strWhere & " AND cdContaContabil = " & parcdContaContabil
        ' Takes the code from the lookup row rather than from parCdContaCorrenteTCE, so when the
        ' parameter is 0 the first configuration found decides it; this read must happen before
        ' recSaldo is closed below.
        strWhere = strWhere & " AND cdContaCorrenteTCE = " & recSaldo("cdContaCorrenteTCE").Value
        If Not String.IsNullOrEmpty(parCondicaoSQL) Then
            ' parCondicaoSQL is appended as raw SQL, so it must be a complete condition with no
            ' leading AND.
            strWhere = strWhere & " AND " & parCondicaoSQL
        End If
        Dim strCampos As String = " cdUnidadeGestora, cdContaContabil, cdContaCorrenteTCE, dtAlteracao"
        recSaldo.Close()
        ' Fields are indexed from 1. The three excluded element names are kept out of the column
        ' list, so the balance is summed across empenho and sub-empenho instead of being split by
        ' them.
        For intCampo As Integer = 1 To conValores.FieldCount
            If conValores.Field(intCampo).Name <> "idOperacaoImplantacaoSld" AndAlso conValores.Field(intCampo).Name <> "idEmpenho" AndAlso conValores.Field(intCampo).Name <> "nrSequenciaSubEmpenho" Then
                strCampos = strCampos & ", " & conValores.Field(intCampo).Name
            End If
        Next
        ' The outer query turns the signed net amount into a side letter plus an absolute value;
        ' for example, debits of 150 and credits of 200 give -50, which comes out as 'C' with 50.
        slcString = "SELECT " & strCampos & ", CASE WHEN vlMovimento < 0 THEN 'C' ELSE 'D' END idTipoValor, ABS(vlMovimento) vlMovimento"
        slcString = slcString & " FROM ("
        slcString = slcString & " SELECT " & strCampos & ", "
        ' Each row contributes vlVencimento when it is positive and vlMovimento otherwise; a 'D'
        ' row with vlVencimento 0 and vlMovimento 80 therefore adds 80 to the debit sum.
        slcString = slcString & " SUM(CASE WHEN idTipoValor = 'D' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END)"
        slcString = slcString & " - SUM(CASE WHEN idTipoValor = 'C' THEN CASE WHEN vlVencimento > 0 THEN vlVencimento ELSE vlMovimento END ELSE 0 END) vlMovimento"
        slcString = slcString & " FROM MovimentoCC_TCE"
        slcString = slcString & strWhere
        ' Grouping and ordering use the same column list as the select, which gives one row per
        ' unit, account, current account, change date and combination of element values.
        slcString = slcString & " GROUP BY " & strCampos
        slcString = slcString & " ) A "
        slcString = slcString & " ORDER BY " & strCampos
        Return slcString
    End Function

#Region "Carrega Dados para Tabela de Movimento da Conta Corrente"


    ''' <summary>
    ''' Tries up to three supplier sources in order: the accounting entry through
    ''' funRetornaFornecedor, then the AR integration parameter when idsistema is 2, then the
    ''' creditors of the payment document. Only the first two write cdFornecedor; the third fills
    ''' glfCredoresEmissaoPagto.
    ''' </summary>
    Private Sub subCarregaFornecedores(parMovimentoCC As clsContainer, parDadosLancamentoContabil As clsContainer, parCdContaCorrenteTCE As Integer, parNrSequencia As Integer, parcdContaContabil As Integer)
        Dim cdSequencia As Integer
        Dim slcString As String = ""
        Try
            cdSequencia = funRetornaFornecedor(parDadosLancamentoContabil, parCdContaCorrenteTCE, parNrSequencia, parcdContaContabil)
            If cdSequencia > 0 Then
                ' Adds a row when the movement container is empty, so that FieldByName has a
                ' record to write to.
                If parMovimentoCC.Count = 0 Then parMovimentoCC.Insert()
                parMovimentoCC.FieldByName("cdFornecedor").AsInteger = cdSequencia
                Exit Sub
            End If

            'Integração AR 
            If parDadosLancamentoContabil.FieldByName("idsistema").AsInteger = 2 Then
                ' Gives 0 when the parameter table has no row or cdCredor is null, through
                ' COALESCE and the default of 0.
                cdSequencia = funRetornaFornecedorParametroIntegracaoAR()
                If cdSequencia > 0 Then
                    parMovimentoCC.FieldByName("cdFornecedor").AsInteger = cdSequencia
                    Exit Sub
                End If
            End If


            'Caso não tenha pegado o fornecedor nos lançamentos contábeis 
            If parDadosLancamentoContabil.FieldByName("idDocumentoPagto").AsInteger > 0 Then
                ' The Using block disposes the recordset whether the query succeeds or not.
                Using recCred As RecordSetFinanceira = New RecordSetFinanceira
                    slcString = "SELECT cdFornecedor, vlEmpenho as vlMovimento FROM ItensChequeBordero "
                    slcString = slcString & "WHERE cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                    slcString = slcString & "  AND idDocumentoPagto = " & parDadosLancamentoContabil.FieldByName("idDocumentoPagto").AsString
                    slcString = slcString & "  AND nrDocumentoPagto = " & parDadosLancamentoContabil.FieldByName("nrDocumentoPagto").AsString
                    ' For idFuncionalidade 84 or 85, the items are limited to the contra-part
                    ' account of the Movimento row with this unit and sequence;
                    ' funRetornacdContraPartida returns 0 when no such row exists.
                    If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 84 OrElse parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 85 Then
                        slcString = slcString & "  AND cdContaContabil = " & funRetornacdContraPartida(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parNrSequencia)
                    End If
                    If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 85 Then
                        ' For 85 only, items tied to this system sequence or marked with -1 are
                        ' accepted.
                        slcString = slcString & "  AND (nrSequenciaDevolucaoFinanceira = " & parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
                        slcString = slcString + "       OR nrSequenciaDevolucaoFinanceira = -1)"
                    End If
                    If recCred.ExecSQL(slcString, enuBancoFinanceira.CP) Then
                        If Not recCred.EOF Then
                            ' Clears the shared creditor list before loading so it holds only this
                            ' document's creditors; when the query fails or finds nothing, the
                            ' earlier contents stay in place.
                            glfCredoresEmissaoPagto.DeleteAll()
                            glfCredoresEmissaoPagto.LoadFromRecordset(recCred.snapShot, False)
                        End If
                    End If
                End Using
            End If

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Returns cdContraPartida for the given unit and sequence, or 0 when no row matches.
    ''' </summary>
    Private Shared Function funRetornacdContraPartida(parCdUnidadeGestora As Short, parNrSequencia As Integer) As Integer
        Return supValorSQL("SELECT cdContraPartida FROM Movimento WHERE cdUnidadeGestora = " & parCdUnidadeGestora & " AND nrSequencia = " & parNrSequencia,
                            bdpDataBase:=glbDatabaseMvtoODBC, parCampoRetorno:="cdContraPartida", parValorDefault:=0)
    End Function


    Private Shared Function funRetornaFornecedorParametroIntegracaoAR() As Integer
        Return supValorSQL("SELECT COALESCE(cdCredor,0) AS cdCredor from ParametrosIntegracaoAR", 0, bdpDataBase:=glbDataBaseCPODBC, parCampoRetorno:="cdCredor", parValorDefault:=0)
    End Function

    Private Sub subCarregaElementoGrupoDespesa(parMovimentoCC As clsContainer,
                                              parLancamentoContabil As clsContainer,
                                              parContaContabil As Integer,
                                              parTipoLancamento As String,
                                              parcdTipoMovimentoOrigem As Integer,
                                              parnmCampo As String)

        Try
            ' The shared flag is overwritten on every call; it is true when the origin type is in
            ' either the schedule list or the balance-reserve list.
            glfIdMovimentoCronograma = InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_CRONOGRAMA) OrElse InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_RESERVA_SALDO)
            If Not glfIdMovimentoCronograma Then
                ' Entries that are not schedule movements copy the named field straight from the
                ' accounting entry into the movement row.
                parMovimentoCC.FieldByName(parnmCampo).AsInteger = parLancamentoContabil.FieldByName(parnmCampo).AsInteger
            Else
                ' Schedule rows are loaded once per entry; rows already present are reused
                ' unchanged.
                If glfMovimentoCronogramaCC.Count > 0 Then Exit Sub
                'Carrega Grupo de Despesas no movimento do cronograma
                Dim slcString As String = " SELECT"
                slcString = slcString & "   dtMesCronograma       AS dtMes,"
                slcString = slcString & "   cdGrupoDespesa,"
                slcString = slcString & "   vlMovimentoCronograma AS VlMes"
                slcString = slcString & " FROM"
                slcString = slcString & "   MovimentoCronograma"
                slcString = slcString & " WHERE  nrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
                slcString = slcString & "    AND cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                ' Only origin type 729 filters by account. "D" matches the debit account, and any
                ' other value of parTipoLancamento matches the credit account.
                If parcdTipoMovimentoOrigem = 729 Then
                    If parTipoLancamento = "D" Then
                        slcString = slcString & " AND cdContaDebito = " & parContaContabil
                    Else
                        slcString = slcString & " AND cdContaCredito = " & parContaContabil
                    End If
                End If
                slcString = slcString & " ORDER  BY"
                slcString = slcString & "   dtMes "
                Using recDados As RecordSetFinanceira = New RecordSetFinanceira
                    If recDados.ExecSQL(slcString, enuBancoFinanceira.CP, 512) Then
                        If Not recDados.EOF Then
                            ' Rows come ordered by month, with columns dtMes, cdGrupoDespesa and
                            ' VlMes.
                            glfMovimentoCronogramaCC.LoadFromRecordset(recDados.snapShot, False)
                        End If
                    End If
                End Using
            End If

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub subCarregaElementoMes(parMovimentoCC As clsContainer,
                                     parLancamentoContabil As clsContainer,
                                     parContaContabil As Integer,
                                     parTipoLancamento As String,
                                     parcdTipoMovimentoOrigem As Integer,
                                     parnmCampo As String,
                                     Optional parAjusteCC_TCE As Boolean = False
                                     )
        Try

            ' Unless this is a current-account adjustment, the month field is set from
            ' dtMovimento; a movement in March gives 3.
            If Not parAjusteCC_TCE Then parMovimentoCC.FieldByName(parnmCampo).AsInteger = Month(parLancamentoContabil.FieldByName("dtMovimento").AsDate)

            ' The schedule flag is set before funCarregaMesCronograma runs, so it stays true even
            ' when that load fails. The financial-programming flag below is set only after its
            ' load succeeds.
            If InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_CRONOGRAMA) OrElse
               InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_RESERVA_SALDO) OrElse
               InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_EMISSAO_EMPENHO) OrElse
               InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_ANULACAO_EMPENHO) Then
                'Cronograma
                glfIdMovimentoCronograma = True
                If Not funCarregaMesCronograma(parContaContabil, parTipoLancamento, parLancamentoContabil, parcdTipoMovimentoOrigem) Then Exit Sub
            ElseIf InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_PROGRAMACAO_FINANCEIRA) Then
                If Not funCarregaMesProgFinanceira(parContaContabil, parTipoLancamento, parLancamentoContabil, parcdTipoMovimentoOrigem) Then Exit Sub
                glfIdMovimentoProgFinanceira = True
            ElseIf InLng(parcdTipoMovimentoOrigem, "660,661,662,664,665,666,650,651,652,655,656,657,663,668,667,669,653,654,658,659") Then
                funCarregaMesTransferenciaFin(parLancamentoContabil)
            End If


        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ' Carrega Movimento de Vencimentos
    Private Function funObterSequenciaPesquisaVencimentoEmpenho(parLancamentoContabil As clsContainer, ByRef parClausulaWhere As String) As Integer
        ' The ByRef filter is cleared first, so callers get an empty filter for every
        ' functionality except 102 to 105.
        parClausulaWhere = ""
        If parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 102 OrElse
               parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 104 OrElse
               parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 103 OrElse
               parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 105 Then
            ' Each of the four functionalities maps to one idTipoMovimento: 103 to 3, 105 to 1,
            ' 102 to 4 and 104 to 2.
            If parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 103 Then
                parClausulaWhere = " AND MovimentoVencimentoEmpenho.idTipoMovimento = 3"
            ElseIf parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 105 Then
                parClausulaWhere = " AND MovimentoVencimentoEmpenho.idTipoMovimento = 1"
            ElseIf parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 102 Then
                parClausulaWhere = " AND MovimentoVencimentoEmpenho.idTipoMovimento = 4"
            ElseIf parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 104 Then
                parClausulaWhere = " AND MovimentoVencimentoEmpenho.idTipoMovimento = 2"
            End If
            ' For these functionalities the due dates are searched under the sequence that
            ' funVlCampoMovimentoTipo returns for movement type 836 linked to this entry, not
            ' under the entry's own sequence.
            Return funVlCampoMovimentoTipo("nrSequencia", "836", "836", parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, "", "0")

        Else
            Return parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
        End If
    End Function

    ''' <summary>
    ''' Fills glfMovimentoVencimentoCC with due dates and amounts for the entry's empenho and
    ''' returns True, or False on a failed query or an exception. Sources are tried in order: the
    ''' due-date table, then retentions, then a due date with the same amount, then any due date.
    ''' </summary>
    Private Function funCarregaMovimentoVencimento(parLancamentoContabil As clsContainer, Optional ByVal parCdContaCorrenteTCE As Integer = 0)
        Dim clauWhere As String
        Dim slcString As String = ""
        Dim cdRetencao, nrSequencia As Integer
        Try
            ' Returns at once when due dates are already loaded, so the container must be emptied
            ' between entries.
            If glfMovimentoVencimentoCC.Count > 0 Then Return True

            ' Also sets clauWhere, the extra idTipoMovimento filter appended to the first query.
            nrSequencia = funObterSequenciaPesquisaVencimentoEmpenho(parLancamentoContabil, clauWhere)
            'Carrega vencimentos e valores caso existam
            slcString = " SELECT "
            slcString = slcString & "MovimentoVencimentoEmpenho.dtVencimento, MovimentoVencimentoEmpenho.vlMovimento as VlVencimento "
            slcString = slcString & " FROM"
            slcString = slcString & "   MovimentoVencimentoEmpenho "
            slcString = slcString & " WHERE  MovimentoVencimentoEmpenho.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
            slcString = slcString & "   AND  MovimentoVencimentoEmpenho.NrSequencia = " & nrSequencia
            slcString = slcString & "   AND  MovimentoVencimentoEmpenho.dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
            ' Single quotes in nrEmpenho are doubled so that the value stays inside its quoted
            ' literal.
            slcString = slcString & "   AND  MovimentoVencimentoEmpenho.nrEmpenho = '" & Replace(parLancamentoContabil.FieldByName("nrEmpenho").AsString, "'", "''") & "'"
            slcString = slcString & "   AND  MovimentoVencimentoEmpenho.nrSequenciaSubEmpenho = " & parLancamentoContabil.FieldByName("nrSequenciaSubEmpenho").AsInteger
            slcString = slcString & clauWhere
            Using recVenc As RecordSetFinanceira = New RecordSetFinanceira
                If Not recVenc.ExecSQL(slcString, enuBancoFinanceira.CP, 512) Then Return False
                If recVenc.EOF Then
                    ' The fallback searches start again from the entry's own system sequence and
                    ' drop any sequence found through the 836 lookup.
                    nrSequencia = parLancamentoContabil.FieldByName("nrSequenciaSistema").AsString
                    'Carrega vencimentos e valores caso existam
                    If parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 83 Then
                        slcString = " SELECT nrSequenciaSistema "
                        slcString = slcString & " FROM"
                        slcString = slcString & "   Movimento a "
                        slcString = slcString & " WHERE  a.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                        slcString = slcString & "   AND  a.nrSequencia = " & nrSequencia
                        slcString = slcString & "   AND  a.dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                        slcString = slcString & "   AND  a.nrEmpenho = '" & Replace(parLancamentoContabil.FieldByName("nrEmpenho").AsString, "'", "''") & "'"
                        slcString = slcString & "   AND  a.nrSequenciaSubEmpenho = " & parLancamentoContabil.FieldByName("nrSequenciaSubEmpenho").AsInteger
                        If Not recVenc.ExecSQL(slcString, enuBancoFinanceira.CP) Then Return False
                        If Not recVenc.EOF Then
                            nrSequencia = recVenc("nrSequenciaSistema")
                        End If
                    End If

                    'Encontra se o valor do movimento foi retido 
                    slcString = " SELECT nrSequenciaSistema, cdRetencao, cdHistoricoSistema "
                    ' Looks up the related Movimento row to get its system sequence and retention
                    ' code; when no row exists, the recordset stays at EOF and nothing is loaded.
                    slcString = slcString & " FROM"
                    slcString = slcString & "   Movimento a "
                    slcString = slcString & " WHERE  a.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                    slcString = slcString & "   AND  a.nrSequencia = " & nrSequencia
                    slcString = slcString & "   AND  a.dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                    slcString = slcString & "   AND  a.nrEmpenho = '" & Replace(parLancamentoContabil.FieldByName("nrEmpenho").AsString, "'", "''") & "'"
                    slcString = slcString & "   AND  a.nrSequenciaSubEmpenho = " & parLancamentoContabil.FieldByName("nrSequenciaSubEmpenho").AsInteger
                    If Not recVenc.ExecSQL(slcString, enuBancoFinanceira.CP) Then Return False
                    If Not recVenc.EOF Then
                        nrSequencia = recVenc("nrSequenciaSistema")
                        cdRetencao = recVenc("cdRetencao")
                        Dim nrSequenciaLiquidacao As Integer
                        ' Placeholder liquidation sequence used in the OR of the retention query;
                        ' it stays -9999 unless history 455 with functionality 82 or 83 finds a
                        ' real one.
                        nrSequenciaLiquidacao = -9999
                        If recVenc("cdhistoricosistema") = 455 Then
                            'Cancelamento do cancelamento rp
                            If parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 82 OrElse parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = 83 Then
                                slcString = "SELECT nrSequenciaSistema FROM Movimento"
                                slcString = slcString & " WHERE  cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                                slcString = slcString & "   AND  nrSequencia = " & nrSequencia
                                slcString = slcString & "   AND  dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                                slcString = slcString & "   AND  nrEmpenho = '" & Replace(parLancamentoContabil.FieldByName("nrEmpenho").AsString, "'", "''") & "'"
                                slcString = slcString & "   AND  nrSequenciaSubEmpenho = " & parLancamentoContabil.FieldByName("nrSequenciaSubEmpenho").AsInteger
                                If Not recVenc.ExecSQL(slcString, enuBancoFinanceira.CP) Then Return False
                                If Not recVenc.EOF Then
                                    nrSequenciaLiquidacao = recVenc("nrSequenciaSistema")
                                End If
                            End If
                        End If

                        slcString = " SELECT "
                        slcString = slcString & "a.dtVencimento, a.vlRetencao as VlVencimento "
                        slcString = slcString & " FROM"
                        slcString = slcString & "   RetencaoEmpenho a "
                        slcString = slcString & " WHERE  a.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                        ' A retention matches when it belongs either to the payment sequence or to
                        ' the liquidation sequence found above.
                        slcString = slcString & "   AND  (a.nrSequenciaPagamento = " & nrSequencia
                        slcString = slcString & "      OR a.nrSequenciaLiquidacao= " & nrSequenciaLiquidacao & ")"
                        slcString = slcString & "   AND  a.cdRetencao = " & cdRetencao
                        slcString = slcString & "   AND  a.dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                        slcString = slcString & "   AND  a.nrEmpenho = '" & Replace(parLancamentoContabil.FieldByName("nrEmpenho").AsString, "'", "''") & "'"
                        slcString = slcString & "   AND  a.nrSequenciaSubEmpenho = " & parLancamentoContabil.FieldByName("nrSequenciaSubEmpenho").AsInteger
                        If Not recVenc.ExecSQL(slcString, enuBancoFinanceira.CP) Then Return False
                        ' With no retention, the next attempt is a single due date whose amount
                        ' equals the entry's vlMovimento exactly, formatted by
                        ' funSQLAjustaNumericoDecimal.
                        If recVenc.EOF Then
                            slcString = " SELECT TOP 1 "
                            slcString = slcString & "MovimentoVencimentoEmpenho.dtVencimento, MovimentoVencimentoEmpenho.vlMovimento as VlVencimento "
                            slcString = slcString & " FROM"
                            slcString = slcString & "   MovimentoVencimentoEmpenho "
                            slcString = slcString & " WHERE  MovimentoVencimentoEmpenho.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                            slcString = slcString & "   AND  MovimentoVencimentoEmpenho.nrSequencia = " & nrSequencia
                            slcString = slcString & "   AND  MovimentoVencimentoEmpenho.dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                            slcString = slcString & "   AND  MovimentoVencimentoEmpenho.nrEmpenho = '" & Replace(parLancamentoContabil.FieldByName("nrEmpenho").AsString, "'", "''") & "'"
                            slcString = slcString & "   AND  MovimentoVencimentoEmpenho.nrSequenciaSubEmpenho = " & parLancamentoContabil.FieldByName("nrSequenciaSubEmpenho").AsInteger
                            slcString = slcString & "   AND  MovimentoVencimentoEmpenho.vlMovimento = " & funSQLAjustaNumericoDecimal(parLancamentoContabil.FieldByName("vlMovimento").AsCurrency)
                            If Not recVenc.ExecSQL(slcString, enuBancoFinanceira.CP) Then Return False
                            'Se Nao encontrou vencimentos com o valor do movimento, pega um vencimento qualquer
                            If recVenc.EOF Then
                                slcString = " SELECT TOP 1 "
                                slcString = slcString & "MovimentoVencimentoEmpenho.dtVencimento, MovimentoVencimentoEmpenho.vlMovimento as VlVencimento "
                                slcString = slcString & " FROM"
                                slcString = slcString & "   MovimentoVencimentoEmpenho "
                                slcString = slcString & " WHERE  MovimentoVencimentoEmpenho.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                                slcString = slcString & "   AND  MovimentoVencimentoEmpenho.nrSequencia = " & nrSequencia
                                slcString = slcString & "   AND  MovimentoVencimentoEmpenho.dtAnoEmissao = " & parLancamentoContabil.FieldByName("dtAnoEmissao").AsInteger
                                slcString = slcString & "   AND  MovimentoVencimentoEmpenho.nrEmpenho = '" & Replace(parLancamentoContabil.FieldByName("nrEmpenho").AsString, "'", "''") & "'"
                                slcString = slcString & "   AND  MovimentoVencimentoEmpenho.nrSequenciaSubEmpenho = " & parLancamentoContabil.FieldByName("nrSequenciaSubEmpenho").AsInteger
                                ' The last fallback takes the first due date returned without
                                ' filtering by amount, so the row chosen depends on the database's
                                ' order.
                                If Not recVenc.ExecSQL(slcString, enuBancoFinanceira.CP) Then Return False
                            End If
                        End If
                    End If
                End If
                ' Whichever query ran last is the one loaded. Every branch selects dtVencimento
                ' and VlVencimento, so the container columns are the same either way.
                If Not recVenc.EOF Then
                    glfMovimentoVencimentoCC.LoadFromRecordset(recVenc.snapShot, False)
                End If
            End Using
            ' A second pass runs only when the movement is being rebuilt, more than one due date
            ' was loaded and the system uses due dates.
            If glfRefazMovimentoCC AndAlso glfMovimentoVencimentoCC.Count > 1 AndAlso glbUsaVencimento Then
                slcString = " SELECT dtVencimento , nrSequenciaLiquidacao nrSequencia, nrSequenciaSubempenho, "
                ' Nets the due-date movements per date, liquidation and sub-empenho: type 1 adds
                ' and type 2 subtracts. For example, 300 of type 1 and 100 of type 2 on one date
                ' leave 200, while 300 and 300 leave 0, which HAVING drops.
                slcString = slcString & " SUM(CASE WHEN idTipoMovimento = 1 THEN vlMovimento"
                slcString = slcString & " ELSE CASE WHEN idTipoMovimento = 2 THEN vlMovimento*-1 ELSE 0 END END) vlVencimento "
                slcString = slcString & " FROM MovimentoVencimentoEmpenho "
                slcString = slcString & "WHERE NrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsString
                slcString = slcString & " AND inVencimento = 1"
                slcString = slcString & " AND cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                slcString = slcString & " GROUP BY dtVencimento, nrSequenciaLiquidacao, nrSequenciaSubempenho"
                slcString = slcString & " HAVING (SUM(CASE WHEN idTipoMovimento = 1 THEN vlMovimento"
                slcString = slcString & " ELSE CASE WHEN idTipoMovimento = 2 THEN vlMovimento*-1 ELSE 0 END END) > 0)"
                slcString = slcString & " ORDER BY nrSequencia"
                Using recVenc As RecordSetFinanceira = New RecordSetFinanceira
                    If Not recVenc.ExecSQL(slcString, enuBancoFinanceira.CP) Then Return False
                    If Not recVenc.EOF Then
                        ' These rows carry nrSequencia and nrSequenciaSubempenho in addition to
                        ' the due-date columns, and they are loaded into the same shared
                        ' container.
                        glfMovimentoVencimentoCC.LoadFromRecordset(recVenc.snapShot, False)
                    End If
                End Using
            End If
            Return True
        Catch excErro As Exception
            ' Any exception is shown to the user and reported as False, so callers only see a
            ' failed load.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Return False
        End Try
    End Function
#End Region

End Class
