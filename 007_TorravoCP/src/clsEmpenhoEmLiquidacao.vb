' Records an "em liquidação" movement, or its reversal, against a commitment and passes it to the
' accounting engine. Callers fill the single record that the constructor creates in Data, then
' call Executa. Executa picks the engine event from the reversal flag and emission year, then
' validates through funPodeGravar. It writes the movement in funInsereMovimento, which copies the
' original movement and overlays the container. Finally it hands the new sequence and fact-control
' number to funChamaEngrenagem. ObterLancamentosComSaldo lists the sequences that still have a
' positive balance, choosing its view from the year held in Data.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class clsEmpenhoEmLiquidacao

#Region "Propriedades"

#Region "Container"

    ''' <summary>
    ''' Holds the single record describing the movement; it is shared by validation, movement
    ''' insertion and the engine call, and validation writes idEmpenhoObrigacaoReconhecida back into
    ''' it.
    ''' </summary>
    Private cDados As clsContainer
    Public ReadOnly Property Data As clsContainer
        Get
            Return cDados
        End Get
    End Property

#End Region

#End Region

#Region "Public"
    ''' <summary>
    ''' Called by the constructor; calling it again replaces the container, discarding any values
    ''' already set.
    ''' </summary>
    Public Sub InicializaContainer()
        '--- criar o container com os campos do objeto
        Me.cDados = New clsContainer

        Me.cDados.AddField("cdUnidadeGestora", enuContainerDataType.ContInteger)
        Me.cDados.AddField("dsComplemento", enuContainerDataType.ContString)
        Me.cDados.AddField("dtMovimento", enuContainerDataType.ContDate)
        Me.cDados.AddField("dtAnoEmissao", enuContainerDataType.ContInteger)
        Me.cDados.AddField("idEmpenho", enuContainerDataType.ContInteger)
        Me.cDados.AddField("nrEmpenho", enuContainerDataType.ContString)
        Me.cDados.AddField("nrSequenciaSubEmpenho", enuContainerDataType.ContInteger)
        Me.cDados.AddField("cdDespesa", enuContainerDataType.ContInteger)
        Me.cDados.AddField("cdDespesaSecundaria", enuContainerDataType.ContInteger)
        Me.cDados.AddField("nrSequenciaSistema", enuContainerDataType.ContInteger)
        Me.cDados.AddField("cdHistoricoPadrao", enuContainerDataType.ContInteger)
        Me.cDados.AddField("idEstorno", enuContainerDataType.ContInteger)
        Me.cDados.AddField("vlMovimento", enuContainerDataType.ContCurrency)
        Me.cDados.AddField("cdProtocoloIdentificacao", enuContainerDataType.ContString)
        Me.cDados.AddField("idSistema", enuContainerDataType.ContInteger)

        Me.cDados.AddField("cdObrigacaoReconhecidaCompetencia", enuContainerDataType.ContInteger)
        Me.cDados.AddField("idPodeEstornarObrigacaoReconhecida", enuContainerDataType.ContInteger)
        Me.cDados.AddField("idEmpenhoObrigacaoReconhecida", enuContainerDataType.ContInteger)

        Me.cDados.AddField("inMovimentoRestos", enuContainerDataType.ContInteger)

        ' Creates the one record that FieldByName reads and writes; without it the field accessors
        ' would have no current row.
        Me.cDados.Insert()

    End Sub

    ''' <summary>
    ''' The result stays False unless all three steps succeed, and parnrSequenciaGerada is assigned
    ''' only in that case, so a failed call leaves the caller's value untouched.
    ''' </summary>
    Public Function Executa(ByRef parMensagemErro As String,
                           Optional ByVal parExecucaoDLL As Boolean = False,
                           Optional ByRef parnrSequenciaGerada As Integer = 0,
                           Optional ByVal parMotorRegras As SULibrary.clsMotorRegras = Nothing) As Boolean


        Dim lngNrSequencia As Integer
        Dim strControleFatoContabil As String = ""
        Dim lngEvento As enumEngrenagem

        With Me

            ' The event number depends on two tests. A normal entry gets 156 when the commitment's
            ' year precedes glbExercicio, otherwise 80. A reversal (idEstorno nonzero) gets 157 or
            ' 81 the same way. For example, with glbExercicio 2024 and dtAnoEmissao 2023, a normal
            ' entry uses 156.
            If .cDados.FieldByName("idEstorno").AsInteger = 0 Then
                lngEvento = IIf(.cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, 156, 80)
            Else
                lngEvento = IIf(.cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, 157, 81)
            End If

            ' The order matters: validation must pass before the movement is written, and the
            ' engine needs the sequence and fact-control number that the insert returns.
            If funPodeGravar(parMensagemErro) Then
                If funInsereMovimento(lngNrSequencia, lngEvento, strControleFatoContabil) Then
                    If funChamaEngrenagem(lngNrSequencia, lngEvento, strControleFatoContabil,
                                          parMensagemErro, parExecucaoDLL, parMotorRegras) Then
                        parnrSequenciaGerada = lngNrSequencia
                        Executa = True
                    End If
                End If
            End If

        End With
    End Function

    ''' <summary>
    ''' The balance view is chosen from dtAnoEmissao in Data, not from parAnoEmissao, so the
    ''' container must already hold the commitment year before this is called.
    ''' </summary>
    Public Function ObterLancamentosComSaldo(parCodigoUnidadeGestora As Int16, parAnoEmissao As Int16, parNumeroEmpenho As String) As clsContainer

        Dim objRetorno As clsContainer : objRetorno = New clsContainer()
        Dim strSQL As String = "SELECT cdUnidadeGestora, nrSequencia nrSequenciaEmLiquidacao, vlSaldo"
        strSQL &= "  FROM ("
        strSQL &= "SELECT DATAVIEW_SALDO_DESPESA.cdUnidadeGestora"
        strSQL &= "     , DATAVIEW_SALDO_DESPESA.nrSequencia"
        ' Per sequence, the balance is amount in liquidation minus amount liquidated, plus
        ' reversed liquidations from subquery A. For example, 500 − 300 + 50 gives 250. COALESCE
        ' turns a missing match in A into zero.
        strSQL &= "     , SUM(vlEmLiquidacaoMenosEstorno - DATAVIEW_SALDO_DESPESA.vlLiquidadoMenosEstornoComEmLiquidacao + COALESCE(A.vlEstornoLiquidado,0)) vlSaldo"
        ' The prior-year view is aliased with the current view's name, so every column reference
        ' below works unchanged for both sources.
        strSQL &= "  FROM " & If(Me.cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, "DATAVIEW_SALDO_EMPENHO_RESTOS DATAVIEW_SALDO_DESPESA", "DATAVIEW_SALDO_DESPESA")
        strSQL &= "      LEFT JOIN "
        strSQL &= "   (SELECT cdUnidadeGestora, nrSequenciaSistema, dtAnoEmissao, nrEmpenho, SUM(vlEstornoLiquidado) vlEstornoLiquidado"
        strSQL &= "      FROM " & If(Me.cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, "DATAVIEW_SALDO_EMPENHO_RESTOS", "DATAVIEW_SALDO_DESPESA")
        strSQL &= "     GROUP By cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSistema) A "
        strSQL &= "     ON (DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = A.cdUnidadeGestora "
        strSQL &= "         AND DATAVIEW_SALDO_DESPESA.nrSequencia = A.nrSequenciaSistema"
        strSQL &= "         AND DATAVIEW_SALDO_DESPESA.nrEmpenho = A.nrEmpenho"
        strSQL &= "         AND DATAVIEW_SALDO_DESPESA.dtAnoEmissao = A.dtAnoEmissao)"
        strSQL &= $" WHERE DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = {parCodigoUnidadeGestora}"
        strSQL &= $"   AND DATAVIEW_SALDO_DESPESA.dtAnoEmissao = {parAnoEmissao}"
        strSQL &= $"   AND DATAVIEW_SALDO_DESPESA.nrEmpenho = {parNumeroEmpenho.ToSqlComString()}"
        strSQL &= " GROUP BY DATAVIEW_SALDO_DESPESA.cdUnidadeGestora, DATAVIEW_SALDO_DESPESA.nrSequencia"
        strSQL &= ") A"
        ' Sequences with zero or negative balance are left out of the result.
        strSQL &= " WHERE vlSaldo > 0"

        ' On load failure the database error is forwarded, but the container is still returned.
        If Not objRetorno.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0 Or 128 Or 512, False) Then
            sugRepassaMensagemExcecaoBD()
        End If

        Return objRetorno

    End Function
#End Region

#Region "Métodos privados"
    ''' <summary>
    ''' Reads the movement being liquidated, whose nrSequencia equals nrSequenciaSistema in Data,
    ''' into the given movement's container. It reads from MovimentoRestos when inMovimentoRestos is
    ''' −1, otherwise from Movimento. It returns True only if the query runs.
    ''' </summary>
    Private Function funPreencheInformacoesMovtoPrincipal(ByRef parMovimento As clsMovimento) As Boolean
        Dim strSQL As String = ""
        Dim rchk As DAORecordset

        strSQL = "SELECT * "

        If cDados.FieldByName("inMovimentoRestos").AsInteger = -1 Then
            strSQL = strSQL & "  FROM MovimentoRestos "
        Else
            strSQL = strSQL & "  FROM Movimento "
        End If
        strSQL = strSQL & " WHERE cdUnidadeGestora = " & Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
        strSQL = strSQL & "   AND nrSequencia = " & Me.cDados.FieldByName("nrSequenciaSistema").AsInteger
        strSQL = strSQL & "   AND dtAnoEmissao = " & Me.cDados.FieldByName("dtAnoEmissao").AsInteger
        strSQL = strSQL & "   AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(Me.cDados.FieldByName("nrEmpenho").AsString)

        If Not supConsultaSQL(strSQL, 512, glbDatabaseMvtoODBC, rchk) Then Exit Function

        parMovimento.Data.Data.LoadFromRecordset(rchk, False)
        rchk.Close()

        ' For prior-year movements the expense code copied from the source row is cleared.
        If Me.cDados.FieldByName("inMovimentoRestos").AsInteger = -1 Then
            parMovimento.Data.FieldByName("cdDespesa").AsInteger = 0
        End If

        funPreencheInformacoesMovtoPrincipal = True

    End Function

    ''' <summary>
    ''' Builds the new movement in layers. First it loads the source movement, then it overlays the
    ''' container fields, then it forces the type, history, user and reversal fields. After the
    ''' movement runs, it returns the generated sequence and fact-control number through the ByRef
    ''' parameters. The final result is that of the log insertion.
    ''' </summary>
    Private Function funInsereMovimento(ByRef parNrSequencia As Integer,
                                        ByVal parEvento As enumEngrenagem,
                                        ByRef parnrControleFatoContabil As String) As Boolean

        Dim movimento As clsMovimento : movimento = New clsMovimento
        Dim objComplemento As objComplementoHistorico
        Dim intNrComplemento As Integer


        'determina o complemento de historico
        objComplemento = New objComplementoHistorico
        objComplemento.cdUnidadeGestora = Me.cDados.FieldByName("cdUnidadeGestora").AsInteger
        ' Zero is sent as the complement number, and the number actually stored is read back into
        ' intNrComplemento after the update call.
        objComplemento.nrComplHistorico = 0
        objComplemento.dsComplHistorico = Me.cDados.FieldByName("dsComplemento").AsString

        If Not objComplemento.funAtualizaRegistro_ComplementoHistorico(Me.cDados.FieldByName("dtMovimento").AsDate) Then Exit Function

        intNrComplemento = objComplemento.nrComplHistorico
        objComplemento = Nothing

        ' Missing history and system codes get defaults: history 814 for an entry or 815 for a
        ' reversal, and system 1.
        If Me.cDados.FieldByName("cdHistoricoPadrao").AsInteger = 0 Then
            Me.cDados.FieldByName("cdHistoricoPadrao").AsInteger = IIf(Me.cDados.FieldByName("idEstorno").AsInteger = 0, 814, 815)
        End If

        If Me.cDados.FieldByName("idSistema").AsInteger = 0 Then
            Me.cDados.FieldByName("idSistema").AsInteger = 1
        End If

        movimento.DescricaoLog = "Empenho Em Liquidação"
        movimento.InicializaContainer()

        If Not funPreencheInformacoesMovtoPrincipal(movimento) Then Exit Function

        ' The fact-control number loaded from the source movement is cleared so it is not carried
        ' into the new one.
        movimento.Data.FieldByName("nrControleFatoContabil").AsString = ""
        ' Container values overwrite the source movement's fields, so caller-supplied data such as
        ' value, date and description prevail.
        movimento.Data.Data.LoadRecordFromContainer(Me.cDados)
        ' The sequence copied from the source is reset; after Executar this field holds the new
        ' movement's sequence, which is read back below.
        movimento.Data.FieldByName("nrSequencia").AsInteger = 0
        movimento.Data.FieldByName("cdUsuario").AsInteger = glbcdUsuarioAutentica
        movimento.Data.FieldByName("cdTipoMovimento").AsInteger = IIf(Me.cDados.FieldByName("idEstorno").AsInteger = 0, 814, 815)
        movimento.Data.FieldByName("cdHistoricoSistema").AsInteger = movimento.Data.FieldByName("cdTipoMovimento").AsInteger
        movimento.Data.FieldByName("nrComplHistorico").AsInteger = intNrComplemento
        movimento.Data.FieldByName("cdUsuario").AsInteger = glbcdUsuarioAutentica
        movimento.EhMovimentoEstorno = Me.cDados.FieldByName("idEstorno").AsInteger = 1
        ' The movement is marked as prior-year (−1) only for a normal entry whose commitment year
        ' precedes glbExercicio; reversals always get 0 here.
        movimento.Data.FieldByName("inMovimentoRestos").AsInteger = If(Not movimento.EhMovimentoEstorno And movimento.Data.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, -1, 0)

        If Not movimento.Executar() Then Exit Function

        parNrSequencia = movimento.Data.FieldByName("nrSequencia").AsInteger
        parnrControleFatoContabil = movimento.Data.FieldByName("nrControleFatoContabil").AsString

        movimento = Nothing

        'Função e serviço para facilitar a manutenção do log dos movimentos
        glbFuncao = "Empenho Em Liquidação"
        glbServico = "Inclusão: " & _
                     "Movto (" & parNrSequencia & ") " & _
                     "Documento: " & Me.cDados.FieldByName("dtAnoEmissao").AsInteger & "/" & CStr(Me.cDados.FieldByName("nrEmpenho").AsString) & " " & _
                     "Valor:" & VB6Methods.Format6(Me.cDados.FieldByName("vlMovimento").AsCurrency, "####,###,###,##0.00", 0, 0)

        funInsereMovimento = funIncluiLog(Me.cDados.FieldByName("dtMovimento").AsDate, glbFuncao, glbServico, "A")

    End Function

    ''' <summary>
    ''' Creates the accounting engine for the given event. It copies the commitment key into the
    ''' engine and links it to the new movement through its sequence and fact-control number. It
    ''' returns the engine's own result; the engine's extra message goes to a local variable that is
    ''' not used afterwards.
    ''' </summary>
    Private Function funChamaEngrenagem(ByVal parNrSequencia As Integer,
                                        ByVal parEvento As enumEngrenagem,
                                        ByVal parnrControleFatoContabil As String,
                                        ByRef parMensagemErro As String,
                                        ByVal parExecucaoDLL As Boolean,
                                        ByVal parMotorRegras As SULibrary.clsMotorRegras) As Boolean

        Dim oEng As clsEngrenagemContabil
        Dim strMensagem As String = ""

        'cria o obejto Engrenagem para atualizar os saldos
        oEng = New clsEngrenagemContabil
        oEng.InicializaContainer()
        oEng.Evento = parEvento

        'carrega os campos fixos do empenho que devem ser considerados na geração do lançto
        oEng.CarregaCamposEmpenho(Me.cDados.FieldByName("cdUnidadeGestora").AsInteger, Me.cDados.FieldByName("dtAnoEmissao").AsInteger, Me.cDados.FieldByName("nrEmpenho").AsString, Me.cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger, Me.cDados.FieldByName("idEmpenho").AsInteger)

        oEng.Data.FieldByName("dtMovimento").AsDate = Me.cDados.FieldByName("dtMovimento").AsDate
        oEng.Data.FieldByName("nrSequenciaSistema").AsInteger = parNrSequencia
        oEng.Data.FieldByName("idFuncionalidade").AsInteger = parEvento
        oEng.Data.FieldByName("nrControleFatoContabil").AsString = parnrControleFatoContabil
        oEng.Data.FieldByName("vlMovimento").AsCurrency = Me.cDados.FieldByName("vlMovimento").AsCurrency
        oEng.Data.FieldByName("cdObrigacaoReconhecidaCompetencia").AsInteger = Me.cDados.FieldByName("cdObrigacaoReconhecidaCompetencia").AsInteger
        oEng.Data.FieldByName("idSistema").AsInteger = Me.cDados.FieldByName("idSistema").AsInteger

        Return oEng.Executar(parMensagemErro, parExecucaoDLL, False, strMensagem, parMotorRegras)

    End Function

    'rotina de validação dos dados para a gravação
    Private Function funPodeGravar(ByRef parMensagemErro As String) As Boolean

        Dim rsSaldo As New RecordSetFinanceira
        Dim strSQL As String = ""
        Dim curSaldo As Decimal

        With Me

            If Not funVerificaMesBloqueado(Me.cDados.FieldByName("cdUnidadeGestora").AsInteger, _
                                           Month(Me.cDados.FieldByName("dtMovimento").AsDate), _
                                           Me.cDados.FieldByName("dtMovimento").AsDate, _
                                           False, parMensagemErro) Then Exit Function

            If .cDados.FieldByName("vlMovimento").AsCurrency = 0 Then
                'ERRO: valor não informado
                parMensagemErro = "O valor do movimento está igual a zero."
            ElseIf .cDados.FieldByName("nrSequenciaSistema").AsInteger = 0 And _
                   .cDados.FieldByName("idEstorno").AsInteger = 1 Then
                'ERRO: sequencia nao informada para estorno
                parMensagemErro = "Não foi informada a sequência de movimento a ser estornada."
            Else
                'obtem o saldo para o libera documento
                curSaldo = .cDados.FieldByName("vlMovimento").AsCurrency

                ' A normal entry is checked against the commitment's total available amount. A
                ' reversal is checked only against the balance of the sequence being reversed.
                If Me.cDados.FieldByName("idEstorno").AsInteger = 0 Then

                    strSQL = "SELECT SUM(Valores.vlEmLiquidacaoDisponivel) vlSaldo"
                    strSQL = strSQL & "  FROM " & If(.cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, "DATAVIEW_SALDO_EMPENHO_RESTOS", "DATAVIEW_SALDO_DESPESA") & " Valores"
                    strSQL = strSQL & " WHERE Valores.dtAnoEmissao = " & .cDados.FieldByName("dtAnoEmissao").AsInteger
                    strSQL = strSQL & "   AND Valores.cdUnidadeGestora = " & .cDados.FieldByName("cdUnidadeGestora").AsInteger
                    strSQL = strSQL & "   AND Valores.nrEmpenho = " & funSQLAjustaString(.cDados.FieldByName("nrEmpenho").AsString)

                    rsSaldo.setSQL(strSQL, enuBancoFinanceira.MovimentoTAFIN)
                    If rsSaldo.Exec Then
                        curSaldo = rsSaldo.Item("vlSaldo")
                        rsSaldo = Nothing
                        rsSaldo = New RecordSetFinanceira
                    Else
                        Exit Function
                    End If
                Else
                    'carrega o movimento de entrada (em liquidação) para estorno
                    strSQL = "SELECT SUM(Valores.vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) vlSaldo "
                    strSQL = strSQL & "  FROM "
                    strSQL = strSQL & If(.cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, "DATAVIEW_SALDO_EMPENHO_RESTOS", "DATAVIEW_SALDO_DESPESA") & " Valores"
                    strSQL = strSQL & " WHERE Valores.dtAnoEmissao = " & .cDados.FieldByName("dtAnoEmissao").AsInteger
                    strSQL = strSQL & "   AND Valores.cdUnidadeGestora = " & .cDados.FieldByName("cdUnidadeGestora").AsInteger
                    strSQL = strSQL & "   AND Valores.nrEmpenho = " & funSQLAjustaString(.cDados.FieldByName("nrEmpenho").AsString)
                    ' A row counts toward the reversal balance if it is the given sequence itself,
                    ' or refers to it. It also counts if a linked liquidation in the same year
                    ' points to it. Prior-year views compare dtAnoMovimento, current views compare
                    ' the year of dtMovimento.
                    strSQL = strSQL & "   AND (Valores.nrSequencia = " & .cDados.FieldByName("nrSequenciaSistema").AsInteger
                    strSQL = strSQL & "        OR Valores.nrSequenciaSistema = " & .cDados.FieldByName("nrSequenciaSistema").AsInteger
                    strSQL = strSQL & "        OR EXISTS (SELECT 1 FROM "
                    strSQL = strSQL & If(.cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio, "DATAVIEW_SALDO_EMPENHO_RESTOS", "DATAVIEW_SALDO_DESPESA") & " MovimentoLiquidacao"
                    If .cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio Then
                        strSQL = strSQL & "                    WHERE MovimentoLiquidacao.dtAnoMovimento = Valores.dtAnoMovimento"
                    Else
                        strSQL = strSQL & "                    WHERE year(MovimentoLiquidacao.dtMovimento) = year(Valores.dtMovimento)"
                    End If
                    strSQL = strSQL & "                      AND MovimentoLiquidacao.cdUnidadeGestora = Valores.cdUnidadeGestora"
                    strSQL = strSQL & "                      AND MovimentoLiquidacao.nrSequencia = Valores.nrSequenciaSistema"
                    strSQL = strSQL & "                      AND (MovimentoLiquidacao.nrsequencia = " & .cDados.FieldByName("nrSequenciaSistema").AsInteger & " OR MovimentoLiquidacao.nrsequenciasistema = " & .cDados.FieldByName("nrSequenciaSistema").AsInteger & ")"
                    strSQL = strSQL & "                   ))"

                    rsSaldo.setSQL(strSQL, enuBancoFinanceira.MovimentoTAFIN)
                    If rsSaldo.Exec Then
                        curSaldo = rsSaldo.Item("vlSaldo")
                        rsSaldo = Nothing
                        rsSaldo = New RecordSetFinanceira
                    Else
                        Exit Function
                    End If
                End If

                ' Example: a saldo of 100.00 with a movement of 150.00 fails with both values in
                ' the message; equal values pass.
                If curSaldo < Me.cDados.FieldByName("vlMovimento").AsCurrency Then
                    'ERRO: valor do movimento maior do que saldo disponível
                    parMensagemErro = "O valor da movimentação (" & VB6Methods.Format6(Me.cDados.FieldByName("vlMovimento").AsCurrency, "0.00", 0, 0) & ") é maior do que o saldo disponível (" & VB6Methods.Format6(curSaldo, "0.00", 0, 0) & ")."

                Else


                    strSQL = "SELECT dtMovimento"
                    ' Reversals always look up the source in Movimento. Normal entries use
                    ' MovimentoRestos only when inMovimentoRestos is nonzero.
                    If .cDados.FieldByName("inMovimentoRestos").AsInteger = 0 Or .cDados.FieldByName("idEstorno").AsInteger = 1 Then
                        strSQL = strSQL & "  FROM Movimento"
                    Else
                        strSQL = strSQL & "  FROM MovimentoRestos"
                    End If
                    strSQL = strSQL & " WHERE cdUnidadeGestora = " & .cDados.FieldByName("cdUnidadeGestora").AsInteger
                    strSQL = strSQL & "   AND nrSequencia = " & .cDados.FieldByName("nrSequenciaSistema").AsInteger

                    rsSaldo.setSQL(strSQL, enuBancoFinanceira.MovimentoTAFIN)
                    If Not rsSaldo.Exec Then Exit Function

                    'verifica se a data de movimento informada eh maior do que a data do lançamento de origem
                    If Me.cDados.FieldByName("dtMovimento").AsDate < rsSaldo.Item("dtMovimento") Then
                        parMensagemErro = "A Data de Movimento informada é menor do que a data do Lançamento de Origem (" & VB6Methods.Format6(rsSaldo.Item("dtMovimento"), "dd/mm/yyyy", 0, 0) & ")"
                    Else

                        rsSaldo = Nothing
                        rsSaldo = New RecordSetFinanceira

                        strSQL = "SELECT idObrigacaoReconhecida"
                        strSQL = strSQL & "  FROM Empenho"
                        strSQL = strSQL & " WHERE cdUnidadeGestora = " & .cDados.FieldByName("cdUnidadeGestora").AsInteger
                        strSQL = strSQL & "   AND dtAnoEmissao = " & .cDados.FieldByName("dtAnoEmissao").AsInteger
                        strSQL = strSQL & "   AND nrEmpenho = " & funSQLAjustaString(.cDados.FieldByName("nrEmpenho").AsString)

                        rsSaldo.setSQL(strSQL, enuBancoFinanceira.MovimentoTAFIN)
                        If Not rsSaldo.Exec Then Exit Function

                        If rsSaldo.EOF Then
                            'ERRO: empenho nao encontrado
                            parMensagemErro = "Não foi possível localizar o empenho informado."

                        Else

                            ' Stored in the container so that the reversal rule below can read it.
                            .cDados.FieldByName("idEmpenhoObrigacaoReconhecida").AsInteger = rsSaldo.Item("idObrigacaoReconhecida")

                            rsSaldo = Nothing
                            rsSaldo = New RecordSetFinanceira

                            ' Blocks a reversal on a recognized-obligation commitment unless the
                            ' caller set idPodeEstornarObrigacaoReconhecida to a nonzero value.
                            If .cDados.FieldByName("idEstorno").AsInteger = 1 And .cDados.FieldByName("idEmpenhoObrigacaoReconhecida").AsInteger = 1 And .cDados.FieldByName("idPodeEstornarObrigacaoReconhecida").AsInteger = 0 Then
                                'ERRO: empenho de obrigacao reconhecida nao pode ser estornado
                                parMensagemErro = "Não é possível realizar o estorno de Empenhos de Obrigação Reconhecida por Competência."

                            Else

                                'verificar se o empenho esta com pendencia de integracao
                                strSQL = " SELECT TOP 1 1 FROM MovimentoIntegracaoStatus"
                                strSQL = strSQL & "      WHERE cdUnidadeGestora = " & .cDados.FieldByName("cdUnidadeGestora").AsInteger
                                strSQL = strSQL & "        AND dtAnoEmissao = " & .cDados.FieldByName("dtAnoEmissao").AsInteger
                                strSQL = strSQL & "        AND nrEmpenho = " & funSQLAjustaString(.cDados.FieldByName("nrEmpenho").AsString)
                                ' Any integration status row for the commitment with
                                ' idMovimentoEfetivado = 0 counts as pending and blocks the
                                ' movement.
                                strSQL = strSQL & "        AND idMovimentoEfetivado = 0"

                                rsSaldo.setSQL(strSQL, enuBancoFinanceira.MovimentoTAFIN)
                                If rsSaldo.Exec Then
                                    If Not rsSaldo.EOF Then
                                        'ERRO: empenho com pendencia de integração
                                        parMensagemErro = "Não é possível realizar esta movimentação. O empenho informado tem pendências de integração."
                                    Else
                                        'OK: permite a gravação do movimento
                                        funPodeGravar = True
                                    End If
                                End If
                            End If

                        End If

                    End If

                End If

            End If

        End With
    End Function

    Private Sub Class_Initialize_VB6()
        '-- inicializacao das variaveis globais
        Me.InicializaContainer()
    End Sub

    ''' <summary>
    ''' The container is built during construction, so Data can be filled right after New.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
#End Region



End Class
