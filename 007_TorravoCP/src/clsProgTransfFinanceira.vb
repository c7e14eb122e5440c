' Records financial-transfer programming movements for one managing unit: initial programming,
' additions, reductions and the reversal of each, with the value spread over twelve months.
' Callers fill the single-row Data container and the twelve-row ProgramacaoMensal container, then
' call Executa. Executa dispatches on CdTipoMovimentoExecutar to one execution routine. Each
' routine writes a history complement, a Movimento record, twelve monthly MovimentoTransferencia
' records and a log entry, and then may call the accounting engine when both flags loaded at
' construction are set. Reversals and reductions are then refused if the remaining balance sums
' below zero. The other public members build SQL text or query balances that screens use before
' executing.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports SUControls

Public Class clsProgTransfFinanceira

    ''' <summary>
    ''' Single-row working record for the current operation, created with one row already inserted.
    ''' It carries inputs from the caller and values written back by the steps. The steps write
    ''' nrHistDisponivel in funGravaComplementoHistorico and NrSequencia and nrControleFatoContabil
    ''' in funGravaMovimento, and the later steps read those values. The order of calls inside each
    ''' execution routine depends on this.
    ''' </summary>
    Private glfDados As clsContainer
    ''' <summary>
    ''' Twelve rows, one per month, selected by setting Index to the month number (1 to 12).
    ''' vlMovimentoTransferencia holds the value to program, vlSaldo the available balance loaded by
    ''' the Carrega methods, and nrSequenciaTransferencia the monthly record being reversed.
    ''' </summary>
    Private glfProgramacaoMensal As clsContainer
    ''' <summary>
    ''' Fixed lookup of movement type code to description, filled with twelve rows in
    ''' subInicializaContainer and read only by funRetornadsTipoMovimento.
    ''' </summary>
    Private glfTipoMovimentoTransferencia As clsContainer
    ''' <summary>
    ''' Engine event chosen by funGravaMovimento from the movement type and read again by
    ''' funChamaEngrenagem. The movement must therefore be written before the engine is called, or
    ''' the engine receives the previous operation's event.
    ''' </summary>
    Private glfEventoEngrenagem As enumEngrenagem
    ''' <summary>
    ''' Loaded once at construction from funidOrcamentoAprovado. It is one of the two conditions for
    ''' calling the accounting engine, and it chooses which table funRetornaVlProgramadoTipo sums
    ''' for initial programming.
    ''' </summary>
    Private glfIdOrcamentoAprovado As Boolean
    ''' <summary>
    ''' Copy of the global setting taken at construction. The accounting engine runs only when this
    ''' flag and glfIdOrcamentoAprovado are both True.
    ''' </summary>
    Private glfidContabilizaProgTransferencias As Boolean

    ''' <summary>
    ''' Builds the screen query of initial-programming movements (conceded or received) that may
    ''' still be reduced. Only the reduction type produces SQL; any other parTipo returns an empty
    ''' string. Data must already hold cdUnidadeGestora and dtMovimento, because both are written
    ''' into the text. Each result row joins the movement, its source-of-funds line and its transfer
    ''' header, and rows are ordered by transfer, source line and movement type.
    ''' </summary>
    Public Function MontaConsultaTela(ByVal parTipo As enuTipoProgramacaoTransfFinanceira, ByVal parWhere As String, Optional ByVal parEncerramentoMensal As Boolean = False) As String
        Dim strTiposMovimento As String = ""
        Dim strSQL As String = ""

        'Transferência Concedida ou Recebida
        If parTipo = enuTipoProgramacaoTransfFinanceira.enuTipoProgramacaoTransfFin_Reducao Then

            'Montando a lista dos Tipos de Movimento
            strTiposMovimento = " ("
            ' Produces " (a, b) " from the two initial-programming codes, ready to follow IN in
            ' the movement filter.
            strTiposMovimento = strTiposMovimento & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI
            strTiposMovimento = strTiposMovimento & ", " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI
            strTiposMovimento = strTiposMovimento + ") "

            strSQL = " SELECT"
            strSQL = strSQL + "   TransferenciaFinanceira.cdTransferenciaFinanceira,"
            strSQL = strSQL + "   tbMovimentosReducao.idTransferenciaFinanceira,"
            strSQL = strSQL + "   tbMovimentosReducao.idTransferenciaFinanceiraFR,"
            strSQL = strSQL + "   tbMovimentosReducao.nmTransferencia,"
            strSQL = strSQL + "   tbMovimentosReducao.cdFonteRecurso,"
            strSQL = strSQL + "   tbMovimentosReducao.cdAplicacao,"
            strSQL = strSQL + "   tbMovimentosReducao.vlTransferidoFR,"
            strSQL = strSQL + "   TransferenciaFinanceira.cdTransferenciaFinanceira,"
            strSQL = strSQL + "   TransferenciaFinanceira.cdOrgaoUGOrigem,"
            strSQL = strSQL + "   TransferenciaFinanceira.cdOrgaoUGDestino,"
            strSQL = strSQL + "   TransferenciaFinanceira.cdUnidadeConcessora,"
            strSQL = strSQL + "   TransferenciaFinanceira.cdUnidadeRecebedora,"
            strSQL = strSQL + "   TransferenciaFinanceira.dsFinalidade,"
            strSQL = strSQL + "   TransferenciaFinanceira.vlTransferido,"
            strSQL = strSQL + "   tbMovimentosReducao.nrSequencia AS nrSequenciaMovtoOrigem,"
            strSQL = strSQL + "   tbMovimentosReducao.cdTipoMovimento,"
            strSQL = strSQL + "   tbMovimentosReducao.vlMovimento"
            strSQL = strSQL + " FROM"
            strSQL = strSQL + "   (SELECT"
            strSQL = strSQL + "      Movimento.cdTipoMovimento,"
            strSQL = strSQL + "      Movimento.vlMovimento,"
            strSQL = strSQL + "      Movimento.nrSequencia,"
            strSQL = strSQL + "      QueryTransferenciaFinanceiraFR.idTransferenciaFinanceira,"
            strSQL = strSQL + "      QueryTransferenciaFinanceiraFR.idTransferenciaFinanceiraFR,"
            strSQL = strSQL + "      QueryTransferenciaFinanceiraFR.cdFonteRecurso,"
            strSQL = strSQL + "      QueryTransferenciaFinanceiraFR.cdAplicacao,"
            strSQL = strSQL + "      QueryTransferenciaFinanceiraFR.vlTransferidoFR,"
            strSQL = strSQL + "      QueryTransferenciaFinanceiraFR.nmTransferencia"
            strSQL = strSQL + "    FROM Movimento"
            ' Grouping on all four selected columns keeps one row per unit, sequence, type and
            ' source line. Each movement has twelve monthly MovimentoTransferencia rows sharing
            ' its sequence number, and without this grouping the join would return every movement
            ' twelve times.
            strSQL = strSQL + " INNER JOIN (SELECT cdunidadegestora,"
            strSQL = strSQL + "                    nrSequencia,"
            strSQL = strSQL + "                    cdTipoMovimentoTransferencia,"
            strSQL = strSQL + "                    idtransferenciafinanceirafr"
            strSQL = strSQL + "               FROM MovimentoTransferencia"
            strSQL = strSQL + "             GROUP BY cdunidadegestora,"
            strSQL = strSQL + "                      nrSequencia,"
            strSQL = strSQL + "                      cdTipoMovimentoTransferencia,"
            strSQL = strSQL + "                      idtransferenciafinanceirafr) AS MovimentoTransferencia"
            strSQL = strSQL + "        ON MovimentoTransferencia.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            strSQL = strSQL + "       AND MovimentoTransferencia.nrSequencia = Movimento.nrSequencia"
            strSQL = strSQL + "      INNER JOIN QueryTransferenciaFinanceiraFR "
            strSQL = strSQL + "        ON QueryTransferenciaFinanceiraFR.idTransferenciaFinanceiraFR = MovimentoTransferencia.idTransferenciaFinanceiraFR"
            strSQL = strSQL + "    WHERE Movimento.cdUnidadeGestora = " & glfDados.FieldByName("cdUnidadeGestora").AsInteger
            ' Only the month is compared, not the year. A dtMovimento in May keeps movements from
            ' months 1 to 5.
            strSQL = strSQL + "      AND MONTH (Movimento.dtMovimento) <= " & Month(glfDados.FieldByName("dtMovimento").AsDate)
            strSQL = strSQL + "      AND Movimento.cdTipoMovimento IN " & strTiposMovimento
            strSQL = strSQL + "      AND "
            strSQL = strSQL + "       (SELECT"
            ' Correlated subquery that nets every transfer record of the same source line and
            ' unit. Initial programming, additions and reversals of reductions add; reductions and
            ' reversals of initial programming or additions subtract; the four literal codes below
            ' are signed as written; any other code counts 0. Only lines whose net is above zero
            ' are kept. For example, PI 1000 minus a reduction of 300 plus a reduction reversal of
            ' 100 gives 800, so the line is listed.
            strSQL = strSQL + "          vlSaldoDisponivelReducao = COALESCE(SUM(CASE MovimentoTransferenciaConsulta.cdTipoMovimentoTransferencia "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaAdicoes & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaReducoes & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia * -1 "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoPI & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia * -1 "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoAdicoes & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia * -1 "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoReducoes & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaAdicoes & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaReducoes & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia * -1 "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoPI & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia * -1 "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoAdicoes & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia * -1 "
            strSQL = strSQL + "                                    WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoReducoes & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia "
            strSQL = strSQL + "                                    WHEN " & 663 & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia * -1 "
            strSQL = strSQL + "                                    WHEN " & 667 & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia "
            strSQL = strSQL + "                                    WHEN " & 653 & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia * -1 "
            strSQL = strSQL + "                                    WHEN " & 658 & " THEN MovimentoTransferenciaConsulta.vlMovimentoTransferencia "
            strSQL = strSQL + "                                    ELSE 0 "
            strSQL = strSQL + "                                                  END), 0) "
            strSQL = strSQL + "        FROM MovimentoTransferencia AS MovimentoTransferenciaConsulta"
            strSQL = strSQL + "       WHERE MovimentoTransferenciaConsulta.idTransferenciaFinanceiraFR = MovimentoTransferencia.idTransferenciaFinanceiraFR"
            strSQL = strSQL + "         AND MovimentoTransferenciaConsulta.cdunidadegestora = MovimentoTransferencia.cdUnidadeGestora"
            ' A net of exactly zero is excluded by the strict comparison, so a fully reduced line
            ' disappears from the screen.
            strSQL = strSQL + "       ) > 0) tbMovimentosReducao "
            strSQL = strSQL + "   INNER JOIN QueryTransferenciaFinanceira as TransferenciaFinanceira "
            strSQL = strSQL + "     ON tbMovimentosReducao.idTransferenciaFinanceira = TransferenciaFinanceira.idTransferenciaFinanceira "
            ' The always-true condition lets the optional caller filter be appended with a plain
            ' AND. parWhere is inserted as raw SQL, so it must use the outer aliases
            ' tbMovimentosReducao or TransferenciaFinanceira.
            strSQL = strSQL + " WHERE 1 = 1 "
            If parWhere <> "" Then
                strSQL = strSQL + " AND "
                strSQL = strSQL + parWhere
            End If
            strSQL = strSQL + "ORDER BY tbMovimentosReducao.idTransferenciaFinanceira, idTransferenciaFinanceiraFR, cdTipoMovimento"
        End If

        Return strSQL

    End Function

    ''' <summary>
    ''' Fills vlSaldo for each month of ProgramacaoMensal with the reducible balance of the source
    ''' line held in Data. The balance is the programmed net minus the net already transferred,
    ''' grouped by month. inTipoTransferencia = 1 reads the conceded column and any other value
    ''' reads the received column. Months missing from the result keep whatever vlSaldo they already
    ''' had. Errors show a message box and return nothing.
    ''' </summary>
    Public Sub CarregaSldDisponivelReducao()

        'A programação de REDUÇÃO é determinada pelo que inicialmente foi concedido ou recebido.
        'No será verificado o valor projetado atual e sim o valor projetado inicial, deduzidas das adicoes e reducoes feitas a maior posteriormente.

        Dim rconRecFin As RecordSetFinanceira
        Dim strSQL As String = ""

        Try
            strSQL = "SELECT "
            If glfDados.FieldByName("inTipoTransferencia").AsInteger = 1 Then
                strSQL = strSQL + " SUM(vlProgramacaoLiquido - vlLiquidoTransferenciaConcedida) AS vlSaldoDisponivelReducao, dtMesTransferencia AS nrMes"
            Else
                strSQL = strSQL + " SUM(vlProgramacaoLiquido - vlLiquidoTransferenciaRecebida) AS vlSaldoDisponivelReducao, dtMesTransferencia AS nrMes"
            End If
            strSQL = strSQL + " FROM QuerySldMovtoTransferenciaFinanceira"
            strSQL = strSQL + " WHERE idtransferenciafinanceirafr = " & glfDados.FieldByName("idTransferenciaFinanceiraFR").AsString
            strSQL = strSQL + "   AND cdunidadegestora = " & glfDados.FieldByName("cdUnidadeGestora").AsString
            strSQL = strSQL + "   AND inTipoTransferencia = " & glfDados.FieldByName("inTipoTransferencia").AsInteger
            strSQL = strSQL + " GROUP BY dtMesTransferencia"
            strSQL = strSQL + " ORDER BY NrMes"

            rconRecFin = New RecordSetFinanceira
            ' If the query fails, the method returns at once and leaves the monthly container
            ' untouched.
            If Not rconRecFin.ExecSQL(strSQL, enuBancoFinanceira.FINANCEIRO) Then
                Exit Sub
            End If

            Do While Not rconRecFin.EOF
                ' Relies on Index n selecting the month-n row, the same mapping
                ' funGravaMovimentoProgramacao uses. A result row with nrMes = 3 and balance 500
                ' sets row 3's vlSaldo to 500.
                glfProgramacaoMensal.Index = rconRecFin("nrMes")
                glfProgramacaoMensal.FieldByName("VlSaldo").AsCurrency = rconRecFin("vlSaldoDisponivelReducao")
                rconRecFin.MoveNext()
            Loop
            rconRecFin = Nothing

        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads, per month, how much of the original movement NrSequenciaMovtoOrigem is still open to
    ''' reversal. The open amount is its programmed value minus the sum of records that point back
    ''' to it through nrSequenciaSistema in the same month. For example, month 2 programmed 400 with
    ''' 150 already reversed yields vlSaldo 250. The original monthly sequence number is copied too,
    ''' so the reversal records written later link to the right originals.
    ''' </summary>
    Public Sub CarregaSldDisponivelEstorno()

        'O Estorno de Reducao aumenta o saldo da Programacao Inicial Estornada (Ja Programada)

        Dim rconRecFin As RecordSetFinanceira
        Dim strSQL As String = ""

        Try
            strSQL = " SELECT     nrMes,"
            strSQL = strSQL + "   NrSequenciaTransferencia, "
            strSQL = strSQL + "   SUM(vlProgramado-VlEstornado) AS VlSaldoDisponivel "
            strSQL = strSQL + " FROM"
            strSQL = strSQL + "   (SELECT MovimentoTransferencia.dtMesTransferencia AS NrMes,"
            strSQL = strSQL + "           MovimentoTransferencia.NrSequenciaTransferencia AS NrSequenciaTransferencia,"
            strSQL = strSQL + "           MovimentoTransferencia.vlMovimentoTransferencia AS vlProgramado,"
            strSQL = strSQL + "           COALESCE((SELECT SUM(MovimentoTransferenciaEstorno.vlMovimentoTransferencia) as vlEstornos "
            strSQL = strSQL + "                       FROM MovimentoTransferencia AS MovimentoTransferenciaEstorno"
            strSQL = strSQL + "                      WHERE MovimentoTransferenciaEstorno.cdUnidadeGestora = MovimentoTransferencia.cdUnidadeGestora"
            ' Reversal records point at the movement they reverse through nrSequenciaSistema.
            ' funGravaMovimentoProgramacao writes NrSequenciaMovtoOrigem into that column, which
            ' is how new reversals become visible here.
            strSQL = strSQL + "                        AND MovimentoTransferenciaEstorno.nrSequenciaSistema = MovimentoTransferencia.nrSequencia"
            ' COALESCE turns "no reversals yet" into 0, so the open amount equals the programmed
            ' value instead of becoming NULL.
            strSQL = strSQL + "                        AND MovimentoTransferenciaEstorno.dtMesTransferencia = MovimentoTransferencia.dtMesTransferencia), 0) AS VlEstornado"
            strSQL = strSQL + "     FROM MovimentoTransferencia"
            strSQL = strSQL + "    WHERE MovimentoTransferencia.cdUnidadeGestora = " & glfDados.FieldByName("cdUnidadeGestora").AsInteger
            strSQL = strSQL + "      AND MovimentoTransferencia.nrSequencia = " & glfDados.FieldByName("NrSequenciaMovtoOrigem").AsInteger
            strSQL = strSQL + "    ) tbProgramacao"
            strSQL = strSQL + " GROUP BY nrMes, NrSequenciaTransferencia"

            rconRecFin = New RecordSetFinanceira
            If Not rconRecFin.ExecSQL(strSQL, enuBancoFinanceira.FINANCEIRO) Then
                Exit Sub
            End If

            ' Positions at the first row only when the result is not empty; on an empty result the
            ' loop below is skipped and the container keeps its previous values.
            If Not rconRecFin.EOF Then rconRecFin.MoveFirst()

            Do While Not rconRecFin.EOF
                glfProgramacaoMensal.Index = rconRecFin("nrMes")
                ' Copied so that each monthly reversal record stores
                ' NrSequenciaSistemaTransferencia pointing to the monthly record it offsets.
                glfProgramacaoMensal.FieldByName("NrSequenciaTransferencia").AsInteger = rconRecFin("nrSequenciaTransferencia")
                glfProgramacaoMensal.FieldByName("VlSaldo").AsCurrency = rconRecFin("vlSaldoDisponivel")
                rconRecFin.MoveNext()
            Loop

            rconRecFin = Nothing
        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the working container itself, not a copy, so fields set by the caller are the ones
    ''' Executa reads.
    ''' </summary>
    Public ReadOnly Property Data() As clsContainer
        Get
            Return glfDados
        End Get
    End Property

    ''' <summary>
    ''' Runs the operation named by CdTipoMovimentoExecutar and returns False with parMensagemErro
    ''' set on failure. A code outside the listed groups matches no case and returns True without
    ''' writing anything. Additions and initial programming are not balance-checked here.
    ''' </summary>
    Public Function Executa(ByRef parMensagemErro As String) As Boolean

        Dim fldSaldoFinal As Decimal

        Select Case glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI
                ' Initial programming (conceded or received) either inserts a new movement or
                ' updates the origin movement, depending on NrSequenciaMovtoOrigem.
                If Not funExecutaProgramacaoInicial(parMensagemErro) Then Return False
                'Estorno Transferencias
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoReducoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoReducoes
                ' Reversals of any kind: write first, then check the balance.
                If Not funExecutaEstorno(parMensagemErro) Then Return False
                fldSaldoFinal = 0
                ' The balance check runs after the reversal has been written, so the sum already
                ' includes the new records. A result below zero returns False with the fixed
                ' message.
                If Not funValidaSaldoNegativo(fldSaldoFinal) Then
                    parMensagemErro = "Ao efetuar este lançamento, o saldo da Transferência Financeira ficará negativo. Operação não permitida."
                    Return False
                End If
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaAdicoes
                If Not funExecutaAdicoes(parMensagemErro) Then Return False
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaReducoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaReducoes
                ' Reductions follow the same write-then-check order as reversals, because a
                ' reduction lowers the programmed balance.
                If Not funExecutaReducoes(parMensagemErro) Then Return False
                fldSaldoFinal = 0
                If Not funValidaSaldoNegativo(fldSaldoFinal) Then
                    parMensagemErro = "Ao efetuar este lançamento, o saldo da Transferência Financeira ficará negativo. Operação não permitida."
                    Return False
                End If
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Update path for initial programming that already has a Movimento row (NrSequenciaMovtoOrigem
    ''' &gt; 0). It selects that row by unit and sequence, then switches the same container to
    ''' update and overwrites value, date and history complement number. Finally it points
    ''' NrSequencia at the origin movement, so the monthly records attach to the existing movement
    ''' instead of a new one. Returns False if the update or the complement delete fails.
    ''' </summary>
    Private Function funAtualizaMovimentoProgramacaoInicial() As Boolean

        Dim parSQL As String = ""
        Dim rcoContainerDB As clsContainerDB

        funAtualizaMovimentoProgramacaoInicial = False

        Try
            rcoContainerDB = New clsContainerDB
            parSQL = "cdUnidadeGestora = " & glfDados.FieldByName("cdUnidadeGestora").AsInteger
            parSQL = parSQL & "AND nrSequencia = " & glfDados.FieldByName("NrSequenciaMovtoOrigem").AsInteger

            rcoContainerDB.Inicializar("Movimento", enuBancoFinanceira.FINANCEIRO, CType(512, TipoParametro))
            rcoContainerDB.CamposChave = "cdUnidadeGestora,nrSequencia"

            ' The select must run first so the container holds the current row; the update then
            ' rewrites only the fields assigned below and leaves the rest as read.
            rcoContainerDB.Servico = enumContainerDBServico.enuSelect
            rcoContainerDB.Selecionar(parSQL, "")

            rcoContainerDB.Servico = enumContainerDBServico.enuUpdate
            rcoContainerDB.Data.FieldByName("VlMovimento").AsCurrency = glfDados.FieldByName("VlMovimento").AsCurrency
            rcoContainerDB.Data.FieldByName("dtMovimento").AsDate = glfDados.FieldByName("dtMovimento").AsDate
            ' A blank description unlinks the complement by writing 0.
            If Trim(glfDados.FieldByName("dsComplHistorico").AsString) = "" Then
                rcoContainerDB.Data.FieldByName("nrComplHistorico").AsInteger = 0
            Else
                ' With a description, the number is replaced only when a complement number was
                ' produced and it differs from the current one. When both are 7, for example, the
                ' stored number is left as it is.
                If glfDados.FieldByName("nrHistDisponivel").AsInteger > 0 And glfDados.FieldByName("NrComplHistorico").AsInteger <> glfDados.FieldByName("nrHistDisponivel").AsInteger Then
                    rcoContainerDB.Data.FieldByName("nrComplHistorico").AsInteger = glfDados.FieldByName("nrHistDisponivel").AsInteger
                End If
            End If

            If Not rcoContainerDB.Executar() Then
                rcoContainerDB = Nothing
                Exit Function
            End If

            ' This runs only after the update has set nrComplHistorico to 0, so the movement no
            ' longer refers to the complement row being deleted. It applies only when the
            ' description was cleared and an old number exists.
            If Trim(glfDados.FieldByName("dsComplHistorico").AsString) = "" And glfDados.FieldByName("NrComplHistorico").AsInteger > 0 Then
                'Exclui o historico complementar que estiver associado a este movimento, pois o historico complementar foi associado ao arquo TXT origem
                Dim rcoContDB As clsContainerDB
                rcoContDB = New clsContainerDB
                rcoContDB.Inicializar("ComplementoHistorico", enuBancoFinanceira.FINANCEIRO, CType(512, TipoParametro))
                rcoContDB.CamposChave = "cdUnidadeGestora,nrComplHistorico"

                parSQL = "cdUnidadeGestora = " & Val(glfDados.FieldByName("cdUnidadeGestora").AsInteger)
                parSQL = parSQL & " AND nrComplHistorico = " & glfDados.FieldByName("NrComplHistorico").AsInteger
                rcoContDB.Servico = enumContainerDBServico.enuSelect
                rcoContDB.Selecionar(parSQL, "")

                rcoContDB.Servico = enumContainerDBServico.enuDelete
                If Not rcoContDB.Executar() Then Exit Function

            End If

            ' From here on NrSequencia names the origin movement, which
            ' funGravaMovimentoProgramacao writes into every monthly record.
            glfDados.FieldByName("NrSequencia").AsInteger = glfDados.FieldByName("NrSequenciaMovtoOrigem").AsInteger

            funAtualizaMovimentoProgramacaoInicial = True

        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function
    ''' <summary>
    ''' Saves the free-text history complement when the description is not blank. It stores the
    ''' resulting number in nrHistDisponivel, which funGravaMovimento and
    ''' funGravaMovimentoProgramacao then write into their records. With a blank description,
    ''' nrHistDisponivel keeps its previous value. Returns False if the complement save fails.
    ''' </summary>
    Private Function funGravaComplementoHistorico() As Boolean

        Dim rcoHistorico As New objComplementoHistorico

        funGravaComplementoHistorico = False

        Try
            If Trim(glfDados.FieldByName("dsComplHistorico").AsString) <> "" Then
                With rcoHistorico
                    .cdUnidadeGestora = glfDados.FieldByName("cdUnidadeGestora").AsInteger
                    .nrComplHistorico = glfDados.FieldByName("NrComplHistorico").AsInteger
                    .dsComplHistorico = glfDados.FieldByName("dsComplHistorico").AsString
                    ' The update is dated with the movement date. On failure the method returns
                    ' False before nrHistDisponivel is touched.
                    If Not .funAtualizaRegistro_ComplementoHistorico(glfDados.FieldByName("dtMovimento").AsDate) Then
                        rcoHistorico = Nothing
                        Exit Function
                    End If
                    ' Reads nrComplHistorico back after the update call, so any number assigned
                    ' during it reaches the later steps.
                    glfDados.FieldByName("nrHistDisponivel").AsInteger = .nrComplHistorico
                End With
                rcoHistorico = Nothing
            End If

            ' When no standard history was given, the movement type code is used. For example,
            ' cdHistoricoPadrao 0 with type X becomes X.
            If glfDados.FieldByName("cdHistoricoPadrao").AsInteger = 0 Then
                glfDados.FieldByName("cdHistoricoPadrao").AsInteger = glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger
            End If

            funGravaComplementoHistorico = True

        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' Writes the Movimento record for the operation. Initial programming with an existing origin
    ''' movement is routed to the update path and returns there. Every other case picks the engine
    ''' event and reversal flag from the type group, inserts a new movement through clsMovimento,
    ''' and copies the generated sequence and control number back into Data. Additions and
    ''' reductions reach here with NrSequenciaMovtoOrigem already reset to 0, so they always insert.
    ''' </summary>
    Private Function funGravaMovimento() As Boolean
        'grava lançamento no movimento atraves da classe movimento

        'dados lançamento
        Dim rcoMovimento As New clsMovimento
        Dim shtTipoEstorno As Short

        ' The Or pair is evaluated in full, and AndAlso then requires an origin sequence above
        ' zero. A PI with origin 0 falls through to a normal insert.
        If (glfDados.FieldByName("cdTipoMovimentoExecutar").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI Or glfDados.FieldByName("cdTipoMovimentoExecutar").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI) AndAlso glfDados.FieldByName("NrSequenciaMovtoOrigem").AsInteger > 0 Then
            'atualiza Data Movimento, Valor Movimento e Conplemento Historico
            If Not funAtualizaMovimentoProgramacaoInicial() Then
                funGravaMovimento = False
            Else
                funGravaMovimento = True
            End If
            Exit Function

        End If

        ' 0 means a normal movement; the two reversal groups below set it to 1, and it is written
        ' to idEstorno.
        shtTipoEstorno = 0

        'chama engrenagem contábil
        Select Case glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaReducoes
                glfEventoEngrenagem = CType(45, enumEngrenagem)
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaReducoes
                glfEventoEngrenagem = CType(43, enumEngrenagem)
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoReducoes
                glfEventoEngrenagem = CType(46, enumEngrenagem)
                shtTipoEstorno = 1
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoReducoes
                glfEventoEngrenagem = CType(44, enumEngrenagem)
                shtTipoEstorno = 1
        End Select

        'grava movimento
        rcoMovimento = New clsMovimento
        rcoMovimento.DescricaoLog = glfDados.FieldByName("DescricaoLog").AsString
        rcoMovimento.InicializaContainer()
        'dados movimento
        rcoMovimento.Data("dtMovimento").AsDate = glfDados.FieldByName("dtMovimento").AsDate
        rcoMovimento.Data("cdTipoMovimento").AsInteger = glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger
        rcoMovimento.Data("vlMovimento").AsCurrency = glfDados.FieldByName("vlMovimento").AsCurrency
        rcoMovimento.Data("cdHistoricoPadrao").AsInteger = glfDados.FieldByName("cdHistoricoPadrao").AsInteger
        rcoMovimento.Data("nrComplHistorico").AsInteger = glfDados.FieldByName("nrHistDisponivel").AsInteger
        ' Computed from the unit and the movement date, both taken from Data.
        rcoMovimento.Data("idBcteFinanceiro").AsString = funidBcteFinanceiro(glfDados.FieldByName("cdUnidadeGestora").AsInteger, glfDados.FieldByName("dtMovimento").AsDate)
        rcoMovimento.Data("cdUnidadeGestora").AsInteger = glfDados.FieldByName("cdUnidadeGestora").AsInteger
        ' Links the new movement to the one it reverses. For additions and reductions this is 0,
        ' because their routines reset the origin first.
        rcoMovimento.Data("nrSequenciaSistema").AsInteger = glfDados.FieldByName("NrSequenciaMovtoOrigem").AsInteger
        rcoMovimento.Data("cdHistoricoSistema").AsInteger = glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger
        rcoMovimento.Data("cdUsuario").AsInteger = glbcdUsuarioAutentica
        rcoMovimento.Data("nrFundamentoLegal").AsString = glfDados.FieldByName("NrFundamentoLegal").AsString
        rcoMovimento.Data("idFundamentoLegal").AsInteger = glfDados.FieldByName("idFundamentoLegal").AsInteger
        ' The same event number is written as the movement's accounting fact, keeping the movement
        ' and the later engine call aligned.
        rcoMovimento.Data("idFatoContabil").AsInteger = glfEventoEngrenagem
        rcoMovimento.Data("idEstorno").AsInteger = shtTipoEstorno
        'executa inclusao movimento
        If Not rcoMovimento.Executar() Then
            funGravaMovimento = False
        Else
            ' These read-backs make the new movement the current one. funGravaMovimentoProgramacao
            ' uses NrSequencia, and funChamaEngrenagem uses nrSequencia and
            ' nrControleFatoContabil.
            glfDados.FieldByName("nrControleFatoContabil").AsString = rcoMovimento.Data("nrControleFatoContabil").AsString
            glfDados.FieldByName("nrSequencia").AsInteger = rcoMovimento.Data("nrSequencia").AsInteger
            funGravaMovimento = True
        End If

    End Function

    ''' <summary>
    ''' Writes twelve MovimentoTransferencia records, one per month, each carrying that month's
    ''' vlMovimentoTransferencia, including months whose value is zero. It then logs the operation.
    ''' Returns True only when every record is saved and the log entry is accepted. If a month
    ''' fails, the earlier months stay written and parMensagemErro carries the message set by
    ''' Atualiza.
    ''' </summary>
    Private Function funGravaMovimentoProgramacao(ByRef parMensagemErro As String) As Boolean

        'grava lançamento no movimento da programacao da transferencia mes/valor
        'dados lançamento
        Dim rcoMvtoTransfFin As clsMovtoTransfFinanc
        Dim bytCont As Byte

        Try

            funGravaMovimentoProgramacao = False

            For bytCont = 1 To 12

                ' Selects the month row whose values feed this iteration's record.
                glfProgramacaoMensal.Index = bytCont

                'Grava Programacao Mensal
                rcoMvtoTransfFin = New clsMovtoTransfFinanc

                rcoMvtoTransfFin.Data.FieldByName("cdUnidadeGestora").AsInteger = glfDados.FieldByName("cdUnidadeGestora").AsInteger
                ' For reversals this was filled by CarregaSldDisponivelEstorno. For other
                ' operations it is whatever the container row holds.
                rcoMvtoTransfFin.Data.FieldByName("NrSequenciaSistemaTransferencia").AsInteger = glfProgramacaoMensal.FieldByName("nrSequenciaTransferencia").AsInteger
                rcoMvtoTransfFin.Data.FieldByName("NrSequenciaSistema").AsInteger = glfDados.FieldByName("NrSequenciaMovtoOrigem").AsInteger
                ' Either the newly inserted movement's sequence or, on the PI update path, the
                ' origin movement's sequence.
                rcoMvtoTransfFin.Data.FieldByName("NrSequencia").AsInteger = glfDados.FieldByName("NrSequencia").AsInteger

                rcoMvtoTransfFin.Data.FieldByName("dtMovimento").AsDate = glfDados.FieldByName("dtMovimento").AsDate
                rcoMvtoTransfFin.Data.FieldByName("cdTipoMovimento").AsInteger = glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger
                rcoMvtoTransfFin.Data.FieldByName("dtMesTransferencia").AsInteger = bytCont
                rcoMvtoTransfFin.Data.FieldByName("nrComplHistorico").AsInteger = glfDados.FieldByName("nrHistDisponivel").AsInteger
                rcoMvtoTransfFin.Data.FieldByName("vlMovimentoTransferencia").AsCurrency = glfProgramacaoMensal.FieldByName("vlMovimentoTransferencia").AsCurrency
                rcoMvtoTransfFin.Data.FieldByName("idTransferenciaFinanceiraFR").AsInteger = glfDados.FieldByName("idTransferenciaFinanceiraFR").AsInteger
                ' Conceded or received is derived from the movement type, so every record in one
                ' call gets the same value.
                rcoMvtoTransfFin.Data.FieldByName("idTipoTransferencia").AsInteger = funRetornaIdTipoTransferencia()
                rcoMvtoTransfFin.Data.FieldByName("dsFinalidade").AsString = glfDados.FieldByName("dsFinalidade").AsString

                If Not rcoMvtoTransfFin.Atualiza(parMensagemErro) Then Exit Function
            Next

            glbFuncao = glfDados.FieldByName("DescricaoLog").AsString
            ' Log text combines the movement sequence, the source line's transfer name and the
            ' formatted movement value.
            glbServico = "Lancto: Movto (" & glfDados.FieldByName("NrSequencia").AsInteger & ") Transferência:" & funRetornaDsTransferencia() & " Valor:" & VBLibrary.VB6Methods.Format6(glfDados.FieldByName("VlMovimento").AsCurrency, "###,###,###,##0.00", 0, 0)
            If funIncluiLog(glfDados.FieldByName("dtMovimento").AsDate, glbFuncao, glbServico, "A") Then funGravaMovimentoProgramacao = True
        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a unit's movements go to the accounting engine. It is True when a
    ''' UnidadeGestora row exists for the unit; when glbTipoInstituicao is 1, that row must also
    ''' have idFormaContabilizacao = 1. If the query fails, the function keeps its default result of
    ''' False. Only the reversal and initial-programming routines consult it.
    ''' </summary>
    Private Function funContabilizaUG() As Boolean

        Dim strSQL As String
        Dim rcoRecFin As RecordSetFinanceira

        strSQL = "SELECT 1 From UnidadeGestora "
        rcoRecFin = New RecordSetFinanceira
        strSQL = strSQL & " WHERE cdUnidadeGestora = " & glfDados.FieldByName("cdUnidadeGestora").AsInteger

        If glbTipoInstituicao = 1 Then
            strSQL = strSQL & " AND idFormaContabilizacao = 1"
        End If

        If rcoRecFin.ExecSQL(strSQL, enuBancoFinanceira.FINANCEIRO) Then
            funContabilizaUG = Not (rcoRecFin.EOF)
            rcoRecFin = Nothing
        End If

    End Function

    ''' <summary>
    ''' Reduction sequence: clear the origin, save the complement, insert the movement, write the
    ''' twelve monthly records, and call the engine when both flags are set. Each step needs values
    ''' written by the one before, so the order must not change. Any failed step returns False at
    ''' once.
    ''' </summary>
    Private Function funExecutaReducoes(ByRef parMensagemErro As String) As Boolean

        'Redução a Programação
        glfDados.FieldByName("NrSequenciaMovtoOrigem").AsInteger = 0
        'Insert do Complemento de Historico em que se colocam as observações
        If Not funGravaComplementoHistorico() Then Return False
        'Insert do Movimento
        If Not funGravaMovimento() Then Return False
        ' Runs after funGravaMovimento so the monthly records carry the new movement's sequence.
        If Not funGravaMovimentoProgramacao(parMensagemErro) Then Return False
        'Chama Engrenagem.
        If glfidContabilizaProgTransferencias And glfIdOrcamentoAprovado Then
            ' Passes the sequence just produced by funGravaMovimento and the full movement value.
            If funChamaEngrenagem(glfDados.FieldByName("nrSequencia").AsInteger, glfDados.FieldByName("VlMovimento").AsCurrency) = False Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Addition sequence, same order as reductions. If the engine call fails, sugRollback is called
    ''' before returning False. An exception shows a message and returns False.
    ''' </summary>
    Private Function funExecutaAdicoes(ByRef parMensagemErro As String) As Boolean
        'Adição a Programação
        Try

            funExecutaAdicoes = False

            ' Forces funGravaMovimento to insert a new movement instead of taking the PI update
            ' path.
            glfDados.FieldByName("NrSequenciaMovtoOrigem").AsInteger = 0
            If Not funGravaComplementoHistorico() Then Exit Function
            If Not funGravaMovimento() Then Exit Function

            If Not funGravaMovimentoProgramacao(parMensagemErro) Then Exit Function
            'Chama Engrenagem.
            If glfidContabilizaProgTransferencias And glfIdOrcamentoAprovado Then
                If funChamaEngrenagem(glfDados.FieldByName("nrSequencia").AsInteger, glfDados.FieldByName("VlMovimento").AsCurrency) = False Then
                    Call sugRollback()
                    Exit Function
                End If
            End If

            funExecutaAdicoes = True

        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Reversal sequence. It does not reset NrSequenciaMovtoOrigem, so the caller must set it to
    ''' the movement being reversed. The open balances and monthly links are loaded first, the legal
    ''' basis is cleared for PI reversals, and the records are written. The engine runs only when
    ''' both flags are set and funContabilizaUG accepts the unit; an engine failure calls
    ''' sugRollback and returns False.
    ''' </summary>
    Private Function funExecutaEstorno(ByRef parMensagemErro As String) As Boolean

        Try

            funExecutaEstorno = False

            ' Must precede funGravaMovimentoProgramacao, because it fills nrSequenciaTransferencia
            ' for each month, which links each reversal record to its original.
            Call CarregaSldDisponivelEstorno()
            'Estorno PI
            If glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI Or glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoPI Or glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI Or glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoPI Then
                glfDados.FieldByName("NrFundamentoLegal").AsString = Space(1)
                glfDados.FieldByName("idFundamentoLegal").AsInteger = 0
            End If

            'Insert do Complemento de Historico em que se colocam as observacoes
            If Not funGravaComplementoHistorico() Then Exit Function
            'Insert do Movimento
            If Not funGravaMovimento() Then Exit Function

            If Not funGravaMovimentoProgramacao(parMensagemErro) Then Exit Function
            'Chama Engrenagem.
            If glfidContabilizaProgTransferencias And glfIdOrcamentoAprovado Then
                ' Reversals additionally require the unit's accounting form to pass
                ' funContabilizaUG before the engine is called.
                If funContabilizaUG() Then
                    If funChamaEngrenagem(glfDados.FieldByName("nrSequencia").AsInteger, glfDados.FieldByName("VlMovimento").AsCurrency) = False Then
                        Call sugRollback()
                        Exit Function
                    End If
                End If
            End If

            funExecutaEstorno = True

        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' Initial-programming sequence. NrSequenciaMovtoOrigem is left as the caller set it: above
    ''' zero updates the existing movement, zero inserts a new one. The legal basis is always
    ''' cleared, and the engine call is gated by both flags and funContabilizaUG. An engine failure
    ''' calls sugRollback and returns False.
    ''' </summary>
    Private Function funExecutaProgramacaoInicial(ByRef parMensagemErro As String) As Boolean

        'Programacao Inicial Concedida/Recebida
        Try

            funExecutaProgramacaoInicial = False

            'O Fato de ser Programação Inicial não define que seja transferência concedida/recebida de veículos.
            glfDados.FieldByName("NrFundamentoLegal").AsString = Space(1)
            glfDados.FieldByName("idFundamentoLegal").AsInteger = 0
            'Insert do Complemento de Historico em que se colocam as observacoes
            If Not funGravaComplementoHistorico() Then Exit Function
            'Insert do Movimento
            If Not funGravaMovimento() Then Exit Function
            If Not funGravaMovimentoProgramacao(parMensagemErro) Then Exit Function
            'Chama Engrenagem.
            If glfidContabilizaProgTransferencias And glfIdOrcamentoAprovado Then
                ' Same unit check as reversals. Additions and reductions skip it.
                If funContabilizaUG() Then
                    If funChamaEngrenagem(glfDados.FieldByName("nrSequencia").AsInteger, glfDados.FieldByName("VlMovimento").AsCurrency) = False Then
                        Call sugRollback()
                        Exit Function
                    End If
                End If
            End If

            funExecutaProgramacaoInicial = True

        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' Sends the operation to the accounting engine. It fills the engine container from Data and
    ''' the event chosen by funGravaMovimento, passes the given sequence and value, and returns True
    ''' only when the engine's Executar succeeds. The message, flags and alias returned by Executar
    ''' are discarded. An exception shows a message and returns False.
    ''' </summary>
    Private Function funChamaEngrenagem(ByVal parnrSequenciaSistema As Integer, ByVal parvlMovimento As Decimal) As Boolean

        Dim rcoEngrenagem As clsEngrenagemContabil

        funChamaEngrenagem = False

        Try
            rcoEngrenagem = New clsEngrenagemContabil
            rcoEngrenagem.InicializaContainer()
            ' glfEventoEngrenagem must already be set by funGravaMovimento; this method does not
            ' derive it.
            rcoEngrenagem.Evento = glfEventoEngrenagem
            rcoEngrenagem.CarregaCamposReceitaDespesa(1, glfDados.FieldByName("cdUnidadeGestora").AsInteger, 0, 0, False)

            rcoEngrenagem.Data.FieldByName("dtMovimento").AsDate = glfDados.FieldByName("dtMovimento").AsDate

            rcoEngrenagem.Data.FieldByName("vlMovimento").AsCurrency = parvlMovimento

            rcoEngrenagem.Data.FieldByName("nrSequenciaSistema").AsInteger = parnrSequenciaSistema
            ' The event number doubles as the functionality id sent to the engine.
            rcoEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = glfEventoEngrenagem

            ' Tells the engine whether this is initial programming, an addition or a reduction;
            ' each reversal maps to the kind it reverses.
            rcoEngrenagem.Data.FieldByName("idTipoProgramacaoTransferencia").AsInteger = funRetornaTipoProgramacao(glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger)
            ' Control number read back from the movement insert, tying the engine entries to that
            ' movement.
            rcoEngrenagem.Data.FieldByName("nrControleFatoContabil").AsString = glfDados.FieldByName("nrControleFatoContabil").AsString

            rcoEngrenagem.Data.FieldByName("idNaoConsisteInversaoSaldo").AsShort = glfDados.FieldByName("IdNaoConsisteInversaoSaldo").AsInteger

            Dim strMensagem As String = ""
            Dim blnExibeMensagemImportacao As Boolean = False
            Dim blnParametroEngrenagem As Boolean = False
            Dim strAliasOrigem As String = ""

            If rcoEngrenagem.Executar(strMensagem, blnExibeMensagemImportacao, blnParametroEngrenagem, strAliasOrigem, Nothing) = False Then Exit Function

            funChamaEngrenagem = True

        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the MovimentoBloqueado row for unit glbCdUgCriacao with
    ''' dtMesMovimento = 0 has idMesBloqueado = 2. When there is no row, or the recordset is not
    ''' created, the result stays False. It is called once, from subInicializaGlobais.
    ''' </summary>
    Private Function funidOrcamentoAprovado() As Boolean
        Dim rcoRecordsetBanco As VBLibrary.DAORecordset = Nothing

        glbSQL = "Select idMesBloqueado from MovimentoBloqueado"
        glbSQL = glbSQL & " WHERE cdunidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & " And dtMesMovimento = 0"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, rcoRecordsetBanco)) = 0 Then
            If Not rcoRecordsetBanco.EOF Then
                ' For example, a stored 2 gives True and any other stored value gives False.
                If rcoRecordsetBanco("idMesBloqueado").Value = 2 Then
                    funidOrcamentoAprovado = True
                Else
                    funidOrcamentoAprovado = False
                End If
            End If
            rcoRecordsetBanco.Close()
        End If

    End Function
    ''' <summary>
    ''' Looks up the description in the fixed type table. A code not among the twelve loaded rows
    ''' returns an empty string.
    ''' </summary>
    Public Function funRetornadsTipoMovimento(ByVal parCdTipoMovimento As enuTransferenciaTipoMovimentoHistorico) As String

        funRetornadsTipoMovimento = ""

        If glfTipoMovimentoTransferencia.Locate("CdtipoMovimento", parCdTipoMovimento) Then
            funRetornadsTipoMovimento = glfTipoMovimentoTransferencia.FieldByName("dsTipoMovimento").AsString
        End If

    End Function
    ''' <summary>
    ''' Reads one transfer name for the source line in Data, for use in the log text. ExecSQL is
    ''' given database number 6 here, not the FINANCEIRO constant used elsewhere.
    ''' </summary>
    Private Function funRetornaDsTransferencia() As String

        Dim rconRecordsetBanco As RecordSetFinanceira
        Dim vSQL As String

        rconRecordsetBanco = New RecordSetFinanceira
        vSQL = "SELECT TOP 1 nmtransferencia FROM PPATransferenciaFinanceiraFR WHERE idTransferenciaFinanceiraFR = " & glfDados.FieldByName("idTransferenciaFinanceiraFR").AsInteger
        funRetornaDsTransferencia = ""

        rconRecordsetBanco.ExecSQL(vSQL, CType(6, enuBancoFinanceira))

        funRetornaDsTransferencia = rconRecordsetBanco("nmTransferencia")

    End Function
    ''' <summary>
    ''' Maps the six conceded codes to Concedida and the six received codes to Recebida, covering
    ''' normal and reversal forms alike. Any other code returns the enum's zero value.
    ''' </summary>
    Private Function funRetornaIdTipoTransferencia() As enuTipoTransferenciaConcedidaRecebida

        Select Case glfDados.FieldByName("CdTipoMovimentoExecutar").AsInteger
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaReducoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoReducoes
                funRetornaIdTipoTransferencia = (enuTipoTransferenciaConcedidaRecebida.enuTipoTransferencia_Concedida)
            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaReducoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoReducoes
                funRetornaIdTipoTransferencia = (enuTipoTransferenciaConcedidaRecebida.enuTipoTransferencia_Recebida)
        End Select

    End Function

    ''' <summary>
    ''' Collapses each movement type to its programming kind: PI, addition or reduction. A reversal
    ''' maps to the same kind as the movement it reverses, so ConcedidaEstornoAdicoes yields Adicao.
    ''' Codes outside the twelve listed return the enum's zero value.
    ''' </summary>
    Public Function funRetornaTipoProgramacao(ByVal parTipoMovimento As enuTransferenciaTipoMovimentoHistorico) As enuTipoProgramacaoTransfFinanceira

        Dim rTipoProgramacao As enuTipoProgramacaoTransfFinanceira

        Select Case parTipoMovimento

            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoPI
                rTipoProgramacao = enuTipoProgramacaoTransfFinanceira.enuTipoProgramacaoTransfFin_PI

            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaAdicoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoAdicoes
                rTipoProgramacao = enuTipoProgramacaoTransfFinanceira.enuTipoProgramacaoTransfFin_Adicao

            Case enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaReducoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoReducoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaReducoes, enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoReducoes
                rTipoProgramacao = enuTipoProgramacaoTransfFinanceira.enuTipoProgramacaoTransfFin_Reducao

        End Select


        Return rTipoProgramacao

    End Function

    ''' <summary>
    ''' Returns the programmed initial-programming total for the transfer in Data, across all of its
    ''' source lines except the one given. Only the PI type builds a query. With an approved budget
    ''' it nets PI minus PI reversals from MovimentoTransferencia; otherwise it sums
    ''' TransferenciaAuxiliar. For example, line A has PI 1000 and a PI reversal of 200, and line B
    ''' has PI 500; excluding B gives 800.
    ''' </summary>
    Public Function funRetornaVlProgramadoTipo(ByVal parTipoProgramacao As enuTipoProgramacaoTransfFinanceira, Optional ByVal parIdTransferenciaFinanceiraFRDesconsiderar As Integer = 0) As Decimal

        Dim rconRecordset As RecordSetFinanceira
        Dim strSQL As String

        Try
            strSQL = ""
            If parTipoProgramacao = enuTipoProgramacaoTransfFinanceira.enuTipoProgramacaoTransfFin_PI Then

                'Programacao Inicial Concedida/Recebida
                strSQL = "SELECT "
                ' The approved-budget flag, fixed at construction, chooses between the movement
                ' table and the auxiliary table.
                If glfIdOrcamentoAprovado Then
                    strSQL = strSQL + "   vlSaldoProgramado = COALESCE( SUM(CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
                    strSQL = strSQL + "                         WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI & " THEN MovimentoTransferencia.vlMovimentoTransferencia"
                    strSQL = strSQL + "                         WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI & " THEN MovimentoTransferencia.vlMovimentoTransferencia"
                    strSQL = strSQL + "                         WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoPI & " THEN MovimentoTransferencia.vlMovimentoTransferencia * -1"
                    strSQL = strSQL + "                         WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoPI & " THEN MovimentoTransferencia.vlMovimentoTransferencia * -1"
                    strSQL = strSQL + "                         ELSE 0"
                    strSQL = strSQL + "                       END), 0) "

                    strSQL = strSQL + " FROM MovimentoTransferencia"

                    strSQL = strSQL + "   INNER JOIN QueryTransferenciaFinanceiraFR "
                    strSQL = strSQL + "     ON QueryTransferenciaFinanceiraFR.idTransferenciaFinanceiraFR = MovimentoTransferencia.idtransferenciaFinanceiraFR"

                    strSQL = strSQL + "  WHERE MovimentoTransferencia.cdUnidadeGestora = " & glfDados.FieldByName("CdUnidadeGestora").AsString
                    strSQL = strSQL + "    AND QueryTransferenciaFinanceiraFR.idTransferenciaFinanceira = " & glfDados.FieldByName("idTransferenciaFinanceira").AsString
                    ' Excludes the source line being edited so its own value is not counted twice;
                    ' the default 0 excludes only a line with id 0.
                    strSQL = strSQL + "    AND MovimentoTransferencia.idTransferenciaFinanceiraFR <> " & parIdTransferenciaFinanceiraFRDesconsiderar

                Else
                    strSQL = strSQL + "   SUM(vltransferencia) AS vlSaldoProgramado"
                    strSQL = strSQL + " FROM TransferenciaAuxiliar"
                    strSQL = strSQL + "   INNER JOIN QueryTransferenciaFinanceiraFR "
                    strSQL = strSQL + "     ON QueryTransferenciaFinanceiraFR.idTransferenciaFinanceiraFR = TransferenciaAuxiliar.idTransferenciaFinanceiraFR"

                    strSQL = strSQL + "  WHERE QueryTransferenciaFinanceiraFR.idTransferenciaFinanceira = " & glfDados.FieldByName("idTransferenciaFinanceira").AsString
                    strSQL = strSQL + "    AND TransferenciaAuxiliar.cdUnidadeGestora = " & glfDados.FieldByName("CdUnidadeGestora").AsString
                    strSQL = strSQL + "    AND TransferenciaAuxiliar.idTransferenciaFinanceiraFR <> " & parIdTransferenciaFinanceiraFRDesconsiderar

                End If
            End If

            rconRecordset = New RecordSetFinanceira
            If Not rconRecordset.ExecSQL(strSQL, enuBancoFinanceira.FINANCEIRO) Then Exit Function

            ' On a query failure the function exits before this line and returns 0; with the
            ' approved-budget query, a transfer with no records also yields 0 through COALESCE.
            funRetornaVlProgramadoTipo = rconRecordset("vlSaldoProgramado")

            rconRecordset = Nothing
        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function
    ''' <summary>
    ''' Returns the net reductions of one source line in one unit: reductions minus reversals of
    ''' reductions, using the conceded or received codes according to parTipoTransferencia. COALESCE
    ''' makes a line with no reductions return 0, and a failed query jumps to the label, so the
    ''' function also returns 0. For example, a reduction of 300 and a reduction reversal of 100
    ''' return 200.
    ''' </summary>
    Public Function funRetornaVlProgramadoReducao(ByVal paridTransferenciaFinanceiraFR As Integer, ByVal parCdUnidadeGestora As Integer, ByVal parTipoTransferencia As enuTipoTransferenciaConcedidaRecebida) As Decimal

        Dim strSQL As String
        Dim rconRecordset As New RecordSetFinanceira

        strSQL = "SELECT "
        If parTipoTransferencia = enuTipoTransferenciaConcedidaRecebida.enuTipoTransferencia_Concedida Then
            strSQL = strSQL + "   vlProgramado = COALESCE( SUM(CASE cdTipoMovimentoTransferencia"
            strSQL = strSQL + "                         WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaReducoes & " THEN MovimentoTransferencia.vlMovimentoTransferencia"
            strSQL = strSQL + "                         WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoReducoes & " THEN MovimentoTransferencia.vlMovimentoTransferencia * -1"
            strSQL = strSQL + "                         ELSE 0"
            strSQL = strSQL + "                       END), 0) "

        Else
            strSQL = strSQL + "   vlProgramado = COALESCE( SUM(CASE cdTipoMovimentoTransferencia"
            strSQL = strSQL + "                         WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaReducoes & " THEN MovimentoTransferencia.vlMovimentoTransferencia"
            strSQL = strSQL + "                         WHEN " & enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoReducoes & " THEN MovimentoTransferencia.vlMovimentoTransferencia * -1"
            strSQL = strSQL + "                         ELSE 0"
            strSQL = strSQL + "                       END), 0) "
        End If
        strSQL = strSQL + "  FROM MovimentoTransferencia"
        strSQL = strSQL + " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        strSQL = strSQL + "   AND idTransferenciaFinanceiraFR = " & paridTransferenciaFinanceiraFR

        If Not rconRecordset.ExecSQL(strSQL, enuBancoFinanceira.FINANCEIRO) Then GoTo Fim_funRetornaVlProgramadoReducao

        funRetornaVlProgramadoReducao = rconRecordset("VlProgramado")

Fim_funRetornaVlProgramadoReducao:
        rconRecordset = Nothing

    End Function

    ''' <summary>
    ''' Refuses a programming whose twelve monthly values sum to zero and sets the message. Because
    ''' it tests the sum, 100 in one month and -100 in another is also refused.
    ''' </summary>
    Public Function funValidaProgramacao(ByRef parMensagem As String) As Boolean

        funValidaProgramacao = False

        If glfProgramacaoMensal.FieldByName("vlMovimentoTransferencia").Sum = 0 Then
            parMensagem = "Informe valor ao menos em um mês!"
            Exit Function

        End If

        funValidaProgramacao = True

    End Function

    ''' <summary>
    ''' Computes the programmed-minus-executed balance of the source line in Data for its unit,
    ''' returns it through parvlSaldo, and returns True when it is zero or above. For example, 1000
    ''' programmed and 1200 executed gives -200 and False. Executa calls it after writing reversals
    ''' and reductions.
    ''' </summary>
    Public Function funValidaSaldoNegativo(ByRef parvlSaldo As Decimal) As Boolean
        Dim strSQL As String
        Dim cldDados As clsContainer

        strSQL = "SELECT COALESCE(SUM(VlProgramacaoLiquido - VlLiquidoTransferencia), 0) AS vlSaldo"
        cldDados = New clsContainer
        funValidaSaldoNegativo = False

        strSQL = strSQL + "  FROM QuerySldMovtoTransferenciaFinanceira"
        strSQL = strSQL + " WHERE idTransferenciaFinanceiraFR = " & glfDados.FieldByName("idTransferenciaFinanceiraFR").AsString
        strSQL = strSQL + "   AND cdunidadegestora = " & glfDados.FieldByName("cdUnidadeGestora").AsString

        ' Only the exact text "Encerramento Mensal" in DescricaoLog limits the sum to months up to
        ' the movement month. With a March movement, months 1 to 3 are counted.
        If glfDados.FieldByName("DescricaoLog").AsString = "Encerramento Mensal" Then
            strSQL = strSQL + " AND dtMesTransferencia <= " & Month(glfDados.FieldByName("dtMovimento").AsDate)
        End If

        CarregaSQL_Mvto(strSQL, cldDados, False)

        ' COALESCE makes a line with no records return 0, which counts as not negative.
        Dim vldSaldo As Decimal = cldDados.FieldByName("vlSaldo").AsCurrency

        parvlSaldo = vldSaldo

        If vldSaldo >= 0 Then funValidaSaldoNegativo = True

        cldDados = Nothing

    End Function

    ''' <summary>
    ''' Returns SQL listing every unit and source line whose total programmed value is below its
    ''' total executed value, across all units, with finality, source of funds and transfer code. It
    ''' does not read any instance state.
    ''' </summary>
    Public Function FunObterSQLSaldoNegativo() As String
        Dim SQL As String = ""

        SQL = "SELECT STF.cdUnidadeGestora, STF.idTransferenciaFinanceiraFR, QTF.dsFinalidade, QTFR.cdFonteRecurso, QTF.cdTransferenciaFinanceira" & _
              "     ,SUM(VlProgramacaoLiquido) vlProgramado, SUM(VlLiquidoTransferencia) vlExecutado, SUM(VlProgramacaoLiquido) - SUM(VlLiquidoTransferencia) vlSaldo" & _
              " FROM QuerySldMovtoTransferenciaFinanceira STF" & _
              "    INNER JOIN QueryTransferenciaFinanceiraFR QTFR" & _
              "       ON QTFR.idTransferenciaFinanceiraFR = STF.idTransferenciaFinanceiraFR" & _
              "    INNER JOIN QueryTransferenciaFinanceira QTF" & _
              "       ON QTF.idTransferenciaFinanceira = QTFR.idTransferenciaFinanceira" & _
              " GROUP BY STF.cdUnidadeGestora, STF.idTransferenciaFinanceiraFR, QTF.dsFinalidade, QTFR.cdFonteRecurso, QTF.cdTransferenciaFinanceira" & _
              " HAVING SUM(VlProgramacaoLiquido) - SUM(VlLiquidoTransferencia) < 0" & _
              " ORDER BY STF.cdUnidadeGestora, QTF.cdTransferenciaFinanceira, QTFR.cdFonteRecurso"

        Return SQL

    End Function

    ''' <summary>
    ''' Returns the monthly container itself, so the caller fills vlMovimentoTransferencia for
    ''' months 1 to 12 in place before calling Executa.
    ''' </summary>
    Public ReadOnly Property ProgramacaoMensal() As clsContainer
        Get
            Return glfProgramacaoMensal
        End Get
    End Property

    ''' <summary>
    ''' Builds the three containers. Data gets its field list and one empty row; the monthly
    ''' container gets twelve rows numbered 1 to 12; the type table gets twelve code and description
    ''' pairs, conceded then received, each as PI, addition, reduction and their reversals. Errors
    ''' show a message box, and containers created before the failure stay as built.
    ''' </summary>
    Private Sub subInicializaContainer()
        Try
            glfDados = New clsContainer
            glfDados.AddField("DescricaoLog", enuContainerDataType.IsString)
            glfDados.AddField("TipoProgramacaoEngrenagem", enuContainerDataType.IsInteger)
            glfDados.AddField("CdTipoMovimentoExecutar", enuContainerDataType.IsInteger)
            glfDados.AddField("cdUnidadeGestora", enuContainerDataType.IsInteger)
            glfDados.AddField("nrSequenciaTransferencia", enuContainerDataType.IsInteger)
            glfDados.AddField("nrSequencia", enuContainerDataType.IsInteger)
            glfDados.AddField("nrSequenciaSistema", enuContainerDataType.IsInteger)
            glfDados.AddField("cdContaDebito", enuContainerDataType.IsInteger)
            glfDados.AddField("cdContaCredito", enuContainerDataType.IsInteger)

            glfDados.AddField("cdFonteRecurso", enuContainerDataType.IsInteger)
            glfDados.AddField("cdAplicacao", enuContainerDataType.IsInteger)
            glfDados.AddField("idTransferenciaFinanceira", enuContainerDataType.IsInteger)
            glfDados.AddField("idTransferenciaFinanceiraFR", enuContainerDataType.IsInteger)

            glfDados.AddField("cdOrgaoConcessor", enuContainerDataType.IsInteger)
            glfDados.AddField("cdOrgaoRecebedor", enuContainerDataType.IsInteger)

            glfDados.AddField("dtMovimento", enuContainerDataType.IsDate)
            glfDados.AddField("nrComplHistorico", enuContainerDataType.IsInteger)
            glfDados.AddField("VlMovimento", enuContainerDataType.IsCurrency)
            glfDados.AddField("dsComplHistorico", enuContainerDataType.IsString)
            glfDados.AddField("NrComplHistorico", enuContainerDataType.IsInteger)
            glfDados.AddField("nrHistDisponivel", enuContainerDataType.IsInteger)
            glfDados.AddField("cdHistoricoPadrao", enuContainerDataType.IsInteger)
            glfDados.AddField("dsFinalidade", enuContainerDataType.IsString)
            glfDados.AddField("NrSequenciaMovtoOrigem", enuContainerDataType.IsInteger)
            glfDados.AddField("nrControleFatoContabil", enuContainerDataType.IsString)
            glfDados.AddField("NrSequenciaEstorno", enuContainerDataType.IsInteger)
            glfDados.AddField("nrFundamentoLegal", enuContainerDataType.IsString)
            glfDados.AddField("idFundamentoLegal", enuContainerDataType.IsInteger)
            glfDados.AddField("inTipoTransferencia", enuContainerDataType.IsInteger)
            glfDados.AddField("IdNaoConsisteInversaoSaldo", enuContainerDataType.IsInteger)

            ' One row is inserted so every FieldByName call elsewhere has a current row to read
            ' and write.
            glfDados.Insert()

            glfProgramacaoMensal = New clsContainer
            glfProgramacaoMensal.AddField("dtMesTransferencia", enuContainerDataType.IsInteger)
            glfProgramacaoMensal.AddField("vlMovimentoTransferencia", enuContainerDataType.IsCurrency)
            glfProgramacaoMensal.AddField("vlSaldo", enuContainerDataType.IsCurrency)
            glfProgramacaoMensal.AddField("nrSequenciaTransferencia", enuContainerDataType.IsInteger)

            ' Rows are inserted in month order, which gives the Index-equals-month mapping the
            ' rest of the class relies on.
            For bytIndice As Byte = 1 To 12
                glfProgramacaoMensal.Insert()
                glfProgramacaoMensal.FieldByName("dtMesTransferencia").AsInteger = bytIndice
            Next

            ' The descriptions loaded below are the only values funRetornadsTipoMovimento can
            ' return besides an empty string.
            glfTipoMovimentoTransferencia = New clsContainer
            glfTipoMovimentoTransferencia.AddField("cdtipoMovimento", enuContainerDataType.IsInteger)
            glfTipoMovimentoTransferencia.AddField("dsTipoMovimento", enuContainerDataType.IsString)

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaPI
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Concedida-Programação Inicial"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaAdicoes
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Concedida-Adição"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaReducoes
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Concedida-Redução"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoPI
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Concedida-Estorno Programação Inicial"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoAdicoes
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Concedida-Estorno Adição"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_ConcedidaEstornoReducoes
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Concedida-Estorno Redução"
            '-------------
            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaPI
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Recebida-Programação Inicial"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaAdicoes
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Recebida-Adição"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaReducoes
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Recebida-Redução"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoPI
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Recebida-Estorno Programação Inicial"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoAdicoes
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Recebida-Estorno Adição"

            glfTipoMovimentoTransferencia.Insert()
            glfTipoMovimentoTransferencia.FieldByName("cdTipoMovimento").AsInteger = enuTransferenciaTipoMovimentoHistorico.enuTipoMovimentoTransferencia_RecebidaEstornoReducoes
            glfTipoMovimentoTransferencia.FieldByName("dstipoMovimento").AsString = "Transferência Recebida-Estorno Redução"
        Catch ex As Exception
            SULibrary.supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Captures both engine-gating flags once. Changes to the budget state or the global setting
    ''' after construction are not seen by this instance.
    ''' </summary>
    Private Sub subInicializaGlobais()

        glfIdOrcamentoAprovado = funidOrcamentoAprovado()

        glfidContabilizaProgTransferencias = glbContabilizaPrevisaoTransferenciaFinanceira

    End Sub

    ''' <summary>
    ''' Containers are built before the flags are loaded; funidOrcamentoAprovado reads only globals,
    ''' so neither step needs the other's result.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        Call subInicializaContainer()
        Call subInicializaGlobais()

    End Sub

    ''' <summary>
    ''' Every instance starts with fresh containers and flags read at this moment; reuse an instance
    ''' only while those flags are still current.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
End Class
